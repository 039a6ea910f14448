Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' The serialized inventory with its history: the full list, the list the grid shows and the
    ''' item the history pop-up shows.
    ''' </summary>
    Public Class cSerializedInventoryDatasetEntity

        Public Property cSerializedInventoryItemList As New ClientList(Of cSerializedInventoryItem)
        Public ReadOnly Property cFilteredInventoryItemList As New ClientList(Of cSerializedInventoryItem)
        Public Property cSelectedInventoryItemList As New ClientList(Of cSerializedInventoryItem)

        ''' <summary>
        ''' True when any item is new or changed, or has history added, changed or deleted.
        ''' </summary>
        Public Function CheckIfSaveNeeded() As Boolean
            Return Me.cSerializedInventoryItemList.Any(AddressOf NeedsSave)
        End Function

        ''' <summary>
        ''' Drops the items with nothing to save, so only the rest is sent.
        ''' </summary>
        Public Sub RemoveUnchanged()
            For Each item In Me.cSerializedInventoryItemList.Where(Function(i) Not NeedsSave(i)).ToList()
                Me.cSerializedInventoryItemList.Remove(item)
            Next
        End Sub

        Private Shared Function NeedsSave(item As cSerializedInventoryItem) As Boolean
            Return item.isNew OrElse item.isChanged OrElse item.cSerializedInventoryItemHistoryDeletedList.Count > 0 OrElse
                item.cSerializedInventoryItemHistoryList.Any(Function(h) h.isNew OrElse h.isChanged)
        End Function

    End Class

End Namespace
