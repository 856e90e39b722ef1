' Stand-in for the part of the shell that signs the user in and hands out its services: puts
' the service stand-ins, working on one data file, into a WorkItem. Written for this repository.
Imports System.IO
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.SecurityController.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.UserController.Interface.Services

Namespace TALMEBEX.ServiceStandIns

    ''' <summary>
    ''' Entry point of the service stand-ins for the shell and the tests.
    ''' </summary>
    Public NotInheritable Class StandInServices

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Reads the data file (default: StockData.xml beside this assembly), signs in the user
        ''' with this user ID, and adds every service stand-in to the WorkItem's services.
        ''' </summary>
        ''' <exception cref="ArgumentException">No user in the data file has this user ID.</exception>
        Public Shared Sub AddTo(ByVal workItem As WorkItem, ByVal userID As String, Optional ByVal dataFile As String = Nothing)
            Dim data As New StockData(If(dataFile, Path.Combine(Path.GetDirectoryName(GetType(StandInServices).Assembly.Location), "StockData.xml")))
            Dim user As XElement = data.Root.<Users>.<User>.FirstOrDefault(Function(u) u.@UserID = userID)
            If user Is Nothing Then
                Throw New ArgumentException("No user '" & userID & "' in the data file.", "userID")
            End If
            LoginService.SignIn(user, data)

            workItem.Services.Add(Of IOperationProxyService)(New OperationProxyStandIn(data))
            workItem.Services.Add(Of ILocalAgencyService)(New LocalAgencyStandIn(data, user))
            workItem.Services.Add(Of ILoginService)(New LoginService())
            workItem.Services.Add(Of IUserService)(New UserStandIn(data))
            workItem.Services.Add(Of ISystemParameterService)(New SystemParameterStandIn(data))
            workItem.Services.Add(Of ISecurityService)(New SecurityStandIn(user))
            workItem.Services.Add(Of IErrorMessageService)(New ErrorMessageStandIn(data))
            workItem.Services.Add(Of ICacheConfigService)(New CacheConfigStandIn(data))
        End Sub

    End Class
End Namespace
