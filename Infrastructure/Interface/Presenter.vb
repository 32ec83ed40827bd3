Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker

Namespace Infrastructure.Interface

    ''' <summary>
    ''' Base of the presenters. The view sets View and ObjectBuilder injects the WorkItem. The save
    ''' task and the message area are handed to the shell through the event broker.
    ''' </summary>
    Public MustInherit Class Presenter(Of TView)
        Implements IDisposable

        Private _saveTask As ToolStripMenuItem

        <EventPublication("AddTask", PublicationScope.Global)>
        Public Event TaskAdded As EventHandler(Of EventArgs(Of ToolStripItem))
        <EventPublication("RemoveTask", PublicationScope.Global)>
        Public Event TaskRemoved As EventHandler(Of EventArgs(Of ToolStripItem))
        <EventPublication("SystemMessage", PublicationScope.Global)>
        Public Event SystemMessageShown As EventHandler(Of EventArgs(Of Boolean))

        Public Property View As TView

        <ServiceDependency()>
        Public Property WorkItem As WorkItem

        Public Overridable Sub OnViewReady()
        End Sub

        Protected Overridable Function Save() As Boolean
            Return True
        End Function

        Protected Overridable Sub PrepareToClose()
        End Sub

        ''' <summary>
        ''' The shell shows the task while it is registered; choosing it runs Save.
        ''' </summary>
        Protected Sub AddSaveTask(ByVal name As String, ByVal text As String)
            _saveTask = New ToolStripMenuItem(text) With {.Name = name}
            AddHandler _saveTask.Click, Sub(sender, e) Save()
            RaiseEvent TaskAdded(Me, New EventArgs(Of ToolStripItem)(_saveTask))
        End Sub

        Protected Sub RemoveSaveTask()
            If _saveTask Is Nothing Then Return
            RaiseEvent TaskRemoved(Me, New EventArgs(Of ToolStripItem)(_saveTask))
            _saveTask.Dispose()
            _saveTask = Nothing
        End Sub

        ''' <summary>
        ''' Opens the shell's message area for this view, where "ShowMessages" appear.
        ''' </summary>
        Protected Sub ShowSystemMessage()
            RaiseEvent SystemMessageShown(Me, New EventArgs(Of Boolean)(True))
        End Sub

        Protected Sub RemoveSystemMessage()
            RaiseEvent SystemMessageShown(Me, New EventArgs(Of Boolean)(False))
        End Sub

        ''' <summary>
        ''' Prepares the view to close and takes it out of the shell.
        ''' </summary>
        Protected Sub CloseView()
            PrepareToClose()
            Dim control As System.Windows.Forms.Control = TryCast(View, System.Windows.Forms.Control)
            If control IsNot Nothing AndAlso control.Parent IsNot Nothing Then control.Parent.Controls.Remove(control)
            WorkItem.Items.Remove(View)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            WorkItem.Items.Remove(Me)
        End Sub
    End Class

    Public Class EventArgs(Of T)
        Inherits System.EventArgs
        Public Property Data As T

        Public Sub New(ByVal data As T)
            Me.Data = data
        End Sub
    End Class

    Public Enum EnumSecurityLevel
        NoAccess = 0
        [ReadOnly]
        Execute
        FullAccess
    End Enum

    Public Enum Level
        NoAccess = 0
        [ReadOnly]
        Execute
        FullAccess
    End Enum

    Public Interface IUnitAccess
        ReadOnly Property CanEdit As Boolean
    End Interface

    ''' <summary>
    ''' A validation result whose Message is an error number; Parameters fill that message's text.
    ''' </summary>
    Public Class WICValidationResult
        Inherits Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResult
        Public ReadOnly Property Parameters As Object()

        Public Sub New(ByVal errorNumber As Integer, ByVal ParamArray parameters As Object())
            MyBase.New(errorNumber.ToString())
            Me.Parameters = parameters
        End Sub
    End Class

End Namespace
