<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OPSerializedInventoryManagement
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Form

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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblDeadlineForSubmissionValue = New System.Windows.Forms.Label()
        Me.lblFilterByType = New System.Windows.Forms.Label()
        Me.cboFilterByCategory = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.lblFilterByCategory = New System.Windows.Forms.Label()
        Me.cboLocalAgency = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.lblLocalAgency = New System.Windows.Forms.Label()
        Me.lblSerializedInventoryItems = New System.Windows.Forms.Label()
        Me.btnAddRow = New System.Windows.Forms.Button()
        Me.grdSerializedInventoryItems = New TALMEBEX.Infrastructure.Control.WICDataGridView()
        Me.bsGrdCategory = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsGrdType = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsSerializedInv = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblClinic = New System.Windows.Forms.Label()
        Me.cboFilterByType = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.rdoAll = New System.Windows.Forms.RadioButton()
        Me.rdoInCirculation = New System.Windows.Forms.RadioButton()
        Me.pnlSelection = New TALMEBEX.Infrastructure.Control.WICPanel()
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.lblSerialNo = New System.Windows.Forms.Label()
        Me.txtSerialNo = New System.Windows.Forms.TextBox()
        Me.cboClinics = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.bsType = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsCategory = New System.Windows.Forms.BindingSource(Me.components)
        Me.hpHelp = New System.Windows.Forms.HelpProvider()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnRetire = New System.Windows.Forms.Button()
        Me.colHistory = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.colProductSerialNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCategory = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colLAID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colClinicID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOriginCd = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colRentalCompany = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RecordedDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InventoryNrDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RentalCompanyDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InsertStfpIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InsertDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifyStfpIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifyDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IsNewDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.IsChangedDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.OriginalValuesDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LocalModifiedDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LocalInsertDtDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifiedUserNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModifiedDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.grdSerializedInventoryItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsGrdCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsGrdType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsSerializedInv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblmodifiedDate
        '
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'lblModifiedUser
        '
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.UseMnemonic = False
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.None)
        '
        'lblDeadlineForSubmissionValue
        '
        Me.lblDeadlineForSubmissionValue.AutoSize = True
        Me.lblDeadlineForSubmissionValue.Location = New System.Drawing.Point(371, 135)
        Me.lblDeadlineForSubmissionValue.Name = "lblDeadlineForSubmissionValue"
        Me.extBase.SetNeverResize(Me.lblDeadlineForSubmissionValue, False)
        Me.extBase.SetRequired(Me.lblDeadlineForSubmissionValue, False)
        Me.lblDeadlineForSubmissionValue.Size = New System.Drawing.Size(0, 13)
        Me.lblDeadlineForSubmissionValue.TabIndex = 129
        Me.lblDeadlineForSubmissionValue.UseMnemonic = False
        '
        'lblFilterByType
        '
        Me.lblFilterByType.Location = New System.Drawing.Point(170, 164)
        Me.lblFilterByType.Name = "lblFilterByType"
        Me.extBase.SetNeverResize(Me.lblFilterByType, False)
        Me.extBase.SetRequired(Me.lblFilterByType, False)
        Me.lblFilterByType.Size = New System.Drawing.Size(112, 13)
        Me.lblFilterByType.TabIndex = 128
        Me.lblFilterByType.Text = "Filter By Type"
        Me.lblFilterByType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblFilterByType.UseMnemonic = False
        '
        'cboFilterByCategory
        '
        Me.cboFilterByCategory.AllowNull = False
        Me.cboFilterByCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterByCategory.FormattingEnabled = True
        Me.cboFilterByCategory.Location = New System.Drawing.Point(273, 134)
        Me.cboFilterByCategory.MyActiveList = Nothing
        Me.cboFilterByCategory.MyList = Nothing
        Me.cboFilterByCategory.Name = "cboFilterByCategory"
        Me.cboFilterByCategory.ReadOnly = False
        Me.cboFilterByCategory.Size = New System.Drawing.Size(249, 21)
        Me.cboFilterByCategory.TabIndex = 4
        Me.cboFilterByCategory.Type = TALMEBEX.Infrastructure.Control.AcceptedType.None
        '
        'lblFilterByCategory
        '
        Me.lblFilterByCategory.Location = New System.Drawing.Point(160, 137)
        Me.lblFilterByCategory.Name = "lblFilterByCategory"
        Me.extBase.SetNeverResize(Me.lblFilterByCategory, False)
        Me.extBase.SetRequired(Me.lblFilterByCategory, False)
        Me.lblFilterByCategory.Size = New System.Drawing.Size(112, 13)
        Me.lblFilterByCategory.TabIndex = 126
        Me.lblFilterByCategory.Text = "Filter By Category"
        Me.lblFilterByCategory.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblFilterByCategory.UseMnemonic = False
        '
        'cboLocalAgency
        '
        Me.cboLocalAgency.AllowNull = False
        Me.cboLocalAgency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLocalAgency.FormattingEnabled = True
        Me.cboLocalAgency.Location = New System.Drawing.Point(273, 76)
        Me.cboLocalAgency.MyActiveList = Nothing
        Me.cboLocalAgency.MyList = Nothing
        Me.cboLocalAgency.Name = "cboLocalAgency"
        Me.cboLocalAgency.ReadOnly = False
        Me.cboLocalAgency.Size = New System.Drawing.Size(249, 21)
        Me.cboLocalAgency.TabIndex = 2
        Me.cboLocalAgency.Type = TALMEBEX.Infrastructure.Control.AcceptedType.None
        '
        'lblLocalAgency
        '
        Me.lblLocalAgency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocalAgency.Location = New System.Drawing.Point(169, 79)
        Me.lblLocalAgency.Name = "lblLocalAgency"
        Me.extBase.SetNeverResize(Me.lblLocalAgency, False)
        Me.extBase.SetRequired(Me.lblLocalAgency, False)
        Me.lblLocalAgency.Size = New System.Drawing.Size(115, 13)
        Me.lblLocalAgency.TabIndex = 122
        Me.lblLocalAgency.Text = "Local Agency"
        Me.lblLocalAgency.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblLocalAgency.UseMnemonic = False
        '
        'lblSerializedInventoryItems
        '
        Me.lblSerializedInventoryItems.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblSerializedInventoryItems.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblSerializedInventoryItems.Location = New System.Drawing.Point(13, 236)
        Me.lblSerializedInventoryItems.Name = "lblSerializedInventoryItems"
        Me.extBase.SetNeverResize(Me.lblSerializedInventoryItems, False)
        Me.extBase.SetRequired(Me.lblSerializedInventoryItems, False)
        Me.lblSerializedInventoryItems.Size = New System.Drawing.Size(777, 13)
        Me.lblSerializedInventoryItems.TabIndex = 121
        Me.lblSerializedInventoryItems.Text = "Serialized Inventory Items"
        Me.lblSerializedInventoryItems.UseMnemonic = False
        '
        'btnAddRow
        '
        Me.btnAddRow.Location = New System.Drawing.Point(16, 158)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(85, 23)
        Me.btnAddRow.TabIndex = 8
        Me.btnAddRow.Text = "&Add Row"
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'grdSerializedInventoryItems
        '
        Me.grdSerializedInventoryItems.AddRowButton = Nothing
        Me.grdSerializedInventoryItems.AllowUserToAddRows = False
        Me.grdSerializedInventoryItems.AllowUserToDeleteRows = False
        Me.grdSerializedInventoryItems.AllowUserToResizeColumns = False
        Me.grdSerializedInventoryItems.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdSerializedInventoryItems.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdSerializedInventoryItems.AutoGenerateColumns = False
        Me.grdSerializedInventoryItems.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdSerializedInventoryItems.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdSerializedInventoryItems.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdSerializedInventoryItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSerializedInventoryItems.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colHistory, Me.colProductSerialNr, Me.colInv, Me.colStatus, Me.colCategory, Me.colType, Me.colLAID, Me.colClinicID, Me.colOriginCd, Me.colRentalCompany, Me.IDDataGridViewTextBoxColumn, Me.RecordedDtDataGridViewTextBoxColumn, Me.InventoryNrDataGridViewTextBoxColumn, Me.RentalCompanyDataGridViewTextBoxColumn, Me.InsertStfpIDDataGridViewTextBoxColumn, Me.InsertDtDataGridViewTextBoxColumn, Me.ModifyStfpIDDataGridViewTextBoxColumn, Me.ModifyDtDataGridViewTextBoxColumn, Me.IsNewDataGridViewCheckBoxColumn, Me.IsChangedDataGridViewCheckBoxColumn, Me.OriginalValuesDataGridViewTextBoxColumn, Me.LocalModifiedDtDataGridViewTextBoxColumn, Me.LocalInsertDtDataGridViewTextBoxColumn, Me.ModifiedUserNameDataGridViewTextBoxColumn, Me.ModifiedDateDataGridViewTextBoxColumn})
        Me.grdSerializedInventoryItems.DataSource = Me.bsSerializedInv
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdSerializedInventoryItems.DefaultCellStyle = DataGridViewCellStyle4
        Me.grdSerializedInventoryItems.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdSerializedInventoryItems.EnableHeadersVisualStyles = False
        Me.grdSerializedInventoryItems.GridColor = System.Drawing.SystemColors.Control
        Me.grdSerializedInventoryItems.Location = New System.Drawing.Point(12, 249)
        Me.grdSerializedInventoryItems.MultiSelect = False
        Me.grdSerializedInventoryItems.Name = "grdSerializedInventoryItems"
        Me.grdSerializedInventoryItems.RemoveRowButton = Nothing
        Me.grdSerializedInventoryItems.RowEditing = -1
        Me.grdSerializedInventoryItems.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdSerializedInventoryItems.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.grdSerializedInventoryItems.RowHeadersWidth = 21
        Me.grdSerializedInventoryItems.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdSerializedInventoryItems.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.grdSerializedInventoryItems.RowValid = True
        Me.grdSerializedInventoryItems.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdSerializedInventoryItems.Size = New System.Drawing.Size(778, 234)
        Me.grdSerializedInventoryItems.TabIndex = 7
        '
        'bsGrdCategory
        '
        Me.bsGrdCategory.DataMember = "cSerializedInventoryCategoryReadOnlyList"
        Me.bsGrdCategory.DataSource = GetType(TALMEBEX.OperationController.Interface.BusinessEntities.cSerializedInvReadOnlyDatasetEntity)
        '
        'bsGrdType
        '
        Me.bsGrdType.DataMember = "cSerializedInventoryTypeReadOnlyList"
        Me.bsGrdType.DataSource = Me.bsGrdCategory
        '
        'bsSerializedInv
        '
        Me.bsSerializedInv.DataMember = "cFilteredInventoryItemList"
        Me.bsSerializedInv.DataSource = GetType(TALMEBEX.SerializedInv.Interface.BusinessEntities.cSerializedInventoryDatasetEntity)
        '
        'lblClinic
        '
        Me.lblClinic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClinic.Location = New System.Drawing.Point(202, 106)
        Me.lblClinic.Name = "lblClinic"
        Me.extBase.SetNeverResize(Me.lblClinic, False)
        Me.extBase.SetRequired(Me.lblClinic, False)
        Me.lblClinic.Size = New System.Drawing.Size(82, 13)
        Me.lblClinic.TabIndex = 132
        Me.lblClinic.Text = "Clinic"
        Me.lblClinic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblClinic.UseMnemonic = False
        '
        'cboFilterByType
        '
        Me.cboFilterByType.AllowNull = False
        Me.cboFilterByType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterByType.FormattingEnabled = True
        Me.cboFilterByType.Location = New System.Drawing.Point(273, 161)
        Me.cboFilterByType.MyActiveList = Nothing
        Me.cboFilterByType.MyList = Nothing
        Me.cboFilterByType.Name = "cboFilterByType"
        Me.cboFilterByType.ReadOnly = False
        Me.cboFilterByType.Size = New System.Drawing.Size(249, 21)
        Me.cboFilterByType.TabIndex = 5
        Me.cboFilterByType.Type = TALMEBEX.Infrastructure.Control.AcceptedType.None
        '
        'rdoAll
        '
        Me.rdoAll.AutoSize = True
        Me.rdoAll.Location = New System.Drawing.Point(449, 196)
        Me.rdoAll.Name = "rdoAll"
        Me.rdoAll.Size = New System.Drawing.Size(36, 17)
        Me.rdoAll.TabIndex = 137
        Me.rdoAll.TabStop = True
        Me.rdoAll.Text = "All"
        Me.extBase.SetToggle(Me.rdoAll, False)
        Me.rdoAll.UseVisualStyleBackColor = True
        '
        'rdoInCirculation
        '
        Me.rdoInCirculation.AutoSize = True
        Me.rdoInCirculation.Location = New System.Drawing.Point(295, 196)
        Me.rdoInCirculation.Name = "rdoInCirculation"
        Me.rdoInCirculation.Size = New System.Drawing.Size(88, 17)
        Me.rdoInCirculation.TabIndex = 136
        Me.rdoInCirculation.TabStop = True
        Me.rdoInCirculation.Text = "In Circulation"
        Me.extBase.SetToggle(Me.rdoInCirculation, False)
        Me.rdoInCirculation.UseVisualStyleBackColor = True
        '
        'pnlSelection
        '
        Me.pnlSelection.BorderColor = System.Drawing.Color.LightGray
        Me.pnlSelection.EdgesSquare = False
        Me.pnlSelection.Location = New System.Drawing.Point(273, 188)
        Me.pnlSelection.MyReadOnly = False
        Me.pnlSelection.Name = "pnlSelection"
        Me.pnlSelection.ReadOnly = False
        Me.pnlSelection.RegionColor = System.Drawing.Color.Transparent
        Me.pnlSelection.Size = New System.Drawing.Size(249, 33)
        Me.pnlSelection.TabIndex = 6
        '
        'lblSerialNo
        '
        Me.lblSerialNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSerialNo.Location = New System.Drawing.Point(176, 46)
        Me.lblSerialNo.Name = "lblSerialNo"
        Me.extBase.SetNeverResize(Me.lblSerialNo, False)
        Me.extBase.SetRequired(Me.lblSerialNo, False)
        Me.lblSerialNo.Size = New System.Drawing.Size(100, 13)
        Me.lblSerialNo.TabIndex = 403
        Me.lblSerialNo.Text = "Serial Number"
        Me.lblSerialNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSerialNo.UseMnemonic = False
        '
        'txtSerialNo
        '
        Me.extBase.SetCanBeNegative(Me.txtSerialNo, False)
        Me.extBase.SetIntegerLength(Me.txtSerialNo, CType(0, Byte))
        Me.txtSerialNo.Location = New System.Drawing.Point(273, 43)
        Me.txtSerialNo.MaxLength = 50
        Me.txtSerialNo.Name = "txtSerialNo"
        Me.txtSerialNo.Size = New System.Drawing.Size(249, 20)
        Me.txtSerialNo.TabIndex = 0
        Me.extBase.SetValueType(Me.txtSerialNo, TALMEBEX.Infrastructure.Control.AcceptedType.None)
        '
        'cboClinics
        '
        Me.cboClinics.AllowNull = True
        Me.cboClinics.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClinics.FormattingEnabled = True
        Me.cboClinics.Location = New System.Drawing.Point(273, 103)
        Me.cboClinics.MyActiveList = Nothing
        Me.cboClinics.MyList = Nothing
        Me.cboClinics.Name = "cboClinics"
        Me.cboClinics.ReadOnly = False
        Me.cboClinics.Size = New System.Drawing.Size(249, 21)
        Me.cboClinics.TabIndex = 3
        Me.cboClinics.Type = TALMEBEX.Infrastructure.Control.AcceptedType.Guid
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(528, 41)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "&Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'bsType
        '
        Me.bsType.DataMember = "cSerializedInventoryTypeList"
        Me.bsType.DataSource = Me.bsCategory
        '
        'bsCategory
        '
        Me.bsCategory.DataMember = "cSerializedInventoryCategoryList"
        Me.bsCategory.DataSource = GetType(TALMEBEX.OperationController.Interface.BusinessEntities.cSerializedInventoryDatasetEntity)
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(16, 184)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(85, 23)
        Me.btnCopy.TabIndex = 404
        Me.btnCopy.Text = "&Copy"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnRetire
        '
        Me.btnRetire.Location = New System.Drawing.Point(16, 210)
        Me.btnRetire.Name = "btnRetire"
        Me.btnRetire.Size = New System.Drawing.Size(85, 23)
        Me.btnRetire.TabIndex = 405
        Me.btnRetire.Text = "&Retire"
        Me.btnRetire.UseVisualStyleBackColor = True
        '
        'colHistory
        '
        Me.colHistory.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colHistory.Frozen = True
        Me.colHistory.HeaderText = ""
        Me.colHistory.Name = "colHistory"
        Me.colHistory.ReadOnly = True
        Me.colHistory.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colHistory.Text = "History"
        Me.colHistory.UseColumnTextForLinkValue = True
        Me.colHistory.Width = 50
        '
        'colProductSerialNr
        '
        Me.colProductSerialNr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colProductSerialNr.DataPropertyName = "ProductSerialNr"
        Me.colProductSerialNr.FillWeight = 67.87527!
        Me.colProductSerialNr.Frozen = True
        Me.colProductSerialNr.HeaderText = "Serial Number"
        Me.colProductSerialNr.MaxInputLength = 50
        Me.colProductSerialNr.MinimumWidth = 50
        Me.colProductSerialNr.Name = "colProductSerialNr"
        '
        'colInv
        '
        Me.colInv.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colInv.DataPropertyName = "InventoryNr"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colInv.DefaultCellStyle = DataGridViewCellStyle10
        Me.colInv.FillWeight = 324.8731!
        Me.colInv.HeaderText = "Inv #"
        Me.colInv.MaxInputLength = 5
        Me.colInv.Name = "colInv"
        Me.colInv.Width = 50
        '
        'colStatus
        '
        Me.colStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colStatus.DataPropertyName = "Status"
        Me.colStatus.FillWeight = 67.87527!
        Me.colStatus.HeaderText = "Status"
        Me.colStatus.MaxInputLength = 50
        Me.colStatus.Name = "colStatus"
        Me.colStatus.ReadOnly = True
        Me.colStatus.Width = 50
        '
        'colCategory
        '
        Me.colCategory.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colCategory.DataPropertyName = "CategoryID"
        Me.colCategory.DataSource = Me.bsGrdCategory
        Me.colCategory.DisplayMember = "Name"
        Me.colCategory.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colCategory.FillWeight = 67.87527!
        Me.colCategory.HeaderText = "Category"
        Me.colCategory.Name = "colCategory"
        Me.colCategory.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colCategory.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colCategory.ValueMember = "ID"
        Me.colCategory.Width = 120
        '
        'colType
        '
        Me.colType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colType.DataPropertyName = "SIT_ID"
        Me.colType.DataSource = Me.bsGrdType
        Me.colType.DisplayMember = "Description"
        Me.colType.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colType.FillWeight = 67.87527!
        Me.colType.HeaderText = "Type"
        Me.colType.Name = "colType"
        Me.colType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colType.ValueMember = "ID"
        Me.colType.Width = 120
        '
        'colLAID
        '
        Me.colLAID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colLAID.DataPropertyName = "LocalAgencyFFID"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colLAID.DefaultCellStyle = DataGridViewCellStyle7
        Me.colLAID.FillWeight = 67.87527!
        Me.colLAID.HeaderText = "LA ID"
        Me.colLAID.MaxInputLength = 2
        Me.colLAID.Name = "colLAID"
        Me.colLAID.ReadOnly = True
        Me.colLAID.Width = 45
        '
        'colClinicID
        '
        Me.colClinicID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colClinicID.DataPropertyName = "ClinicFFID"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colClinicID.DefaultCellStyle = DataGridViewCellStyle9
        Me.colClinicID.FillWeight = 67.87527!
        Me.colClinicID.HeaderText = "Clinic ID"
        Me.colClinicID.MaxInputLength = 4
        Me.colClinicID.Name = "colClinicID"
        Me.colClinicID.ReadOnly = True
        Me.colClinicID.Width = 65
        '
        'colOriginCd
        '
        Me.colOriginCd.DataPropertyName = "OriginCd"
        Me.colOriginCd.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colOriginCd.HeaderText = "Origin"
        Me.colOriginCd.Name = "colOriginCd"
        Me.colOriginCd.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colOriginCd.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colOriginCd.Width = 75
        '
        'colRentalCompany
        '
        Me.colRentalCompany.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colRentalCompany.DataPropertyName = "RentalCompany"
        Me.colRentalCompany.FillWeight = 67.87527!
        Me.colRentalCompany.HeaderText = "Rental Company"
        Me.colRentalCompany.MaxInputLength = 50
        Me.colRentalCompany.MinimumWidth = 80
        Me.colRentalCompany.Name = "colRentalCompany"
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.DataPropertyName = "ID"
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        Me.IDDataGridViewTextBoxColumn.Visible = False
        '
        'RecordedDtDataGridViewTextBoxColumn
        '
        Me.RecordedDtDataGridViewTextBoxColumn.DataPropertyName = "RecordedDt"
        Me.RecordedDtDataGridViewTextBoxColumn.HeaderText = "RecordedDt"
        Me.RecordedDtDataGridViewTextBoxColumn.Name = "RecordedDtDataGridViewTextBoxColumn"
        Me.RecordedDtDataGridViewTextBoxColumn.Visible = False
        '
        'InventoryNrDataGridViewTextBoxColumn
        '
        Me.InventoryNrDataGridViewTextBoxColumn.DataPropertyName = "InventoryNr"
        Me.InventoryNrDataGridViewTextBoxColumn.HeaderText = "InventoryNr"
        Me.InventoryNrDataGridViewTextBoxColumn.Name = "InventoryNrDataGridViewTextBoxColumn"
        Me.InventoryNrDataGridViewTextBoxColumn.Visible = False
        '
        'RentalCompanyDataGridViewTextBoxColumn
        '
        Me.RentalCompanyDataGridViewTextBoxColumn.DataPropertyName = "RentalCompany"
        Me.RentalCompanyDataGridViewTextBoxColumn.HeaderText = "RentalCompany"
        Me.RentalCompanyDataGridViewTextBoxColumn.Name = "RentalCompanyDataGridViewTextBoxColumn"
        Me.RentalCompanyDataGridViewTextBoxColumn.Visible = False
        '
        'InsertStfpIDDataGridViewTextBoxColumn
        '
        Me.InsertStfpIDDataGridViewTextBoxColumn.DataPropertyName = "InsertStfpID"
        Me.InsertStfpIDDataGridViewTextBoxColumn.HeaderText = "InsertStfpID"
        Me.InsertStfpIDDataGridViewTextBoxColumn.Name = "InsertStfpIDDataGridViewTextBoxColumn"
        Me.InsertStfpIDDataGridViewTextBoxColumn.Visible = False
        '
        'InsertDtDataGridViewTextBoxColumn
        '
        Me.InsertDtDataGridViewTextBoxColumn.DataPropertyName = "InsertDt"
        Me.InsertDtDataGridViewTextBoxColumn.HeaderText = "InsertDt"
        Me.InsertDtDataGridViewTextBoxColumn.Name = "InsertDtDataGridViewTextBoxColumn"
        Me.InsertDtDataGridViewTextBoxColumn.Visible = False
        '
        'ModifyStfpIDDataGridViewTextBoxColumn
        '
        Me.ModifyStfpIDDataGridViewTextBoxColumn.DataPropertyName = "ModifyStfpID"
        Me.ModifyStfpIDDataGridViewTextBoxColumn.HeaderText = "ModifyStfpID"
        Me.ModifyStfpIDDataGridViewTextBoxColumn.Name = "ModifyStfpIDDataGridViewTextBoxColumn"
        Me.ModifyStfpIDDataGridViewTextBoxColumn.Visible = False
        '
        'ModifyDtDataGridViewTextBoxColumn
        '
        Me.ModifyDtDataGridViewTextBoxColumn.DataPropertyName = "ModifyDt"
        Me.ModifyDtDataGridViewTextBoxColumn.HeaderText = "ModifyDt"
        Me.ModifyDtDataGridViewTextBoxColumn.Name = "ModifyDtDataGridViewTextBoxColumn"
        Me.ModifyDtDataGridViewTextBoxColumn.Visible = False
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
        'OPSerializedInventoryManagement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.btnRetire)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.txtSerialNo)
        Me.Controls.Add(Me.lblSerialNo)
        Me.Controls.Add(Me.cboClinics)
        Me.Controls.Add(Me.rdoAll)
        Me.Controls.Add(Me.rdoInCirculation)
        Me.Controls.Add(Me.pnlSelection)
        Me.Controls.Add(Me.cboFilterByType)
        Me.Controls.Add(Me.lblClinic)
        Me.Controls.Add(Me.lblDeadlineForSubmissionValue)
        Me.Controls.Add(Me.lblFilterByType)
        Me.Controls.Add(Me.cboFilterByCategory)
        Me.Controls.Add(Me.lblFilterByCategory)
        Me.Controls.Add(Me.cboLocalAgency)
        Me.Controls.Add(Me.lblLocalAgency)
        Me.Controls.Add(Me.lblSerializedInventoryItems)
        Me.Controls.Add(Me.btnAddRow)
        Me.Controls.Add(Me.grdSerializedInventoryItems)
        Me.HeaderText = "Serialized Inventory"
        Me.hpHelp.SetHelpKeyword(Me, "/Operations_Panels/Serialized_Inventory_Panel.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "OPSerializedInventoryManagement"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.grdSerializedInventoryItems, 0)
        Me.Controls.SetChildIndex(Me.btnAddRow, 0)
        Me.Controls.SetChildIndex(Me.lblSerializedInventoryItems, 0)
        Me.Controls.SetChildIndex(Me.lblLocalAgency, 0)
        Me.Controls.SetChildIndex(Me.cboLocalAgency, 0)
        Me.Controls.SetChildIndex(Me.lblFilterByCategory, 0)
        Me.Controls.SetChildIndex(Me.cboFilterByCategory, 0)
        Me.Controls.SetChildIndex(Me.lblFilterByType, 0)
        Me.Controls.SetChildIndex(Me.lblDeadlineForSubmissionValue, 0)
        Me.Controls.SetChildIndex(Me.lblClinic, 0)
        Me.Controls.SetChildIndex(Me.cboFilterByType, 0)
        Me.Controls.SetChildIndex(Me.pnlSelection, 0)
        Me.Controls.SetChildIndex(Me.rdoInCirculation, 0)
        Me.Controls.SetChildIndex(Me.rdoAll, 0)
        Me.Controls.SetChildIndex(Me.cboClinics, 0)
        Me.Controls.SetChildIndex(Me.lblSerialNo, 0)
        Me.Controls.SetChildIndex(Me.txtSerialNo, 0)
        Me.Controls.SetChildIndex(Me.btnSearch, 0)
        Me.Controls.SetChildIndex(Me.btnCopy, 0)
        Me.Controls.SetChildIndex(Me.btnRetire, 0)
        CType(Me.grdSerializedInventoryItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsGrdCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsGrdType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsSerializedInv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDeadlineForSubmissionValue As System.Windows.Forms.Label
    Friend WithEvents lblFilterByType As System.Windows.Forms.Label
    Friend WithEvents cboFilterByCategory As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents lblFilterByCategory As System.Windows.Forms.Label
    Friend WithEvents cboLocalAgency As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents lblLocalAgency As System.Windows.Forms.Label
    Friend WithEvents lblSerializedInventoryItems As System.Windows.Forms.Label
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents grdSerializedInventoryItems As TALMEBEX.Infrastructure.Control.WICDataGridView
    Friend WithEvents lblClinic As System.Windows.Forms.Label
    Friend WithEvents cboFilterByType As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents rdoAll As System.Windows.Forms.RadioButton
    Friend WithEvents rdoInCirculation As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSelection As TALMEBEX.Infrastructure.Control.WICPanel
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents bsSerializedInv As System.Windows.Forms.BindingSource
    Friend WithEvents cboClinics As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents lblSerialNo As System.Windows.Forms.Label
    Friend WithEvents txtSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents bsCategory As System.Windows.Forms.BindingSource
    Friend WithEvents bsType As System.Windows.Forms.BindingSource
    Friend WithEvents bsGrdCategory As System.Windows.Forms.BindingSource
    Friend WithEvents bsGrdType As System.Windows.Forms.BindingSource
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnRetire As System.Windows.Forms.Button
    Friend WithEvents colHistory As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents colProductSerialNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInv As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCategory As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colLAID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colClinicID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOriginCd As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colRentalCompany As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RecordedDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InventoryNrDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RentalCompanyDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertStfpIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsertDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifyStfpIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifyDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IsNewDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IsChangedDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents OriginalValuesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalModifiedDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalInsertDtDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifiedUserNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ModifiedDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
