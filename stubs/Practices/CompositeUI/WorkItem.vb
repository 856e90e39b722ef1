' Stand-in for the unserved Composite UI Application Block: the WorkItem, with only the members
' that the module, its start and the shell stand-in call. Written for this repository.
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>
    ''' Holds the services, the shared state, the objects it built, the event topics, the
    ''' workspaces and the UI extension sites of one part of the application.
    ''' </summary>
    Public Class WorkItem

#Region "Fields"
        Private ReadOnly _services As ServiceCollection
        Private ReadOnly _state As New State()
        Private ReadOnly _items As ManagedObjectCollection
        Private ReadOnly _eventTopics As New EventTopicCollection()
        Private ReadOnly _workspaces As New WorkspaceCollection()
        Private ReadOnly _uiExtensionSites As New UIExtensionSiteCollection()
#End Region

#Region "Constructor"
        Public Sub New()
            _services = New ServiceCollection()
            _services.Add(GetType(WorkItem), Me)
            _items = New ManagedObjectCollection(Me)
        End Sub
#End Region

#Region "Properties"
        ''' <summary>The services, by the type they are registered under.</summary>
        Public ReadOnly Property Services() As ServiceCollection
            Get
                Return _services
            End Get
        End Property

        ''' <summary>Values shared by the parts of this WorkItem, by key.</summary>
        Public ReadOnly Property State() As State
            Get
                Return _state
            End Get
        End Property

        ''' <summary>The objects this WorkItem built or took in, with their injection and events.</summary>
        Public ReadOnly Property Items() As ManagedObjectCollection
            Get
                Return _items
            End Get
        End Property

        ''' <summary>The event topics, by name.</summary>
        Public ReadOnly Property EventTopics() As EventTopicCollection
            Get
                Return _eventTopics
            End Get
        End Property

        ''' <summary>The workspaces that show smart parts, by name.</summary>
        Public ReadOnly Property Workspaces() As WorkspaceCollection
            Get
                Return _workspaces
            End Get
        End Property

        ''' <summary>The places where parts add UI elements (for example tool strip buttons), by name.</summary>
        Public ReadOnly Property UIExtensionSites() As UIExtensionSiteCollection
            Get
                Return _uiExtensionSites
            End Get
        End Property
#End Region

    End Class

    ''' <summary>
    ''' Values kept by key. A key that was never set, or was removed, reads Nothing.
    ''' </summary>
    Public Class State
        Private ReadOnly _values As New Dictionary(Of String, Object)

        Default Public Property Item(ByVal key As String) As Object
            Get
                Dim value As Object = Nothing
                _values.TryGetValue(key, value)
                Return value
            End Get
            Set(ByVal value As Object)
                _values(key) = value
            End Set
        End Property

        Public Sub Remove(ByVal key As String)
            _values.Remove(key)
        End Sub
    End Class

    ''' <summary>
    ''' Services by the type they are registered under.
    ''' </summary>
    Public Class ServiceCollection
        Private ReadOnly _services As New Dictionary(Of Type, Object)

        Public Sub Add(Of TService)(ByVal service As TService)
            Add(GetType(TService), service)
        End Sub

        Public Sub Add(ByVal serviceType As Type, ByVal service As Object)
            _services(serviceType) = service
        End Sub

        ''' <summary>The service, or Nothing when none is registered under the type.</summary>
        Public Function [Get](Of TService)() As TService
            Return CType([Get](GetType(TService), False), TService)
        End Function

        ''' <summary>The service; with ensureExists a missing service throws ServiceMissingException.</summary>
        Public Function [Get](Of TService)(ByVal ensureExists As Boolean) As TService
            Return CType([Get](GetType(TService), ensureExists), TService)
        End Function

        Public Function [Get](ByVal serviceType As Type, ByVal ensureExists As Boolean) As Object
            Dim service As Object = Nothing
            If Not _services.TryGetValue(serviceType, service) AndAlso ensureExists Then
                Throw New ServiceMissingException(serviceType)
            End If
            Return service
        End Function
    End Class

    ''' <summary>
    ''' Thrown when a required service is not registered.
    ''' </summary>
    Public Class ServiceMissingException
        Inherits Exception

        Public Sub New(ByVal serviceType As Type)
            MyBase.New("The service " & serviceType.FullName & " is not registered.")
        End Sub
    End Class

    ''' <summary>
    ''' Marks a constructor parameter or a property that gets the WorkItem's service of its type.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Parameter Or AttributeTargets.Property)> _
    Public Class ServiceDependencyAttribute
        Inherits Attribute
    End Class

    ''' <summary>
    ''' Base of a module's start, which the shell builds through its WorkItem and loads.
    ''' </summary>
    Public Class ModuleInit
        Public Overridable Sub Load()
        End Sub
    End Class

    ''' <summary>
    ''' Workspaces by name. An unknown name reads Nothing.
    ''' </summary>
    Public Class WorkspaceCollection
        Private ReadOnly _workspaces As New Dictionary(Of String, IWorkspace)

        Public Sub Add(ByVal workspace As IWorkspace, ByVal name As String)
            _workspaces(name) = workspace
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As IWorkspace
            Get
                Dim workspace As IWorkspace = Nothing
                _workspaces.TryGetValue(name, workspace)
                Return workspace
            End Get
        End Property
    End Class

    ''' <summary>
    ''' UI extension sites by name. An unknown name reads Nothing.
    ''' </summary>
    Public Class UIExtensionSiteCollection
        Private ReadOnly _sites As New Dictionary(Of String, UIExtensionSite)

        ''' <summary>Registers a list of UI elements (for example a ToolStrip's Items) under a name.</summary>
        Public Sub RegisterSite(ByVal name As String, ByVal items As IList)
            _sites(name) = New UIExtensionSite(items)
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As UIExtensionSite
            Get
                Dim site As UIExtensionSite = Nothing
                _sites.TryGetValue(name, site)
                Return site
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A place where parts add their UI elements.
    ''' </summary>
    Public Class UIExtensionSite
        Private ReadOnly _items As IList

        Friend Sub New(ByVal items As IList)
            _items = items
        End Sub

        Public Function Add(Of TElement)(ByVal element As TElement) As TElement
            _items.Add(element)
            Return element
        End Function

        Public Sub Remove(ByVal element As Object)
            _items.Remove(element)
        End Sub
    End Class

End Namespace

Namespace Microsoft.Practices.CompositeUI.SmartParts

    ''' <summary>
    ''' Marks a view that is shown in a workspace.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)> _
    Public Class SmartPartAttribute
        Inherits Attribute
    End Class

    ''' <summary>
    ''' A place that shows smart parts.
    ''' </summary>
    Public Interface IWorkspace
        Sub Show(ByVal smartPart As Object)
        Sub Close(ByVal smartPart As Object)
    End Interface

End Namespace

Namespace Microsoft.Practices.ObjectBuilder

    ''' <summary>
    ''' Marks a property that gets a new object of its type, built by the same WorkItem.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)> _
    Public Class CreateNewAttribute
        Inherits Attribute
    End Class

End Namespace
