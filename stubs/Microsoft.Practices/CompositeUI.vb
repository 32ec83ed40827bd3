' Stand-in for the Composite UI Application Block (CAB) and its ObjectBuilder, which no package
' registry serves: a WorkItem with its services and items, built up by attributes. Own code,
' written from what this project calls.
Imports System.Reflection
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.ObjectBuilder

Namespace CompositeUI

    ''' <summary>
    ''' Marks a constructor parameter or property that receives the WorkItem's service of its type.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Parameter)>
    Public Class ServiceDependencyAttribute
        Inherits Attribute
    End Class

    Public Class WorkItem
        Public ReadOnly Property Services As New ServiceCollection
        Public ReadOnly Property Items As ItemCollection
        Friend ReadOnly Property Broker As New Broker

        Public Sub New()
            Items = New ItemCollection(Me)
        End Sub
    End Class

    Public Class ServiceCollection
        Private ReadOnly _services As New Dictionary(Of Type, Object)

        Public Sub Add(Of TService)(ByVal service As TService)
            _services(GetType(TService)) = service
        End Sub

        Public Function [Get](Of TService)() As TService
            Return [Get](Of TService)(False)
        End Function

        ''' <summary>
        ''' With ensureExists, a service that is not registered throws instead of giving Nothing.
        ''' </summary>
        Public Function [Get](Of TService)(ByVal ensureExists As Boolean) As TService
            Return DirectCast([Get](GetType(TService), ensureExists), TService)
        End Function

        Friend Function [Get](ByVal serviceType As Type, ByVal ensureExists As Boolean) As Object
            Dim service As Object = Nothing
            If Not _services.TryGetValue(serviceType, service) AndAlso ensureExists Then
                Throw New InvalidOperationException("No service of type " & serviceType.FullName & " is registered.")
            End If
            Return service
        End Function
    End Class

    ''' <summary>
    ''' The objects of a WorkItem. Adding one builds it up and joins its events by topic; removing
    ''' or disposing it unhooks them.
    ''' </summary>
    Public Class ItemCollection
        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _items As New List(Of Object)

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        Public Function AddNew(Of T)() As T
            Return DirectCast(AddNew(GetType(T)), T)
        End Function

        Private Function AddNew(ByVal type As Type) As Object
            Dim ctor As ConstructorInfo = type.GetConstructors().OrderByDescending(Function(c) c.GetParameters().Length).First()
            Return Add(ctor.Invoke(ctor.GetParameters().Select(Function(p) Resolve(p.ParameterType)).ToArray()))
        End Function

        ''' <summary>
        ''' ServiceDependency properties get their service (the WorkItem itself included); CreateNew
        ''' properties get a new object of their type, added the same way.
        ''' </summary>
        Public Function Add(ByVal item As Object) As Object
            For Each prop As PropertyInfo In item.GetType().GetProperties()
                If prop.IsDefined(GetType(ServiceDependencyAttribute), True) Then
                    prop.SetValue(item, Resolve(prop.PropertyType), Nothing)
                ElseIf prop.IsDefined(GetType(CreateNewAttribute), True) Then
                    prop.SetValue(item, AddNew(prop.PropertyType), Nothing)
                End If
            Next
            _items.Add(item)
            _workItem.Broker.Register(item)
            Dim component As IComponent = TryCast(item, IComponent)
            If component IsNot Nothing Then AddHandler component.Disposed, Sub(sender, e) Remove(sender)
            Return item
        End Function

        Public Sub Remove(ByVal item As Object)
            If _items.Remove(item) Then _workItem.Broker.Unregister(item)
        End Sub

        Private Function Resolve(ByVal type As Type) As Object
            If type Is GetType(WorkItem) Then Return _workItem
            Return _workItem.Services.Get(type, True)
        End Function
    End Class

    Namespace SmartParts
        <AttributeUsage(AttributeTargets.Class)>
        Public Class SmartPartAttribute
            Inherits Attribute
        End Class
    End Namespace

End Namespace

Namespace ObjectBuilder
    ''' <summary>
    ''' Marks a property that receives a new object of its type when its owner is built up.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class CreateNewAttribute
        Inherits Attribute
    End Class
End Namespace
