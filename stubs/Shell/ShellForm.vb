' Stand-in for the product's shell: its main window, with the navigation tree, the tool strip,
' the status strip, the message list and the workspace. Written for this repository.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Constants
Imports TALMEBEX.LAClinicFIStockInventory

''' <summary>
''' The shell's main window. It registers its tool strip, workspace and message list in the
''' WorkItem and opens and closes the module's screens from its navigation tree.
''' </summary>
Public Class ShellForm
    Inherits Form

#Region "Fields"
    Private ReadOnly _workItem As WorkItem
    Private ReadOnly _tree As New TreeView()
    Private ReadOnly _toolStrip As New ToolStrip()
    Private ReadOnly _statusLabel As New ToolStripStatusLabel()
    Private ReadOnly _messageList As New MessageListWorkspace()
    Private ReadOnly _workspace As New ScreenWorkspace()
    Private ReadOnly _summaryNode As New TreeNode("Summary")
    Private ReadOnly _shipmentNode As New TreeNode("Shipment Receiving")
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Builds the window and registers its parts in workItem.
    ''' </summary>
    Public Sub New(ByVal workItem As WorkItem)
        _workItem = workItem
        Text = "LA/Clinic FI Stock Inventory"
        Size = New Size(1050, 700)

        _summaryNode.Tag = "LA/Clinic FI Stock Inventory - Summary"
        _shipmentNode.Tag = "LA/Clinic FI Stock Inventory - Shipment Receiving"
        _tree.Nodes.Add("Home")
        _tree.Nodes.Add(New TreeNode("LA/Clinic FI", New TreeNode() {_summaryNode, _shipmentNode}))
        _tree.ExpandAll()
        _tree.HideSelection = False
        _tree.Dock = DockStyle.Left
        _tree.Width = 200
        AddHandler _tree.AfterSelect, AddressOf OnNodeSelected

        Dim statusStrip As New StatusStrip()
        statusStrip.Items.Add(_statusLabel)
        _messageList.Dock = DockStyle.Bottom
        _messageList.Height = 90
        _workspace.Dock = DockStyle.Fill

        ' Docking runs from the last control added to the first, so the workspace fills what is left.
        Controls.AddRange(New Control() {_workspace, _messageList, _tree, statusStrip, _toolStrip})

        _workItem.UIExtensionSites.RegisterSite(UIExtensionSiteNames.MainToolbar, _toolStrip.Items)
        _workItem.Workspaces.Add(_workspace, WorkspaceNames.MainWorkspace)
        _workItem.Workspaces.Add(_messageList, WorkspaceNames.MessageWorkspace)
        _workItem.Items.Add(Me)
    End Sub
#End Region

#Region "Navigation"
    ''' <summary>
    ''' The node of the screen the workspace shows, or Nothing.
    ''' </summary>
    Private Function ShownNode() As TreeNode
        If TypeOf _workspace.ActiveSmartPart Is OPStockInventorySummary Then
            Return _summaryNode
        ElseIf TypeOf _workspace.ActiveSmartPart Is OPLAClinicFISIShipmentReceiving Then
            Return _shipmentNode
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Moving between the two screens fires "LA/Clinic FI" first; an open screen is asked to
    ''' close ("CloseYourView") and stays, with its node selected again, when it refuses; then
    ''' the chosen screen's topic fires. Home only closes the open screen.
    ''' </summary>
    Private Sub OnNodeSelected(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        Dim openNode As TreeNode = ShownNode()
        Dim topic As String = CStr(e.Node.Tag)
        If e.Node Is openNode OrElse (topic Is Nothing AndAlso e.Node.Text <> "Home") Then
            Return
        End If
        If topic IsNot Nothing AndAlso openNode IsNot Nothing Then
            _workItem.EventTopics("LA/Clinic FI").Fire(Me, System.EventArgs.Empty)
        End If
        If openNode IsNot Nothing Then
            Dim args As New EventArgs(Of Boolean)(True)
            _workItem.EventTopics("CloseYourView").Fire(Me, args)
            If Not args.Data Then
                _tree.SelectedNode = openNode
                Return
            End If
        End If
        If topic IsNot Nothing Then
            _workItem.EventTopics(topic).Fire(Me, System.EventArgs.Empty)
        End If
    End Sub
#End Region

#Region "Closing"
    ''' <summary>
    ''' Fires "Close"; the window stays open when a screen refuses.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        Dim args As New EventArgs(Of Boolean)(True)
        _workItem.EventTopics("Close").Fire(Me, args)
        e.Cancel = Not args.Data
        MyBase.OnFormClosing(e)
    End Sub
#End Region

#Region "Event Subscriptions"
    ''' <summary>
    ''' Shows the status text in the status strip.
    ''' </summary>
    <EventSubscription("StatusUpdate", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnStatusUpdate(ByVal sender As Object, ByVal e As EventArgs(Of String))
        _statusLabel.Text = e.Data
    End Sub

    ''' <summary>
    ''' Shows the messages' texts in the message list; an empty list clears it.
    ''' </summary>
    <EventSubscription("ShowMessages", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnShowMessages(ByVal sender As Object, ByVal e As EventArgs(Of ClientList(Of cErrorMessage)))
        _messageList.Items.Clear()
        For Each message As cErrorMessage In e.Data
            _messageList.Items.Add(message.PublicErrorDc)
        Next
    End Sub
#End Region

End Class
