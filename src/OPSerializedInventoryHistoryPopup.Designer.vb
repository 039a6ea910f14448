<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OPSerializedInventoryHistoryPopup
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Simple_Popup

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblItemHistory = New System.Windows.Forms.Label()
        Me.btnRemoveRow = New System.Windows.Forms.Button()
        Me.btnAddRow = New System.Windows.Forms.Button()
        Me.grdItemHistory = New TALMEBEX.Infrastructure.Control.WICDataGridView()
        Me.bsSerItemHistory = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsSerializedInv = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsTransaction = New System.Windows.Forms.BindingSource(Me.components)
        Me.colTransaction = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colPartID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colComment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblSerialNumberValue = New System.Windows.Forms.Label()
        Me.lblSerialNumber = New System.Windows.Forms.Label()
        Me.lblSerialNumberText = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblTypeText = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.lblCategoryText = New System.Windows.Forms.Label()
        Me.lblErrorMsg = New System.Windows.Forms.Label()
        Me.hpHelp = New System.Windows.Forms.HelpProvider()
        Me.colRecordedDt = New TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn()
        Me.colTransactionType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colPersonID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DueDtDataGridViewTextBoxColumn = New TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn()
        Me.CommentDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InsertStfpIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InsertDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifyStfpIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifyDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SIIIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IsNewDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.IsChangedDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.OriginalValuesDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LocalModifiedDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LocalInsertDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifiedUserNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifiedDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.grdItemHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsSerItemHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsSerializedInv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsTransaction, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSerializedInv, "LatestModifiedUser", True))
        Me.lblModifiedUser.Location = New System.Drawing.Point(10, 354)
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.Size = New System.Drawing.Size(537, 17)
        Me.lblModifiedUser.UseMnemonic = False
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSerializedInv, "LatestModifiedDt", True))
        Me.lblModifiedDate.Location = New System.Drawing.Point(569, 354)
        Me.extBase.SetNeverResize(Me.lblModifiedDate, False)
        Me.extBase.SetRequired(Me.lblModifiedDate, False)
        Me.lblModifiedDate.UseMnemonic = False
        '
        'lblItemHistory
        '
        Me.lblItemHistory.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblItemHistory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemHistory.Location = New System.Drawing.Point(99, 73)
        Me.lblItemHistory.Name = "lblItemHistory"
        Me.extBase.SetNeverResize(Me.lblItemHistory, False)
        Me.extBase.SetRequired(Me.lblItemHistory, False)
        Me.lblItemHistory.Size = New System.Drawing.Size(571, 13)
        Me.lblItemHistory.TabIndex = 81
        Me.lblItemHistory.Text = "Item History"
        Me.lblItemHistory.UseMnemonic = False
        '
        'btnRemoveRow
        '
        Me.btnRemoveRow.Location = New System.Drawing.Point(6, 102)
        Me.btnRemoveRow.Name = "btnRemoveRow"
        Me.btnRemoveRow.Size = New System.Drawing.Size(85, 23)
        Me.btnRemoveRow.TabIndex = 80
        Me.btnRemoveRow.Text = "&Remove Row"
        Me.btnRemoveRow.UseVisualStyleBackColor = True
        '
        'btnAddRow
        '
        Me.btnAddRow.Location = New System.Drawing.Point(6, 73)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(85, 23)
        Me.btnAddRow.TabIndex = 79
        Me.btnAddRow.Text = "&Add Row"
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'grdItemHistory
        '
        Me.grdItemHistory.AddRowButton = Nothing
        Me.grdItemHistory.AllowUserToAddRows = False
        Me.grdItemHistory.AllowUserToDeleteRows = False
        Me.grdItemHistory.AllowUserToResizeColumns = False
        Me.grdItemHistory.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdItemHistory.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdItemHistory.AutoGenerateColumns = False
        Me.grdItemHistory.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdItemHistory.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdItemHistory.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdItemHistory.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdItemHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdItemHistory.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colRecordedDt, Me.colTransactionType, Me.colPersonID, Me.DueDtDataGridViewTextBoxColumn, Me.CommentDataGridViewTextBoxColumn, Me.InsertStfpIDDataGridViewTextBoxColumn, Me.InsertDtDataGridViewTextBoxColumn, Me.ModifyStfpIDDataGridViewTextBoxColumn, Me.ModifyDtDataGridViewTextBoxColumn, Me.SIIIDDataGridViewTextBoxColumn, Me.IsNewDataGridViewCheckBoxColumn, Me.IsChangedDataGridViewCheckBoxColumn, Me.OriginalValuesDataGridViewTextBoxColumn, Me.IDDataGridViewTextBoxColumn, Me.LocalModifiedDtDataGridViewTextBoxColumn, Me.LocalInsertDtDataGridViewTextBoxColumn, Me.ModifiedUserNameDataGridViewTextBoxColumn, Me.ModifiedDateDataGridViewTextBoxColumn})
        Me.grdItemHistory.DataSource = Me.bsSerItemHistory
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdItemHistory.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdItemHistory.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdItemHistory.EnableHeadersVisualStyles = False
        Me.grdItemHistory.GridColor = System.Drawing.SystemColors.Control
        Me.grdItemHistory.Location = New System.Drawing.Point(99, 86)
        Me.grdItemHistory.MultiSelect = False
        Me.grdItemHistory.Name = "grdItemHistory"
        Me.grdItemHistory.RemoveRowButton = Nothing
        Me.grdItemHistory.RowEditing = -1
        Me.grdItemHistory.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdItemHistory.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdItemHistory.RowHeadersWidth = 21
        Me.grdItemHistory.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdItemHistory.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.grdItemHistory.RowValid = True
        Me.grdItemHistory.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdItemHistory.Size = New System.Drawing.Size(571, 233)
        Me.grdItemHistory.TabIndex = 78
        '
        'bsSerItemHistory
        '
        Me.bsSerItemHistory.DataMember = "cSerializedInventoryItemHistoryList"
        Me.bsSerItemHistory.DataSource = Me.bsSerializedInv
        '
        'bsSerializedInv
        '
        Me.bsSerializedInv.DataMember = "cSelectedInventoryItemList"
        Me.bsSerializedInv.DataSource = GetType(TALMEBEX.SerializedInv.Interface.BusinessEntities.cSerializedInventoryDatasetEntity)
        '
        'bsTransaction
        '
        Me.bsTransaction.DataMember = "cCodeList"
        Me.bsTransaction.DataSource = GetType(TALMEBEX.CodeController.Interface.BusinessEntities.cCodeType)
        '
        'colTransaction
        '
        Me.colTransaction.HeaderText = "Transaction"
        Me.colTransaction.Name = "colTransaction"
        '
        'colPartID
        '
        Me.colPartID.HeaderText = "Part ID"
        Me.colPartID.Name = "colPartID"
        '
        'colComment
        '
        Me.colComment.HeaderText = "Comment"
        Me.colComment.Name = "colComment"
        '
        'lblSerialNumberValue
        '
        Me.lblSerialNumberValue.AutoSize = True
        Me.lblSerialNumberValue.Location = New System.Drawing.Point(281, 8)
        Me.lblSerialNumberValue.Name = "lblSerialNumberValue"
        Me.extBase.SetNeverResize(Me.lblSerialNumberValue, False)
        Me.extBase.SetRequired(Me.lblSerialNumberValue, False)
        Me.lblSerialNumberValue.Size = New System.Drawing.Size(0, 13)
        Me.lblSerialNumberValue.TabIndex = 83
        Me.lblSerialNumberValue.UseMnemonic = False
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.AutoSize = True
        Me.lblSerialNumber.Location = New System.Drawing.Point(204, 8)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.extBase.SetNeverResize(Me.lblSerialNumber, False)
        Me.extBase.SetRequired(Me.lblSerialNumber, False)
        Me.lblSerialNumber.Size = New System.Drawing.Size(77, 13)
        Me.lblSerialNumber.TabIndex = 82
        Me.lblSerialNumber.Text = "Serial Number:"
        Me.lblSerialNumber.UseMnemonic = False
        '
        'lblSerialNumberText
        '
        Me.lblSerialNumberText.AutoSize = True
        Me.lblSerialNumberText.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSerializedInv, "ProductSerialNr", True))
        Me.lblSerialNumberText.Location = New System.Drawing.Point(282, 8)
        Me.lblSerialNumberText.Name = "lblSerialNumberText"
        Me.extBase.SetNeverResize(Me.lblSerialNumberText, False)
        Me.extBase.SetRequired(Me.lblSerialNumberText, False)
        Me.lblSerialNumberText.Size = New System.Drawing.Size(38, 13)
        Me.lblSerialNumberText.TabIndex = 85
        Me.lblSerialNumberText.Text = "Label1"
        Me.lblSerialNumberText.UseMnemonic = False
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(246, 28)
        Me.lblType.Name = "lblType"
        Me.extBase.SetNeverResize(Me.lblType, False)
        Me.extBase.SetRequired(Me.lblType, False)
        Me.lblType.Size = New System.Drawing.Size(35, 13)
        Me.lblType.TabIndex = 84
        Me.lblType.Text = "Type:"
        Me.lblType.UseMnemonic = False
        '
        'lblTypeText
        '
        Me.lblTypeText.AutoSize = True
        Me.lblTypeText.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSerializedInv, "Type", True))
        Me.lblTypeText.Location = New System.Drawing.Point(281, 29)
        Me.lblTypeText.Name = "lblTypeText"
        Me.extBase.SetNeverResize(Me.lblTypeText, False)
        Me.extBase.SetRequired(Me.lblTypeText, False)
        Me.lblTypeText.Size = New System.Drawing.Size(38, 13)
        Me.lblTypeText.TabIndex = 87
        Me.lblTypeText.Text = "Label3"
        Me.lblTypeText.UseMnemonic = False
        '
        'lblCategory
        '
        Me.lblCategory.AutoSize = True
        Me.lblCategory.Location = New System.Drawing.Point(225, 51)
        Me.lblCategory.Name = "lblCategory"
        Me.extBase.SetNeverResize(Me.lblCategory, False)
        Me.extBase.SetRequired(Me.lblCategory, False)
        Me.lblCategory.Size = New System.Drawing.Size(56, 13)
        Me.lblCategory.TabIndex = 86
        Me.lblCategory.Text = "Category:"
        Me.lblCategory.UseMnemonic = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(334, 325)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 88
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'extBase
        '
        '
        'lblCategoryText
        '
        Me.lblCategoryText.AutoSize = True
        Me.lblCategoryText.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsSerializedInv, "Category", True))
        Me.lblCategoryText.Location = New System.Drawing.Point(281, 51)
        Me.lblCategoryText.Name = "lblCategoryText"
        Me.extBase.SetNeverResize(Me.lblCategoryText, False)
        Me.extBase.SetRequired(Me.lblCategoryText, False)
        Me.lblCategoryText.Size = New System.Drawing.Size(38, 13)
        Me.lblCategoryText.TabIndex = 89
        Me.lblCategoryText.Text = "Label2"
        Me.lblCategoryText.UseMnemonic = False
        '
        'lblErrorMsg
        '
        Me.lblErrorMsg.AutoSize = True
        Me.lblErrorMsg.Location = New System.Drawing.Point(16, 354)
        Me.lblErrorMsg.Name = "lblErrorMsg"
        Me.extBase.SetNeverResize(Me.lblErrorMsg, False)
        Me.extBase.SetRequired(Me.lblErrorMsg, False)
        Me.lblErrorMsg.Size = New System.Drawing.Size(0, 13)
        Me.lblErrorMsg.TabIndex = 90
        Me.lblErrorMsg.UseMnemonic = False
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'colRecordedDt
        '
        Me.colRecordedDt.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colRecordedDt.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.RecordedDtNullDate
        Me.colRecordedDt.CustomFormat = "MM/dd/yyyy"
        Me.colRecordedDt.DataPropertyName = "RecordedDtNull"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colRecordedDt.DefaultCellStyle = DataGridViewCellStyle8
        Me.colRecordedDt.FillWeight = 8.851096!
        Me.colRecordedDt.Frozen = True
        Me.colRecordedDt.HeaderText = "Transaction Date"
        Me.colRecordedDt.Name = "colRecordedDt"
        Me.colRecordedDt.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colRecordedDt.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colRecordedDt.UseUTC = False
        Me.colRecordedDt.Width = 120
        Me.colRecordedDt.CanBeNull = True
        '
        'colTransactionType
        '
        Me.colTransactionType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colTransactionType.DataPropertyName = "TransactionTypeCd"
        Me.colTransactionType.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colTransactionType.FillWeight = 8.851096!
        Me.colTransactionType.HeaderText = "Transaction"
        Me.colTransactionType.MinimumWidth = 80
        Me.colTransactionType.Name = "colTransactionType"
        Me.colTransactionType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colTransactionType.Width = 80
        '
        'colPersonID
        '
        Me.colPersonID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colPersonID.DataPropertyName = "PersonID"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colPersonID.DefaultCellStyle = DataGridViewCellStyle9
        Me.colPersonID.FillWeight = 24.20813!
        Me.colPersonID.HeaderText = "Person ID"
        Me.colPersonID.MaxInputLength = 9
        Me.colPersonID.MinimumWidth = 75
        Me.colPersonID.Name = "colPersonID"
        Me.colPersonID.ReadOnly = True
        Me.colPersonID.Width = 75
        '
        'DueDtDataGridViewTextBoxColumn
        '
        Me.DueDtDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DueDtDataGridViewTextBoxColumn.BindType = TALMEBEX.Infrastructure.Control.WICDateTimePicker.BindTypes.DateOnly
        Me.DueDtDataGridViewTextBoxColumn.CanBeNull = True
        Me.DueDtDataGridViewTextBoxColumn.CustomFormat = "MM/dd/yyyy"
        Me.DueDtDataGridViewTextBoxColumn.DataPropertyName = "DueDtDate"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DueDtDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle10
        Me.DueDtDataGridViewTextBoxColumn.FillWeight = 8.851096!
        Me.DueDtDataGridViewTextBoxColumn.HeaderText = "Due Date"
        Me.DueDtDataGridViewTextBoxColumn.MinimumWidth = 83
        Me.DueDtDataGridViewTextBoxColumn.Name = "DueDtDataGridViewTextBoxColumn"
        Me.DueDtDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DueDtDataGridViewTextBoxColumn.UseUTC = False
        Me.DueDtDataGridViewTextBoxColumn.Width = 83
        '
        'CommentDataGridViewTextBoxColumn
        '
        Me.CommentDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.CommentDataGridViewTextBoxColumn.DataPropertyName = "Comment"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.CommentDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle5
        Me.CommentDataGridViewTextBoxColumn.FillWeight = 449.2386!
        Me.CommentDataGridViewTextBoxColumn.HeaderText = "Comment"
        Me.CommentDataGridViewTextBoxColumn.MaxInputLength = 100
        Me.CommentDataGridViewTextBoxColumn.MinimumWidth = 50
        Me.CommentDataGridViewTextBoxColumn.Name = "CommentDataGridViewTextBoxColumn"
        '
        'InsertStfpIDDataGridViewTextBoxColumn
        '
        Me.InsertStfpIDDataGridViewTextBoxColumn.HeaderText = "InsertStfpID"
        Me.InsertStfpIDDataGridViewTextBoxColumn.Name = "InsertStfpIDDataGridViewTextBoxColumn"
        Me.InsertStfpIDDataGridViewTextBoxColumn.Visible = False
        '
        'InsertDtDataGridViewTextBoxColumn
        '
        Me.InsertDtDataGridViewTextBoxColumn.HeaderText = "InsertDt"
        Me.InsertDtDataGridViewTextBoxColumn.Name = "InsertDtDataGridViewTextBoxColumn"
        Me.InsertDtDataGridViewTextBoxColumn.Visible = False
        '
        'ModifyStfpIDDataGridViewTextBoxColumn
        '
        Me.ModifyStfpIDDataGridViewTextBoxColumn.HeaderText = "ModifyStfpID"
        Me.ModifyStfpIDDataGridViewTextBoxColumn.Name = "ModifyStfpIDDataGridViewTextBoxColumn"
        Me.ModifyStfpIDDataGridViewTextBoxColumn.Visible = False
        '
        'ModifyDtDataGridViewTextBoxColumn
        '
        Me.ModifyDtDataGridViewTextBoxColumn.HeaderText = "ModifyDt"
        Me.ModifyDtDataGridViewTextBoxColumn.Name = "ModifyDtDataGridViewTextBoxColumn"
        Me.ModifyDtDataGridViewTextBoxColumn.Visible = False
        '
        'SIIIDDataGridViewTextBoxColumn
        '
        Me.SIIIDDataGridViewTextBoxColumn.DataPropertyName = "SII_ID"
        Me.SIIIDDataGridViewTextBoxColumn.HeaderText = "SII_ID"
        Me.SIIIDDataGridViewTextBoxColumn.Name = "SIIIDDataGridViewTextBoxColumn"
        Me.SIIIDDataGridViewTextBoxColumn.Visible = False
        '
        'IsNewDataGridViewCheckBoxColumn
        '
        Me.IsNewDataGridViewCheckBoxColumn.DataPropertyName = "isNew"
        Me.IsNewDataGridViewCheckBoxColumn.HeaderText = "isNew"
        Me.IsNewDataGridViewCheckBoxColumn.Name = "IsNewDataGridViewCheckBoxColumn"
        Me.IsNewDataGridViewCheckBoxColumn.ReadOnly = True
        Me.IsNewDataGridViewCheckBoxColumn.Visible = False
        '
        'IsChangedDataGridViewCheckBoxColumn
        '
        Me.IsChangedDataGridViewCheckBoxColumn.DataPropertyName = "isChanged"
        Me.IsChangedDataGridViewCheckBoxColumn.HeaderText = "isChanged"
        Me.IsChangedDataGridViewCheckBoxColumn.Name = "IsChangedDataGridViewCheckBoxColumn"
        Me.IsChangedDataGridViewCheckBoxColumn.Visible = False
        '
        'OriginalValuesDataGridViewTextBoxColumn
        '
        Me.OriginalValuesDataGridViewTextBoxColumn.DataPropertyName = "OriginalValues"
        Me.OriginalValuesDataGridViewTextBoxColumn.HeaderText = "OriginalValues"
        Me.OriginalValuesDataGridViewTextBoxColumn.Name = "OriginalValuesDataGridViewTextBoxColumn"
        Me.OriginalValuesDataGridViewTextBoxColumn.Visible = False
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.DataPropertyName = "ID"
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        Me.IDDataGridViewTextBoxColumn.Visible = False
        '
        'LocalModifiedDtDataGridViewTextBoxColumn
        '
        Me.LocalModifiedDtDataGridViewTextBoxColumn.DataPropertyName = "LocalModifiedDt"
        Me.LocalModifiedDtDataGridViewTextBoxColumn.HeaderText = "LocalModifiedDt"
        Me.LocalModifiedDtDataGridViewTextBoxColumn.Name = "LocalModifiedDtDataGridViewTextBoxColumn"
        Me.LocalModifiedDtDataGridViewTextBoxColumn.Visible = False
        '
        'LocalInsertDtDataGridViewTextBoxColumn
        '
        Me.LocalInsertDtDataGridViewTextBoxColumn.DataPropertyName = "LocalInsertDt"
        Me.LocalInsertDtDataGridViewTextBoxColumn.HeaderText = "LocalInsertDt"
        Me.LocalInsertDtDataGridViewTextBoxColumn.Name = "LocalInsertDtDataGridViewTextBoxColumn"
        Me.LocalInsertDtDataGridViewTextBoxColumn.Visible = False
        '
        'ModifiedUserNameDataGridViewTextBoxColumn
        '
        Me.ModifiedUserNameDataGridViewTextBoxColumn.DataPropertyName = "ModifiedUserName"
        Me.ModifiedUserNameDataGridViewTextBoxColumn.HeaderText = "ModifiedUserName"
        Me.ModifiedUserNameDataGridViewTextBoxColumn.Name = "ModifiedUserNameDataGridViewTextBoxColumn"
        Me.ModifiedUserNameDataGridViewTextBoxColumn.Visible = False
        '
        'ModifiedDateDataGridViewTextBoxColumn
        '
        Me.ModifiedDateDataGridViewTextBoxColumn.DataPropertyName = "ModifiedDate"
        Me.ModifiedDateDataGridViewTextBoxColumn.HeaderText = "ModifiedDate"
        Me.ModifiedDateDataGridViewTextBoxColumn.Name = "ModifiedDateDataGridViewTextBoxColumn"
        Me.ModifiedDateDataGridViewTextBoxColumn.Visible = False
        '
        'OPSerializedInventoryHistoryPopup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(684, 407)
        Me.Controls.Add(Me.lblErrorMsg)
        Me.Controls.Add(Me.lblCategoryText)
        Me.Controls.Add(Me.lblTypeText)
        Me.Controls.Add(Me.lblCategory)
        Me.Controls.Add(Me.lblSerialNumberText)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.lblSerialNumberValue)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblSerialNumber)
        Me.Controls.Add(Me.lblItemHistory)
        Me.Controls.Add(Me.btnRemoveRow)
        Me.Controls.Add(Me.btnAddRow)
        Me.Controls.Add(Me.grdItemHistory)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.hpHelp.SetHelpKeyword(Me, "/Operations_Panels/Serialized_Inventory_History_Pop-Up_Window.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "OPSerializedInventoryHistoryPopup"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.Controls.SetChildIndex(Me.grdItemHistory, 0)
        Me.Controls.SetChildIndex(Me.btnAddRow, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveRow, 0)
        Me.Controls.SetChildIndex(Me.lblItemHistory, 0)
        Me.Controls.SetChildIndex(Me.lblSerialNumber, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.lblSerialNumberValue, 0)
        Me.Controls.SetChildIndex(Me.lblType, 0)
        Me.Controls.SetChildIndex(Me.lblSerialNumberText, 0)
        Me.Controls.SetChildIndex(Me.lblCategory, 0)
        Me.Controls.SetChildIndex(Me.lblTypeText, 0)
        Me.Controls.SetChildIndex(Me.lblCategoryText, 0)
        Me.Controls.SetChildIndex(Me.lblErrorMsg, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        CType(Me.grdItemHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsSerItemHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsSerializedInv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsTransaction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnRemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents grdItemHistory As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents colTransaction As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colPartID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colComment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblItemHistory As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumberValue As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumberText As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblTypeText As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents lblCategoryText As System.Windows.Forms.Label
    Friend WithEvents bsSerializedInv As System.Windows.Forms.BindingSource
    Friend WithEvents bsSerItemHistory As System.Windows.Forms.BindingSource
    Friend WithEvents bsTransaction As System.Windows.Forms.BindingSource
    Friend WithEvents lblErrorMsg As System.Windows.Forms.Label
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents colRecordedDt As TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
    Friend WithEvents colTransactionType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colPersonID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DueDtDataGridViewTextBoxColumn As TALMEBEX.Infrastructure.Control.DataGridViewDatePickerColumn
    Friend WithEvents CommentDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertStfpIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifyStfpIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifyDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SIIIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IsNewDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IsChangedDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents OriginalValuesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalModifiedDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalInsertDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifiedUserNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifiedDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
