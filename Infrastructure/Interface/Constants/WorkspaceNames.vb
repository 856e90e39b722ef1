Namespace [Interface].Constants
    ''' <summary>
    ''' Names under which the shell registers its workspaces in the root WorkItem.
    ''' </summary>
    Public Class WorkspaceNames
        ''' <summary>The workspace the screens are shown in.</summary>
        Public Const MainWorkspace As String = "MainWorkspace"
        ''' <summary>The shell's message list, owned by one view at a time.</summary>
        Public Const MessageWorkspace As String = "MessageWorkspace"
    End Class
End Namespace
