' Stand-in for the shell's user service: finds the users of the data file. Written for this
' repository.
Imports TALMEBEX.UserController.Interface.BusinessEntities
Imports TALMEBEX.UserController.Interface.Services

Namespace TALMEBEX.ServiceStandIns

    ''' <summary>
    ''' Finds staff persons among the User rows.
    ''' </summary>
    Friend Class UserStandIn
        Implements IUserService

        Private ReadOnly _data As StockData

        ''' <summary>Works on the users of data.</summary>
        Public Sub New(ByVal data As StockData)
            _data = data
        End Sub

        ''' <summary>The staff person with this ID, or Nothing.</summary>
        Public Function GetUserNameByStaffPersonID(ByVal staffPersonId As Guid) As cStaffPerson Implements IUserService.GetUserNameByStaffPersonID
            Dim user As XElement = _data.Root.<Users>.<User>.FirstOrDefault(Function(u) New Guid(u.@StfpID) = staffPersonId)
            Return If(user Is Nothing, Nothing, New cStaffPerson With {.UserID = user.@UserID})
        End Function

    End Class
End Namespace
