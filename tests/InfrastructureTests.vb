Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Infrastructure.Library

''' <summary>
''' The infrastructure the screen rests on: lists, translators, the navigator and the controls.
''' </summary>
Public Class InfrastructureTests

    ''' <summary>
    ''' Entity for the ClientList test; the hashtable keys "Name" and "Group" in the searches name
    ''' these two properties.
    ''' </summary>
    Public Class Item
        Public Property Name As String
        Public Property Group As Integer
    End Class

    ''' <summary>
    ''' Maps Integer to String and back, so one registration lets the service translate in both
    ''' directions, and for no other pair of types.
    ''' </summary>
    Public Class NumberTranslator
        Inherits EntityMapperTranslator(Of Integer, String)

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As Integer) As String
            Return value.ToString()
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As String) As Integer
            Return Integer.Parse(value)
        End Function
    End Class

    ''' <summary>
    ''' Counts the calls of OnEditItemClick and opens the protected SetSecurity to the test, so the
    ''' test can tell whether the Edit button reached the form.
    ''' </summary>
    Public Class NavigatorForm
        Inherits BaseClass_Navigator_Form
        Public Edits As Integer

        Protected Overrides Sub OnEditItemClick()
            Edits += 1
        End Sub

        Public Sub Secure()
            SetSecurity()
        End Sub
    End Class

    <Fact>
    Public Sub ClientListFindsByAllFieldsSortsAndHoldsAnItemOnce()
        Dim list As New ClientList(Of Item)
        For Each name As String In {"c", "a", "b"}
            list.Add(New Item With {.Name = name, .Group = If(name = "b", 2, 1)})
        Next
        ' The items are c, a and b with groups 1, 1 and 2; only a has both group 1 and name a, so
        ' Single finds exactly one match.
        Assert.Equal("a", list.FindIntheList(New Hashtable From {{"Group", 1}, {"Name", "a"}}).Single().Name)
        ' into starts out holding b; the expected c, a below shows that b does not stay in the
        ' target list after the search fills it.
        Dim into As New ClientList(Of Item) From {list(2)}
        list.FindIntheList(New Hashtable From {{"Group", 1}}, into)
        Assert.Equal({"c", "a"}, into.Select(Function(i) i.Name))
        Dim first As Item = list(0)
        ' No item has group 3, so first, which held c before the call, is expected to come back as
        ' Nothing.
        list.FindFirstInTheList(New Hashtable From {{"Group", 3}}, first)
        Assert.Null(first)
        list.SortList("Name", System.ComponentModel.ListSortDirection.Descending)
        Assert.Equal({"c", "b", "a"}, list.Select(Function(i) i.Name))
        ' c is already in the list, so adding it a second time must leave the count at three.
        list.Add(list(0))
        Assert.Equal(3, list.Count)
    End Sub

    <Fact>
    Public Sub TranslatorServiceUsesTheTranslatorForTheTypesOrFails()
        Dim service As New EntityTranslatorService
        Dim translator As New NumberTranslator
        service.RegisterEntityTranslator(translator)
        Assert.Equal(42, service.Translate(Of Integer)("42"))
        Assert.Equal("7", service.Translate(Of String)(7))
        ' No translator is registered for Date, so asking for one throws instead of giving a
        ' default.
        Assert.Throws(Of InvalidOperationException)(Function() service.Translate(Of Date)("42"))
        service.RemoveEntityTranslator(translator)
        ' Once the translator is removed, the Integer and String pair it served fails as well.
        Assert.Throws(Of InvalidOperationException)(Function() service.Translate(Of Integer)("42"))
    End Sub

    <Fact>
    Public Sub NavigatorMovesTheRowsUnlessNavigationIsOffAndEditReachesTheForm()
        ' The form is built and shown on an STA thread of the harness, which rethrows here any
        ' assertion that fails inside.
        Harness.OnUiThread(
            Sub()
                Using form As New NavigatorForm
                    Dim rows As New BindingSource With {.DataSource = New List(Of String) From {"a", "b", "c"}}
                    form.NavigatorControl.BindingSource = rows
                    form.NavigatorControl.NavigatorEditIsUsed = True
                    form.Show()
                    Dim press As Action(Of String) = Sub(name) Harness.Member(Of Button)(form.NavigatorControl, name).PerformClick()
                    ' With rows a, b and c, Last moves the position to index 2 and Previous brings
                    ' it back to 1.
                    press("btnLast")
                    Assert.Equal(2, rows.Position)
                    press("btnPrevious")
                    Assert.Equal(1, rows.Position)
                    ' With navigation turned off, First must leave the position at 1, and the
                    ' navigator combo must be disabled.
                    form.NavigatorControl.EnableNavigation = False
                    press("btnFirst")
                    Assert.Equal(1, rows.Position)
                    Assert.False(form.NavigatorControl.cboNavigator.Enabled)
                    ' SetSecurity runs while one row is current, after which a press of Edit must
                    ' reach OnEditItemClick exactly once.
                    form.Secure()
                    press("btnEdit")
                    Assert.Equal(1, form.Edits)
                    ' With no rows bound, SetSecurity must leave editing disabled.
                    rows.DataSource = New List(Of String)
                    form.Secure()
                    Assert.False(form.NavigatorControl.NavigatorEditIsEnabled)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub NumericExtenderLetsInOnlyDigitsWithinTheLength()
        Dim box As New TextBox
        Dim extender As New WICExtender
        extender.SetValueType(box, AcceptedType.Numeric)
        extender.SetIntegerLength(box, 2)
        ' Calls the protected OnKeyPress by reflection; a key counts as let in when the extender
        ' does not mark it Handled.
        Dim accepts As Func(Of Char, Boolean) =
            Function(key)
                Dim e As New KeyPressEventArgs(key)
                GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {e})
                Return Not e.Handled
            End Function
        Assert.True(accepts("5"c))
        Assert.False(accepts("a"c))
        Assert.False(accepts("-"c))
        box.Text = "12"
        ' Two digits already fill the integer length of 2, so a third digit is refused.
        Assert.False(accepts("3"c))
        box.Text = ""
        ' With negatives allowed, a minus is let into the emptied box.
        extender.SetCanBeNegative(box, True)
        Assert.True(accepts("-"c))
        extender.SetValueType(box, AcceptedType.Character)
        Assert.True(accepts("a"c))
    End Sub

    <Fact>
    Public Sub GridRowButtonsAreOnOnlyWhileTheGridIsEditable()
        ' The row buttons follow ReadOnly: off while it is True, on once it is False, and off
        ' again when the whole grid is disabled.
        Dim grid As New WICDataGridView With {.AddRowButton = New Button, .RemoveRowButton = New Button, .ReadOnly = True}
        Assert.False(grid.AddRowButton.Enabled)
        grid.ReadOnly = False
        Assert.True(grid.AddRowButton.Enabled AndAlso grid.RemoveRowButton.Enabled)
        grid.Enabled = False
        Assert.False(grid.RemoveRowButton.Enabled)
    End Sub

End Class
