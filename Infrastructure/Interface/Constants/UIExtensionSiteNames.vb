Namespace [Interface].Constants
    ''' <summary>
    ''' Names under which the shell registers its extension sites in the root WorkItem.
    ''' </summary>
    Public Class UIExtensionSiteNames
        ''' <summary>The items of the shell's tool strip, where a view's Save task goes.</summary>
        Public Const MainToolbar As String = "MainToolbar"
    End Class
End Namespace
