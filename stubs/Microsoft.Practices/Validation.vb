' Stand-in for Enterprise Library Validation, which no package registry serves: a type declares
' its rules as self-validation methods that add results. Own code, written from this project's
' callers.
Imports System.Reflection

Namespace EnterpriseLibrary.Validation

    Public Class ValidationResult
        Public ReadOnly Property Message As String

        Public Sub New(ByVal message As String)
            Me.Message = message
        End Sub
    End Class

    Public Class ValidationResults
        Implements IEnumerable(Of ValidationResult)
        Private ReadOnly _results As New List(Of ValidationResult)

        Public ReadOnly Property Count As Integer
            Get
                Return _results.Count
            End Get
        End Property

        Public Sub AddResult(ByVal result As ValidationResult)
            _results.Add(result)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of ValidationResult) Implements IEnumerable(Of ValidationResult).GetEnumerator
            Return _results.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' Marks a method that takes the ValidationResults and adds one for each rule that fails.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Method)>
    Public Class SelfValidationAttribute
        Inherits Attribute
    End Class

    Public NotInheritable Class Validation
        Public Shared Function Validate(Of T)(ByVal target As T) As ValidationResults
            Dim results As New ValidationResults
            For Each method As MethodInfo In GetType(T).GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                If method.IsDefined(GetType(SelfValidationAttribute), True) Then method.Invoke(target, New Object() {results})
            Next
            Return results
        End Function
    End Class

End Namespace
