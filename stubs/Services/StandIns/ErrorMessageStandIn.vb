' Stand-in for the shell's error message service: reads the Message rows of the data file.
' Written for this repository.
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services

Namespace TALMEBEX.ServiceStandIns

    ''' <summary>
    ''' Finds message texts by number.
    ''' </summary>
    Friend Class ErrorMessageStandIn
        Implements IErrorMessageService

        Private ReadOnly _data As StockData

        ''' <summary>Works on the messages of data.</summary>
        Public Sub New(ByVal data As StockData)
            _data = data
        End Sub

        ''' <summary>A new message with the text of this number; callers may format it in place.</summary>
        Public Function GetErrorMessage(ByVal number As Integer) As cErrorMessage Implements IErrorMessageService.GetErrorMessage
            Dim message As XElement = _data.Root.<ErrorMessages>.<Message>.First(Function(m) CInt(m.@Number) = number)
            Return New cErrorMessage With {.PublicErrorDc = message.@Text}
        End Function

    End Class
End Namespace
