Namespace [Interface]
    ''' <summary>
    ''' Access level of a user for a view. Each level has two names of the same value: the
    ''' numbered name and the organisational one.
    ''' </summary>
    Public Enum Level
        One = 1
        State = 1
        Two = 2
        LA = 2
        Three = 3
        Clinic = 3
        Four = 4
        Unit = 4
    End Enum
End Namespace
