' Stand-in for the unserved Composite UI Application Block's event broker: topics by name, their
' publication and subscription attributes. Subscribers run on the caller's thread, which is the
' UI thread here. Written for this repository.
Imports System.Reflection
Imports System.Runtime.ExceptionServices

Namespace Microsoft.Practices.CompositeUI.EventBroker

    Public Enum PublicationScope
        [Global]
        WorkItem
    End Enum

    Public Enum ThreadOption
        Publisher
        UserInterface
    End Enum

    ''' <summary>
    ''' Marks an event whose raising fires the topic.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Event)> _
    Public Class EventPublicationAttribute
        Inherits Attribute

        Private ReadOnly _topic As String

        Public Sub New(ByVal topic As String, ByVal scope As PublicationScope)
            _topic = topic
        End Sub

        Public ReadOnly Property Topic() As String
            Get
                Return _topic
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Marks a (sender, e) method that the topic calls when it fires.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)> _
    Public Class EventSubscriptionAttribute
        Inherits Attribute

        Private ReadOnly _topic As String

        Public Sub New(ByVal topic As String)
            _topic = topic
        End Sub

        Public ReadOnly Property Topic() As String
            Get
                Return _topic
            End Get
        End Property

        Public Property Thread() As ThreadOption
    End Class

    ''' <summary>
    ''' Topics by name; a topic is made on first use.
    ''' </summary>
    Public Class EventTopicCollection
        Private ReadOnly _topics As New Dictionary(Of String, EventTopic)

        Default Public ReadOnly Property Item(ByVal topic As String) As EventTopic
            Get
                If Not _topics.ContainsKey(topic) Then
                    _topics.Add(topic, New EventTopic())
                End If
                Return _topics(topic)
            End Get
        End Property

        Friend Sub RemoveSubscriber(ByVal subscriber As Object)
            For Each topic As EventTopic In _topics.Values
                topic.RemoveSubscriber(subscriber)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' One topic and its subscribers.
    ''' </summary>
    Public Class EventTopic
        Private ReadOnly _subscribers As New List(Of KeyValuePair(Of Object, MethodInfo))

        Friend Sub AddSubscriber(ByVal subscriber As Object, ByVal method As MethodInfo)
            _subscribers.Add(New KeyValuePair(Of Object, MethodInfo)(subscriber, method))
        End Sub

        Friend Sub RemoveSubscriber(ByVal subscriber As Object)
            _subscribers.RemoveAll(Function(s) s.Key Is subscriber)
        End Sub

        ''' <summary>
        ''' Calls every subscriber whose parameter takes e, in the order they subscribed. A
        ''' subscriber taken out while the topic fires is not called.
        ''' </summary>
        Public Sub Fire(ByVal sender As Object, ByVal e As System.EventArgs)
            For Each subscriber As KeyValuePair(Of Object, MethodInfo) In _subscribers.ToArray()
                If Not _subscribers.Contains(subscriber) Then
                    Continue For
                End If
                If e IsNot Nothing AndAlso Not subscriber.Value.GetParameters()(1).ParameterType.IsInstanceOfType(e) Then
                    Continue For
                End If
                Try
                    subscriber.Value.Invoke(subscriber.Key, New Object() {sender, e})
                Catch ex As TargetInvocationException
                    ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                End Try
            Next
        End Sub
    End Class

End Namespace
