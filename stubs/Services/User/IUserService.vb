' Stand-in for the shell's user service contract. Written for this repository.
Imports TALMEBEX.UserController.Interface.BusinessEntities

Namespace TALMEBEX.UserController.Interface.Services

    ''' <summary>
    ''' Finds staff persons.
    ''' </summary>
    Public Interface IUserService

        ''' <summary>The staff person with this ID, or Nothing.</summary>
        Function GetUserNameByStaffPersonID(ByVal staffPersonId As Guid) As cStaffPerson

    End Interface
End Namespace
