' Stand-in for the shell security service's answer about one unit. Written for this repository.
Imports TALMEBEX.Infrastructure.Interface

Namespace TALMEBEX.ServiceStandIns

    ''' <summary>
    ''' What a user may do with one LA or clinic.
    ''' </summary>
    Friend Class UnitAccess
        Implements IUnitAccess

        Private ReadOnly _canAccess As Boolean
        Private ReadOnly _canEdit As Boolean

        ''' <summary>An answer with these two permissions.</summary>
        Public Sub New(ByVal canAccess As Boolean, ByVal canEdit As Boolean)
            _canAccess = canAccess
            _canEdit = canEdit
        End Sub

        ''' <summary>True when the user may see the unit.</summary>
        Public ReadOnly Property CanAccess() As Boolean Implements IUnitAccess.CanAccess
            Get
                Return _canAccess
            End Get
        End Property

        ''' <summary>True when the user may edit the unit.</summary>
        Public ReadOnly Property CanEdit() As Boolean Implements IUnitAccess.CanEdit
            Get
                Return _canEdit
            End Get
        End Property

    End Class
End Namespace
