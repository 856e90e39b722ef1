' Stand-in for the shell's login service: answers for the user the shell signed in at start
' (StandInServices.AddTo), without a password. Written for this repository.
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.ServiceStandIns

Namespace TALMEBEX.LoginController.Services

    ''' <summary>
    ''' Answers for the signed-in user. Every instance shares the one sign-in.
    ''' </summary>
    Public Class LoginService
        Implements ILoginService

#Region "Fields"
        Private Shared _user As XElement
        Private Shared _users As IEnumerable(Of XElement)
        Private Shared _sessionID As Guid
#End Region

#Region "Sign-in"
        ''' <summary>Signs in the user of this User element, in a new session.</summary>
        Friend Shared Sub SignIn(ByVal user As XElement, ByVal data As StockData)
            _user = user
            _users = data.Root.<Users>.<User>
            _sessionID = Guid.NewGuid()
        End Sub
#End Region

#Region "Methods"
        ''' <summary>The signed-in user's staff person ID.</summary>
        Public Function GetStfpID() As Guid Implements ILoginService.GetStfpID
            Return New Guid(_user.@StfpID)
        End Function

        ''' <summary>The signed-in user's user ID.</summary>
        Public Function GetUserID() As String Implements ILoginService.GetUserID
            Return _user.@UserID
        End Function

        ''' <summary>The ID of this sign-in's session.</summary>
        Public Function GetSessionID() As Guid Implements ILoginService.GetSessionID
            Return _sessionID
        End Function

        ''' <summary>Every staff person ID with its user ID.</summary>
        Public Function GetUserNames() As Dictionary(Of Guid, String) Implements ILoginService.GetUserNames
            Return _users.ToDictionary(Function(u) New Guid(u.@StfpID), Function(u) u.@UserID)
        End Function

        ''' <summary>The signed-in user's own clinic and LA (Guid.Empty when none).</summary>
        Public Function GetUserApplicationSetting() As cUserApplicationSetting Implements ILoginService.GetUserApplicationSetting
            Return New cUserApplicationSetting With {.ClinicID = StockData.ToGuid(_user.@ClinicID), .LAID = StockData.ToGuid(_user.@LAID)}
        End Function
#End Region

    End Class
End Namespace
