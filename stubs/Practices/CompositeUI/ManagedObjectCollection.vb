' Stand-in for the unserved Composite UI Application Block and ObjectBuilder: builds objects with
' their ServiceDependency and CreateNew injection and wires their event publications and
' subscriptions to the WorkItem's topics. Written for this repository.
Imports System.Reflection
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.ObjectBuilder

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>
    ''' The objects a WorkItem built or took in.
    ''' </summary>
    Public Class ManagedObjectCollection

#Region "Fields"
        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _items As New List(Of Object)
        ''' <summary>The handlers each object's publications were given, so Remove can take them back.</summary>
        Private ReadOnly _publications As New Dictionary(Of Object, List(Of KeyValuePair(Of EventInfo, [Delegate])))
#End Region

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

#Region "Methods"
        ''' <summary>
        ''' Builds a T through its public constructor with the most parameters, injects it and
        ''' wires its events.
        ''' </summary>
        Public Function AddNew(Of T)() As T
            Return CType(AddNew(GetType(T)), T)
        End Function

        Private Function AddNew(ByVal type As Type) As Object
            Dim ctor As ConstructorInfo = type.GetConstructors().OrderByDescending(Function(c) c.GetParameters().Length).First()
            Dim args As Object() = ctor.GetParameters().Select(Function(p) ResolveParameter(p)).ToArray()
            Dim item As Object = ctor.Invoke(args)
            Add(item)
            Return item
        End Function

        Private Function ResolveParameter(ByVal parameter As ParameterInfo) As Object
            If parameter.IsDefined(GetType(ServiceDependencyAttribute), False) Then
                Return _workItem.Services.Get(parameter.ParameterType, True)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Injects an object built elsewhere and wires its events to this WorkItem's topics.
        ''' </summary>
        Public Sub Add(ByVal item As Object)
            _items.Add(item)
            For Each prop As PropertyInfo In item.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                If prop.IsDefined(GetType(ServiceDependencyAttribute), True) Then
                    prop.SetValue(item, _workItem.Services.Get(prop.PropertyType, True), Nothing)
                ElseIf prop.IsDefined(GetType(CreateNewAttribute), True) Then
                    prop.SetValue(item, AddNew(prop.PropertyType), Nothing)
                End If
            Next
            Wire(item)
        End Sub

        Public Function Contains(ByVal item As Object) As Boolean
            Return _items.Contains(item)
        End Function

        ''' <summary>
        ''' Forgets the object and takes its publications and subscriptions out of the topics.
        ''' </summary>
        Public Sub Remove(ByVal item As Object)
            If Not _items.Remove(item) Then
                Return
            End If
            Dim handlers As List(Of KeyValuePair(Of EventInfo, [Delegate])) = Nothing
            If _publications.TryGetValue(item, handlers) Then
                For Each pair As KeyValuePair(Of EventInfo, [Delegate]) In handlers
                    pair.Key.RemoveEventHandler(item, pair.Value)
                Next
                _publications.Remove(item)
            End If
            _workItem.EventTopics.RemoveSubscriber(item)
        End Sub

        ''' <summary>
        ''' Events marked EventPublication fire their topic; methods marked EventSubscription
        ''' with (sender, e) parameters are called by their topic. Other marked methods are left
        ''' unwired.
        ''' </summary>
        Private Sub Wire(ByVal item As Object)
            Dim handlers As New List(Of KeyValuePair(Of EventInfo, [Delegate]))
            For Each ev As EventInfo In item.GetType().GetEvents(BindingFlags.Public Or BindingFlags.Instance)
                For Each pub As EventPublicationAttribute In ev.GetCustomAttributes(GetType(EventPublicationAttribute), True)
                    Dim topic As EventTopic = _workItem.EventTopics(pub.Topic)
                    Dim handler As [Delegate] = [Delegate].CreateDelegate(ev.EventHandlerType, topic, GetType(EventTopic).GetMethod("Fire"))
                    ev.AddEventHandler(item, handler)
                    handlers.Add(New KeyValuePair(Of EventInfo, [Delegate])(ev, handler))
                Next
            Next
            If handlers.Count > 0 Then
                _publications(item) = handlers
            End If

            For Each method As MethodInfo In item.GetType().GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
                Dim parameters As ParameterInfo() = method.GetParameters()
                If parameters.Length <> 2 OrElse parameters(0).ParameterType IsNot GetType(Object) _
                    OrElse Not GetType(System.EventArgs).IsAssignableFrom(parameters(1).ParameterType) Then
                    Continue For
                End If
                For Each subscription As EventSubscriptionAttribute In method.GetCustomAttributes(GetType(EventSubscriptionAttribute), True)
                    _workItem.EventTopics(subscription.Topic).AddSubscriber(item, method)
                Next
            Next
        End Sub
#End Region

    End Class

End Namespace
