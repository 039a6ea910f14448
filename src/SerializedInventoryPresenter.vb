' Drives the serialized inventory screen: it loads the inventory dataset from WorkItem state or,
' failing that, from the operation proxy service, enriches every item with FF IDs, a status
' description from its newest history entry and its category and type names, and binds the view.
' Validate collects errors into a shared message buffer and publishes them. Save refuses to
' persist while that buffer holds text; otherwise it sends the changed rows and re-enriches the
' returned data. The history popup exchanges data with this presenter through the WorkItem state
' keys SerializedInventory and serializedInventoryId. Close events go through CheckAndSave, which
' may prompt and save before the view and presenter are disposed, and category and code-list
' lookups are fetched on first use and cached.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.Infrastructure.Interface
Imports System.ComponentModel
Imports System.Windows.Forms
Imports TALMEBEX.SerializedInv.Interface.BusinessEntities
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Library
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports System.Collections.ObjectModel
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface
Imports TALMEBEX.CodeController.Interface.Extensions
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.Extensions
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports TALMEBEX.CacheConfigController.Interface.Services
Imports TALMEBEX.OperationProxyService.Services


''' <summary>
''' The three property-injected services must be set before OnViewReady runs, since it and the lazy
''' lookup properties call them.
''' </summary>
Public Class SerializedInventoryPresenter
    Inherits TALMEBEX.Infrastructure.Interface.Presenter(Of ISerializedInventory)
    Private _operationService As OperationProxyService.Services.IOperationProxyService
    Private _translator As Infrastructure.Interface.Services.IEntityTranslatorService
    Private _codeService As CodeController.Interface.Services.ICodeService
    Private _opControllerService As OperationController.Interface.Services.IOperationService
    Private _laService As LAClinicCountiesController.Interface.Services.ILocalAgencyService

    ''' <summary>
    ''' Working dataset for the screen. OnViewReady fills it, HistoryPopup may replace it from
    ''' WorkItem state, and Save swaps it for the translated result of the service call.
    ''' </summary>
    Private _SerInvDatasetEntity As TALMEBEX.SerializedInv.Interface.BusinessEntities.cSerializedInventoryDatasetEntity
    ''' <summary>
    ''' Error text from the last Validate call. Save refuses to persist while it holds any text, and
    ''' ClearErrorMessages empties it.
    ''' </summary>
    Private _strErrorMsg As StringBuilder
    Private _typeList As New ClientList(Of cSerializedInventoryTypeReadOnly)
    Private _serInvID As Guid
    ''' <summary>
    ''' Set by the LA/Clinic tree selection event and cleared by Save; while it is False,
    ''' CheckAndSave drops the shared WorkItem state keys.
    ''' </summary>
    Private _serInvSelected As Boolean = False

    Private _origin As ClientList(Of cCode) = Nothing
    Private _originActive As ClientList(Of cCode) = Nothing
    ''' <summary>
    ''' Filled by OnViewReady and read by GetFFID, so items cannot be enriched before the view is
    ''' ready.
    ''' </summary>
    Private _clinicList As ClientList(Of cClinicList)
    Private _inventoryTransaction As cCodeType
    Private _activeCategories As ClientList(Of cSerializedInventoryCategoryReadOnly)
    Private _allCategories As ClientList(Of cSerializedInventoryCategoryReadOnly)

    <EventPublication("ShowMessages")> _
     Public Event SendMessages As EventHandler(Of Infrastructure.Interface.EventArgs(Of ClientList(Of cErrorMessage)))

    <EventPublication("Serialized Inventory History PopUp")> _
   Public Event LoadHistoryPopUp As EventHandler(Of EventArgs)

    <EventPublication("StatusUpdate")> _
        Public Event ShowStatusMessage As EventHandler(Of Infrastructure.Interface.EventArgs(Of String))

    Public ReadOnly Property Data() As cSerializedInventoryDatasetEntity
        Get
            Return _SerInvDatasetEntity
        End Get
    End Property

    ''' <summary>
    ''' Flattens the types of every category, inactive ones included, into a new list on each read.
    ''' Only the first type whose trimmed description is blank is kept, and later blank ones are
    ''' skipped. For example, types "A", "", "B", " " give A, "", B.
    ''' </summary>
    Public ReadOnly Property GridTypeList() As ClientList(Of cSerializedInventoryTypeReadOnly)
        Get
            Dim typeList As New ClientList(Of cSerializedInventoryTypeReadOnly)
            Dim other As Boolean = False

            For Each category In AllCategories
                For Each type In category.cSerializedInventoryTypeReadOnlyList
                    If type.Description.Trim.Equals(String.Empty) AndAlso Not other Then
                        other = True
                    ElseIf type.Description.Trim.Equals(String.Empty) Then
                        Continue For
                    End If

                    typeList.Add(type)

                Next
            Next

            Return typeList

        End Get
    End Property

    ''' <summary>
    ''' Loaded once from the operation controller service and cached. ActiveCategories passes True
    ''' as the first argument where AllCategories passes False, and neither cache is refreshed for
    ''' the presenter's lifetime.
    ''' </summary>
    Public ReadOnly Property ActiveCategories As ClientList(Of cSerializedInventoryCategoryReadOnly)
        Get
            If _activeCategories Is Nothing Then
                _activeCategories = _opControllerService.GetSerializedInventoryCategory(True, True)
            End If

            Return _activeCategories

        End Get

    End Property

    ''' <summary>
    ''' GetCategoryType and GridTypeList read this list, so items whose category is not in the
    ''' active list still get names.
    ''' </summary>
    Public ReadOnly Property AllCategories As ClientList(Of cSerializedInventoryCategoryReadOnly)
        Get
            If _allCategories Is Nothing Then
                _allCategories = _opControllerService.GetSerializedInventoryCategory(False, True)
            End If

            Return _allCategories

        End Get

    End Property


    ''' <summary>
    ''' Builds the agencies the user may pick from the view permission level on this screen, falling
    ''' back to the update level when the view level is None. Self yields a list holding only the
    ''' agency from the user's application settings, or an empty list if the service returns Nothing
    ''' for it; a None update level yields an empty list.
    ''' </summary>
    Public ReadOnly Property localAgencyList() As ClientList(Of cLocalAgency)
        Get
            Dim viewLevel As Infrastructure.Interface.Level = GetViewLevel("Serialized Inventory Management Screen")
            Dim list As ClientList(Of cLocalAgency) = Nothing

            Select Case viewLevel
                Case Infrastructure.Interface.Level.Self

                    Dim loginService As ILoginService = WorkItem.Services.Get(Of ILoginService)(True)
                    Dim appSetting As cUserApplicationSettings = loginService.GetUserApplicationSetting
                    list = New ClientList(Of cLocalAgency)
                    Dim selfLA As cLocalAgency = _laService.GetLocalAgency(appSetting.LAID)
                    If selfLA IsNot Nothing Then
                        list.Add(selfLA)
                    End If

                Case Infrastructure.Interface.Level.Child
                    list = _laService.GetMyLocalAgencies(True, True, True)


                Case Infrastructure.Interface.Level.AllLevel
                    list = _laService.GetLocalAgencies(True, True)

                Case Infrastructure.Interface.Level.None
                    ' With no view rights the update rights decide. Child and AllLevel here make
                    ' the same GetMyLocalAgencies call, which differs from the view-level Child
                    ' call only in its second argument.
                    Dim updateLevel As Infrastructure.Interface.Level = GetUpdateLevel("Serialized Inventory Management Screen")

                    Select Case updateLevel
                        Case Infrastructure.Interface.Level.Self

                            Dim loginService As ILoginService = WorkItem.Services.Get(Of ILoginService)(True)
                            Dim appSetting As cUserApplicationSettings = loginService.GetUserApplicationSetting
                            list = New ClientList(Of cLocalAgency)
                            Dim selfLA As cLocalAgency = _laService.GetLocalAgency(appSetting.LAID)
                            If selfLA IsNot Nothing Then
                                list.Add(selfLA)
                            End If
                        Case Infrastructure.Interface.Level.Child
                            list = _laService.GetMyLocalAgencies(True, False, True)
                        Case Infrastructure.Interface.Level.AllLevel
                            list = _laService.GetMyLocalAgencies(True, False, True)
                        Case Infrastructure.Interface.Level.None
                            list = New ClientList(Of cLocalAgency)
                    End Select

            End Select

            Return list

        End Get
    End Property

    ''' <summary>
    ''' Code list 132 is fetched once and cached; serializedInvTransStatus and GetRecentHistory look
    ''' up transaction codes in it.
    ''' </summary>
    Public ReadOnly Property SerializedInvTrans() As cCodeType
        Get
            If _inventoryTransaction Is Nothing Then
                _inventoryTransaction = _codeService.GetCodeList(132, False)
            End If
            Return _inventoryTransaction
        End Get
    End Property

    ''' <summary>
    ''' Default property, so presenter(code) returns the long description for a transaction code, or
    ''' an empty string when no code in list 132 matches.
    ''' </summary>
    Default Public ReadOnly Property serializedInvTransStatus(ByVal status As String) As String
        Get
            Dim statusDesc As String = String.Empty
            Dim code As cCode = SerializedInvTrans.cCodeList.Where(Function(thisCode) thisCode.AssignedCd.EqualsMe(status)).FirstOrDefault()
            If code IsNot Nothing Then
                statusDesc = code.LongDc
            End If
            Return statusDesc
        End Get
    End Property


    ''' <summary>
    ''' Code list 187 is cached on first use; OriginActive requests the same list with an extra
    ''' third True argument and keeps its own cache.
    ''' </summary>
    Public ReadOnly Property Origin() As ClientList(Of cCode)
        Get
            If _origin Is Nothing Then
                _origin = _codeService.GetCodeList(187, True).cCodeList
            End If
            Return _origin
        End Get
    End Property

    Public ReadOnly Property OriginActive() As ClientList(Of cCode)
        Get
            If _originActive Is Nothing Then
                _originActive = _codeService.GetCodeList(187, True, True).cCodeList
            End If
            Return _originActive
        End Get
    End Property

    ''' <summary>
    ''' The setter mirrors the ID into WorkItem state under serializedInventoryId, the key that
    ''' getSerInvHistoryList reads back.
    ''' </summary>
    Public Property serializedInvID As Guid
        Get
            Return _serInvID
        End Get
        Set(value As Guid)
            _serInvID = value
            Me.WorkItem.State("serializedInventoryId") = value
        End Set
    End Property

    ''' <summary>
    ''' Hands the dataset to the history popup through WorkItem state and raises the popup event,
    ''' then takes back whatever the state holds afterwards, so a subscriber may replace the
    ''' dataset. Each filtered item's Status is then reset and rebuilt from its newest history
    ''' entry: CompareInventoryIssuedList sorts newest first, so entry 0 supplies the transaction
    ''' code that is looked up through the default property. An item with no history keeps an empty
    ''' Status.
    ''' </summary>
    Public Sub HistoryPopup()
        Me.WorkItem.State("SerializedInventory") = _SerInvDatasetEntity
        RaiseEvent LoadHistoryPopUp(Me, New Infrastructure.Interface.EventArgs(Of cSerializedInventoryItemHistory))
        If Not Me.WorkItem.State("SerializedInventory") Is Nothing Then
            _SerInvDatasetEntity = CType(Me.WorkItem.State("SerializedInventory"), TALMEBEX.SerializedInv.Interface.BusinessEntities.cSerializedInventoryDatasetEntity)
        End If
        If Not _SerInvDatasetEntity Is Nothing Then
            For Each obj As cSerializedInventoryItem In _SerInvDatasetEntity.cFilteredInventoryItemList
                obj.Status = String.Empty

                If obj.cSerializedInventoryItemHistoryList.Count > 0 Then
                    obj.cSerializedInventoryItemHistoryList.Sort(AddressOf Me.CompareInventoryIssuedList)
                    obj.Status = serializedInvTransStatus(obj.cSerializedInventoryItemHistoryList(0).TransactionTypeCd)
                End If

            Next

        End If


    End Sub

    ''' <summary>
    ''' Records that a node was selected, so that closing keeps the serializedInventoryId and
    ''' SerializedInventory state keys.
    ''' </summary>
    <EventSubscription("LA/Clinic FI", ThreadOption.UserInterface)> _
         Public Sub StateEBTNodeSelected(ByVal sender As Object, ByVal e As EventArgs)
        _serInvSelected = True
    End Sub

    ''' <summary>
    ''' Two services come in through the constructor; the other three arrive through the property
    ''' setters marked as service dependencies below.
    ''' </summary>
    Public Sub New(<ServiceDependencyAttribute()> ByVal operationService As OperationProxyService.Services.IOperationProxyService,
                   <ServiceDependencyAttribute()> ByVal translator As Infrastructure.Interface.Services.IEntityTranslatorService)
        _translator = translator
        _operationService = operationService
    End Sub

    <ServiceDependencyAttribute()> _
    Public WriteOnly Property opControllerService() As OperationController.Interface.Services.IOperationService
        Set(value As OperationController.Interface.Services.IOperationService)
            _opControllerService = value
        End Set
    End Property

    <ServiceDependencyAttribute()> _
    Public WriteOnly Property laService() As LAClinicCountiesController.Interface.Services.ILocalAgencyService
        Set(value As LAClinicCountiesController.Interface.Services.ILocalAgencyService)
            _laService = value
        End Set
    End Property

    <ServiceDependencyAttribute()> _
        Public WriteOnly Property CodeService() As CodeController.Interface.Services.ICodeService
        Set(ByVal value As CodeController.Interface.Services.ICodeService)
            _codeService = value
        End Set
    End Property


    ''' <summary>
    ''' Loads and binds the screen. The clinic list must be loaded before the item loop because
    ''' GetFFID reads it. The filtered list is cleared and then refilled with every item, each one
    ''' enriched first. The Finally block restores the status text, cursor, mouse lock and process
    ''' state even if loading throws.
    ''' </summary>
    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()
        Try
            RaiseEvent ShowStatusMessage(Me, New Infrastructure.Interface.EventArgs(Of String)("Getting Serialized Inventory..."))
            Application.DoEvents()
            Me.View.SetCursor(Cursors.WaitCursor)

            Me.StartProcess()
            Me.LockMouse()
            ' Registers the Save task; OnCloseView removes it again.
            Me.AddSaveTask("Save", "&Save")

            If Not Me.WorkItem.State("SerializedInventory") Is Nothing Then
                _SerInvDatasetEntity = CType(Me.WorkItem.State("SerializedInventory"), TALMEBEX.SerializedInv.Interface.BusinessEntities.cSerializedInventoryDatasetEntity)
            Else
                _SerInvDatasetEntity = _translator.Translate(Of TALMEBEX.SerializedInv.Interface.BusinessEntities.cSerializedInventoryDatasetEntity)(_operationService.GetSerializedInventory)
            End If
            _clinicList = _laService.GetClinics
            _SerInvDatasetEntity.cFilteredInventoryItemList.Clear()
            _SerInvDatasetEntity.cSerializedInventoryItemList.ForEach(
              Sub(inventoryItem As cSerializedInventoryItem)
                  GetFFID(inventoryItem)
                  _SerInvDatasetEntity.cFilteredInventoryItemList.Add(inventoryItem)
              End Sub)

            Me.ShowSystemMessage()
            Me.View.bindData()

        Finally
            RaiseEvent ShowStatusMessage(Me, New Infrastructure.Interface.EventArgs(Of String)("Ready"))
            Application.DoEvents()
            View.SetCursor(Cursors.Default)
            Me.UnLockMouse()
            Me.EndProcess()
        End Try
    End Sub

    Public Function GetUnitPermission(ByVal viewName As String, ByVal LAID As Nullable(Of Guid), ByVal clinicID As Nullable(Of Guid)) As IUnitAccess
        Dim oService As SecurityController.Interface.Services.ISecurityService = Me.WorkItem.Services.Get(Of SecurityController.Interface.Services.ISecurityService)(True)
        Return oService.GetUnitPermission(viewName, LAID, clinicID)

    End Function

    ''' <summary>
    ''' Differs from GetUnitPermission only by passing "OP" as an added first argument to the
    ''' security service.
    ''' </summary>
    Public Function GetAccess(ByVal viewName As String, ByVal LAID As Nullable(Of Guid), ByVal clinicID As Nullable(Of Guid)) As IUnitAccess
        Dim oService As SecurityController.Interface.Services.ISecurityService = Me.WorkItem.Services.Get(Of SecurityController.Interface.Services.ISecurityService)(True)
        Return oService.GetUnitPermission("OP", viewName, LAID, clinicID)

    End Function

    ''' <summary>
    ''' Used by localAgencyList with the management screen's name.
    ''' </summary>
    Public Function GetViewLevel(ByVal viewName As String) As Infrastructure.Interface.Level
        Dim oService As SecurityController.Interface.Services.ISecurityService = Me.WorkItem.Services.Get(Of SecurityController.Interface.Services.ISecurityService)(True)
        Return oService.GetViewPermissionLevel(viewName)

    End Function

    Public Function GetUpdateLevel(ByVal viewname As String) As Infrastructure.Interface.Level
        Dim securityService As SecurityController.Interface.Services.ISecurityService = Me.WorkItem.Services.Get(Of SecurityController.Interface.Services.ISecurityService)(True)
        Return securityService.GetUpdatePermissionLevel(viewname)

    End Function

    Public Function GetApplicationSettings() As Infrastructure.Interface.BusinessEntities.cUserApplicationSettings
        Dim loginService As ILoginService = Me.WorkItem.Services.Get(Of ILoginService)(True)
        Return loginService.GetUserApplicationSetting()

    End Function

    ''' <summary>
    ''' Reads _clinicList, which OnViewReady fills, so this must not run before the view is
    ''' ready. With a clinic, both FF IDs come from that clinic. With none, the agency FF ID
    ''' comes from the first clinic listed for the agency. A clinic or agency missing from the
    ''' list leaves the FF IDs as they were.
    ''' </summary>
    Public Sub GetFFID(serializedInvItem As cSerializedInventoryItem)
        If serializedInvItem.Cln_ID.HasValue Then
            Dim clinic As cClinicList = _clinicList.Where(Function(thisClinic) thisClinic.ID = serializedInvItem.Cln_ID).FirstOrDefault
            If clinic IsNot Nothing Then
                serializedInvItem.ClinicFFID = clinic.FFClinicID
                serializedInvItem.LocalAgencyFFID = clinic.FFLocalAgencyID
            End If
        Else

            Dim clinic As cClinicList = _clinicList.Where(Function(thisClinic) thisClinic.LA_ID = serializedInvItem.LA_ID).FirstOrDefault
            If clinic IsNot Nothing Then serializedInvItem.LocalAgencyFFID = clinic.FFLocalAgencyID
        End If
        ' Runs after the FF IDs are set, deriving Status from the item's history and the category
        ' and type names from its SIT_ID.
        GetRecentHistory(serializedInvItem)
        GetCategoryType(serializedInvItem)
    End Sub

    ''' <summary>
    ''' Picks the history entry with the latest RecordedDt, breaking ties by the latest InsertDt,
    ''' and stores its transaction code in Status. It then turns Status into that code's long
    ''' description. For example, two entries recorded on the same day and inserted at 9:00 and
    ''' 10:00 give the 10:00 entry's code. With no history, an existing Status is looked up the same
    ''' way, and a code not found in list 132 clears Status to empty.
    ''' </summary>
    Public Sub GetRecentHistory(serializedInvItem As cSerializedInventoryItem)
        If serializedInvItem.cSerializedInventoryItemHistoryList.Count > 0 Then
            Dim recentHistory As cSerializedInventoryItemHistory = serializedInvItem.cSerializedInventoryItemHistoryList.OrderByDescending(Function(item) item.RecordedDt).ThenByDescending(Function(item1) item1.InsertDt).FirstOrDefault
            If recentHistory IsNot Nothing Then
                serializedInvItem.Status = recentHistory.TransactionTypeCd
            End If
        End If

        If Not String.IsNullOrEmpty(serializedInvItem.Status) Then
            Dim code As cCode = SerializedInvTrans.cCodeList.Where(Function(thisCode) serializedInvItem.Status.EqualsMe(thisCode.AssignedCd)).FirstOrDefault()
            If code IsNot Nothing Then
                serializedInvItem.Status = code.LongDc
            Else
                serializedInvItem.Status = String.Empty
            End If
        End If

    End Sub

    ''' <summary>
    ''' Searches every category, active or not, for the first type whose ID equals the item's
    ''' SIT_ID, ignoring pairs with an empty category or type ID. Because categoryType is typed
    ''' Object, its members are read late-bound. When nothing matches, the item's category and type
    ''' fields are left as they were.
    ''' </summary>
    Public Sub GetCategoryType(serializedInvItem As cSerializedInventoryItem)
        Dim categoryType As Object = (From category In AllCategories
                           From type In category.cSerializedInventoryTypeReadOnlyList
                           Where type.ID = serializedInvItem.SIT_ID AndAlso category.ID <> Guid.Empty AndAlso type.ID <> Guid.Empty
                          Select New With {.CategoryId = category.ID, .Name = category.Name, .TypeId = type.ID, .Description = type.Description}).FirstOrDefault

        If categoryType IsNot Nothing Then
            serializedInvItem.Category = categoryType.Name
            serializedInvItem.CategoryID = categoryType.CategoryId
            serializedInvItem.Type = categoryType.Description
            serializedInvItem.TypeID = categoryType.TypeId
        End If

    End Sub

    ''' <summary>
    ''' Builds a new item for the agency and clinic and runs it through GetFFID, so it gets FF IDs,
    ''' status and category like loaded items. It needs _clinicList, so it is only valid after
    ''' OnViewReady.
    ''' </summary>
    Public Function CreateSerializedInvItem(LAID As Guid, clinicID As Guid) As cSerializedInventoryItem
        Dim inv As cSerializedInventoryItem = New cSerializedInventoryItem(True, LAID, clinicID)
        GetFFID(inv)
        Return inv
    End Function


    ''' <summary>
    ''' SIT_ID is set before GetFFID so that GetCategoryType can find the type. If it does,
    ''' CategoryID is overwritten with the category that owns that type; otherwise the passed
    ''' category stays.
    ''' </summary>
    Public Function CreateSerializedInvItem(LAID As Guid, clinicID As Guid, category As Guid, type As Guid) As cSerializedInventoryItem
        Dim inv As cSerializedInventoryItem = New cSerializedInventoryItem(True, LAID, clinicID)
        inv.CategoryID = category
        inv.SIT_ID = type
        GetFFID(inv)
        Return inv
    End Function

    ''' <summary>
    ''' Applies history edits returned from the popup. The item ID comes from the
    ''' serializedInventoryId state key and is passed, as the only key of a hashtable, to
    ''' FindFirstInTheList together with obj, and the edits below are made on obj.
    ''' </summary>
    Public Sub getSerInvHistoryList()
        Dim serInvID As Guid = WorkItem.State("serializedInventoryId")
        Dim serInvHistoryObject As Object = WorkItem.State("SerializedInventory")
        Dim serInvHistory As cSerializedInventoryItem
        Dim obj As New cSerializedInventoryItem
        Dim hashtable As New Hashtable
        hashtable.Add("ID", serInvID)
        _SerInvDatasetEntity.cSerializedInventoryItemList.FindFirstInTheList(hashtable, obj)
        If Not serInvHistoryObject Is Nothing Then
            serInvHistory = CType(serInvHistoryObject, cSerializedInventoryItem)

            ' The history list is replaced only when the returned list is non-empty; an empty
            ' returned list leaves the existing history in place.
            If serInvHistory.cSerializedInventoryItemHistoryList.Count > 0 Then
                obj.cSerializedInventoryItemHistoryList.Clear()
                For Each obj1 As cSerializedInventoryItemHistory In serInvHistory.cSerializedInventoryItemHistoryList
                    obj.cSerializedInventoryItemHistoryList.Add(obj1)
                Next
            End If

            ' Each deleted entry is added to the deleted list and removed from the active list.
            If serInvHistory.cSerializedInventoryItemHistoryDeletedList.Count > 0 Then
                For Each obj2 As cSerializedInventoryItemHistory In serInvHistory.cSerializedInventoryItemHistoryDeletedList
                    obj.cSerializedInventoryItemHistoryDeletedList.Add(obj2)
                    obj.cSerializedInventoryItemHistoryList.Remove(obj2)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when any filtered item has a Status other than "issued" and "retired"; an empty
    ''' filtered list gives False.
    ''' </summary>
    Public Function ItemsToRetire() As Boolean
        ItemsToRetire = False
        If Me.Data.cFilteredInventoryItemList.Count > 0 Then
            For Each SerInv As cSerializedInventoryItem In Me.Data.cFilteredInventoryItemList
                If SerInv.Status <> "issued" And SerInv.Status <> "retired" Then
                    ItemsToRetire = True
                    Exit For
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Checks input in one of three modes chosen by search: True checks the search, False checks
    ''' every item, and Nothing checks only the clinic. Because If and ElseIf treat a Boolean? with
    ''' no value as not true, the clinicId branch is reached only when search has no value. Errors
    ''' go both into _strErrorMsg, which Save consults, and out through SendMessages. SendMessages
    ''' is raised even with an empty list, which clears old messages, and the result is True when no
    ''' error was found.
    ''' </summary>
    Public Function Validate(ByVal currentInvItem As cSerializedInventoryItem, searchCriteria As String, search As Nullable(Of Boolean), clinicId As Nullable(Of Guid))
        Dim errormessageservice As ErrorMessageController.Interface.Services.IErrorMessageService = Me.WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)(True)
        Dim errorCollection = New ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)()
        _strErrorMsg = New StringBuilder


        'validation for duplicates
        'LA plus clinicId plus serial number plus category plus type should be unique
        If search Then
            ' A blank search term reports 9030; otherwise an empty filtered result reports 9032.
            If String.IsNullOrEmpty(searchCriteria) Then
                Dim errormsg = errormessageservice.GetErrorMessage(9030)
                _strErrorMsg.AppendLine(errormsg.PublicErrorDc)
                errorCollection.Add(errormsg)

            ElseIf Data.cFilteredInventoryItemList.Count = 0 Then
                Dim errormsg = errormessageservice.GetErrorMessage(9032)
                _strErrorMsg.AppendLine(errormsg.PublicErrorDc)
                errorCollection.Add(errormsg)
            End If

        ElseIf Not search Then
            ' Builds a key for each item from the agency ID, clinic ID, lowercased and trimmed
            ' serial number, category ID and type ID, skipping empty parts. For example, two items
            ' with the same agency, category and type, no clinic, and serials "AB1" and " ab1"
            ' give the same key, so duplicate becomes True. Key building stops after the first
            ' duplicate, but every item is still validated.
            Dim serialList = New Collection(Of String)
            Dim duplicate As Boolean = False
            For Each invItem In _SerInvDatasetEntity.cSerializedInventoryItemList
                If Not duplicate Then
                    Dim serialCat = New Text.StringBuilder
                    If Not invItem.LA_ID = Guid.Empty Then
                        serialCat.Append(invItem.LA_ID.ToString)
                    End If
                    If invItem.Cln_ID.HasValue AndAlso Not invItem.Cln_ID = Guid.Empty Then
                        serialCat.Append(invItem.Cln_ID.Value.ToString)
                    End If
                    If Not String.IsNullOrWhiteSpace(invItem.ProductSerialNr) Then
                        serialCat.Append(invItem.ProductSerialNr.ToLower.Trim)
                    End If
                    If Not invItem.CategoryID = Guid.Empty Then
                        serialCat.Append(invItem.CategoryID.ToString)
                    End If
                    If Not invItem.SIT_ID = Guid.Empty Then
                        serialCat.Append(invItem.SIT_ID.ToString)
                    End If
                    If Not String.IsNullOrWhiteSpace(serialCat.ToString) Then
                        If serialList.Contains(serialCat.ToString) Then
                            duplicate = True
                        Else
                            serialList.Add(serialCat.ToString)
                        End If

                    End If
                End If

                ' Each rule result carries an error-message number in its Message and format
                ' values in its Parameters, which are merged into the message text.
                Dim errors As ValidationResults
                errors = Validation.Validate(invItem)
                For Each validationResult As WICValidationResult In errors
                    Dim errormsg As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errormessageservice.GetErrorMessage(Convert.ToInt32(validationResult.Message))
                    errormsg.PublicErrorDc = String.Format(errormsg.PublicErrorDc, validationResult.Parameters)
                    _strErrorMsg.AppendLine(errormsg.PublicErrorDc)
                    errorCollection.Add(errormsg)
                Next
            Next

            'Following Validation is added as invItem.cSerializedItemHistoryList.Validate() return the entire history list as an error for every addhistory popup
            If duplicate Then
                Dim errormsg As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errormessageservice.GetErrorMessage(9006)
                errormsg.PublicErrorDc = String.Format(errormsg.PublicErrorDc, "Serial Number")
                _strErrorMsg.AppendLine(errormsg.PublicErrorDc)
                errorCollection.Add(errormsg)
            End If
        ElseIf clinicId.HasValue Then
            ' A clinic ID equal to Guid.Empty reports 9003 with Clinic and Local Agency as its
            ' arguments; a clinicId with no value adds nothing.
            If clinicId.Value = Guid.Empty Then
                Dim errormsg As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errormessageservice.GetErrorMessage(9003)
                errormsg.PublicErrorDc = String.Format(errormsg.PublicErrorDc, "Clinic", "Local Agency")
                _strErrorMsg.AppendLine(errormsg.PublicErrorDc)
                errorCollection.Add(errormsg)
            End If
        End If

        RaiseEvent SendMessages(Me, New Infrastructure.Interface.EventArgs(Of ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage))(errorCollection))

        Return errorCollection.Count = 0
    End Function

    ''' <summary>
    ''' Refuses to save while the last Validate left error text, showing that text and returning
    ''' False. With no pending changes it returns True without calling the service. Otherwise
    ''' unchanged rows are removed, the rest is translated and sent, and the returned dataset
    ''' replaces the working one.
    ''' </summary>
    Protected Overrides Function Save() As Boolean

        View.setFocus()

        Dim success As Boolean = True
        If _strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0 Then
            If _SerInvDatasetEntity.CheckIfSaveNeeded Then
                RaiseEvent ShowStatusMessage(Me, New Infrastructure.Interface.EventArgs(Of String)("Saving Serialized Inventory ..."))
                Application.DoEvents()
                View.SetCursor(Cursors.WaitCursor)
                _SerInvDatasetEntity.RemoveUnchanged()
                Dim newSerInvData = _operationService.SaveSerializedInventory(_translator.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.SerializedInventoryDatasetEntity)(_SerInvDatasetEntity))
                _SerInvDatasetEntity = _translator.Translate(Of TALMEBEX.SerializedInv.Interface.BusinessEntities.cSerializedInventoryDatasetEntity)(newSerInvData)

                ' After the save, the cached serialized inventory items are refreshed.
                Dim cacheService = WorkItem.Services.Get(Of ICacheConfigService)(True)
                cacheService.UpdateSerializedInventoryItem()

                ' Items in the returned dataset are enriched again and added to its filtered list,
                ' since the translated result has not been through GetFFID.
                For Each inventoryItem As cSerializedInventoryItem In _SerInvDatasetEntity.cSerializedInventoryItemList
                    GetFFID(inventoryItem)
                    _SerInvDatasetEntity.cFilteredInventoryItemList.Add(inventoryItem)
                Next

                ' The popup hand-off keys are emptied and then removed, and the selection flag is
                ' reset, so a later close or popup starts from the saved data.
                WorkItem.State("serializedInventoryId") = Nothing
                WorkItem.State("SerializedInventory") = Nothing

                View.refreshBindData()
                success = True
                WorkItem.State.Remove("serializedInventoryId")
                WorkItem.State.Remove("SerializedInventory")
                _serInvSelected = False

                RaiseEvent ShowStatusMessage(Me, New Infrastructure.Interface.EventArgs(Of String)("Ready"))
                Application.DoEvents()
                View.SetCursor(Cursors.Default)
            End If
        Else
            MessageBox.Show(_strErrorMsg.ToString(), "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            success = False
        End If
        Return success
    End Function


    ''' <summary>
    ''' Runs when the screen closes and returns whether closing may go on. With unsaved changes it
    ''' asks using message 9041: Yes returns Save's result, No clears the error messages and allows
    ''' closing, and any other answer blocks it.
    ''' </summary>
    <EventSubscription("Close", ThreadOption.UserInterface)> _
    Protected Function CheckAndSave() As Boolean

        View.setFocus()

        Dim bSuccess As Boolean = True
        Dim bSave As Boolean = _SerInvDatasetEntity.CheckIfSaveNeeded

        ' Without a tree selection, the popup hand-off keys are dropped before the prompt.
        If Not _serInvSelected Then
            WorkItem.State.Remove("serializedInventoryId")
            WorkItem.State.Remove("SerializedInventory")
        End If

        If bSave Then
            Dim message As ErrorMessageController.Interface.BusinessEntities.cErrorMessage
            Dim messageService As ErrorMessageController.Interface.Services.IErrorMessageService = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)(True)
            message = messageService.GetErrorMessage(9041)
            Select Case MessageBox.Show(message.PublicErrorDc, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    bSuccess = Save()

                Case DialogResult.No
                    Me.ClearErrorMessages()
                    bSuccess = True

                Case DialogResult.Cancel, DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore
                    bSuccess = False

            End Select
        Else
            bSuccess = True
        End If

        Return bSuccess
    End Function


    ''' <summary>
    ''' Orders history newest first: an entry recorded earlier sorts after a later one, and equal
    ''' RecordedDt values are ordered by InsertDt in the same way. For example, x recorded on the
    ''' 1st and y on the 2nd gives 1, which places y first. Nothing entries sort ahead of all
    ''' others.
    ''' </summary>
    Private Function CompareInventoryIssuedList(ByVal x As cSerializedInventoryItemHistory, ByVal y As cSerializedInventoryItemHistory) As Integer
        'Fix for the defect #1441
        'Sorting the serialized history list based on the recorded date and insert date(Timestamp)
        If x Is Nothing Then
            If y Is Nothing Then
                ' If x is null and y is null, they're equal. 
                Return 0
            Else
                ' If x is null and y is not null, y is greater. 
                Return -1
            End If
        Else
            ' If x is not null... 
            If y Is Nothing Then
                ' ...and y is null, x is greater.
                Return 1
            Else
                ' ...and y is not null, compare the  
                ' history date. 
                Dim xRecordedEarlier As Boolean = x.RecordedDt < y.RecordedDt
                Dim yRecordedEarlier As Boolean = y.RecordedDt < x.RecordedDt

                Dim xInsertedEarlier As Boolean = x.InsertDt < y.InsertDt
                Dim yInsertedEarlier As Boolean = y.InsertDt < x.InsertDt

                If xRecordedEarlier Then
                    Return 1
                ElseIf yRecordedEarlier Then
                    Return -1
                ElseIf xInsertedEarlier Then
                    Return 1
                ElseIf yInsertedEarlier Then
                    Return -1
                Else
                    Return 0
                End If


            End If
        End If

    End Function


    ''' <summary>
    ''' True only when the user answers Yes to message 9560.
    ''' </summary>
    Public Function GetRetireConfirmation() As Boolean
        Dim messageService = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)()
        Dim message = messageService.GetErrorMessage(9560)
        Dim retireConfirmation = MessageBox.Show(message.PublicErrorDc, "Retire Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        Return retireConfirmation.Equals(DialogResult.Yes)

    End Function

    ''' <summary>
    ''' Empties the error text so Save is no longer blocked, and publishes an empty list to clear
    ''' the messages shown.
    ''' </summary>
    Public Sub ClearErrorMessages()
        Dim emptyErrorCollection = New ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)()
        If _strErrorMsg IsNot Nothing Then
            _strErrorMsg.Length = 0
        End If
        RaiseEvent SendMessages(Me, New Infrastructure.Interface.EventArgs(Of ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage))(emptyErrorCollection))
    End Sub

    ''' <summary>
    ''' Undoes the registrations made in OnViewReady, then disposes the view when it is disposable
    ''' and finally the presenter itself, so nothing should use the presenter afterwards.
    ''' </summary>
    Public Overloads Sub OnCloseView()
        MyBase.CloseView()
        Me.RemoveSaveTask()
        Me.RemoveSystemMessage()
        If TypeOf Me.View Is IDisposable Then
            DirectCast(Me.View, IDisposable).Dispose()
        End If
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Writes CheckAndSave's answer into e.Data so the raiser learns whether the view may close,
    ''' and closes only when that answer is True.
    ''' </summary>
    Private Sub CloseMyView(e As Infrastructure.Interface.EventArgs(Of Boolean))
        e.Data = CheckAndSave()
        If e.Data Then
            OnCloseView()
        End If
    End Sub

    ''' <summary>
    ''' CloseYourView and Close both route through CloseMyView.
    ''' </summary>
    <EventSubscription("CloseYourView", ThreadOption.UserInterface)> _
    Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As Infrastructure.Interface.EventArgs(Of Boolean))
        CloseMyView(e)

    End Sub
    <EventSubscription("Close", ThreadOption.UserInterface)> _
    Public Sub OnClose(ByVal sender As Object, ByVal e As Infrastructure.Interface.EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub

End Class
