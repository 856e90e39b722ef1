' Stand-in for the user's application settings the shell's login service returns. Written for
' this repository.
Namespace TALMEBEX.LoginController.Interface.Services

    ''' <summary>
    ''' The clinic and LA a user works at.
    ''' </summary>
    Public Class cUserApplicationSetting

        ''' <summary>The user's clinic.</summary>
        Public Property ClinicID As Guid

        ''' <summary>The user's LA.</summary>
        Public Property LAID As Guid

    End Class
End Namespace
