Namespace [Interface]
    ''' <summary>
    ''' What a user may do with one unit (an LA, or a clinic of an LA) in a view.
    ''' </summary>
    Public Interface IUnitAccess
        ReadOnly Property CanAccess() As Boolean
        ReadOnly Property CanEdit() As Boolean
    End Interface
End Namespace
