' Stand-in for the shell's login service contract. Written for this repository.
Namespace TALMEBEX.LoginController.Interface.Services

    ''' <summary>
    ''' Answers for the signed-in user.
    ''' </summary>
    Public Interface ILoginService

        ''' <summary>The signed-in user's staff person ID.</summary>
        Function GetStfpID() As Guid

        ''' <summary>The signed-in user's user ID.</summary>
        Function GetUserID() As String

        ''' <summary>The ID of this sign-in's session.</summary>
        Function GetSessionID() As Guid

        ''' <summary>Every staff person ID with its user ID.</summary>
        Function GetUserNames() As Dictionary(Of Guid, String)

        ''' <summary>The signed-in user's own clinic and LA.</summary>
        Function GetUserApplicationSetting() As cUserApplicationSetting

    End Interface
End Namespace
