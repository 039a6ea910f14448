' Stand-in for the Composite UI Application Block's WorkItem.Items, ObjectBuilder's injection
' and the event broker's wiring (Microsoft.Practices.CompositeUI).
Imports System.Reflection
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.ObjectBuilder

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>
    ''' The objects of a WorkItem. Builds new ones with their injections and joins their
    ''' EventPublication events to the EventSubscription methods of the same topic.
    ''' </summary>
    Public Class ItemCollection
        Private Shared ReadOnly FireMethod As MethodInfo = GetType(EventTopic).GetMethod("Fire")
        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _items As New List(Of Object)
        Private ReadOnly _topics As New Dictionary(Of String, EventTopic)

        Friend Sub New(workItem As WorkItem)
            _workItem = workItem
        End Sub

        ''' <summary>Builds a T with its injections and adds it.</summary>
        Public Function AddNew(Of T)() As T
            Return DirectCast(Me.BuildNew(GetType(T)), T)
        End Function

        ''' <summary>Adds an existing object: its publications and subscriptions join the broker.</summary>
        Public Sub Add(item As Object)
            If _items.Contains(item) Then Return
            _items.Add(item)
            Me.ForEachPublication(item, Sub(ev, handler) ev.AddEventHandler(item, handler))
            For Each method As MethodInfo In item.GetType().GetMethods(BindingFlags.Public Or BindingFlags.Instance)
                Dim parameters As ParameterInfo() = method.GetParameters()
                If parameters.Length <> 2 OrElse parameters(0).ParameterType IsNot GetType(Object) OrElse
                   Not GetType(EventArgs).IsAssignableFrom(parameters(1).ParameterType) Then Continue For
                For Each subscription As EventSubscriptionAttribute In method.GetCustomAttributes(GetType(EventSubscriptionAttribute), True)
                    Me.Topic(subscription.Topic).AddSubscriber(item, method, subscription.Thread)
                Next
            Next
        End Sub

        ''' <summary>Removes an object: its events are unhooked and its subscriptions dropped.</summary>
        Public Sub Remove(item As Object)
            If Not _items.Remove(item) Then Return
            Me.ForEachPublication(item, Sub(ev, handler) ev.RemoveEventHandler(item, handler))
            For Each topic As EventTopic In _topics.Values
                topic.RemoveSubscribers(item)
            Next
        End Sub

        ''' <summary>
        ''' Builds a type with the public constructor of most parameters, giving each ServiceDependency
        ''' parameter its service, then sets the public ServiceDependency properties to their services
        ''' and the CreateNew properties to new objects built the same way, and adds the object.
        ''' </summary>
        Private Function BuildNew(type As Type) As Object
            Dim constructor As ConstructorInfo = type.GetConstructors().OrderByDescending(Function(c) c.GetParameters().Length).First()
            Dim arguments As Object() = constructor.GetParameters().Select(
                Function(p) If(Attribute.IsDefined(p, GetType(ServiceDependencyAttribute)), _workItem.Services.Get(p.ParameterType, True), Nothing)).ToArray()
            Dim item As Object = constructor.Invoke(arguments)
            For Each prop As PropertyInfo In type.GetProperties()
                If Attribute.IsDefined(prop, GetType(ServiceDependencyAttribute)) Then
                    prop.SetValue(item, _workItem.Services.Get(prop.PropertyType, False))
                ElseIf Attribute.IsDefined(prop, GetType(CreateNewAttribute)) Then
                    prop.SetValue(item, Me.BuildNew(prop.PropertyType))
                End If
            Next
            Me.Add(item)
            Return item
        End Function

        ''' <summary>Gives each EventPublication event of the item with a handler of its type that fires the topic.</summary>
        Private Sub ForEachPublication(item As Object, action As Action(Of EventInfo, [Delegate]))
            For Each ev As EventInfo In item.GetType().GetEvents()
                For Each publication As EventPublicationAttribute In ev.GetCustomAttributes(GetType(EventPublicationAttribute), True)
                    action(ev, [Delegate].CreateDelegate(ev.EventHandlerType, Me.Topic(publication.Topic), FireMethod))
                Next
            Next
        End Sub

        Private Function Topic(name As String) As EventTopic
            If Not _topics.ContainsKey(name) Then _topics.Add(name, New EventTopic())
            Return _topics(name)
        End Function
    End Class

End Namespace
