' Stand-in for the shell's system parameter entity. Written for this repository.
Namespace TALMEBEX.SystemParameterController.Interface.BusinessEntities

    ''' <summary>
    ''' The value of one system parameter.
    ''' </summary>
    Public Class cSystemParameter

        ''' <summary>The parameter's whole-number value, if it has one.</summary>
        Public Property IntegerValue As Integer?

    End Class
End Namespace
