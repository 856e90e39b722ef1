' Stand-in for the shell's security service: answers from the signed-in user's View and Unit
' rows in the data file. Written for this repository.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.SecurityController.Interface.Services

Namespace TALMEBEX.ServiceStandIns

    ''' <summary>
    ''' What the signed-in user may see and edit: levels per view name, and unit access rows per
    ''' LA (no Clinic attribute) or per LA and clinic.
    ''' </summary>
    Friend Class SecurityStandIn
        Implements ISecurityService

        Private ReadOnly _user As XElement

        ''' <summary>Answers for the signed-in user's element.</summary>
        Public Sub New(ByVal user As XElement)
            _user = user
        End Sub

        ''' <summary>
        ''' The user's row for the LA and clinic when clinicId is set and has one; else the row
        ''' for the LA alone; else no access.
        ''' </summary>
        Public Function GetUnitPermission(ByVal viewName As String, ByVal laId As Guid?, ByVal clinicId As Guid?) As IUnitAccess Implements ISecurityService.GetUnitPermission
            Dim rows As IEnumerable(Of XElement) = _user.<Unit>.Where(Function(u) New Guid(u.@LA) = laId.GetValueOrDefault())
            Dim row As XElement = If(rows.FirstOrDefault(Function(u) StockData.ToGuid(u.@Clinic) = clinicId.GetValueOrDefault()),
                                     rows.FirstOrDefault(Function(u) u.@Clinic Is Nothing))
            Return New UnitAccess(row IsNot Nothing AndAlso CBool(row.@CanAccess), row IsNot Nothing AndAlso CBool(row.@CanEdit))
        End Function

        ''' <summary>The user's view level for the view.</summary>
        Public Function GetViewPermissionLevel(ByVal viewName As String) As Level Implements ISecurityService.GetViewPermissionLevel
            Return ViewLevel(viewName, "ViewLevel")
        End Function

        ''' <summary>The user's update level for the view.</summary>
        Public Function GetUpdatePermissionLevel(ByVal viewName As String) As Level Implements ISecurityService.GetUpdatePermissionLevel
            Return ViewLevel(viewName, "UpdateLevel")
        End Function

        Private Function ViewLevel(ByVal viewName As String, ByVal attribute As String) As Level
            Dim view As XElement = _user.<View>.First(Function(v) v.@Name = viewName)
            Return CType([Enum].Parse(GetType(Level), view.Attribute(attribute).Value), Level)
        End Function

    End Class
End Namespace
