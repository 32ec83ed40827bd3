Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface

''' <summary>
''' The CAB, ObjectBuilder and Validation stand-ins: build-up, the event broker and rules.
''' </summary>
Public Class StubTests

    ''' <summary>
    ''' Part takes the service through its constructor, gets the owning WorkItem and a newly created
    ''' Child through properties, and publishes the global Ask topic.
    ''' </summary>
    Public Class Part
        Public ReadOnly Service As IComparable

        Public Sub New(<ServiceDependency()> ByVal service As IComparable)
            Me.Service = service
        End Sub

        <ServiceDependency()>
        Public Property Owner As WorkItem
        <CreateNew()>
        Public Property Child As Child
        <EventPublication("Ask", PublicationScope.Global)>
        Public Event Ask As EventHandler(Of EventArgs(Of Boolean))

        ''' <summary>
        ''' Data starts as False, so the return value shows whether any subscriber set it to True.
        ''' </summary>
        Public Function Raise() As Boolean
            Dim args As New EventArgs(Of Boolean)(False)
            RaiseEvent Ask(Me, args)
            Return args.Data
        End Function
    End Class

    ''' <summary>
    ''' Child is a Component, so disposing it can be used to test that its subscription ends.
    ''' </summary>
    Public Class Child
        Inherits System.ComponentModel.Component
        <ServiceDependency()>
        Public Property Service As IComparable

        <EventSubscription("Ask")>
        Public Sub OnAsk(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
            e.Data = True
        End Sub

        ''' <summary>
        ''' This method has no sender or args parameters; Raise completing without an exception
        ''' shows it is never joined to the topic.
        ''' </summary>
        <EventSubscription("Ask")>
        Public Sub NotJoined()
            Throw New InvalidOperationException()
        End Sub
    End Class

    Public Class Rule
        Public Value As Integer

        <SelfValidation()>
        Public Sub Check(ByVal results As ValidationResults)
            ' Adds a result only for negative values, so zero and positive values pass.
            If Value < 0 Then results.AddResult(New ValidationResult("negative"))
        End Sub
    End Class

    Private Shared Function NewWorkItem() As WorkItem
        Dim workItem As New WorkItem
        ' Registers a string as IComparable, which is what both the constructor dependency and the
        ' property dependencies resolve to.
        workItem.Services.Add(Of IComparable)("service")
        Return workItem
    End Function

    <Fact>
    Public Sub BuildingUpInjectsServicesAndCreatesNew()
        Dim workItem As WorkItem = NewWorkItem()
        ' AddNew builds Part: the constructor gets the string, Owner gets this WorkItem, and Child
        ' is created and built up in turn.
        Dim part As Part = workItem.Items.AddNew(Of Part)()
        Assert.Equal(Of Object)("service", part.Service)
        Assert.Same(workItem, part.Owner)
        Assert.Equal(Of Object)("service", part.Child.Service)
    End Sub

    <Fact>
    Public Sub AMissingServiceIsNothingUnlessRequired()
        Dim workItem As New WorkItem
        ' Get without the flag returns Nothing for an absent service; with True it throws, and so
        ' does building a Part whose constructor needs that service.
        Assert.Null(workItem.Services.Get(Of IComparable)())
        Assert.Throws(Of InvalidOperationException)(Function() workItem.Services.Get(Of IComparable)(True))
        Assert.Throws(Of InvalidOperationException)(Function() workItem.Items.AddNew(Of Part)())
    End Sub

    <Fact>
    Public Sub TopicsJoinPublishersAndSubscribersUntilRemovedOrDisposed()
        Dim workItem As WorkItem = NewWorkItem()
        Dim part As Part = workItem.Items.AddNew(Of Part)()
        ' Child's subscription sets Data, so Raise returns True. After Child is disposed, or after
        ' a Part is removed from the items, the event reaches no subscriber.
        Assert.True(part.Raise())
        part.Child.Dispose()
        Assert.False(part.Raise())
        Dim other As Part = workItem.Items.AddNew(Of Part)()
        workItem.Items.Remove(other)
        Assert.False(other.Raise())
    End Sub

    <Fact>
    Public Sub ValidateRunsTheSelfValidationRules()
        ' Validate gathers the SelfValidation results: none for 1, and one "negative" for -1.
        Assert.Equal(0, Validation.Validate(New Rule With {.Value = 1}).Count)
        Assert.Equal({"negative"}, Validation.Validate(New Rule With {.Value = -1}).Select(Function(r) r.Message))
    End Sub

End Class
