' Stand-in for the shell's system parameter service contract. Written for this repository.
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities

Namespace TALMEBEX.SystemParameterController.Interface.Services

    ''' <summary>
    ''' Reads system parameters.
    ''' </summary>
    Public Interface ISystemParameterService

        ''' <summary>The parameter with this name, or Nothing.</summary>
        Function GetSystemParameter(ByVal name As String) As cSystemParameter

    End Interface
End Namespace
