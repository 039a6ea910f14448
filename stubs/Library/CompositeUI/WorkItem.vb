' Stand-in for the Composite UI Application Block's WorkItem (Microsoft.Practices.CompositeUI):
' its State, Services and Workspaces. Its Items are in ItemCollection.vb.
Namespace Microsoft.Practices.CompositeUI

    ''' <summary>
    ''' Holds what a module shares: state values, services, workspaces and the items whose
    ''' events the event broker joins.
    ''' </summary>
    Public Class WorkItem
        Public ReadOnly Property State As New State()
        Public ReadOnly Property Services As ServiceCollection
        Public ReadOnly Property Workspaces As New WorkspaceCollection()
        Public ReadOnly Property Items As ItemCollection

        Public Sub New()
            Me.Services = New ServiceCollection(Me)
            Me.Items = New ItemCollection(Me)
        End Sub
    End Class

    ''' <summary>Values kept by key; a missing key reads as Nothing.</summary>
    Public Class State
        Private ReadOnly _values As New Dictionary(Of String, Object)

        Default Public Property Item(key As String) As Object
            Get
                Dim value As Object = Nothing
                _values.TryGetValue(key, value)
                Return value
            End Get
            Set(value As Object)
                _values(key) = value
            End Set
        End Property

        Public Sub Remove(key As String)
            _values.Remove(key)
        End Sub
    End Class

    ''' <summary>Services by the type they were added as. The WorkItem is its own service.</summary>
    Public Class ServiceCollection
        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _services As New Dictionary(Of Type, Object)

        Friend Sub New(workItem As WorkItem)
            _workItem = workItem
        End Sub

        Public Sub Add(Of TService)(service As TService)
            _services.Add(GetType(TService), service)
        End Sub

        Public Function [Get](Of TService)() As TService
            Return DirectCast(Me.Get(GetType(TService), False), TService)
        End Function

        Public Function [Get](Of TService)(ensureExists As Boolean) As TService
            Return DirectCast(Me.Get(GetType(TService), ensureExists), TService)
        End Function

        ''' <summary>The service added as serviceType; Nothing, or an error when ensureExists, if none.</summary>
        Friend Function [Get](serviceType As Type, ensureExists As Boolean) As Object
            Dim service As Object = Nothing
            If serviceType Is GetType(WorkItem) Then Return _workItem
            If Not _services.TryGetValue(serviceType, service) AndAlso ensureExists Then
                Throw New InvalidOperationException("No service of type " & serviceType.FullName & " was added.")
            End If
            Return service
        End Function
    End Class

    ''' <summary>Workspaces by name; a missing name reads as Nothing.</summary>
    Public Class WorkspaceCollection
        Implements IEnumerable(Of SmartParts.IWorkspace)

        Private ReadOnly _workspaces As New Dictionary(Of String, SmartParts.IWorkspace)

        Default Public ReadOnly Property Item(name As String) As SmartParts.IWorkspace
            Get
                Dim workspace As SmartParts.IWorkspace = Nothing
                _workspaces.TryGetValue(name, workspace)
                Return workspace
            End Get
        End Property

        Public Sub Add(workspace As SmartParts.IWorkspace, name As String)
            _workspaces.Add(name, workspace)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of SmartParts.IWorkspace) Implements IEnumerable(Of SmartParts.IWorkspace).GetEnumerator
            Return _workspaces.Values.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Me.GetEnumerator()
        End Function
    End Class

End Namespace
