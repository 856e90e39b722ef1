' Stand-in for the shell's error message entity. Written for this repository.
Namespace TALMEBEX.ErrorMessageController.Interface.BusinessEntities

    ''' <summary>
    ''' A message shown to the user. The text may hold {0}-style placeholders.
    ''' </summary>
    Public Class cErrorMessage

        ''' <summary>The message text.</summary>
        Public Property PublicErrorDc As String

    End Class
End Namespace
