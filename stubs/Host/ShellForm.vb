' Stand-in for the TALMEBEX shell, which is not rebuilt: one window that creates the Time Study
' Entry smart part through the root WorkItem, with the stand-in services, and shows its save
' task, its status text and its messages.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.OperationController.Interface.Services
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.SecurityController.Interface.Services
Imports TALMEBEX.TimeStudyEntry
Imports TALMEBEX.UIOutPutController.Interface.Services
Imports TALMEBEX.UserController.Interface.Services

Public Class ShellForm
    Inherits Form

    Public ReadOnly RootWorkItem As New WorkItem
    Public ReadOnly MenuBar As New MenuStrip
    Public ReadOnly StatusText As New ToolStripStatusLabel
    Public ReadOnly MessageList As New ListBox With {.Dock = DockStyle.Bottom, .Height = 70, .Visible = False}
    Public ReadOnly Workspace As New Panel With {.Dock = DockStyle.Fill}

    <EventPublication("Close", PublicationScope.Global)>
    Public Event CloseRequested As EventHandler(Of EventArgs(Of Boolean))

    Public Sub New(ByVal services As StandInServices)
        Text = "TALMEBEX"
        ClientSize = New Size(820, 620)
        Dim statusBar As New StatusStrip
        statusBar.Items.Add(StatusText)
        Controls.AddRange(New Control() {Workspace, MessageList, MenuBar, statusBar})
        With RootWorkItem.Services
            .Add(Of IEntityTranslatorService)(New EntityTranslatorService)
            .Add(Of ILoginService)(services)
            .Add(Of IUserService)(services)
            .Add(Of ILocalAgencyService)(services)
            .Add(Of IOperationService)(services)
            .Add(Of ICodeService)(services)
            .Add(Of IErrorMessageService)(services)
            .Add(Of ISecurityService)(services)
            .Add(Of IUIOutputService)(services)
            .Add(Of IOperationProxyService)(services)
        End With
        RootWorkItem.Items.Add(Me)
    End Sub

    ''' <summary>
    ''' The screen is created once the window is there, so that it loads before it is shown.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Dim view As OPStaffTimeStudyEntry = RootWorkItem.Items.AddNew(Of OPStaffTimeStudyEntry)()
        view.Dock = DockStyle.Fill
        Workspace.Controls.Add(view)
        view.Show()
    End Sub

    <EventSubscription("StatusUpdate")>
    Public Sub OnStatusUpdate(ByVal sender As Object, ByVal e As EventArgs(Of String))
        StatusText.Text = e.Data
    End Sub

    <EventSubscription("ShowMessages")>
    Public Sub OnShowMessages(ByVal sender As Object, ByVal e As EventArgs(Of ClientList(Of cErrorMessage)))
        MessageList.Items.Clear()
        For Each message As cErrorMessage In e.Data
            MessageList.Items.Add(message.PublicErrorDc)
        Next
    End Sub

    <EventSubscription("SystemMessage")>
    Public Sub OnSystemMessage(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        MessageList.Visible = e.Data
        If Not e.Data Then MessageList.Items.Clear()
    End Sub

    <EventSubscription("AddTask")>
    Public Sub OnAddTask(ByVal sender As Object, ByVal e As EventArgs(Of ToolStripItem))
        MenuBar.Items.Add(e.Data)
    End Sub

    <EventSubscription("RemoveTask")>
    Public Sub OnRemoveTask(ByVal sender As Object, ByVal e As EventArgs(Of ToolStripItem))
        MenuBar.Items.Remove(e.Data)
    End Sub

    ''' <summary>
    ''' While the screen is open, closing asks it through "Close"; False keeps the window open.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If Workspace.Controls.Count > 0 Then
            Dim args As New EventArgs(Of Boolean)(True)
            RaiseEvent CloseRequested(Me, args)
            e.Cancel = Not args.Data
        End If
        MyBase.OnFormClosing(e)
    End Sub
End Class

Public Module Program
    <STAThread>
    Public Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Application.Run(New ShellForm(New StandInServices(args(0))))
    End Sub
End Module
