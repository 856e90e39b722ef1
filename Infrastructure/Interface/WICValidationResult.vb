Namespace [Interface]
    ''' <summary>
    ''' A validation result whose Message is the number of an error message, and whose Parameters
    ''' fill that message's placeholders.
    ''' </summary>
    Public Class WICValidationResult
        Inherits Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResult

        Private ReadOnly _parameters As Object()

        ''' <summary>
        ''' Creates a result for the error message numbered messageNumber.
        ''' </summary>
        Public Sub New(ByVal messageNumber As Integer, ByVal target As Object, ByVal key As String, ByVal ParamArray parameters() As Object)
            MyBase.New(messageNumber.ToString(), target, key)
            _parameters = parameters
        End Sub

        ''' <summary>
        ''' The values for the message's placeholders, in order ({0}, {1}, ...).
        ''' </summary>
        Public ReadOnly Property Parameters() As Object()
            Get
                Return _parameters
            End Get
        End Property
    End Class
End Namespace
