' Stand-in for the Composite UI Application Block's event broker (Microsoft.Practices.CompositeUI.EventBroker).
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

Namespace Microsoft.Practices.CompositeUI.EventBroker

    Public Enum PublicationScope
        [Global]
        WorkItem
        Descendants
    End Enum

    Public Enum ThreadOption
        Publisher
        Background
        UserInterface
    End Enum

    ''' <summary>
    ''' Marks an event whose raising fires a topic. The stand-in has one WorkItem, so every
    ''' scope reaches the same subscribers.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Event)>
    Public Class EventPublicationAttribute
        Inherits Attribute

        Public ReadOnly Property Topic As String

        Public Sub New(topic As String)
            Me.Topic = topic
        End Sub

        Public Sub New(topic As String, scope As PublicationScope)
            Me.Topic = topic
        End Sub
    End Class

    ''' <summary>Marks a public Sub(sender As Object, e As an EventArgs) that a topic calls.</summary>
    <AttributeUsage(AttributeTargets.Method)>
    Public Class EventSubscriptionAttribute
        Inherits Attribute

        Public ReadOnly Property Topic As String
        Public Property Thread As ThreadOption

        Public Sub New(topic As String)
            Me.Topic = topic
        End Sub

        Public Sub New(topic As String, thread As ThreadOption)
            Me.Topic = topic
            Me.Thread = thread
        End Sub
    End Class

    ''' <summary>A topic: its subscribers, called in the order they registered.</summary>
    Friend Class EventTopic
        Private ReadOnly _subscribers As New List(Of Subscriber)

        Public Sub AddSubscriber(target As Object, method As MethodInfo, thread As ThreadOption)
            Dim subscriber As New Subscriber With {.Target = target, .Method = method}
            If thread = ThreadOption.UserInterface Then
                subscriber.Context = SynchronizationContext.Current
                subscriber.ThreadId = System.Threading.Thread.CurrentThread.ManagedThreadId
            End If
            _subscribers.Add(subscriber)
        End Sub

        Public Sub RemoveSubscribers(target As Object)
            _subscribers.RemoveAll(Function(s) s.Target Is target)
        End Sub

        ''' <summary>
        ''' Calls every subscriber. Walks a copy of the list, since a subscriber may remove itself
        ''' (a presenter disposing itself on "Close").
        ''' </summary>
        Public Sub Fire(sender As Object, e As EventArgs)
            For Each subscriber As Subscriber In _subscribers.ToArray()
                subscriber.Invoke(sender, e)
            Next
        End Sub

        Private Class Subscriber
            Public Target As Object
            Public Method As MethodInfo
            ''' <summary>For ThreadOption.UserInterface: the registering thread and its context.</summary>
            Public Context As SynchronizationContext
            Public ThreadId As Integer

            Public Sub Invoke(sender As Object, e As EventArgs)
                If Me.Context IsNot Nothing AndAlso Thread.CurrentThread.ManagedThreadId <> Me.ThreadId Then
                    Me.Context.Send(Sub(state) Me.CallMethod(sender, e), Nothing)
                Else
                    Me.CallMethod(sender, e)
                End If
            End Sub

            ''' <summary>Calls the method, letting its own exception through rather than a TargetInvocationException.</summary>
            Private Sub CallMethod(sender As Object, e As EventArgs)
                Try
                    Me.Method.Invoke(Me.Target, New Object() {sender, e})
                Catch ex As TargetInvocationException
                    ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                End Try
            End Sub
        End Class
    End Class

End Namespace
