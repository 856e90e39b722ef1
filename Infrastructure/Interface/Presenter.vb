Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports TALMEBEX.Infrastructure.Interface.Constants

Namespace [Interface]
    ''' <summary>
    ''' Base of a view's presenter: holds the view and the WorkItem, and puts the view's Save task,
    ''' message list and workspace entry into the shell.
    ''' </summary>
    Public MustInherit Class Presenter(Of TView)
        Implements IDisposable

#Region "Fields"
        Private _view As TView
        Private _workItem As WorkItem
        Private _saveTask As ToolStripButton
#End Region

#Region "Properties"
        ''' <summary>
        ''' The view this presenter drives; the view sets it.
        ''' </summary>
        Public Property View() As TView
            Get
                Return _view
            End Get
            Set(ByVal value As TView)
                _view = value
            End Set
        End Property

        ''' <summary>
        ''' The WorkItem the presenter was built in.
        ''' </summary>
        <ServiceDependency()> _
        Public Property WorkItem() As WorkItem
            Get
                Return _workItem
            End Get
            Set(ByVal value As WorkItem)
                _workItem = value
            End Set
        End Property
#End Region

#Region "View"
        ''' <summary>
        ''' Called by the view once it is loaded.
        ''' </summary>
        Public Overridable Sub OnViewReady()
        End Sub

        ''' <summary>
        ''' Takes the view out of the shell's main workspace.
        ''' </summary>
        Protected Sub CloseView()
            Dim _workspace As IWorkspace = _workItem.Workspaces(WorkspaceNames.MainWorkspace)
            If _workspace IsNot Nothing Then
                _workspace.Close(_view)
            End If
        End Sub
#End Region

#Region "Save Task"
        ''' <summary>
        ''' Saves the view's data; True when done.
        ''' </summary>
        Protected MustOverride Function Save() As Boolean

        ''' <summary>
        ''' Runs after the Save task with the result of Save.
        ''' </summary>
        Protected Overridable Sub EndSave(ByVal isDone As Boolean)
        End Sub

        ''' <summary>
        ''' Puts a button named name showing text on the shell's tool strip; its click runs Save
        ''' and then EndSave with the result.
        ''' </summary>
        Protected Sub AddSaveTask(ByVal name As String, ByVal text As String)
            Dim _site As UIExtensionSite = _workItem.UIExtensionSites(UIExtensionSiteNames.MainToolbar)
            If _site IsNot Nothing Then
                _saveTask = New ToolStripButton(text)
                _saveTask.Name = name
                AddHandler _saveTask.Click, Sub(sender, e) EndSave(Save())
                _site.Add(_saveTask)
            End If
        End Sub

        ''' <summary>
        ''' Takes the Save task off the shell's tool strip.
        ''' </summary>
        Protected Sub RemoveSaveTask()
            If _saveTask IsNot Nothing Then
                _workItem.UIExtensionSites(UIExtensionSiteNames.MainToolbar).Remove(_saveTask)
                _saveTask.Dispose()
                _saveTask = Nothing
            End If
        End Sub
#End Region

#Region "System Message"
        ''' <summary>
        ''' Shows the shell's message list, which now belongs to this view.
        ''' </summary>
        Protected Sub ShowSystemMessage()
            Dim _workspace As IWorkspace = _workItem.Workspaces(WorkspaceNames.MessageWorkspace)
            If _workspace IsNot Nothing Then
                _workspace.Show(_view)
            End If
        End Sub

        ''' <summary>
        ''' Clears the shell's message list of this view.
        ''' </summary>
        Protected Sub RemoveSystemMessage()
            Dim _workspace As IWorkspace = _workItem.Workspaces(WorkspaceNames.MessageWorkspace)
            If _workspace IsNot Nothing Then
                _workspace.Close(_view)
            End If
        End Sub
#End Region

#Region "Dispose"
        ''' <summary>
        ''' Takes the presenter out of its WorkItem, so it gets no more event topics.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If _workItem IsNot Nothing Then
                _workItem.Items.Remove(Me)
            End If
        End Sub
#End Region

    End Class
End Namespace
