' Stand-in for the unserved Enterprise Library Validation Application Block: self-validation
' only, which is all the module uses. Written for this repository.
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

Namespace Microsoft.Practices.EnterpriseLibrary.Validation

    ''' <summary>
    ''' Runs a target's self-validation.
    ''' </summary>
    Public NotInheritable Class Validation

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Calls every method marked SelfValidation, declared on the target's class or a base
        ''' class, when the class is marked HasSelfValidation.
        ''' </summary>
        Public Shared Function Validate(Of T)(ByVal target As T) As ValidationResults
            Dim results As New ValidationResults()
            If target Is Nothing OrElse Not target.GetType().IsDefined(GetType(HasSelfValidationAttribute), True) Then
                Return results
            End If
            Dim type As Type = target.GetType()
            While type IsNot Nothing
                For Each method As MethodInfo In type.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                    If method.IsDefined(GetType(SelfValidationAttribute), False) Then
                        method.Invoke(target, New Object() {results})
                    End If
                Next
                type = type.BaseType
            End While
            Return results
        End Function
    End Class

    ''' <summary>
    ''' One broken rule.
    ''' </summary>
    Public Class ValidationResult
        Private ReadOnly _message As String
        Private ReadOnly _target As Object
        Private ReadOnly _key As String

        Public Sub New(ByVal message As String, ByVal target As Object, ByVal key As String)
            _message = message
            _target = target
            _key = key
        End Sub

        Public ReadOnly Property Message() As String
            Get
                Return _message
            End Get
        End Property

        Public ReadOnly Property Target() As Object
            Get
                Return _target
            End Get
        End Property

        Public ReadOnly Property Key() As String
            Get
                Return _key
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The broken rules of one validation.
    ''' </summary>
    Public Class ValidationResults
        Implements IEnumerable(Of ValidationResult)

        Private ReadOnly _results As New List(Of ValidationResult)

        Public Sub AddResult(ByVal result As ValidationResult)
            _results.Add(result)
        End Sub

        Public ReadOnly Property IsValid() As Boolean
            Get
                Return _results.Count = 0
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return _results.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of ValidationResult) Implements IEnumerable(Of ValidationResult).GetEnumerator
            Return _results.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _results.GetEnumerator()
        End Function
    End Class

End Namespace

Namespace Microsoft.Practices.EnterpriseLibrary.Validation.Validators

    ''' <summary>Marks a class whose SelfValidation methods Validation.Validate runs.</summary>
    <AttributeUsage(AttributeTargets.Class)> _
    Public Class HasSelfValidationAttribute
        Inherits Attribute
    End Class

    ''' <summary>Marks a method that takes a ValidationResults and adds the broken rules to it.</summary>
    <AttributeUsage(AttributeTargets.Method)> _
    Public Class SelfValidationAttribute
        Inherits Attribute
    End Class

End Namespace
