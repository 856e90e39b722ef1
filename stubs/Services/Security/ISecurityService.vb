' Stand-in for the shell's security service contract. Written for this repository.
Imports TALMEBEX.Infrastructure.Interface

Namespace TALMEBEX.SecurityController.Interface.Services

    ''' <summary>
    ''' Answers what the signed-in user may see and edit.
    ''' </summary>
    Public Interface ISecurityService

        ''' <summary>
        ''' What the user may do with the clinic (when clinicId is set) or else the LA.
        ''' </summary>
        Function GetUnitPermission(ByVal viewName As String, ByVal laId As Guid?, ByVal clinicId As Guid?) As IUnitAccess

        ''' <summary>The scope of what the user sees in the view.</summary>
        Function GetViewPermissionLevel(ByVal viewName As String) As Level

        ''' <summary>The scope of what the user updates in the view.</summary>
        Function GetUpdatePermissionLevel(ByVal viewName As String) As Level

    End Interface
End Namespace
