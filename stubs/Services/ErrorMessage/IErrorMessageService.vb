' Stand-in for the shell's error message service contract. Written for this repository.
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities

Namespace TALMEBEX.ErrorMessageController.Interface.Services

    ''' <summary>
    ''' Finds message texts by number.
    ''' </summary>
    Public Interface IErrorMessageService

        ''' <summary>A new message with the text of this number.</summary>
        Function GetErrorMessage(ByVal number As Integer) As cErrorMessage

    End Interface
End Namespace
