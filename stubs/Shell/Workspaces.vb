' Stand-in for the product's shell: the workspaces the screens and their messages show in.
' Written for this repository.
Imports Microsoft.Practices.CompositeUI.SmartParts

''' <summary>
''' Shows one screen at a time, filling the panel.
''' </summary>
Public Class ScreenWorkspace
    Inherits Panel
    Implements IWorkspace

#Region "Fields"
    Private _activeSmartPart As Control
#End Region

#Region "Properties"
    ''' <summary>
    ''' The screen shown now, or Nothing.
    ''' </summary>
    Public ReadOnly Property ActiveSmartPart() As Control
        Get
            Return _activeSmartPart
        End Get
    End Property
#End Region

#Region "IWorkspace"
    ''' <summary>
    ''' Adds the screen (a Form with TopLevel False, or a Control) docked to fill, and shows it.
    ''' </summary>
    Public Sub ShowSmartPart(ByVal smartPart As Object) Implements IWorkspace.Show
        Dim part As Control = CType(smartPart, Control)
        If TypeOf part Is Form Then
            CType(part, Form).FormBorderStyle = FormBorderStyle.None
        End If
        part.Dock = DockStyle.Fill
        Controls.Add(part)
        _activeSmartPart = part
        part.Show()
    End Sub

    ''' <summary>
    ''' Takes the screen out.
    ''' </summary>
    Public Sub CloseSmartPart(ByVal smartPart As Object) Implements IWorkspace.Close
        Controls.Remove(CType(smartPart, Control))
        If smartPart Is _activeSmartPart Then
            _activeSmartPart = Nothing
        End If
    End Sub
#End Region

End Class

''' <summary>
''' The message list; the view that shows it owns it until it closes it.
''' </summary>
Public Class MessageListWorkspace
    Inherits ListBox
    Implements IWorkspace

#Region "IWorkspace"
    ''' <summary>
    ''' Shows the list for the view.
    ''' </summary>
    Public Sub ShowSmartPart(ByVal smartPart As Object) Implements IWorkspace.Show
        Show()
    End Sub

    ''' <summary>
    ''' Clears the list.
    ''' </summary>
    Public Sub CloseSmartPart(ByVal smartPart As Object) Implements IWorkspace.Close
        Items.Clear()
    End Sub
#End Region

End Class
