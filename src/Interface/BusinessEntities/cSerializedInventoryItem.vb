Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' A serialized inventory item with its history. Status, category, type and FF IDs are filled by
    ''' the presenter on every load and are not saved.
    ''' </summary>
    Public Class cSerializedInventoryItem
        Inherits cSerializedInventoryRecord

        ''' <summary>
        ''' SIT_ID is tracked as saved data, while CategoryID is only shown. Both start at
        ''' Guid.Empty, which the required rule on SIT_ID reports as missing under "Type".
        ''' </summary>
        Private _SIT_ID, _CategoryID As Guid
        ''' <summary>
        ''' The text fields start as String.Empty rather than Nothing. Because of that, SetField's
        ''' Object.Equals treats an assignment of "" as no change, and the item is not marked
        ''' changed.
        ''' </summary>
        Private _ProductSerialNr As String = String.Empty
        Private _InventoryNr As String = String.Empty
        Private _RentalCompany As String = String.Empty
        Private _OriginCd As String = String.Empty
        Private _Status As String = String.Empty

        ''' <summary>
        ''' Leaves isNew False, ID at Guid.Empty and RecordedDt at Date.MinValue for the caller to
        ''' fill.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' A new item gets a fresh ID (its history points at it), the agency and the clinic
        ''' (none when clinicID is Guid.Empty), recorded today.
        ''' </summary>
        Public Sub New(isNew As Boolean, LAID As Guid, clinicID As Guid)
            ' Even through this constructor, isNew = False leaves ID and RecordedDt at their
            ' defaults; only LA_ID and Cln_ID are set.
            Me.isNew = isNew
            If isNew Then
                Me.ID = Guid.NewGuid()
                Me.RecordedDt = Date.Today
            End If
            Me.LA_ID = LAID
            ' Guid.Empty leaves Cln_ID as Nothing, so a nullable column gets no value rather than
            ' an all-zero ID.
            If clinicID <> Guid.Empty Then Me.Cln_ID = clinicID
        End Sub

        ''' <summary>
        ''' These auto-properties bypass SetField. Assigning them neither sets isChanged nor raises
        ''' PropertyChanged, so the dataset's save check does not see edits to them.
        ''' </summary>
        Public Property LA_ID As Guid
        Public Property Cln_ID As Guid?
        Public Property RecordedDt As Date
        Public Property TypeID As Guid
        Public Property Category As String = String.Empty
        Public Property [Type] As String = String.Empty
        Public Property ClinicFFID As String = String.Empty
        Public Property LocalAgencyFFID As String = String.Empty
        Public Property LatestModifiedDt As String = String.Empty
        Public Property LatestModifiedUser As String = String.Empty
        ''' <summary>
        ''' Moving an entry into the deleted list is enough to make the dataset's save check keep
        ''' this item, even if nothing else changed.
        ''' </summary>
        Public Property cSerializedInventoryItemHistoryList As New ClientList(Of cSerializedInventoryItemHistory)
        Public Property cSerializedInventoryItemHistoryDeletedList As New ClientList(Of cSerializedInventoryItemHistory)

        <WICRequiredValidator(9001, "Type")>
        Public Property SIT_ID As Guid
            Get
                Return _SIT_ID
            End Get
            Set(value As Guid)
                ' The default stored = True means a different value sets isChanged, while
                ' assigning the same value does nothing at all.
                Me.SetField(_SIT_ID, value)
            End Set
        End Property

        <WICRequiredValidator(9001, "Serial Number")>
        Public Property ProductSerialNr As String
            Get
                Return _ProductSerialNr
            End Get
            Set(value As String)
                Me.SetField(_ProductSerialNr, value)
            End Set
        End Property

        Public Property InventoryNr As String
            Get
                Return _InventoryNr
            End Get
            Set(value As String)
                Me.SetField(_InventoryNr, value)
            End Set
        End Property

        Public Property RentalCompany As String
            Get
                Return _RentalCompany
            End Get
            Set(value As String)
                Me.SetField(_RentalCompany, value)
            End Set
        End Property

        Public Property OriginCd As String
            Get
                Return _OriginCd
            End Get
            Set(value As String)
                Me.SetField(_OriginCd, value)
            End Set
        End Property

        Public Property CategoryID As Guid
            Get
                Return _CategoryID
            End Get
            Set(value As Guid)
                ' stored = False raises PropertyChanged so bound grids refresh, but it leaves
                ' isChanged alone. Refilling this on each load therefore never makes an item look
                ' edited.
                Me.SetField(_CategoryID, value, False)
            End Set
        End Property

        Public Property Status As String
            Get
                Return _Status
            End Get
            Set(value As String)
                ' Status is also display-only, so changing it raises PropertyChanged without
                ' marking the item for saving.
                Me.SetField(_Status, value, False)
            End Set
        End Property

    End Class

End Namespace
