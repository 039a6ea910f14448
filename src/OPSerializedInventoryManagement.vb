' Shows serialized inventory items in a grid, filters them by serial number, local agency, clinic,
' category, type and status, and lets the user add, copy, retire and drill into items. The
' injected presenter owns the data: its Data.cSerializedInventoryItemList holds every item, and
' the filter routines rebuild Data.cFilteredInventoryItemList, whose row indexes the history click
' uses as grid row indexes. Access rights come from the presenter as IUnitAccess objects, and
' setAccess turns them into add, edit, copy and retire states. Most edit paths revalidate the
' current row through the presenter. They then call toggleReadOnly and GridButtonsEnabled, so an
' invalid row locks the filters and buttons until it is corrected. The Presenter setter must run
' before OnLoad, because loading calls the presenter at once.
Imports System.ComponentModel
Imports TALMEBEX.SerializedInv.Interface.BusinessEntities

Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder


''' <summary>
''' Implements ISerializedInventory so the presenter can drive binding, refreshing, cursor and focus
''' through that interface rather than the concrete form.
''' </summary>
<SmartPart()> _
Public Class OPSerializedInventoryManagement
    Inherits Infrastructure.Layout.BaseClass_Form
    Implements ISerializedInventory

#Region "Private Variables"
    ''' <summary>
    ''' Set only by the Presenter property. Nearly every method uses it without a null check, so
    ''' injection must happen before the form loads.
    ''' </summary>
    Private _presenter As SerializedInventoryPresenter
    ''' <summary>
    ''' Holds the Name of the chosen status radio button. filterByStatus compares it with
    ''' rdoAll.Name and rdoInCirculation.Name, and any other value yields an empty list.
    ''' </summary>
    Private _btnSelected As String
    ''' <summary>
    ''' False until bindData has finished. EditingControlShowing validates the current row only when
    ''' this is True, so grid setup during binding does not trigger validation.
    ''' </summary>
    Private _dataBind As Boolean = False
    ''' <summary>
    ''' The last permission fetched by setAccess. When setAccess gets an empty agency but a
    ''' non-empty clinic, none of its branches match and this keeps its previous value.
    ''' </summary>
    Private _unitaccess As IUnitAccess
    ''' <summary>
    ''' Unit name passed to GetUnitPermission. bindData sets it, and setAccess sets the same text if
    ''' it is still Nothing.
    ''' </summary>
    Private _unitName As String
    ''' <summary>
    ''' The origin code that was selected in the grid's origin editing combo, captured before that
    ''' combo's data source is swapped to the active origins.
    ''' </summary>
    Private _curValue As cCode
    Private _addEnabled As Boolean = False
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns Nothing when the binding source or its current item is missing, so callers such as
    ''' Validate can receive Nothing before any row exists.
    ''' </summary>
    Public ReadOnly Property CurrentSerializedInv() As cSerializedInventoryItem
        Get
            Dim theInv As cSerializedInventoryItem = Nothing
            If bsSerializedInv IsNot Nothing Then
                If bsSerializedInv.Current IsNot Nothing Then
                    theInv = CType(bsSerializedInv.Current, cSerializedInventoryItem)
                End If
            End If
            Return theInv
        End Get
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' A form with TopLevel False can be placed inside another container as a child control, which
    ''' is how this SmartPart is hosted.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Associate the button to the grid to add a new row.
        ' The WIC DataGridView will automatically add rows to the grid when the button is clicked.
        Me.grdSerializedInventoryItems.AddRowButton = btnAddRow
        ' Set the default setting for a form.
        Me.TopLevel = False
    End Sub
#End Region

#Region "Presenter"
    ''' <summary>
    ''' ObjectBuilder creates a fresh presenter for this view and assigns it here. The setter links
    ''' the presenter back to this view so it can call the ISerializedInventory members.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As SerializedInventoryPresenter
        Set(ByVal value As SerializedInventoryPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property
#End Region

#Region "Loading and Shown"
    ''' <summary>
    ''' OnViewReady runs before the base OnLoad and the control setup. Checking the in-circulation
    ''' radio sets the default status filter. EnableLACLinicDropdowns runs last because it reads the
    ''' agency combo and the presenter's agency list.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        _presenter.OnViewReady()
        MyBase.OnLoad(e)
        'set an initial value for the processing status radio button
        rdoInCirculation.Checked = True

        'set the grid style to customized wic
        grdSerializedInventoryItems.SetGridStyle()

        'Set up LA and Clinic dropdown
        EnableLACLinicDropdowns()
    End Sub

    ''' <summary>
    ''' Focus is set in OnShown rather than OnLoad because a control can take focus only once the
    ''' form is visible.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        txtSerialNo.Focus()
    End Sub
#End Region

#Region "Set Cursor"
    Public Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor) Implements ISerializedInventory.SetCursor
        Me.Cursor = theCursor
    End Sub
#End Region

#Region "Bind Data"
    ''' <summary>
    ''' List-change notifications are off while the data source is replaced, so bound controls and
    ''' bsSerializedInv_ListChanged are not notified mid-swap. Agencies are bound before categories,
    ''' and the status filter is reset to in-circulation. _dataBind becomes True only at the end,
    ''' which enables validation in EditingControlShowing.
    ''' </summary>
    Public Sub bindData() Implements ISerializedInventory.bindData
        _dataBind = False
        bsSerializedInv.RaiseListChangedEvents = False
        bsSerializedInv.DataSource = _presenter.Data
        bsSerializedInv.RaiseListChangedEvents = True

        bindlocalAgency()
        bindCategory()

        ' The origin column shows the full Origin list, while EditingControlShowing offers only
        ' OriginActive when editing. This lets cells still display codes that are no longer
        ' active.
        With Me.colOriginCd
            .DisplayMember = "LongDc"
            .ValueMember = "AssignedCd"
            .DataSource = _presenter.Origin
        End With
        _btnSelected = rdoInCirculation.Name

        _unitName = "Serialized Inventory Management Screen"
        _dataBind = True
        grdSerializedInventoryItems.Refresh()
    End Sub

    ''' <summary>
    ''' Reattaches the presenter data and then reruns GetFilteredData, so the grid reflects items
    ''' just added to the full list, for example by btnCopy_Click.
    ''' </summary>
    Public Sub refreshBindData() Implements ISerializedInventory.refreshBindData
        bsSerializedInv.RaiseListChangedEvents = False
        bsSerializedInv.DataSource = _presenter.Data
        bsSerializedInv.RaiseListChangedEvents = True
        GetFilteredData()
    End Sub
#End Region

#Region "Set Focus"
    Public Sub setFocus() Implements ISerializedInventory.setFocus
        Me.txtFocus.Focus()
    End Sub
#End Region

#Region "EnableLACLinicDropdowns"
    ''' <summary>
    ''' The view level for this screen decides which dropdowns are enabled, and the update level is
    ''' consulted only when the view level is NONE. For example, an update level of LA fixes the
    ''' agency to the user's LAID. The clinic combo is then narrowed to just the user's own clinic.
    ''' </summary>
    Private Sub EnableLACLinicDropdowns()
        Dim theAppSetting As cUserApplicationSettings = _presenter.GetApplicationSettings()

        Dim aLevel As Level = _presenter.GetViewLevel("Serialized Inventory Management Screen")

        ' This Select has no Case Else, so any view level other than LA, CLNC, MN or NONE leaves
        ' both combos' enabled states as they were.
        Select Case aLevel
            Case Level.LA 'If the logged in user has a local agency level access
                Me.cboLocalAgency.SelectedValue = theAppSetting.LAID
                SetUpClinicList()
                Me.cboLocalAgency.Enabled = False
                Me.cboClinics.Enabled = True
            Case Level.CLNC, Level.MN 'If the logged in user has a clinic or manager level access
                Me.cboLocalAgency.Enabled = True
                Me.cboClinics.Enabled = True

            Case Level.NONE 'if no view access, check for update access
                Dim udLevel As Level = _presenter.GetUpdateLevel("Serialized Inventory Management Screen")

                Select Case udLevel
                    Case Level.LA ' if user access is LA level for update 
                        'set the LA connbo box
                        Me.cboLocalAgency.SelectedValue = theAppSetting.LAID
                        'set up the clinic list
                        SetUpClinicList()
                        'disable the local agency list
                        Me.cboLocalAgency.Enabled = False
                        'enable the clinic list
                        Me.cboClinics.Enabled = True

                        'make a clinic list of the cliniclist that matches the cline id based on the logged in user
                        Dim alist As ClientList(Of cClinicList)

                        ' The user's agency is found by matching "ID" against theAppSetting.LAID.
                        ' If it is not found, alist stays empty and the clinic combo ends up with
                        ' no choices.
                        Dim aLAhstb As New Hashtable
                        Dim alocalAgency As cLocalAgency

                        aLAhstb.Add("ID", theAppSetting.LAID)
                        alocalAgency = _presenter.localAgencyList.FindFirstInTheList(aLAhstb)
                        alist = New ClientList(Of cClinicList)

                        If alocalAgency IsNot Nothing Then
                            ' The loop keeps only the first clinic whose ID equals the user's
                            ' ClinicID. If no clinic matches, alist stays empty.
                            Dim Index As Integer = _presenter.localAgencyList.IndexOf(alocalAgency)
                            For Each cliniclist As cClinicList In _presenter.localAgencyList(Index).cClinicListList
                                If cliniclist.ID = theAppSetting.ClinicID Then
                                    alist.Add(cliniclist)
                                    Exit For
                                End If
                            Next
                        End If

                        ' This rebinding replaces the full clinic list that SetUpClinicList just
                        ' bound through bindClinics, leaving at most one clinic selectable.
                        Me.cboClinics.DisplayMember = "ClinicFFID_ClinicName"
                        Me.cboClinics.ValueMember = "ID"
                        Me.cboClinics.DataSource = alist

                    ' Same as the LA update case but without narrowing: the user keeps the
                    ' agency's full clinic list, with the agency locked.
                    Case Level.CLNC 'if user access is clinic level for update
                        'set the LA connbo box
                        Me.cboLocalAgency.SelectedValue = theAppSetting.LAID
                        'set up the clinic list
                        SetUpClinicList()
                        'disable the local agency list
                        Me.cboLocalAgency.Enabled = False
                        'enable the clinic list
                        Me.cboClinics.Enabled = True
                    Case Level.MN ' if user access is manager level for update
                        Me.cboLocalAgency.Enabled = True
                        Me.cboClinics.Enabled = True
                    ' Update levels other than LA, CLNC and MN lock both dropdowns.
                    Case Else 'disable all for all other scenarios
                        Me.cboLocalAgency.Enabled = False
                        Me.cboClinics.Enabled = False
                End Select

        End Select
    End Sub

    ''' <summary>
    ''' When the list holds more than one agency, index 1 is selected, otherwise index 0. The clinic
    ''' label is marked required only when an index above 0 is selected. bindClinics then loads the
    ''' clinics of that selected agency.
    ''' </summary>
    Private Sub bindlocalAgency()
        cboLocalAgency.DisplayMember = "LocalAgency_FFID_Name"
        cboLocalAgency.ValueMember = "ID"
        cboLocalAgency.DataSource = _presenter.localAgencyList

        If _presenter.localAgencyList.Count > 1 Then
            cboLocalAgency.SelectedIndex = 1
        Else
            cboLocalAgency.SelectedIndex = 0
        End If

        extBase.SetRequired(lblClinic, Me.cboLocalAgency.SelectedIndex > 0)
        bindClinics()
    End Sub

    ''' <summary>
    ''' The clinic list is taken by position: the agency at the combo's SelectedIndex in
    ''' localAgencyList. This works because the combo is bound directly to that same list, so
    ''' positions match.
    ''' </summary>
    Private Sub bindClinics()
        cboClinics.DisplayMember = "ClinicFFID_ClinicName"
        cboClinics.ValueMember = "ID"
        cboClinics.DataSource = _presenter.localAgencyList.Item(Me.cboLocalAgency.SelectedIndex).cClinicListList
    End Sub

    ''' <summary>
    ''' The filter combo and the grid column use different sources: the filter offers only
    ''' ActiveCategories, while the grid column uses AllCategories. Grid rows whose category is no
    ''' longer active therefore still display a name.
    ''' </summary>
    Private Sub bindCategory()
        bsSerializedInv.RaiseListChangedEvents = False
        bsCategory.DataSource = _presenter.ActiveCategories
        bsSerializedInv.RaiseListChangedEvents = True

        With cboFilterByCategory
            .DisplayMember = "Name"
            .ValueMember = "ID"
            .DataSource = bsCategory
        End With

        'category filter datagridview
        bsGrdCategory.DataSource = _presenter.AllCategories
        With colCategory
            .DisplayMember = "Name"
            .ValueMember = "ID"
            .DataSource = bsGrdCategory
        End With

        'bind the sit collection based on the category collection
        bindTypeList()
    End Sub

    ''' <summary>
    ''' bsType is chained to bsCategory through the cSerializedInventoryTypeReadOnlyList member. The
    ''' type filter therefore follows whichever category is current in cboFilterByCategory without
    ''' further code, and this is set up only when a category is selected.
    ''' </summary>
    Private Sub bindTypeList()
        If cboFilterByCategory.SelectedIndex >= 0 Then
            Me.bsSerializedInv.RaiseListChangedEvents = False
            bsType.DataMember = "cSerializedInventoryTypeReadOnlyList"
            bsType.DataSource = bsCategory
            Me.bsSerializedInv.RaiseListChangedEvents = True
            With cboFilterByType
                .DisplayMember = "Description"
                .ValueMember = "ID"
                .DataSource = bsType
            End With
        End If
        ' DataMember is cleared before the new DataSource is set, so the grid type source does not
        ' try to resolve a member on GridTypeList.
        bsGrdType.DataMember = Nothing
        bsGrdType.DataSource = _presenter.GridTypeList

        With colType
            .DisplayMember = "Description"
            .ValueMember = "ID"
            .DataSource = bsGrdType
        End With
    End Sub
#End Region

#Region "Populate Grid with the retrieved datalist 'cSerializedInventoryItemList' "
    ''' <summary>
    ''' Rebuilds the filtered list from the full list. Copy and retire are switched off first and
    ''' are re-enabled only at the end, so with an empty full list they stay off and the filtered
    ''' list is left untouched. Text in the serial box takes precedence over every dropdown filter.
    ''' </summary>
    Private Sub GetFilteredData()

        btnCopy.Enabled = False
        btnRetire.Enabled = False
        Dim boolFindBySerialNumber As Boolean = False  '20090401 : change

        If _presenter.Data.cSerializedInventoryItemList.Count > 0 Then

            Dim alst As Hashtable = New Hashtable

            _presenter.Data.cFilteredInventoryItemList.Clear()

            Dim flist As ClientList(Of cSerializedInventoryItem)

            Select Case True
                Case Len(Trim(txtSerialNo.Text)) > 0
                    'Search by Serial number
                    boolFindBySerialNumber = True ' 20090401 : change
                    'Check for wildcard value at the end
                    If Len(RTrim(txtSerialNo.Text)) > 0 And Strings.Right(RTrim(txtSerialNo.Text), 1) = "%" Then
                        ' A trailing "%" means a prefix match. For example, "AB12%" gives
                        ' theLength 4 and prefix "AB12", so "AB1234" is added and "AB1" is skipped
                        ' as too short. These matches go straight into the filtered list and alst
                        ' stays empty.
                        Dim theLength As Integer = Len(RTrim(txtSerialNo.Text)) - 1
                        Dim thePrefix As String = Strings.Left(RTrim(txtSerialNo.Text), theLength)

                        For Each aInventoryItem As cSerializedInventoryItem In _presenter.Data.cSerializedInventoryItemList
                            If Len(RTrim(aInventoryItem.ProductSerialNr)) >= theLength Then
                                If Strings.Left(RTrim(aInventoryItem.ProductSerialNr), theLength) = thePrefix Then
                                    _presenter.Data.cFilteredInventoryItemList.Add(aInventoryItem)
                                End If
                            End If
                        Next

                    Else
                        'Add search criteria to hashtable
                        alst.Add("ProductSerialNr", txtSerialNo.Text)
                    End If
                ' Each case needs a specific pattern of empty and non-empty Guids, and a Nothing
                ' selection converts to Guid.Empty. Patterns not listed add nothing to alst, so
                ' the filtered list stays empty. Examples are an agency with no clinic, or all
                ' four combos empty.
                Case Else
                    'Check existing filtering criteria
                    Select Case True
                        Case CType(Me.cboLocalAgency.SelectedValue, Guid) <> System.Guid.Empty AndAlso CType(Me.cboClinics.SelectedValue, Guid) <> System.Guid.Empty AndAlso CType(Me.cboFilterByCategory.SelectedValue, Guid) = System.Guid.Empty AndAlso CType(Me.cboFilterByType.SelectedValue, Guid) = System.Guid.Empty
                            alst.Add("LA_ID", Me.cboLocalAgency.SelectedValue)
                            alst.Add("Cln_ID", Me.cboClinics.SelectedValue)
                        Case CType(Me.cboLocalAgency.SelectedValue, Guid) <> System.Guid.Empty AndAlso CType(Me.cboClinics.SelectedValue, Guid) <> System.Guid.Empty AndAlso CType(Me.cboFilterByCategory.SelectedValue, Guid) <> System.Guid.Empty AndAlso CType(Me.cboFilterByType.SelectedValue, Guid) = System.Guid.Empty
                            alst.Add("LA_ID", Me.cboLocalAgency.SelectedValue)
                            alst.Add("Cln_ID", Me.cboClinics.SelectedValue)
                            alst.Add("categoryID", Me.cboFilterByCategory.SelectedValue)
                        Case CType(Me.cboLocalAgency.SelectedValue, Guid) <> System.Guid.Empty AndAlso CType(Me.cboClinics.SelectedValue, Guid) <> System.Guid.Empty AndAlso CType(Me.cboFilterByCategory.SelectedValue, Guid) <> System.Guid.Empty AndAlso CType(Me.cboFilterByType.SelectedValue, Guid) <> System.Guid.Empty
                            alst.Add("LA_ID", Me.cboLocalAgency.SelectedValue)
                            alst.Add("Cln_ID", Me.cboClinics.SelectedValue)
                            alst.Add("categoryID", Me.cboFilterByCategory.SelectedValue)
                            alst.Add("SIT_ID", Me.cboFilterByType.SelectedValue)
                        Case CType(Me.cboLocalAgency.SelectedValue, Guid) = System.Guid.Empty AndAlso CType(Me.cboClinics.SelectedValue, Guid) = System.Guid.Empty AndAlso CType(Me.cboFilterByCategory.SelectedValue, Guid) <> System.Guid.Empty AndAlso CType(Me.cboFilterByType.SelectedValue, Guid) = System.Guid.Empty
                            alst.Add("categoryID", Me.cboFilterByCategory.SelectedValue)
                        Case CType(Me.cboLocalAgency.SelectedValue, Guid) = System.Guid.Empty AndAlso CType(Me.cboClinics.SelectedValue, Guid) = System.Guid.Empty AndAlso CType(Me.cboFilterByCategory.SelectedValue, Guid) <> System.Guid.Empty AndAlso CType(Me.cboFilterByType.SelectedValue, Guid) <> System.Guid.Empty
                            alst.Add("categoryID", Me.cboFilterByCategory.SelectedValue)
                            alst.Add("SIT_ID", Me.cboFilterByType.SelectedValue)
                    End Select
            End Select

            ' A serial search reads the full list and skips the status filter. Every other search
            ' starts from the status-filtered copy returned by filterByStatus.
            If boolFindBySerialNumber Then '20090401 : change
                flist = New ClientList(Of cSerializedInventoryItem)
                _presenter.Data.cSerializedInventoryItemList.FindIntheList(alst, flist)
            Else
                flist = filterByStatus()
            End If

            ' Only criteria present in alst are applied here. For a prefix search alst is empty,
            ' so the prefix matches added earlier are what the grid shows.
            If alst.Count > 0 Then
                flist.FindIntheList(alst, _presenter.Data.cFilteredInventoryItemList)
            End If
            ' ResetBindings(False) makes bound controls reread the whole list without rereading
            ' its schema, so the grid picks up the rebuilt filtered list.
            Me.bsSerializedInv.ResetBindings(False)

            ' btnAddRow.Enabled acts as the add-permission flag here, so copy and retire stay off
            ' whenever adding is not allowed.
            btnRetire.Enabled = (_presenter.ItemsToRetire() AndAlso btnAddRow.Enabled)

            btnCopy.Enabled = ((_presenter.Data.cFilteredInventoryItemList.Count > 0) AndAlso btnAddRow.Enabled)
        End If
    End Sub

#Region "Filter Search Results according to Status"
    ''' <summary>
    ''' Declared without a return type, so the result travels as Object and is converted to
    ''' ClientList at the call. With in-circulation selected, an item is kept unless its status,
    ''' trimmed and lower-cased, is "retired". A Nothing status counts as in circulation.
    ''' </summary>
    Private Function filterByStatus()
        If _btnSelected Is Nothing Then
            _btnSelected = rdoInCirculation.Name
        End If

        Dim blist As New ClientList(Of cSerializedInventoryItem)
        Dim aitem As cSerializedInventoryItem

        Select Case _btnSelected
            Case rdoAll.Name
                For Each aitem In _presenter.Data.cSerializedInventoryItemList
                    blist.Add(aitem)
                Next

            Case rdoInCirculation.Name
                For Each aitem In _presenter.Data.cSerializedInventoryItemList
                    If aitem.Status Is Nothing OrElse aitem.Status.Trim().ToLowerInvariant() <> "retired" Then
                        blist.Add(aitem)
                    End If
                Next
        End Select
        Return blist
    End Function
#End Region
#End Region

#Region "Control and Access Control"
    ''' <summary>
    ''' Adding needs both an agency and a clinic, and only then is checkLocationAddable True. For
    ''' example, an agency with an empty clinic fetches agency-level permission. btnAddRow then
    ''' becomes CanAdd And False, which is False, while grid editing still follows CanEdit.
    ''' </summary>
    Private Sub setAccess(ByVal LAID As System.Nullable(Of Guid), ByVal clinicId As System.Nullable(Of Guid))

        If _unitName Is Nothing Then
            _unitName = "Serialized Inventory Management Screen"
        End If

        Dim checkLocationAddable As Boolean = False

        If (LAID.HasValue AndAlso LAID.Value <> Guid.Empty) AndAlso (clinicId.HasValue AndAlso clinicId.Value <> Guid.Empty) Then
            _unitaccess = _presenter.GetUnitPermission(_unitName, LAID, clinicId)
            checkLocationAddable = True
        ElseIf (LAID.HasValue AndAlso LAID.Value <> Guid.Empty) AndAlso (Not clinicId.HasValue OrElse clinicId.Value = Guid.Empty) Then
            _unitaccess = _presenter.GetUnitPermission(_unitName, LAID, Nothing)
        ElseIf (Not clinicId.HasValue OrElse clinicId.Value = Guid.Empty) AndAlso (Not LAID.HasValue OrElse LAID.Value = Guid.Empty) Then
            _unitaccess = Nothing
        End If

        ' With a permission object, the agency and clinic id columns are always read-only. Without
        ' one, every editing path is locked.
        If _unitaccess IsNot Nothing Then
            btnAddRow.Enabled = _unitaccess.CanAdd And checkLocationAddable
            Me.grdSerializedInventoryItems.ReadOnly = Not _unitaccess.CanEdit ' 20080929
            Me.colClinicID.ReadOnly = True
            Me.colLAID.ReadOnly = True
        Else
            btnAddRow.Enabled = False
            btnCopy.Enabled = False
            btnRetire.Enabled = False
            Me.grdSerializedInventoryItems.ReadOnly = True
        End If

    End Sub

    ''' <summary>
    ''' Runs when the agency choice is committed. The filter pass happens before the serial box is
    ''' cleared, so that pass still honours any serial text. Because no clinic is passed, setAccess
    ''' leaves adding off until a clinic is chosen and cboClinics_SelectedIndexChanged calls it with
    ''' both ids.
    ''' </summary>
    Private Sub SetUpClinicList()
        If CType(Me.cboLocalAgency.SelectedValue, Guid) <> System.Guid.Empty Then
            GetFilteredData()
            extBase.SetRequired(lblClinic, True)

            btnAddRow.Enabled = CType(Me.cboClinics.SelectedValue, Guid) <> System.Guid.Empty
            Me.setAccess(Me.cboLocalAgency.SelectedValue, Nothing)
            Me.cboClinics.Enabled = True
        Else
            ' An empty agency makes the clinic optional, turns off add, copy and retire, and
            ' disables clinic choice.
            extBase.SetRequired(lblClinic, False)
            btnAddRow.Enabled = False
            btnCopy.Enabled = False
            btnRetire.Enabled = False

            _presenter.Validate(Nothing, String.Empty, Nothing, Nothing)
            Me.cboClinics.Enabled = False
        End If
        ' The clinic list is rebound in both branches, so it always matches the agency currently
        ' in the combo.
        bindClinics()

        With txtSerialNo
            .Text = String.Empty
        End With
    End Sub

    ''' <summary>
    ''' Callers pass Not isAllValid. An invalid current row therefore freezes the search box, all
    ''' filter combos, the status radios and Search, so the filter cannot change under an unfinished
    ''' row.
    ''' </summary>
    Private Sub toggleReadOnly(ByVal value As Boolean)

        txtSerialNo.ReadOnly = value
        cboLocalAgency.ReadOnly = value
        cboClinics.ReadOnly = value
        cboFilterByType.ReadOnly = value
        cboFilterByCategory.ReadOnly = value
        rdoAll.Enabled = Not value
        rdoInCirculation.Enabled = Not value
        btnSearch.Enabled = Not value

    End Sub

    ''' <summary>
    ''' Retire additionally needs ItemsToRetire to be True, and copy needs at least one grid row.
    ''' Both also need btnAddRow enabled, so permission limits still apply when the row is valid.
    ''' </summary>
    Private Sub GridButtonsEnabled(ByVal value As Boolean)
        btnRetire.Enabled = (value And _presenter.ItemsToRetire) AndAlso btnAddRow.Enabled
        btnCopy.Enabled = (value And Me.grdSerializedInventoryItems.RowCount > 0) AndAlso btnAddRow.Enabled
    End Sub
#End Region

#Region "Control Events"

    Private Sub cboLocalAgency_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLocalAgency.SelectionChangeCommitted
        SetUpClinicList()
    End Sub

    ''' <summary>
    ''' Clinic validation is requested only when an agency is chosen. After refiltering, setAccess
    ''' receives both ids, which is the path that can switch adding on.
    ''' </summary>
    Private Sub cboClinics_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboClinics.SelectedIndexChanged
        If CType(Me.cboLocalAgency.SelectedValue, Guid) <> System.Guid.Empty Then
            _presenter.Validate(Nothing, String.Empty, Nothing, CType(Me.cboClinics.SelectedValue, Guid?))
        End If

        Me.GetFilteredData()
        Me.setAccess(Me.cboLocalAgency.SelectedValue, Me.cboClinics.SelectedValue)
        txtSerialNo.Text = String.Empty


    End Sub

    ''' <summary>
    ''' While a category filter is active, the grid's category column is read-only, so rows keep the
    ''' filtered category. An empty Guid selection makes it editable again.
    ''' </summary>
    Private Sub cboFilterByCategory_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFilterByCategory.SelectionChangeCommitted
        GetFilteredData()

        Me.setAccess(Me.cboLocalAgency.SelectedValue, Me.cboClinics.SelectedValue)
        txtSerialNo.Text = String.Empty

        '20090120
        Dim value As Guid = System.Guid.Empty

        If Not Me.cboFilterByCategory.SelectedValue Is Nothing Then
            value = CType(Me.cboFilterByCategory.SelectedValue, Guid)
        End If

        colCategory.ReadOnly = Not value.Equals(System.Guid.Empty)

    End Sub

    ''' <summary>
    ''' Mirrors the category handler: a chosen type filter makes the grid's type column read-only,
    ''' and an empty Guid makes it editable.
    ''' </summary>
    Private Sub cboFilterByType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFilterByType.SelectedIndexChanged
        GetFilteredData()
        Me.setAccess(Me.cboLocalAgency.SelectedValue, Me.cboClinics.SelectedValue)
        txtSerialNo.Text = String.Empty

        '20090120
        Dim value As Guid = System.Guid.Empty

        If Not Me.cboFilterByType.SelectedValue Is Nothing Then
            value = CType(Me.cboFilterByType.SelectedValue, Guid)
        End If

        colType.ReadOnly = Not value.Equals(System.Guid.Empty)
    End Sub

    ''' <summary>
    ''' Only rdoAll's event is handled. It fires both when rdoAll is checked and when it is
    ''' unchecked, and unchecked is taken to mean in-circulation.
    ''' </summary>
    Private Sub rdoAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoAll.CheckedChanged
        If rdoAll.Checked Then
            _btnSelected = rdoAll.Name
        Else
            _btnSelected = rdoInCirculation.Name
        End If
        GetFilteredData()
        txtSerialNo.Text = String.Empty
    End Sub

    ''' <summary>
    ''' A row still being edited is revalidated first, and RowValid then gates the add. A new row
    ''' needs both an agency and a clinic. AddNew raises bsSerializedInv_AddingNew, which builds the
    ''' item, and BeginEdit(True) selects the new serial cell's text.
    ''' </summary>
    Private Sub btnAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRow.Click
        If bsSerializedInv.Current IsNot Nothing AndAlso grdSerializedInventoryItems.RowEditing > -1 Then
            'validate the current row
            Dim isAllValid As Boolean = _presenter.Validate(CurrentSerializedInv, String.Empty, False, Me.cboClinics.SelectedValue)

            If isAllValid Then
                grdSerializedInventoryItems.RowValid = True
            Else
                grdSerializedInventoryItems.RowValid = False
            End If
            toggleReadOnly(Not isAllValid)
            GridButtonsEnabled(isAllValid)
        End If


        If CType(Me.cboLocalAgency.SelectedValue, Guid) <> System.Guid.Empty AndAlso CType(Me.cboClinics.SelectedValue, Guid) <> System.Guid.Empty Then
            If grdSerializedInventoryItems.RowValid Then
                bsSerializedInv.AddNew()
                ' Moves to the serial number of the new row.
                Me.grdSerializedInventoryItems.CurrentCell = Me.grdSerializedInventoryItems(colProductSerialNr.Index, grdSerializedInventoryItems.CurrentCell.RowIndex)
                Me.grdSerializedInventoryItems.BeginEdit(True)
                txtSerialNo.Text = String.Empty
            End If

        End If

    End Sub

    ''' <summary>
    ''' After the same validation gate, a new item copies the current row's agency, clinic, type,
    ''' serial, inventory number, rental company and origin. Status is not copied. The copy keeps
    ''' the source row's agency and clinic even though it is constructed with the combo values.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        'first to validate the current row
        If bsSerializedInv.Current IsNot Nothing AndAlso grdSerializedInventoryItems.RowEditing > -1 Then
            'validate the current row
            Dim isAllValid As Boolean = _presenter.Validate(CurrentSerializedInv, String.Empty, False, Me.cboClinics.SelectedValue)

            If isAllValid Then
                grdSerializedInventoryItems.RowValid = True
            Else
                grdSerializedInventoryItems.RowValid = False
            End If
            toggleReadOnly(Not isAllValid)
            GridButtonsEnabled(isAllValid)
        End If

        'copy the current row to add new row to the list and add it to the grid binding list
        If grdSerializedInventoryItems.RowValid Then
            Dim aSerializedInv As cSerializedInventoryItem = New cSerializedInventoryItem(True, CType(Me.cboLocalAgency.SelectedValue, Guid), CType(Me.cboClinics.SelectedValue, Guid))
            With aSerializedInv
                .LA_ID = CType(Me.bsSerializedInv.Current.LA_ID, Guid)
                .Cln_ID = Me.bsSerializedInv.Current.Cln_ID
                .SIT_ID = CType(Me.bsSerializedInv.Current.SIT_ID, Guid)
                .ProductSerialNr = Me.bsSerializedInv.Current.ProductSerialNr
                .InventoryNr = Me.bsSerializedInv.Current.InventoryNr
                .RentalCompany = Me.bsSerializedInv.Current.RentalCompany
                .OriginCd = Me.bsSerializedInv.Current.OriginCd
            End With

            ' The presenter fills the FFID and the category before the item is added to the full
            ' list. refreshBindData then refilters, and focus moves to the last grid row's serial
            ' cell.
            _presenter.GetFFID(aSerializedInv)

            'populate the category ID
            _presenter.GetCategoryType(aSerializedInv)

            'Call the presenters method to add the item to the list
            _presenter.Data.cSerializedInventoryItemList.Add(aSerializedInv)

            refreshBindData()

            Me.grdSerializedInventoryItems.CurrentCell = Me.grdSerializedInventoryItems(colProductSerialNr.Index, Me.grdSerializedInventoryItems.RowCount - 1)
            Me.grdSerializedInventoryItems.BeginEdit(True)
            txtSerialNo.Text = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Every row in the filtered list is examined, not only the selected one. An item gets a "RETR"
    ''' history entry unless its trimmed, lower-cased status is "issued" or "retired". Trim turns a
    ''' Nothing status into an empty string, so such items are retired.
    ''' </summary>
    Private Sub btnRetire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetire.Click
        'Before retiring an item, ask the user for confirmation
        If _presenter.GetRetireConfirmation() Then

            'Get filtered data based on serial number
            Dim acurrItem As cSerializedInventoryItem
            Dim aitemhist As cSerializedInventoryItemHistory

            For Each acurrItem In _presenter.Data.cFilteredInventoryItemList
                'If the status of the item is issued or retired, don't retire again the item
                If Trim(acurrItem.Status).ToLowerInvariant() <> "issued" And Trim(acurrItem.Status).ToLowerInvariant() <> "retired" Then

                    'Create a new item history 
                    aitemhist = New cSerializedInventoryItemHistory(acurrItem.ID, "RETR")

                    'Put this history in the item history list of the current item
                    acurrItem.cSerializedInventoryItemHistoryList.Add(aitemhist)

                    'Insert this item to the local history
                    _presenter.GetRecentHistory(acurrItem)
                End If
                ' The serial box is cleared on each pass, so after any retirement the next filter
                ' pass uses the dropdowns.
                txtSerialNo.Text = String.Empty
            Next
            btnRetire.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Searches the whole item list, ignoring the dropdown and status filters, with the same "%"
    ''' prefix rule as GetFilteredData. Without "%", the text is an exact ProductSerialNr match.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim flist As New ClientList(Of cSerializedInventoryItem)
        _presenter.Data.cFilteredInventoryItemList.Clear()

        Dim aitem As cSerializedInventoryItem

        If Len(RTrim(txtSerialNo.Text)) > 0 And Strings.Right(RTrim(txtSerialNo.Text), 1) = "%" Then
            Dim theLength As Integer = Len(RTrim(txtSerialNo.Text)) - 1
            Dim thePrefix As String = Strings.Left(RTrim(txtSerialNo.Text), theLength)

            For Each aInventoryItem As cSerializedInventoryItem In _presenter.Data.cSerializedInventoryItemList
                If Len(RTrim(aInventoryItem.ProductSerialNr)) >= theLength Then
                    If Strings.Left(RTrim(aInventoryItem.ProductSerialNr), theLength) = thePrefix Then
                        flist.Add(aInventoryItem)
                    End If
                End If
            Next
        Else
            'Search by Serial number
            Dim alst As Hashtable = New Hashtable
            alst.Add("ProductSerialNr", Me.txtSerialNo.Text)
            _presenter.Data.cSerializedInventoryItemList.FindIntheList(alst, flist)
        End If

        ' Lastid is never assigned, so items without a clinic are always checked with a Nothing
        ' clinic, that is at agency level.
        Dim Lastid As Guid? = Nothing

        ' A match, by prefix or exact, is kept only if the user can access this screen for the item's
        ' agency and clinic. setAccess then tracks the last kept item.
        For Each aitem In flist
            '20080920
            Dim aunitAccess As IUnitAccess = Nothing

            If aitem.Cln_ID.HasValue AndAlso aitem.Cln_ID.Value <> System.Guid.Empty Then
                aunitAccess = _presenter.GetAccess("Serialized Inventory Management Screen", aitem.LA_ID, aitem.Cln_ID)
            Else
                aunitAccess = _presenter.GetAccess("Serialized Inventory Management Screen", aitem.LA_ID, Lastid)
            End If

            If aunitAccess IsNot Nothing AndAlso aunitAccess.CanAccess Then

                _presenter.Data.cFilteredInventoryItemList.Add(aitem)
                setAccess(aitem.LA_ID, aitem.Cln_ID)
            End If
        Next

        ' CurrencyManager.Refresh makes the bound grid reread the list. Old errors are cleared and
        ' the row is marked valid before the search text is validated.
        bsSerializedInv.CurrencyManager.Refresh()
        _presenter.ClearErrorMessages()
        Me.grdSerializedInventoryItems.RowValid = True

        _presenter.Validate(Nothing, txtSerialNo.Text, True, Me.cboClinics.SelectedValue)
        ' Rerunning setAccess with the dropdown values makes button states follow the selected
        ' agency and clinic rather than the last matched item. The exception is an empty agency
        ' with a set clinic, where the last item's permission object is kept.
        setAccess(Me.cboLocalAgency.SelectedValue, Me.cboClinics.SelectedValue)

        GridButtonsEnabled(True)
    End Sub
#End Region

#Region "Drilldown history event handler"
    ''' <summary>
    ''' Only clicks on the history column open the pop-up, and only when the current row validates.
    ''' Access is checked for the history pop-up unit, separately from this screen's own permission.
    ''' </summary>
    Private Sub grdSerializedInventoryItems_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSerializedInventoryItems.CellClick
        If e.ColumnIndex >= 0 Then
            'validate the current row
            If e.RowIndex >= 0 AndAlso grdSerializedInventoryItems.Columns(e.ColumnIndex).Name = colHistory.Name AndAlso _presenter.Validate(CType(bsSerializedInv.Current, cSerializedInventoryItem), String.Empty, False, Me.cboClinics.SelectedValue) Then

                Dim aSerializedInv As cSerializedInventoryItem = CType(bsSerializedInv.Current, cSerializedInventoryItem)

                If aSerializedInv IsNot Nothing Then

                    Dim aunitAccess As IUnitAccess = Nothing

                    If aSerializedInv.Cln_ID.HasValue AndAlso aSerializedInv.Cln_ID.Value <> System.Guid.Empty Then
                        aunitAccess = _presenter.GetAccess("Serialized Inventory History Pop-Up", aSerializedInv.LA_ID, aSerializedInv.Cln_ID)
                    Else
                        aunitAccess = _presenter.GetAccess("Serialized Inventory History Pop-Up", aSerializedInv.LA_ID, Nothing)
                    End If

                    If aunitAccess IsNot Nothing AndAlso aunitAccess.CanAccess Then

                        ' The clicked row index is used directly as an index into
                        ' cFilteredInventoryItemList, which relies on the grid showing that list
                        ' in the same order.
                        _presenter.serializedInvID = _presenter.Data.cFilteredInventoryItemList.Item(e.RowIndex).ID

                        'Show the history pop-up for the selected record
                        _presenter.HistoryPopup()

                        ' After the pop-up, the grid is rebuilt. With serial text present, that
                        ' text is an exact ProductSerialNr key here, with neither the "%" prefix
                        ' rule nor btnSearch's access filter.
                        If String.IsNullOrEmpty(txtSerialNo.Text) Then
                            GetFilteredData()
                        Else
                            Dim halst As Hashtable = New Hashtable
                            halst.Add("ProductSerialNr", txtSerialNo.Text)

                            _presenter.Data.cFilteredInventoryItemList.Clear()

                            _presenter.Data.cSerializedInventoryItemList.FindIntheList(halst, _presenter.Data.cFilteredInventoryItemList)

                            Me.bsSerializedInv.CurrencyManager.Refresh()
                        End If

                        ' Reapplying the dropdown rules restores agency and clinic enabled states
                        ' after the refresh.
                        EnableLACLinicDropdowns()
                    Else
                        MessageBox.Show("You don't have permissions to view the record", "Permissions", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region "datagrid event handlers"
    ''' <summary>
    ''' Changing a row's category clears its type cell, so a type belonging to the previous category
    ''' is not kept.
    ''' </summary>
    Private Sub grdSerializedInventoryItems_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSerializedInventoryItems.CellValueChanged
        Dim a_Serialized As cSerializedInventoryItem = CType(Me.bsSerializedInv.Current, cSerializedInventoryItem)

        If a_Serialized IsNot Nothing Then
            'for each category change selection, fetch the SIT collection based on that category collection
            If Me.grdSerializedInventoryItems.Columns(e.ColumnIndex).Name = Me.colCategory.Name Then
                'force an empty Active SIT collection for this row
                Me.grdSerializedInventoryItems.Rows(e.RowIndex).Cells(colType.Name).Value = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' The grid columns hold full lists for display, while each editing combo is narrowed here.
    ''' Categories become active categories only. Types come from the row's category as found by ID
    ''' in ActiveCategories. Origins become active origins only.
    ''' </summary>
    Private Sub grdSerializedInventoryItems_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdSerializedInventoryItems.EditingControlShowing
        If _dataBind Then
            'validate the current row
            Dim isAllValid As Boolean = _presenter.Validate(CurrentSerializedInv, String.Empty, False, Me.cboClinics.SelectedValue)

            If isAllValid Then
                grdSerializedInventoryItems.RowValid = True
            Else
                grdSerializedInventoryItems.RowValid = False
            End If
            toggleReadOnly(Not isAllValid)
            GridButtonsEnabled(isAllValid)
        End If
        If TypeOf Me.grdSerializedInventoryItems.EditingControl Is ComboBox AndAlso Me.grdSerializedInventoryItems.CurrentCell.ColumnIndex = Me.colCategory.Index Then
            Dim arowIndex As Integer = Me.grdSerializedInventoryItems.CurrentRow.Index

            Dim acbo As ComboBox = CType(Me.grdSerializedInventoryItems.EditingControl, ComboBox)
            acbo.DisplayMember = "Name"
            acbo.ValueMember = "ID"
            acbo.DataSource = _presenter.ActiveCategories
            acbo.SelectedValue = Me.grdSerializedInventoryItems.Rows(arowIndex).Cells(colCategory.Name).Value
        End If
        If TypeOf Me.grdSerializedInventoryItems.EditingControl Is ComboBox AndAlso Me.grdSerializedInventoryItems.CurrentCell.ColumnIndex = Me.colType.Index Then
            Dim arowIndex As Integer = Me.grdSerializedInventoryItems.CurrentRow.Index

            Dim value As Guid

            ' A Nothing category cell converts to Guid.Empty. If no active category has the
            ' looked-up ID, the type editor gets no data source and offers nothing.
            value = CType(Me.grdSerializedInventoryItems.Rows(arowIndex).Cells(colCategory.Name).Value, Guid)

            Dim cate_hshTable As New Hashtable()

            cate_hshTable.Add("ID", value)

            Dim aCategory As cSerializedInventoryCategoryReadOnly = _presenter.ActiveCategories.FindFirstInTheList(cate_hshTable)
            Dim acbo As ComboBox = CType(Me.grdSerializedInventoryItems.EditingControl, ComboBox)
            acbo.DisplayMember = "Description"
            acbo.ValueMember = "ID"

            If Not aCategory Is Nothing Then
                acbo.DataSource = aCategory.cSerializedInventoryTypeReadOnlyList
                acbo.SelectedValue = Me.grdSerializedInventoryItems.Rows(arowIndex).Cells(colType.Name).Value
            Else
                acbo.DataSource = Nothing
            End If

        End If

        'set the origin element
        If TypeOf Me.grdSerializedInventoryItems.EditingControl Is ComboBox AndAlso Me.grdSerializedInventoryItems.CurrentCell.ColumnIndex = Me.colOriginCd.Index Then
            ' The current origin is captured before the data source changes. It is reselected only
            ' when it exists and its Status is not "D", otherwise the first active origin is
            ' chosen.
            Dim acbo As ComboBox = CType(Me.grdSerializedInventoryItems.EditingControl, ComboBox)
            'Get current origin value
            _curValue = CType(acbo.SelectedItem, cCode)
            acbo.DataSource = _presenter.OriginActive

            If Not _curValue Is Nothing AndAlso _curValue.Status <> "D" Then
                acbo.SelectedValue = _curValue.AssignedCd
            Else
                'default to ""
                acbo.SelectedIndex = 0
            End If
        End If

        ' The serial number takes free text, and Inv # takes integers only.
        If TypeOf Me.grdSerializedInventoryItems.EditingControl Is TextBox AndAlso Me.grdSerializedInventoryItems.CurrentCell.ColumnIndex = Me.colProductSerialNr.Index Then
            Me.extBase.SetValueType(CType(Me.grdSerializedInventoryItems.EditingControl, TextBox), Infrastructure.Control.AcceptedType.None)
        End If

        If TypeOf Me.grdSerializedInventoryItems.EditingControl Is TextBox AndAlso Me.grdSerializedInventoryItems.CurrentCell.ColumnIndex = Me.colInv.Index Then
            Me.extBase.SetValueType(CType(Me.grdSerializedInventoryItems.EditingControl, TextBox), Infrastructure.Control.AcceptedType.Integer)
        End If

        If TypeOf Me.grdSerializedInventoryItems.EditingControl Is TextBox AndAlso Me.grdSerializedInventoryItems.CurrentCell.ColumnIndex = Me.colRentalCompany.Index Then
            Me.extBase.SetValueType(CType(Me.grdSerializedInventoryItems.EditingControl, TextBox), Infrastructure.Control.AcceptedType.None)
        End If
    End Sub

    Private Sub OnDataGridComboBoxvalueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'write the selected value of the grid combo box into the current cell
        Dim dataGridComboBox As System.Windows.Forms.ComboBox = CType(sender, System.Windows.Forms.ComboBox)
        Me.grdSerializedInventoryItems.CurrentCell.Value = dataGridComboBox.SelectedValue
    End Sub

#End Region

#Region "Binding Data Source event handlers"
    ''' <summary>
    ''' A new row takes its defaults from the filters: agency, clinic, the category filter (held in
    ''' value) and the type filter (held in acatvalue), in that argument order. A Nothing selection
    ''' becomes Guid.Empty.
    ''' </summary>
    Private Sub bsSerializedInv_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsSerializedInv.AddingNew

        Dim value As Guid = System.Guid.Empty ''20080911
        Dim acatvalue As Guid = System.Guid.Empty ''20080911

        If Not Me.cboFilterByCategory.SelectedValue Is Nothing Then
            value = CType(Me.cboFilterByCategory.SelectedValue, Guid)
        End If

        If Not Me.cboFilterByType.SelectedValue Is Nothing Then
            acatvalue = CType(Me.cboFilterByType.SelectedValue, Guid)
        End If

        e.NewObject = _presenter.CreateSerializedInvItem(CType(Me.cboLocalAgency.SelectedValue, Guid), CType(Me.cboClinics.SelectedValue, Guid), value, acatvalue)
        ' The new item also goes into the full list, so later filter passes and copies still see
        ' it.
        _presenter.Data.cSerializedInventoryItemList.Add(CType(e.NewObject, cSerializedInventoryItem))

    End Sub

    ''' <summary>
    ''' Only ItemChanged, an edit to an existing item, triggers revalidation. Resets and additions
    ''' from rebinding are ignored. The presenter check covers events raised before injection.
    ''' </summary>
    Private Sub bsSerializedInv_ListChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsSerializedInv.ListChanged
        If _presenter IsNot Nothing AndAlso bsSerializedInv.Current IsNot Nothing AndAlso e.ListChangedType = ListChangedType.ItemChanged Then
            'validate the current row
            Dim isAllValid As Boolean = _presenter.Validate(CurrentSerializedInv, String.Empty, False, Me.cboClinics.SelectedValue)

            If isAllValid Then
                grdSerializedInventoryItems.RowValid = True
            Else
                grdSerializedInventoryItems.RowValid = False
            End If
            toggleReadOnly(Not isAllValid)
            GridButtonsEnabled(isAllValid)
        End If
    End Sub
#End Region

End Class
