' Stand-in for the shell's staff person entity. Written for this repository.
Namespace TALMEBEX.UserController.Interface.BusinessEntities

    ''' <summary>
    ''' A staff person who may sign in.
    ''' </summary>
    Public Class cStaffPerson

        ''' <summary>The name the staff person signs in with.</summary>
        Public Property UserID As String

    End Class
End Namespace
