' Stand-in for the data binding of the .NET Framework's Windows Forms, which the host program runs on
' Windows: under Mono the shell brings its rules into Mono's BindingSource, CurrencyManager and grid
' cells, so the module's designer code binds and shows its data as it does there.
Imports System.ComponentModel
Imports System.Reflection
Imports HarmonyLib

Friend Module MonoBinding

    Private ReadOnly _private As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Public Sub Apply()
        If Type.GetType("Mono.Runtime") Is Nothing Then Return
        Dim harmony As New Harmony("TALMEBEX.Shell.MonoBinding")
        Patch(harmony, GetType(BindingSource), "OnListChanged", NameOf(RaiseOnlyWhenAsked))
        Patch(harmony, GetType(BindingSource), "ResetDataMemberIfInvalid", NameOf(KeepDesignerDataMember))
        Patch(harmony, GetType(BindingSource), "ResetList", NameOf(EmptyListOfMemberType))
        Patch(harmony, GetType(CurrencyManager), "ListChangedHandler", NameOf(KeepPositionInList))
        Patch(harmony, GetType(DataGridViewLinkCell), "Clone", NameOf(CloneUseColumnText), True)
        Patch(harmony, GetType(DataGridViewComboBoxCell), "GetFormattedValue", NameOf(ShowDisplayMember), True)
    End Sub

    ''' <summary>
    ''' Runs fix before the method (a prefix returning False skips the method), or after it.
    ''' </summary>
    Private Sub Patch(ByVal harmony As Harmony, ByVal type As Type, ByVal method As String, ByVal fix As String, Optional ByVal after As Boolean = False)
        Dim fixMethod As New HarmonyMethod(GetType(MonoBinding).GetMethod(fix, BindingFlags.Static Or BindingFlags.NonPublic))
        harmony.Patch(type.GetMethod(method, _private Or BindingFlags.Public), If(after, Nothing, fixMethod), If(after, fixMethod, Nothing))
    End Sub

    ''' <summary>
    ''' A BindingSource raises ListChanged only while RaiseListChangedEvents is True.
    ''' </summary>
    Private Function RaiseOnlyWhenAsked(ByVal __instance As BindingSource) As Boolean
        Return __instance.RaiseListChangedEvents
    End Function

    ''' <summary>
    ''' The DataMember is checked only once initialization ends, and a Type data source (the designer's
    ''' data source) keeps it: Mono would clear it.
    ''' </summary>
    Private Function KeepDesignerDataMember(ByVal __instance As BindingSource, ByVal ___is_initialized As Boolean) As Boolean
        Return ___is_initialized AndAlso Not TypeOf __instance.DataSource Is Type
    End Function

    ''' <summary>
    ''' A Type data source with a DataMember lists nothing yet, typed as the member's items.
    ''' </summary>
    Private Function EmptyListOfMemberType(ByVal __instance As BindingSource, ByVal ___is_initialized As Boolean) As Boolean
        Dim source As Type = TryCast(__instance.DataSource, Type)
        If Not ___is_initialized OrElse source Is Nothing OrElse String.IsNullOrEmpty(__instance.DataMember) Then Return True
        Dim memberType As Type = source.GetProperty(__instance.DataMember).PropertyType
        Dim item As PropertyInfo = memberType.GetProperty("Item", New Type() {GetType(Integer)})
        Dim list As Object = Activator.CreateInstance(GetType(BindingList(Of )).MakeGenericType(If(item Is Nothing, memberType, item.PropertyType)))
        GetType(BindingSource).GetMethod("SetList", _private).Invoke(__instance, New Object() {list})
        Return False
    End Function

    ''' <summary>
    ''' After a reset the position stays inside the list: the first item when there was none.
    ''' </summary>
    Private Function KeepPositionInList(ByVal e As ListChangedEventArgs, ByRef ___listposition As Integer, ByVal ___list As IList) As Boolean
        If e.ListChangedType = ListChangedType.Reset OrElse e.ListChangedType >= ListChangedType.PropertyDescriptorAdded Then
            ___listposition = Math.Min(Math.Max(___listposition, 0), ___list.Count - 1)
        End If
        Return True
    End Function

    ''' <summary>
    ''' A link cell cloned from the column's template keeps UseColumnTextForLinkValue.
    ''' </summary>
    Private Sub CloneUseColumnText(ByVal __instance As DataGridViewLinkCell, ByVal __result As Object)
        CType(__result, DataGridViewLinkCell).UseColumnTextForLinkValue = __instance.UseColumnTextForLinkValue
    End Sub

    ''' <summary>
    ''' A combo box cell shows the DisplayMember of the item whose ValueMember holds the cell's value.
    ''' </summary>
    Private Sub ShowDisplayMember(ByVal __instance As DataGridViewComboBoxCell, ByVal value As Object, ByRef __result As Object)
        Dim items As IList = TryCast(__instance.DataSource, IList)
        If items Is Nothing OrElse String.IsNullOrEmpty(__instance.ValueMember) Then Return
        For Each item As Object In items
            Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(item)
            If Object.Equals(properties(__instance.ValueMember).GetValue(item), value) Then
                __result = properties(__instance.DisplayMember).GetValue(item)
                Return
            End If
        Next
    End Sub

End Module
