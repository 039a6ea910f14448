' Stand-in for the TALMEBEX operations server: its business objects (the serialized inventory as the
' server stores it) and the client's proxy to it, which keeps the inventory in an XML file.
Imports System.IO
Imports System.Xml.Serialization
Imports TALMEBEX.Services.Operations.BusinessObjects

Namespace TALMEBEX.Services.Operations.BusinessObjects

    ''' <summary>The server's serialized inventory: items with their history.</summary>
    Public Class SerializedInventoryDatasetEntity
        Public Property cSerializedInventoryItemList As New List(Of SerializedInventoryItem)
    End Class

    ''' <summary>What every stored record carries: its ID, audit stamps and change flags.</summary>
    Public MustInherit Class SerializedInventoryRecord
        Public Property ID As Guid
        Public Property InsertStfpID As Integer
        Public Property InsertDt As Date
        Public Property ModifyStfpID As Integer
        Public Property ModifyDt As Date
        Public Property LocalModifiedDt As Date
        Public Property LocalInsertDt As Date
        Public Property ModifiedUserName As String = String.Empty
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
    End Class

    Public Class SerializedInventoryItem
        Inherits SerializedInventoryRecord
        Public Property LA_ID As Guid
        Public Property Cln_ID As Guid?
        Public Property SIT_ID As Guid
        Public Property ProductSerialNr As String = String.Empty
        Public Property InventoryNr As String = String.Empty
        Public Property RentalCompany As String = String.Empty
        Public Property OriginCd As String = String.Empty
        Public Property RecordedDt As Date
        Public Property cSerializedInventoryItemHistoryList As New List(Of SerializedInventoryItemHistory)
        Public Property cSerializedInventoryItemHistoryDeletedList As New List(Of SerializedInventoryItemHistory)
    End Class

    Public Class SerializedInventoryItemHistory
        Inherits SerializedInventoryRecord
        Public Property SII_ID As Guid
        Public Property TransactionTypeCd As String = String.Empty
        Public Property RecordedDt As Date
        Public Property DueDtDate As Date?
        Public Property Comment As String = String.Empty
        Public Property PersonID As String = String.Empty
        Public Property Part_ID As Guid?
        Public Property FFMemberID As Integer?
    End Class

End Namespace

Namespace TALMEBEX.OperationProxyService.Services

    Public Interface IOperationProxyService
        Function GetSerializedInventory() As SerializedInventoryDatasetEntity
        Function SaveSerializedInventory(dataset As SerializedInventoryDatasetEntity) As SerializedInventoryDatasetEntity
    End Interface

    ''' <summary>Keeps the inventory in an XML file (XmlSerializer format of SerializedInventoryDatasetEntity).</summary>
    Public Class OperationProxyService
        Implements IOperationProxyService

        Private Shared ReadOnly Serializer As New XmlSerializer(GetType(SerializedInventoryDatasetEntity))
        Private ReadOnly _file As String

        Public Sub New(inventoryFile As String)
            Me._file = inventoryFile
        End Sub

        ''' <summary>A fresh copy of the stored inventory.</summary>
        Public Function GetSerializedInventory() As SerializedInventoryDatasetEntity Implements IOperationProxyService.GetSerializedInventory
            Using stream = File.OpenRead(Me._file)
                Return CType(Serializer.Deserialize(stream), SerializedInventoryDatasetEntity)
            End Using
        End Function

        ''' <summary>
        ''' Stores the items not stored yet (a new ID when it is Guid.Empty) and replaces the stored ones
        ''' marked new or changed; likewise each item's history entries; drops the entries of each item's
        ''' deleted list; stamps what it stored. Returns the whole stored inventory.
        ''' </summary>
        Public Function SaveSerializedInventory(dataset As SerializedInventoryDatasetEntity) As SerializedInventoryDatasetEntity Implements IOperationProxyService.SaveSerializedInventory
            Dim now As Date = Date.Now
            Dim store = Me.GetSerializedInventory()
            Dim items = store.cSerializedInventoryItemList
            For Each item In dataset.cSerializedInventoryItemList
                If item.ID = Guid.Empty Then item.ID = Guid.NewGuid()
                Dim index As Integer = items.FindIndex(Function(s) s.ID = item.ID)
                Dim history As New List(Of SerializedInventoryItemHistory)
                If index < 0 Then
                    Me.Stamp(item, True, now)
                    items.Add(item)
                    index = items.Count - 1
                Else
                    history = items(index).cSerializedInventoryItemHistoryList
                    If item.isNew OrElse item.isChanged Then
                        Me.Stamp(item, False, now)
                        items(index) = item
                    End If
                End If

                history.RemoveAll(Function(h) item.cSerializedInventoryItemHistoryDeletedList.Exists(Function(d) d.ID = h.ID))
                For Each entry In item.cSerializedInventoryItemHistoryList
                    If entry.ID = Guid.Empty Then entry.ID = Guid.NewGuid()
                    entry.SII_ID = item.ID
                    Dim at As Integer = history.FindIndex(Function(h) h.ID = entry.ID)
                    If at < 0 Then
                        Me.Stamp(entry, True, now)
                        history.Add(entry)
                    ElseIf entry.isNew OrElse entry.isChanged Then
                        Me.Stamp(entry, False, now)
                        history(at) = entry
                    End If
                Next
                ' Stored newest first, as the screens read them.
                items(index).cSerializedInventoryItemHistoryList = history.OrderByDescending(Function(h) h.RecordedDt).ThenByDescending(Function(h) h.InsertDt).ToList()
                items(index).cSerializedInventoryItemHistoryDeletedList.Clear()
            Next

            Using stream = File.Create(Me._file)
                Serializer.Serialize(stream, store)
            End Using
            Return Me.GetSerializedInventory()
        End Function

        Private Sub Stamp(record As SerializedInventoryRecord, inserted As Boolean, now As Date)
            If inserted Then
                record.InsertDt = now
                record.LocalInsertDt = now
            End If
            record.ModifyDt = now
            record.LocalModifiedDt = now
            record.ModifiedUserName = Environment.UserName
            record.isNew = False
            record.isChanged = False
        End Sub

    End Class

End Namespace
