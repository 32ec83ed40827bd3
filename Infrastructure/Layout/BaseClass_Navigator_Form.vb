Namespace Infrastructure.Layout

    ''' <summary>
    ''' A navigator over the rows of a BindingSource: a combo of the rows, first, previous, next
    ''' and last, and the Add, Edit and Delete buttons of the form that holds it.
    ''' </summary>
    Public Class NavigatorUserControl
        Inherits UserControl

        ''' <summary>
        ''' Public so that the form holding the navigator can set its text and position directly;
        ''' NavigatorLabelText is the same text through a property.
        ''' </summary>
        Public ReadOnly lblNavigatorLeft As New Label With {.TextAlign = ContentAlignment.MiddleRight}
        ''' <summary>
        ''' DropDownList lets the user pick only one of the existing rows, never type a value, so
        ''' every selection maps to a row index of the BindingSource.
        ''' </summary>
        Public ReadOnly cboNavigator As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        Private ReadOnly btnFirst As New Button With {.Text = "|<", .Width = 30}
        Private ReadOnly btnPrevious As New Button With {.Text = "<", .Width = 30}
        Private ReadOnly btnNext As New Button With {.Text = ">", .Width = 30}
        Private ReadOnly btnLast As New Button With {.Text = ">|", .Width = 30}
        Private ReadOnly btnAdd As New Button With {.Text = "Add", .Width = 50}
        Private ReadOnly btnEdit As New Button With {.Text = "Edit", .Width = 50}
        Private ReadOnly btnDelete As New Button With {.Text = "Delete", .Width = 50}
        ''' <summary>
        ''' Can be Nothing. The move buttons' click handlers use it without a check, which works
        ''' only because ResetCurrent disables those buttons when there is no source: position -1
        ''' and count 0 make both "position &gt; 0" and "position &lt; count - 1" False.
        ''' </summary>
        Private _bindingSource As BindingSource
        Private _enableNavigation As Boolean = True
        ''' <summary>
        ''' Kept apart from the buttons' Visible because WinForms reads Visible as False while the
        ''' control is not on screen, so the getters would otherwise report False before the form is
        ''' shown.
        ''' </summary>
        Private _addIsUsed, _editIsUsed, _deleteIsUsed As Boolean

        Public Event EditItemClick As EventHandler

        Public Property DateValue As Date

        Public Sub New()
            ' WrapContents False keeps every control on one row, and the AddRange order below is
            ' their left-to-right order.
            Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False}
            panel.Controls.AddRange(New System.Windows.Forms.Control() {lblNavigatorLeft, btnFirst, btnPrevious, cboNavigator, btnNext, btnLast, btnAdd, btnEdit, btnDelete})
            Controls.Add(panel)
            Size = New Size(800, 30)
            AddHandler btnFirst.Click, Sub(sender, e) _bindingSource.MoveFirst()
            AddHandler btnPrevious.Click, Sub(sender, e) _bindingSource.MovePrevious()
            AddHandler btnNext.Click, Sub(sender, e) _bindingSource.MoveNext()
            AddHandler btnLast.Click, Sub(sender, e) _bindingSource.MoveLast()
            ' Edit is the only action button wired here; the holding form hears it through
            ' EditItemClick.
            AddHandler btnEdit.Click, Sub(sender, e) RaiseEvent EditItemClick(Me, EventArgs.Empty)
            ' With no source yet, this leaves the combo and all four move buttons disabled.
            ResetCurrent()
        End Sub

        Public Property DisplayMember As String
            Get
                Return cboNavigator.DisplayMember
            End Get
            Set(ByVal value As String)
                cboNavigator.DisplayMember = value
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return cboNavigator.ValueMember
            End Get
            Set(ByVal value As String)
                cboNavigator.ValueMember = value
            End Set
        End Property

        ''' <summary>
        ''' The rows navigated; the combo shares their position.
        ''' </summary>
        Public Property BindingSource As BindingSource
            Get
                Return _bindingSource
            End Get
            Set(ByVal value As BindingSource)
                ' Unhooks the previous source first, so that a source being replaced no longer
                ' drives this navigator's buttons.
                If _bindingSource IsNot Nothing Then
                    RemoveHandler _bindingSource.PositionChanged, AddressOf OnRowsChanged
                    RemoveHandler _bindingSource.ListChanged, AddressOf OnRowsChanged
                End If
                _bindingSource = value
                ' Binding the combo to the same BindingSource makes it share the source's
                ' position: choosing a row moves Position, and a move from the buttons changes the
                ' combo's selection.
                cboNavigator.DataSource = value
                If value IsNot Nothing Then
                    AddHandler value.PositionChanged, AddressOf OnRowsChanged
                    AddHandler value.ListChanged, AddressOf OnRowsChanged
                End If
                ' Also runs when value is Nothing, which clears the selection and disables
                ' navigation.
                ResetCurrent()
            End Set
        End Property

        Public Property NavigatorLabelText As String
            Get
                Return lblNavigatorLeft.Text
            End Get
            Set(ByVal value As String)
                lblNavigatorLeft.Text = value
            End Set
        End Property

        ''' <summary>
        ''' While False the current row cannot be changed from the navigator.
        ''' </summary>
        Public Property EnableNavigation As Boolean
            Get
                Return _enableNavigation
            End Get
            Set(ByVal value As Boolean)
                _enableNavigation = value
                ' Recomputes the enabled states at once, so turning navigation off during an edit
                ' locks the combo and buttons immediately.
                ResetCurrent()
            End Set
        End Property

        Public Property NavigatorAddIsUsed As Boolean
            Get
                Return _addIsUsed
            End Get
            Set(ByVal value As Boolean)
                _addIsUsed = value
                btnAdd.Visible = value
            End Set
        End Property

        Public Property NavigatorEditIsUsed As Boolean
            Get
                Return _editIsUsed
            End Get
            Set(ByVal value As Boolean)
                _editIsUsed = value
                btnEdit.Visible = value
            End Set
        End Property

        Public Property NavigatorDeleteIsUsed As Boolean
            Get
                Return _deleteIsUsed
            End Get
            Set(ByVal value As Boolean)
                _deleteIsUsed = value
                btnDelete.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' The Enabled properties read the buttons themselves and are independent of the IsUsed
        ''' flags, so a hidden button can still report True.
        ''' </summary>
        Public Property NavigatorAddIsEnabled As Boolean
            Get
                Return btnAdd.Enabled
            End Get
            Set(ByVal value As Boolean)
                btnAdd.Enabled = value
            End Set
        End Property

        Public Property NavigatorEditIsEnabled As Boolean
            Get
                Return btnEdit.Enabled
            End Get
            Set(ByVal value As Boolean)
                btnEdit.Enabled = value
            End Set
        End Property

        Public Property NavigatorDeleteIsEnabled As Boolean
            Get
                Return btnDelete.Enabled
            End Get
            Set(ByVal value As Boolean)
                btnDelete.Enabled = value
            End Set
        End Property

        ''' <summary>
        ''' Brings the combo and the move buttons in line with the current row.
        ''' </summary>
        Public Sub ResetCurrent()
            ' With no source, position is -1 and count is 0; a BindingSource with no rows also
            ' reports Position -1.
            Dim position As Integer = If(_bindingSource Is Nothing, -1, _bindingSource.Position)
            Dim count As Integer = If(_bindingSource Is Nothing, 0, _bindingSource.Count)
            ' The Items.Count guard skips positions the combo has not caught up with yet, for
            ' example during a ListChanged raised before the combo refreshes. The inequality check
            ' avoids setting the same index again and raising selection events for nothing.
            ' Position -1 clears the selection.
            If position < cboNavigator.Items.Count AndAlso cboNavigator.SelectedIndex <> position Then cboNavigator.SelectedIndex = position
            cboNavigator.Enabled = _enableNavigation AndAlso count > 0
            ' With count 3 and position 0, First and Previous are off and Next and Last are on.
            ' With position 2, only First and Previous are on. With count 1 and position 0, all
            ' four are off.
            btnFirst.Enabled = _enableNavigation AndAlso position > 0
            btnPrevious.Enabled = btnFirst.Enabled
            btnNext.Enabled = _enableNavigation AndAlso position < count - 1
            btnLast.Enabled = btnNext.Enabled
        End Sub

        ''' <summary>
        ''' Serves both PositionChanged and ListChanged, so moves, adds, removals and resets of the
        ''' rows all refresh the buttons.
        ''' </summary>
        Private Sub OnRowsChanged(ByVal sender As Object, ByVal e As EventArgs)
            ResetCurrent()
        End Sub
    End Class

    ''' <summary>
    ''' Base of the navigator screens: a header, the navigator, the last-modified labels and a
    ''' text box that takes the focus off the editing controls.
    ''' </summary>
    Public Class BaseClass_Navigator_Form
        Inherits Form

        ''' <summary>
        ''' WithEvents is what lets the Handles clause on baseNavigatorUserControl_EditItemClick
        ''' receive the Edit button's event.
        ''' </summary>
        Protected WithEvents baseNavigatorUserControl As New NavigatorUserControl
        ''' <summary>
        ''' Placed off-screen at 1x1 and kept out of the tab order, so it can hold the focus without
        ''' being seen or tabbed to.
        ''' </summary>
        Protected txtFocus As New TextBox With {.Location = New Point(-100, -100), .Size = New Size(1, 1), .TabStop = False}
        Protected lblmodifiedDate As New Label With {.Location = New Point(123, 430), .AutoSize = True}
        Protected lblModifiedUser As New Label With {.Location = New Point(300, 430), .AutoSize = True}
        Private ReadOnly lblHeader As New Label With {.Dock = DockStyle.Top, .Height = 22, .Font = New Font("Tahoma", 10.0!, FontStyle.Bold)}

        Public Property ViewName As String

        Public Sub New()
            ' No border or title bar; the visible title is the header label set through
            ' HeaderText.
            FormBorderStyle = FormBorderStyle.None
            Controls.AddRange(New System.Windows.Forms.Control() {lblHeader, baseNavigatorUserControl, txtFocus, lblmodifiedDate, lblModifiedUser})
        End Sub

        Public Property HeaderText As String
            Get
                Return lblHeader.Text
            End Get
            Set(ByVal value As String)
                lblHeader.Text = value
            End Set
        End Property

        Public ReadOnly Property NavigatorControl As NavigatorUserControl
            Get
                Return baseNavigatorUserControl
            End Get
        End Property

        ''' <summary>
        ''' Hook for derived screens. It runs from baseNavigatorUserControl_EditItemClick each time
        ''' the navigator's Edit button is clicked.
        ''' </summary>
        Protected Overridable Sub OnEditItemClick()
        End Sub

        Protected Overridable Sub MakeReadOnly(ByVal status As Boolean)
        End Sub

        ''' <summary>
        ''' The navigator's Edit button is on when editing is used and there is a current row.
        ''' </summary>
        Protected Sub SetSecurity()
            With baseNavigatorUserControl
                ' AndAlso stops at the first False, so .BindingSource.Current is read only when a
                ' source exists. Example: Edit is used but the list is empty, so Current is
                ' Nothing and the button is turned off.
                .NavigatorEditIsEnabled = .NavigatorEditIsUsed AndAlso .BindingSource IsNot Nothing AndAlso .BindingSource.Current IsNot Nothing
            End With
        End Sub

        ''' <summary>
        ''' Relays the navigator's event to the overridable hook, so derived forms need no handler
        ''' of their own.
        ''' </summary>
        Private Sub baseNavigatorUserControl_EditItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles baseNavigatorUserControl.EditItemClick
            OnEditItemClick()
        End Sub
    End Class

End Namespace
