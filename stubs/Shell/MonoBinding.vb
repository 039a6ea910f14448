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
        Patch(harmony, GetType(BindingSource), "AddNew", NameOf(MakeNewItemCurrent), True)
        Patch(harmony, GetType(DataGridView), "OnListChanged", NameOf(DropEditOnDelete))
        Patch(harmony, GetType(DataGridView), "OnListChanged", NameOf(DropEditOnDelete), True)
        Patch(harmony, GetType(DataGridView), "OnListChanged", NameOf(FirstRowFollowsPosition), True)
        Patch(harmony, GetType(DataGridViewLinkCell), "Clone", NameOf(CloneUseColumnText), True)
        Patch(harmony, GetType(DataGridViewComboBoxCell), "GetFormattedValue", NameOf(ShowDisplayMember), True)
        Patch(harmony, GetType(DataGridViewComboBoxCell), "ParseFormattedValue", NameOf(StoreValueMember))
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
    ''' A DataMember whose list cannot be had yet (over a Type data source, or a parent list with no
    ''' current item) lists nothing, typed as the member's items, so the bound columns find their properties.
    ''' </summary>
    Private Function EmptyListOfMemberType(ByVal __instance As BindingSource, ByVal ___is_initialized As Boolean) As Boolean
        Dim member As String = __instance.DataMember
        If Not ___is_initialized OrElse String.IsNullOrEmpty(member) Then Return True
        Dim source As Type = TryCast(__instance.DataSource, Type)
        Dim memberType As Type
        If source IsNot Nothing Then
            memberType = source.GetProperty(member).PropertyType
        ElseIf ListBindingHelper.GetList(__instance.DataSource, member) Is Nothing Then
            memberType = ListBindingHelper.GetListItemProperties(__instance.DataSource).Find(member, True).PropertyType
        Else
            Return True
        End If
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
    ''' The item AddNew adds becomes the current one.
    ''' </summary>
    Private Sub MakeNewItemCurrent(ByVal __instance As BindingSource, ByVal __result As Object)
        __instance.Position = __instance.IndexOf(__result)
    End Sub

    ''' <summary>
    ''' A grid editing while the list deletes an item drops the edit, before the row goes and again
    ''' after (Mono begins an edit on the next row meanwhile), so that no editor is written into the
    ''' row that moves under it.
    ''' </summary>
    Private Sub DropEditOnDelete(ByVal __instance As DataGridView, ByVal args As ListChangedEventArgs)
        If args.ListChangedType = ListChangedType.ItemDeleted AndAlso __instance.IsCurrentCellInEditMode Then __instance.CancelEdit()
    End Sub

    ''' <summary>
    ''' A grid without a current cell takes the row added at the list's position as its current row.
    ''' </summary>
    Private Sub FirstRowFollowsPosition(ByVal __instance As DataGridView, ByVal args As ListChangedEventArgs)
        Dim manager As BindingManagerBase = __instance.BindingContext(__instance.DataSource, __instance.DataMember)
        If args.ListChangedType = ListChangedType.ItemAdded AndAlso __instance.CurrentCell Is Nothing AndAlso manager.Position = args.NewIndex Then
            GetType(DataGridView).GetMethod("OnListPositionChanged", _private).Invoke(__instance, New Object() {manager, EventArgs.Empty})
        End If
    End Sub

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
        Dim column As DataGridViewComboBoxColumn = TryCast(__instance.OwningColumn, DataGridViewComboBoxColumn)
        Dim item As Object = FindItem(column, column?.ValueMember, value)
        If item IsNot Nothing Then __result = TypeDescriptor.GetProperties(item)(column.DisplayMember).GetValue(item)
    End Sub

    ''' <summary>
    ''' A combo box cell takes the ValueMember of the item whose DisplayMember the user picked.
    ''' </summary>
    Private Function StoreValueMember(ByVal __instance As DataGridViewComboBoxCell, ByVal formattedValue As Object, ByRef __result As Object) As Boolean
        Dim column As DataGridViewComboBoxColumn = TryCast(__instance.OwningColumn, DataGridViewComboBoxColumn)
        Dim item As Object = FindItem(column, column?.DisplayMember, formattedValue)
        If item Is Nothing Then Return True
        __result = TypeDescriptor.GetProperties(item)(column.ValueMember).GetValue(item)
        Return False
    End Function

    ''' <summary>
    ''' The first item of the column's data source whose member equals value, or Nothing. The column's, as
    ''' Mono gives a data source set on the column to new cells only.
    ''' </summary>
    Private Function FindItem(ByVal column As DataGridViewComboBoxColumn, ByVal member As String, ByVal value As Object) As Object
        Dim items As IList = TryCast(column?.DataSource, IList)
        If items Is Nothing OrElse String.IsNullOrEmpty(column.ValueMember) OrElse String.IsNullOrEmpty(column.DisplayMember) Then Return Nothing
        Return items.Cast(Of Object)().FirstOrDefault(Function(item) Object.Equals(TypeDescriptor.GetProperties(item)(member).GetValue(item), value))
    End Function

End Module
