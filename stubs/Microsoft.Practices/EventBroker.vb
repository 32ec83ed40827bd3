' Stand-in for the CAB event broker, which no package registry serves: events and methods marked
' with a topic are joined across the objects of a WorkItem. Own code, written from this
' project's callers. Subscribers run on the publisher's thread.
Imports System.Reflection
Imports System.Runtime.ExceptionServices

Namespace CompositeUI.EventBroker

    Public Enum PublicationScope
        [Global]
    End Enum

    Public Enum ThreadOption
        Publisher
        UserInterface
    End Enum

    <AttributeUsage(AttributeTargets.Event)>
    Public Class EventPublicationAttribute
        Inherits Attribute
        Public ReadOnly Property Topic As String

        ''' <summary>
        ''' Scope is never stored, and each WorkItem has a broker of its own, so a Global
        ''' publication reaches only subscribers in that WorkItem, unlike CAB, where Global reaches
        ''' all WorkItems.
        ''' </summary>
        Public Sub New(ByVal topic As String, ByVal scope As PublicationScope)
            Me.Topic = topic
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public Class EventSubscriptionAttribute
        Inherits Attribute
        Public ReadOnly Property Topic As String
        Public Property Thread As ThreadOption

        Public Sub New(ByVal topic As String)
            Me.Topic = topic
        End Sub
    End Class

    Friend Class Broker
        Private ReadOnly _subscriptions As New List(Of Tuple(Of String, Object, MethodInfo))
        Private ReadOnly _publications As New List(Of Tuple(Of Object, EventInfo, [Delegate]))

        Private Class Publisher
            Public Broker As Broker
            Public Topic As String

            Public Sub Publish(ByVal sender As Object, ByVal e As EventArgs)
                Broker.Fire(Topic, sender, e)
            End Sub
        End Class

        ''' <summary>
        ''' Only methods of the (sender, e) shape are joined to their topics.
        ''' </summary>
        Public Sub Register(ByVal item As Object)
            For Each evt As EventInfo In item.GetType().GetEvents()
                For Each attr As EventPublicationAttribute In evt.GetCustomAttributes(GetType(EventPublicationAttribute), True)
                    Dim handler As [Delegate] = [Delegate].CreateDelegate(evt.EventHandlerType, New Publisher With {.Broker = Me, .Topic = attr.Topic}, GetType(Publisher).GetMethod("Publish"))
                    evt.AddEventHandler(item, handler)
                    _publications.Add(Tuple.Create(item, evt, handler))
                Next
            Next
            For Each method As MethodInfo In item.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                Dim parameters As ParameterInfo() = method.GetParameters()
                If parameters.Length <> 2 OrElse Not GetType(EventArgs).IsAssignableFrom(parameters(1).ParameterType) Then Continue For
                For Each attr As EventSubscriptionAttribute In method.GetCustomAttributes(GetType(EventSubscriptionAttribute), True)
                    _subscriptions.Add(Tuple.Create(attr.Topic, item, method))
                Next
            Next
        End Sub

        Public Sub Unregister(ByVal item As Object)
            For Each publication In _publications.Where(Function(p) p.Item1 Is item).ToList()
                publication.Item2.RemoveEventHandler(item, publication.Item3)
                _publications.Remove(publication)
            Next
            _subscriptions.RemoveAll(Function(s) s.Item2 Is item)
        End Sub

        ''' <summary>
        ''' Every subscriber gets the same event args, so it can write its answer back into them.
        ''' </summary>
        Public Sub Fire(ByVal topic As String, ByVal sender As Object, ByVal e As EventArgs)
            For Each subscription In _subscriptions.Where(Function(s) s.Item1 = topic).ToList()
                If Not subscription.Item3.GetParameters()(1).ParameterType.IsInstanceOfType(e) Then Continue For
                Try
                    subscription.Item3.Invoke(subscription.Item2, New Object() {sender, e})
                Catch ex As TargetInvocationException
                    ' The first subscriber that throws stops the loop and its own exception comes
                    ' out, unlike CAB, which calls the rest and throws an EventTopicException
                    ' holding them all.
                    ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                End Try
            Next
        End Sub
    End Class

End Namespace
