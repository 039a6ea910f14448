Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' A serialized inventory item with its history. Every setter raises PropertyChanged when the
    ''' value changes, so a bound list reports ItemChanged; a change to a stored field also marks
    ''' the item changed. The display fields are filled by the presenter on every load.
    ''' </summary>
    Public Class cSerializedInventoryItem
        Implements INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Private _ID, _LA_ID, _SIT_ID, _TypeID, _CategoryID As Guid
        Private _Cln_ID As Guid?
        Private _RecordedDt, _InsertDt, _ModifyDt, _LocalModifiedDt, _LocalInsertDt As Date
        Private _InsertStfpID, _ModifyStfpID As Integer
        Private _isNew, _isChanged As Boolean
        Private _ProductSerialNr As String = String.Empty
        Private _InventoryNr As String = String.Empty
        Private _RentalCompany As String = String.Empty
        Private _OriginCd As String = String.Empty
        Private _ModifiedUserName As String = String.Empty
        Private _Category As String = String.Empty
        Private _Type As String = String.Empty
        Private _Status As String = String.Empty
        Private _ClinicFFID As String = String.Empty
        Private _LocalAgencyFFID As String = String.Empty
        Private _LatestModifiedDt As String = String.Empty
        Private _LatestModifiedUser As String = String.Empty
        Private _OriginalValues As String = String.Empty

        Public Sub New()
        End Sub

        ''' <summary>
        ''' A new item gets a fresh ID (its history points at it), the agency and the clinic
        ''' (none when clinicID is Guid.Empty), recorded today.
        ''' </summary>
        Public Sub New(isNew As Boolean, LAID As Guid, clinicID As Guid)
            Me._isNew = isNew
            If isNew Then
                Me._ID = Guid.NewGuid()
                Me._RecordedDt = Date.Today
            End If
            Me._LA_ID = LAID
            If clinicID <> Guid.Empty Then Me._Cln_ID = clinicID
        End Sub

        Public Property cSerializedInventoryItemHistoryList As New ClientList(Of cSerializedInventoryItemHistory)
        Public Property cSerializedInventoryItemHistoryDeletedList As New ClientList(Of cSerializedInventoryItemHistory)

        ' Stored fields: a change marks the item changed.
        Public Property ID As Guid
            Get
                Return Me._ID
            End Get
            Set(value As Guid)
                Me.SetField(Me._ID, value)
            End Set
        End Property
        Public Property LA_ID As Guid
            Get
                Return Me._LA_ID
            End Get
            Set(value As Guid)
                Me.SetField(Me._LA_ID, value)
            End Set
        End Property
        Public Property Cln_ID As Guid?
            Get
                Return Me._Cln_ID
            End Get
            Set(value As Guid?)
                Me.SetField(Me._Cln_ID, value)
            End Set
        End Property
        <WICRequiredValidator(9001, "Type")>
        Public Property SIT_ID As Guid
            Get
                Return Me._SIT_ID
            End Get
            Set(value As Guid)
                Me.SetField(Me._SIT_ID, value)
            End Set
        End Property
        <WICRequiredValidator(9001, "Serial Number")>
        Public Property ProductSerialNr As String
            Get
                Return Me._ProductSerialNr
            End Get
            Set(value As String)
                Me.SetField(Me._ProductSerialNr, value)
            End Set
        End Property
        Public Property InventoryNr As String
            Get
                Return Me._InventoryNr
            End Get
            Set(value As String)
                Me.SetField(Me._InventoryNr, value)
            End Set
        End Property
        Public Property RentalCompany As String
            Get
                Return Me._RentalCompany
            End Get
            Set(value As String)
                Me.SetField(Me._RentalCompany, value)
            End Set
        End Property
        Public Property OriginCd As String
            Get
                Return Me._OriginCd
            End Get
            Set(value As String)
                Me.SetField(Me._OriginCd, value)
            End Set
        End Property
        Public Property RecordedDt As Date
            Get
                Return Me._RecordedDt
            End Get
            Set(value As Date)
                Me.SetField(Me._RecordedDt, value)
            End Set
        End Property
        Public Property InsertStfpID As Integer
            Get
                Return Me._InsertStfpID
            End Get
            Set(value As Integer)
                Me.SetField(Me._InsertStfpID, value)
            End Set
        End Property
        Public Property InsertDt As Date
            Get
                Return Me._InsertDt
            End Get
            Set(value As Date)
                Me.SetField(Me._InsertDt, value)
            End Set
        End Property
        Public Property ModifyStfpID As Integer
            Get
                Return Me._ModifyStfpID
            End Get
            Set(value As Integer)
                Me.SetField(Me._ModifyStfpID, value)
            End Set
        End Property
        Public Property ModifyDt As Date
            Get
                Return Me._ModifyDt
            End Get
            Set(value As Date)
                Me.SetField(Me._ModifyDt, value)
            End Set
        End Property
        Public Property LocalModifiedDt As Date
            Get
                Return Me._LocalModifiedDt
            End Get
            Set(value As Date)
                Me.SetField(Me._LocalModifiedDt, value)
            End Set
        End Property
        Public Property LocalInsertDt As Date
            Get
                Return Me._LocalInsertDt
            End Get
            Set(value As Date)
                Me.SetField(Me._LocalInsertDt, value)
            End Set
        End Property
        Public Property ModifiedUserName As String
            Get
                Return Me._ModifiedUserName
            End Get
            Set(value As String)
                Me.SetField(Me._ModifiedUserName, value)
            End Set
        End Property
        Public Property isNew As Boolean
            Get
                Return Me._isNew
            End Get
            Set(value As Boolean)
                Me.SetField(Me._isNew, value, False)
            End Set
        End Property
        Public Property isChanged As Boolean
            Get
                Return Me._isChanged
            End Get
            Set(value As Boolean)
                Me.SetField(Me._isChanged, value, False)
            End Set
        End Property

        ' Display fields: filled by the presenter, never saved.
        Public Property TypeID As Guid
            Get
                Return Me._TypeID
            End Get
            Set(value As Guid)
                Me.SetField(Me._TypeID, value, False)
            End Set
        End Property
        Public Property CategoryID As Guid
            Get
                Return Me._CategoryID
            End Get
            Set(value As Guid)
                Me.SetField(Me._CategoryID, value, False)
            End Set
        End Property
        Public Property Category As String
            Get
                Return Me._Category
            End Get
            Set(value As String)
                Me.SetField(Me._Category, value, False)
            End Set
        End Property
        Public Property [Type] As String
            Get
                Return Me._Type
            End Get
            Set(value As String)
                Me.SetField(Me._Type, value, False)
            End Set
        End Property
        Public Property Status As String
            Get
                Return Me._Status
            End Get
            Set(value As String)
                Me.SetField(Me._Status, value, False)
            End Set
        End Property
        Public Property ClinicFFID As String
            Get
                Return Me._ClinicFFID
            End Get
            Set(value As String)
                Me.SetField(Me._ClinicFFID, value, False)
            End Set
        End Property
        Public Property LocalAgencyFFID As String
            Get
                Return Me._LocalAgencyFFID
            End Get
            Set(value As String)
                Me.SetField(Me._LocalAgencyFFID, value, False)
            End Set
        End Property
        Public Property LatestModifiedDt As String
            Get
                Return Me._LatestModifiedDt
            End Get
            Set(value As String)
                Me.SetField(Me._LatestModifiedDt, value, False)
            End Set
        End Property
        Public Property LatestModifiedUser As String
            Get
                Return Me._LatestModifiedUser
            End Get
            Set(value As String)
                Me.SetField(Me._LatestModifiedUser, value, False)
            End Set
        End Property
        Public Property OriginalValues As String
            Get
                Return Me._OriginalValues
            End Get
            Set(value As String)
                Me.SetField(Me._OriginalValues, value, False)
            End Set
        End Property
        Public ReadOnly Property ModifiedDate As String
            Get
                Return Me._ModifyDt.ToShortDateString()
            End Get
        End Property

        ''' <summary>
        ''' Sets a field; when the value differs, marks the item changed (unless markChanged is
        ''' False) and raises PropertyChanged for the calling property.
        ''' </summary>
        Private Sub SetField(Of T)(ByRef field As T, value As T, Optional markChanged As Boolean = True, <CallerMemberName()> Optional name As String = Nothing)
            If Object.Equals(field, value) Then Return
            field = value
            If markChanged Then Me._isChanged = True
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
        End Sub

    End Class

End Namespace
