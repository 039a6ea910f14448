Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' One transaction in a serialized inventory item's history. Every setter raises
    ''' PropertyChanged when the value changes; a change to a stored field also marks the entry changed.
    ''' </summary>
    Public Class cSerializedInventoryItemHistory
        Implements INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Private _ID, _SII_ID As Guid
        Private _Part_ID As Guid?
        Private _RecordedDt, _InsertDt, _ModifyDt, _LocalModifiedDt, _LocalInsertDt As Date
        Private _DueDtDate As Date?
        Private _InsertStfpID, _ModifyStfpID As Integer
        Private _FFMemberID As Integer?
        Private _isNew, _isChanged As Boolean
        Private _TransactionTypeCd As String = String.Empty
        Private _Comment As String = String.Empty
        Private _PersonID As String = String.Empty
        Private _ModifiedUserName As String = String.Empty
        Private _OriginalValues As String = String.Empty

        Public Sub New()
        End Sub

        ''' <summary>
        ''' A new entry of the item SII_ID: fresh ID, recorded today and inserted now, so it is
        ''' the newest entry.
        ''' </summary>
        Public Sub New(SII_ID As Guid)
            Me._ID = Guid.NewGuid()
            Me._SII_ID = SII_ID
            Me._isNew = True
            Me._RecordedDt = Date.Today
            Me._InsertDt = Date.Now
        End Sub

        Public Sub New(SII_ID As Guid, transactionTypeCd As String)
            Me.New(SII_ID)
            Me._TransactionTypeCd = transactionTypeCd
        End Sub

        ' Stored fields: a change marks the entry changed.
        Public Property ID As Guid
            Get
                Return Me._ID
            End Get
            Set(value As Guid)
                Me.SetField(Me._ID, value)
            End Set
        End Property
        Public Property SII_ID As Guid
            Get
                Return Me._SII_ID
            End Get
            Set(value As Guid)
                Me.SetField(Me._SII_ID, value)
            End Set
        End Property
        <WICRequiredValidator(9001, "Transaction")>
        Public Property TransactionTypeCd As String
            Get
                Return Me._TransactionTypeCd
            End Get
            Set(value As String)
                Me.SetField(Me._TransactionTypeCd, value)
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
        Public Property DueDtDate As Date?
            Get
                Return Me._DueDtDate
            End Get
            Set(value As Date?)
                Me.SetField(Me._DueDtDate, value)
            End Set
        End Property
        Public Property Comment As String
            Get
                Return Me._Comment
            End Get
            Set(value As String)
                Me.SetField(Me._Comment, value)
            End Set
        End Property
        Public Property PersonID As String
            Get
                Return Me._PersonID
            End Get
            Set(value As String)
                Me.SetField(Me._PersonID, value)
            End Set
        End Property
        Public Property Part_ID As Guid?
            Get
                Return Me._Part_ID
            End Get
            Set(value As Guid?)
                Me.SetField(Me._Part_ID, value)
            End Set
        End Property
        Public Property FFMemberID As Integer?
            Get
                Return Me._FFMemberID
            End Get
            Set(value As Integer?)
                Me.SetField(Me._FFMemberID, value)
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

        ' Display field, never saved.
        Public Property OriginalValues As String
            Get
                Return Me._OriginalValues
            End Get
            Set(value As String)
                Me.SetField(Me._OriginalValues, value, False)
            End Set
        End Property

        ''' <summary>
        ''' The transaction date column's binding: RecordedDt, with Date.MinValue shown as no date.
        ''' </summary>
        <WICRequiredValidator(9001, "Transaction Date")>
        Public Property RecordedDtNull As Date?
            Get
                If Me._RecordedDt = Date.MinValue Then Return Nothing
                Return Me._RecordedDt
            End Get
            Set(value As Date?)
                Me.RecordedDt = value.GetValueOrDefault(Date.MinValue)
            End Set
        End Property

        Public ReadOnly Property LocalModifiedDate As String
            Get
                Return Me._LocalModifiedDt.ToShortDateString()
            End Get
        End Property

        Public ReadOnly Property ModifiedDate As String
            Get
                Return Me._ModifyDt.ToShortDateString()
            End Get
        End Property

        ''' <summary>
        ''' Sets a field; when the value differs, marks the entry changed (unless markChanged is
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
