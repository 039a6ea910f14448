Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' One transaction in a serialized inventory item's history.
    ''' </summary>
    Public Class cSerializedInventoryItemHistory
        Inherits cSerializedInventoryRecord

        ''' <summary>
        ''' Starting empty, a transaction is reported by the required rule as missing until a code
        ''' is set.
        ''' </summary>
        Private _TransactionTypeCd As String = String.Empty
        Private _RecordedDt As Date
        Private _DueDtDate As Date?
        Private _Comment As String = String.Empty

        Public Sub New()
        End Sub

        ''' <summary>
        ''' A new entry of the item SII_ID: fresh ID, recorded today and inserted now, so it is
        ''' the newest entry.
        ''' </summary>
        Public Sub New(SII_ID As Guid)
            Me.ID = Guid.NewGuid()
            Me.SII_ID = SII_ID
            ' isNew alone flags this entry for saving. The constructor never goes through
            ' SetField, so isChanged stays False.
            Me.isNew = True
            ' Writing the backing field avoids SetField, so the constructor raises no
            ' PropertyChanged and sets no isChanged.
            _RecordedDt = Date.Today
            Me.InsertDt = Date.Now
        End Sub

        Public Sub New(SII_ID As Guid, transactionTypeCd As String)
            Me.New(SII_ID)
            ' Same as above: the backing field is set directly, so isChanged stays False for a new
            ' entry with a code.
            _TransactionTypeCd = transactionTypeCd
        End Sub

        ''' <summary>
        ''' These auto-properties are not change-tracked, so editing them alone does not make the
        ''' entry need saving.
        ''' </summary>
        Public Property SII_ID As Guid
        Public Property PersonID As String = String.Empty
        Public Property Part_ID As Guid?
        Public Property FFMemberID As Integer?

        <WICRequiredValidator(9001, "Transaction")>
        Public Property TransactionTypeCd As String
            Get
                Return _TransactionTypeCd
            End Get
            Set(value As String)
                Me.SetField(_TransactionTypeCd, value)
            End Set
        End Property

        Public Property RecordedDt As Date
            Get
                Return _RecordedDt
            End Get
            Set(value As Date)
                Me.SetField(_RecordedDt, value)
            End Set
        End Property

        ''' <summary>
        ''' The transaction date column's binding: RecordedDt, with Date.MinValue shown as no date.
        ''' </summary>
        <WICRequiredValidator(9001, "Transaction Date")>
        Public Property RecordedDtNull As Date?
            Get
                ' Date.MinValue is an unset Date, as after the parameterless constructor. It reads
                ' as Nothing, so the required rule fails with "Transaction Date".
                If _RecordedDt = Date.MinValue Then Return Nothing
                Return _RecordedDt
            End Get
            Set(value As Date?)
                ' Clearing gives Date.MinValue through RecordedDt, so change tracking runs. The
                ' PropertyChanged name raised is "RecordedDt", not "RecordedDtNull".
                Me.RecordedDt = value.GetValueOrDefault(Date.MinValue)
            End Set
        End Property

        Public Property DueDtDate As Date?
            Get
                Return _DueDtDate
            End Get
            Set(value As Date?)
                ' Object.Equals treats two Nothing values as equal, so clearing an already empty
                ' due date marks nothing.
                Me.SetField(_DueDtDate, value)
            End Set
        End Property

        Public Property Comment As String
            Get
                Return _Comment
            End Get
            Set(value As String)
                Me.SetField(_Comment, value)
            End Set
        End Property

        Public ReadOnly Property LocalModifiedDate As String
            Get
                ' An unset LocalModifiedDt shows the short date of Date.MinValue in the current
                ' culture.
                Return Me.LocalModifiedDt.ToShortDateString()
            End Get
        End Property

    End Class

End Namespace
