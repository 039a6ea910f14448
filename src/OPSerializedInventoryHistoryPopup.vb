' Shows and edits the history rows of one serialized inventory item inside a host form, with
' bsSerializedInv holding the item, bsSerItemHistory its history rows and bsTransaction the lookup
' for the transaction-type column. The injected presenter supplies the data, the access rights,
' validation, new rows and delete confirmation, and the view implements bindData, refreshBindData
' and displayError for it. OnLoad lets the presenter get ready before styling, and setSecurity
' runs on Shown to fetch rights for the current item. The Remove and Add buttons are recomputed in
' several handlers from _unitAccess and the current row's fields, and these handlers do nothing
' until setSecurity has set _unitAccess.
#Region "using"

Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.LoginController.Interface.BusinessEntities
Imports TALMEBEX.SerializedInv.Interface.BusinessEntities
Imports Microsoft.Practices.ObjectBuilder

#End Region

Public Class OPSerializedInventoryHistoryPopup
    Inherits BaseClass_Simple_Popup
    Implements ISerializedInvHistoryPopUp

#Region "Private Members"

    Private _presenter As SerializedInvHistoryPopUpPresenter
    ''' <summary>
    ''' False while bindData swaps data sources, so EditingControlShowing skips validation during
    ''' rebinding; set True once binding finishes.
    ''' </summary>
    Dim _dataBind As Boolean = False
    ''' <summary>
    ''' Rights for the current item's LA_ID and Cln_ID; stays Nothing until setSecurity finds a
    ''' current item, and RowEnter and PositionChanged are inert while it is Nothing.
    ''' </summary>
    Dim _unitAccess As TALMEBEX.Infrastructure.Interface.IUnitAccess = Nothing

#End Region

#Region "Constructor"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        grdItemHistory.AddRowButton = btnAddRow

        ' A form with TopLevel False can be placed as a child control, which is why OnLoad reaches
        ' MyBase.ParentForm.
        TopLevel = False

    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' ObjectBuilder builds a new presenter and injects it here; the setter links the presenter
    ''' back to this view so it can call the interface methods.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As SerializedInvHistoryPopUpPresenter
        Set(ByVal value As SerializedInvHistoryPopUpPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        ' The presenter prepares before MyBase.OnLoad, so the grid styling below applies to
        ' whatever it has bound.
        _presenter.OnViewReady()

        MyBase.OnLoad(e)

        grdItemHistory.SetGridStyle()

        ' Hiding the host's control box leaves btnClose, which validates first, as the way to
        ' close.
        MyBase.ParentForm.ControlBox = False

    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)

        ' setSecurity reads the current item and history row, so it runs once loading has bound
        ' them.
        setSecurity()

    End Sub

    Public Sub setSecurity()

        Dim selectedItem As cSerializedInventoryItem = CType(bsSerializedInv.Current, cSerializedInventoryItem)

        If Not selectedItem Is Nothing Then

            _unitAccess = _presenter.GetAccess("Serialized Inventory History Pop-Up", selectedItem.LA_ID, selectedItem.Cln_ID)

            grdItemHistory.ReadOnly = Not _unitAccess.CanEdit
            ' The person column stays read-only even when CanEdit is True.
            colPersonID.ReadOnly = True

            DisableAddButton()

            Dim selectedItemHistory As cSerializedInventoryItemHistory = CType(bsSerItemHistory.Current, cSerializedInventoryItemHistory)

            ' Remove needs a current row with no PersonID, a transaction code that is not "new"
            ' after trimming and lower-casing, and CanDelete; for example " NEW " becomes "new"
            ' and keeps Remove disabled.
            btnRemoveRow.Enabled = (Not selectedItemHistory Is Nothing AndAlso String.IsNullOrEmpty(selectedItemHistory.PersonID) AndAlso (String.IsNullOrEmpty(selectedItemHistory.TransactionTypeCd) OrElse selectedItemHistory.TransactionTypeCd.Trim.ToLower <> "new") AndAlso _unitAccess.CanDelete)
        Else

            ' With no current item, adding, removing and editing are all locked.
            btnAddRow.Enabled = False
            btnRemoveRow.Enabled = False
            grdItemHistory.ReadOnly = True

        End If

    End Sub

    Public Sub bindData() Implements ISerializedInvHistoryPopUp.bindData

        _dataBind = False

        bsSerializedInv.DataSource = _presenter.Data
        bsTransaction.DataSource = _presenter.serializedInvTrans
        ' The combo column shows each transaction's LongDc while storing its AssignedCd in the
        ' row.
        colTransactionType.DisplayMember = "LongDc"
        colTransactionType.ValueMember = "AssignedCd"

        colTransactionType.DataSource = bsTransaction

        ' Per-row read-only flags are recomputed from the newly bound values.
        FormatGrid()

        _dataBind = True

    End Sub

    Public Sub refreshBindData() Implements ISerializedInvHistoryPopUp.refreshBindData
        bsSerializedInv.DataSource = _presenter.Data
        FormatGrid()
    End Sub

    Public Sub displayError(ByVal errorMessage As String) Implements ISerializedInvHistoryPopUp.displayError

        lblBaseStatus.Text = errorMessage
        ' While an error message is shown Close is disabled; an empty or Nothing message
        ' re-enables it.
        btnClose.Enabled = String.IsNullOrEmpty(errorMessage)

    End Sub

#End Region

#Region "Button Click Events"

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' If the current history row fails validation the popup stays open.
        If _presenter.Validate(CType(bsSerItemHistory.Current, cSerializedInventoryItemHistory)) Then

            _presenter.OnCloseView()

        End If

    End Sub

    Private Sub btnAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRow.Click
        Dim itemHistory As cSerializedInventoryItemHistory = CType(bsSerItemHistory.Current, cSerializedInventoryItemHistory)
        ' When RowEditing is above -1 the current row is validated and the result stored in
        ' RowValid; otherwise the RowValid left by earlier validation decides whether a row may be
        ' added.
        If Not itemHistory Is Nothing AndAlso grdItemHistory.RowEditing > -1 Then
            grdItemHistory.RowValid = _presenter.Validate(itemHistory)
        End If

        If grdItemHistory.RowValid Then

            ' AddNew raises AddingNew, where the presenter supplies the new history object.
            bsSerItemHistory.AddNew()

            'Enable editing on added row, set focus there
            grdItemHistory.CurrentCell = grdItemHistory(colRecordedDt.Index, grdItemHistory.CurrentCell.RowIndex)
            grdItemHistory.BeginEdit(True)

        End If
    End Sub

    Private Sub grdItemHistory_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdItemHistory.RowEnter
        If (grdItemHistory.RowCount >= 0 AndAlso Not _unitAccess Is Nothing) Then
            Dim selectedItemHistory As cSerializedInventoryItemHistory = CType(bsSerItemHistory.Current, cSerializedInventoryItemHistory)

            If Not selectedItemHistory Is Nothing Then
                ' Remove needs CanDelete and is blocked by a non-empty Part_ID, a "new"
                ' transaction, or another row being mid-edit; with RowEditing 2, entering row 5
                ' disables Remove, while entering row 2 is not blocked by that check.
                btnRemoveRow.Enabled = (_unitAccess.CanDelete AndAlso _
                                       Not ((selectedItemHistory.Part_ID.HasValue AndAlso selectedItemHistory.Part_ID.Value <> Guid.Empty) OrElse _
                                            (Not String.IsNullOrEmpty(selectedItemHistory.TransactionTypeCd) AndAlso selectedItemHistory.TransactionTypeCd.Trim.ToLower = "new") OrElse _
                                            (grdItemHistory.RowEditing > -1 AndAlso grdItemHistory.RowEditing <> e.RowIndex)))

            End If
        End If
    End Sub

    Private Sub grdItemHistory_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdItemHistory.EditingControlShowing

        Dim itemHist As cSerializedInventoryItemHistory = CType(bsSerItemHistory.Current, cSerializedInventoryItemHistory)

        ' Skipped while bindData is rebinding.
        If _dataBind Then
            grdItemHistory.RowValid = _presenter.Validate(itemHist)
        End If

        If TypeOf grdItemHistory.EditingControl Is System.Windows.Forms.ComboBox Then
            ' The transaction editor lists TransactionList, while the column itself displays
            ' through bsTransaction.
            If grdItemHistory.CurrentCell.ColumnIndex = colTransactionType.Index Then
                Dim cb As ComboBox = CType(grdItemHistory.EditingControl, ComboBox)
                cb.DataSource = _presenter.TransactionList
            End If
        End If
    End Sub

    Private Sub btnRemoveRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveRow.Click

        ' If the user declines, nothing is removed.
        If _presenter.GetDeleteConfirmation() Then

            Dim itemHistory As cSerializedInventoryItemHistory = CType(bsSerItemHistory.Current, cSerializedInventoryItemHistory)
            Dim item As cSerializedInventoryItem = CType(bsSerializedInv.Current, cSerializedInventoryItem)

            If Not itemHistory Is Nothing AndAlso (String.IsNullOrEmpty(itemHistory.TransactionTypeCd) OrElse itemHistory.TransactionTypeCd.Trim.ToLower <> "new") Then

                ' Only rows that already existed go to the item's deleted list; new unsaved rows
                ' simply leave the binding.
                If Not itemHistory.isNew Then
                    item.cSerializedInventoryItemHistoryDeletedList.Add(itemHistory)
                End If

                bsSerItemHistory.RemoveCurrent()
                ' The row that becomes current is revalidated, and RowValid is then set True so
                ' the removed row's state no longer blocks adding.
                _presenter.Validate(CType(bsSerItemHistory.Current, cSerializedInventoryItemHistory))
                grdItemHistory.RowValid = True

                Dim selectedItemHistory As cSerializedInventoryItemHistory = CType(bsSerItemHistory.Current, cSerializedInventoryItemHistory)

                ' The Add rule reads the item's first history row, which may have changed with the
                ' removal.
                DisableAddButton()

                If Not selectedItemHistory Is Nothing Then

                    ' Same rule as RowEnter, without the mid-edit check.
                    btnRemoveRow.Enabled = (_unitAccess.CanDelete AndAlso _
                                       Not ((selectedItemHistory.Part_ID.HasValue AndAlso selectedItemHistory.Part_ID.Value <> Guid.Empty) OrElse _
                                            (Not String.IsNullOrEmpty(selectedItemHistory.TransactionTypeCd) AndAlso selectedItemHistory.TransactionTypeCd.Trim.ToLower = "new")))

                End If
            End If
        End If
    End Sub

#End Region

#Region "dataBinding Events"

    Private Sub bsSerItemHistory_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsSerItemHistory.AddingNew

        ' Replaces the binding source's default construction with the presenter's prepared history
        ' object.
        e.NewObject = _presenter.createItemHistory

    End Sub

    Private Sub bsSerItemHistory_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsSerItemHistory.ListChanged

        ' Validation runs only for edits to an existing row (ItemChanged), not for adds, deletes
        ' or resets, and only when the presenter's filtered item list has entries.
        If Not _presenter Is Nothing AndAlso _presenter.Data.cFilteredInventoryItemList.Count > 0 Then
            If Not bsSerItemHistory.Current Is Nothing AndAlso e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged Then

                grdItemHistory.RowValid = _presenter.Validate(CType(bsSerItemHistory.Current, cSerializedInventoryItemHistory))
            End If
        End If
    End Sub

    Private Sub bsSerItemHistory_PositionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bsSerItemHistory.PositionChanged

        If (grdItemHistory.RowCount >= 0 AndAlso Not _unitAccess Is Nothing) Then
            Dim currentItemHist As cSerializedInventoryItemHistory = CType(bsSerItemHistory.Current, cSerializedInventoryItemHistory)

            If currentItemHist Is Nothing Then Exit Sub

            ' Same rule as RowEnter, but the mid-edit check compares RowEditing with the binding
            ' source's Position.
            btnRemoveRow.Enabled = (_unitAccess.CanDelete AndAlso _
                                   Not ((currentItemHist.Part_ID.HasValue AndAlso currentItemHist.Part_ID.Value <> Guid.Empty) OrElse _
                                        (Not String.IsNullOrEmpty(currentItemHist.TransactionTypeCd) AndAlso currentItemHist.TransactionTypeCd.Trim.ToLower = "new") OrElse _
                                        (grdItemHistory.RowEditing > -1 AndAlso grdItemHistory.RowEditing <> bsSerItemHistory.Position)))
        End If

    End Sub

#End Region

#Region "Private Methods"

    Public Sub FormatGrid()

        If grdItemHistory.Rows.Count > 0 Then
            For Each row As DataGridViewRow In grdItemHistory.Rows
                ' A row with a PersonID is locked entirely; rows without one stay editable apart
                ' from the checks below.
                row.ReadOnly = Not String.IsNullOrEmpty(CStr(row.Cells(colPersonID.Name).Value))

                If Not String.IsNullOrEmpty(CStr(row.Cells(colTransactionType.Name).Value)) Then
                    If row.Cells(colTransactionType.Name).Value.trim.tolower = "new" Then
                        ' Only the transaction cell is locked for "new" rows, so their other cells
                        ' stay editable.
                        row.Cells(colTransactionType.Name).ReadOnly = True
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub DisableAddButton()

        Dim item As cSerializedInventoryItem = CType(bsSerializedInv.Current, cSerializedInventoryItem)

        ' Without access rights Add stays disabled.
        btnAddRow.Enabled = False

        If Not _unitAccess Is Nothing Then
            btnAddRow.Enabled = _unitAccess.CanAdd
            ' If the item's first history row has a transaction code, Add also requires that code
            ' not be "issd" after trimming and lower-casing; " ISSD" disables Add, while an empty
            ' code leaves CanAdd alone to decide.
            If Not item Is Nothing AndAlso item.cSerializedInventoryItemHistoryList.Count > 0 AndAlso Not String.IsNullOrEmpty(item.cSerializedInventoryItemHistoryList(0).TransactionTypeCd) Then
                btnAddRow.Enabled = (_unitAccess.CanAdd AndAlso item.cSerializedInventoryItemHistoryList(0).TransactionTypeCd.Trim.ToLower <> "issd")
            End If
        End If

    End Sub

#End Region


End Class
