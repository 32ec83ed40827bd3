Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace Infrastructure.Interface

    ''' <summary>
    ''' A translator reports through CanTranslate which target and source types it handles.
    ''' EntityTranslatorService calls Translate only on a translator that answered yes, and passes
    ''' itself so that nested members can be translated through the same registry.
    ''' </summary>
    Public Interface IEntityTranslator
        Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean
        Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object
    End Interface

    ''' <summary>
    ''' A translator between one business entity and one service entity, both ways.
    ''' </summary>
    Public MustInherit Class EntityMapperTranslator(Of TBusinessEntity, TServiceEntity)
        Implements IEntityTranslator

        Public Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean Implements IEntityTranslator.CanTranslate
            ' Compares types by identity with Is. Because the service passes source.GetType(), a
            ' source whose runtime type derives from TServiceEntity or TBusinessEntity matches
            ' neither pair.
            Return (targetType Is GetType(TBusinessEntity) AndAlso sourceType Is GetType(TServiceEntity)) OrElse
                (targetType Is GetType(TServiceEntity) AndAlso sourceType Is GetType(TBusinessEntity))
        End Function

        Public Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object Implements IEntityTranslator.Translate
            ' The direction depends only on targetType. Any other target goes to
            ' BusinessToService, where DirectCast throws InvalidCastException if source is not a
            ' TBusinessEntity. When both type arguments are the same type, this first branch is
            ' always taken.
            If targetType Is GetType(TBusinessEntity) Then Return ServiceToBusiness(service, DirectCast(source, TServiceEntity))
            Return BusinessToService(service, DirectCast(source, TBusinessEntity))
        End Function

        Protected MustOverride Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TBusinessEntity) As TServiceEntity
        Protected MustOverride Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TServiceEntity) As TBusinessEntity
    End Class

End Namespace

Namespace Infrastructure.Interface.Services

    Public Interface IEntityTranslatorService
        Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator)
        Sub RemoveEntityTranslator(ByVal translator As IEntityTranslator)
        Function Translate(Of T)(ByVal source As Object) As T
    End Interface

End Namespace

Namespace Infrastructure.Library

    ''' <summary>
    ''' Hands each source to the registered translator that translates its type to the target.
    ''' </summary>
    Public Class EntityTranslatorService
        Implements IEntityTranslatorService
        ''' <summary>
        ''' Searched in registration order, so when two translators claim the same pair, the one
        ''' registered first is used. The same translator can be registered more than once.
        ''' </summary>
        Private ReadOnly _translators As New List(Of IEntityTranslator)

        Public Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RegisterEntityTranslator
            _translators.Add(translator)
        End Sub

        Public Sub RemoveEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RemoveEntityTranslator
            ' List.Remove takes out only the first occurrence and does nothing when the translator
            ' is not in the list.
            _translators.Remove(translator)
        End Sub

        Public Function Translate(Of T)(ByVal source As Object) As T Implements IEntityTranslatorService.Translate
            ' Calling GetType on a Nothing source throws NullReferenceException before any
            ' translator is asked.
            Dim translator As IEntityTranslator = _translators.FirstOrDefault(Function(x) x.CanTranslate(GetType(T), source.GetType()))
            If translator Is Nothing Then
                Throw New InvalidOperationException("No entity translator is registered from " & source.GetType().FullName & " to " & GetType(T).FullName & ".")
            End If
            Return DirectCast(translator.Translate(Me, GetType(T), source), T)
        End Function
    End Class

End Namespace
