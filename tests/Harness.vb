Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports TALMEBEX.Host
Imports TALMEBEX.TimeStudyEntry

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The stand-in shell on a copy of the sample data whose dates are moved so that the current
''' period holds today, on a UI thread of its own; the screen is reached as a user reaches it.
''' </summary>
Public Class Harness
    Public Shared ReadOnly SampleToday As New Date(2026, 12, 16)
    Public Path As String
    Public Services As StandInServices
    Public Shell As ShellForm

    ''' <summary>
    ''' Runs the action on a UI thread of its own and hands on what it throws.
    ''' </summary>
    Public Shared Sub OnUiThread(ByVal action As Action)
        Dim failure As Exception = Nothing
        Dim thread As New Threading.Thread(
            Sub()
                Try
                    action()
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        thread.Join()
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Public Shared Sub Run(ByVal body As Action(Of Harness), Optional ByVal prepare As Action(Of HostData) = Nothing)
        OnUiThread(
            Sub()
                Dim h As New Harness
                Try
                    h.Path = IO.Path.GetTempFileName()
                    Dim data As HostData = HostData.Load("sample-data.xml")
                    Dim shift As TimeSpan = Date.Today - SampleToday
                    For Each study As AgencyTimeStudy In data.TimeStudies
                        study.StartDt += shift
                        study.EndDt += shift
                        study.SubmissionDeadlineDt += shift
                    Next
                    For Each day In data.TimeStudyStaff.TimeStudyStaffList
                        day.TimeStudyDt += shift
                    Next
                    If prepare IsNot Nothing Then prepare(data)
                    data.Save(h.Path)
                    h.Services = New StandInServices(h.Path)
                    h.Shell = New ShellForm(h.Services)
                    h.Shell.Show()
                    Application.DoEvents()
                    body(h)
                Finally
                    If h.Shell IsNot Nothing Then h.Shell.Dispose()
                End Try
            End Sub)
    End Sub

    Public ReadOnly Property View As OPStaffTimeStudyEntry
        Get
            Return DirectCast(Shell.Workspace.Controls(0), OPStaffTimeStudyEntry)
        End Get
    End Property

    Public ReadOnly Property Presenter As TimeStudyEntryPresenter
        Get
            Return Member(Of TimeStudyEntryPresenter)(View, "_presenter")
        End Get
    End Property

    ''' <summary>
    ''' A control or field of the screen that a user sees but the code keeps to itself.
    ''' </summary>
    Public Shared Function Member(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim type As Type = owner.GetType()
        Do
            Dim prop As PropertyInfo = type.GetProperty(name, flags Or BindingFlags.DeclaredOnly)
            If prop IsNot Nothing Then Return DirectCast(prop.GetValue(owner, Nothing), T)
            Dim field As FieldInfo = type.GetField(name, flags Or BindingFlags.DeclaredOnly)
            If field IsNot Nothing Then Return DirectCast(field.GetValue(owner), T)
            type = type.BaseType
        Loop
    End Function

    Public Function Ctl(Of T As Control)(ByVal name As String) As T
        Return Member(Of T)(View, name)
    End Function

    ''' <summary>
    ''' Chooses an item of a combo as a user does, which commits the selection.
    ''' </summary>
    Public Shared Sub Choose(ByVal combo As ComboBox, ByVal text As String)
        combo.SelectedIndex = combo.FindStringExact(text)
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(combo, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Does the action, answers the message box it shows with the given button and gives back
    ''' the box's caption and text, or Nothing when none showed.
    ''' </summary>
    Public Shared Function Answer(ByVal result As DialogResult, ByVal action As Action) As String
        Dim shown As String = Nothing
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If box.GetType().Name = "MessageBoxForm" Then
                        shown = box.Text & ": " & Member(Of String)(box, "msgbox_text")
                        box.DialogResult = result
                    End If
                Next
            End Sub
        timer.Start()
        action()
        timer.Dispose()
        Return shown
    End Function

    Public Function Grid() As DataGridView
        Return Ctl(Of DataGridView)("grdTimeStudyActivitiesGrid")
    End Function

    ''' <summary>
    ''' Chooses a text in a combo cell of the grid as a user does, in the cell's editor, and
    ''' leaves the cell.
    ''' </summary>
    Public Sub Pick(ByVal row As Integer, ByVal column As String, ByVal text As String)
        Grid().CurrentCell = Grid()(column, row)
        Grid().BeginEdit(True)
        Dim editor As ComboBox = DirectCast(Grid().EditingControl, ComboBox)
        editor.SelectedIndex = editor.FindStringExact(text)
        Grid().EndEdit()
        Application.DoEvents()
    End Sub

    Public Sub Click(ByVal buttonName As String)
        Ctl(Of Button)(buttonName).PerformClick()
        Application.DoEvents()
    End Sub

    Public Sub ClickEdit()
        Member(Of Button)(View.NavigatorControl, "btnEdit").PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Moves the navigator to the date that is the given number of days from today.
    ''' </summary>
    Public Sub GoToDay(ByVal daysFromToday As Integer)
        Choose(View.NavigatorControl.cboNavigator, Date.Today.AddDays(daysFromToday).ToString("MM/dd/yyyy dddd"))
    End Sub

    Public Function Label(ByVal name As String) As String
        Return Ctl(Of Label)(name).Text
    End Function
End Class
