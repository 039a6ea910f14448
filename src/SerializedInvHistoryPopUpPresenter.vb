' Presenter for a modal pop-up that shows and validates the history records of one serialized
' inventory item. When the view is ready, it takes the dataset from WorkItem state, or loads it
' through the operation proxy and translator. It then selects the item whose ID matches the state
' key "serializedInventoryId", fills in that item's category, type and latest-modification fields,
' and binds the view. Validate checks a history record and the item's "new" transactions, then
' decides whether the modal workspace may close. Either subscribed close event writes the id and
' dataset back to WorkItem state and then disposes the view and the presenter.
Option Explicit On
Option Strict On
Imports System.Windows.Forms
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.Infrastructure.Interface
Public Class SerializedInvHistoryPopUpPresenter
    Inherits Presenter(Of ISerializedInvHistoryPopUp)

    ''' <summary>
    ''' Published globally under the topic "ShowMessages"; ClearErrorMessages raises it with an
    ''' empty list.
    ''' </summary>
    <EventPublication("ShowMessages", PublicationScope.Global)> _
    Public Event SendMessages As EventHandler(Of Infrastructure.Interface.EventArgs(Of Infrastructure.Interface.BusinessEntities.ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)))

    Private _operationService As OperationProxyService.Services.IOperationProxyService
    Private _translator As Infrastructure.Interface.Services.IEntityTranslatorService
    Private _codeService As CodeController.Interface.Services.ICodeService
    Private _opControllerService As OperationController.Interface.Services.IOperationService
    ''' <summary>
    ''' Loaded in OnViewReady and written back to WorkItem state "SerializedInventory" by
    ''' OnCloseView, so Validate and createItemHistory need OnViewReady to have run first.
    ''' </summary>
    Private _SerInvDatasetEntity As [Interface].BusinessEntities.cSerializedInventoryDatasetEntity
    ''' <summary>
    ''' Rebuilt on every Validate call; ClearErrorMessages empties it only if it has already been
    ''' created.
    ''' </summary>
    Private _strErrorMsg As Text.StringBuilder
    Private _serInvID As System.Guid
    ''' <summary>
    ''' The "ModalWindows" workspace whose CanClose flag Validate sets from the error count.
    ''' </summary>
    Private _myWorkSpace As Infrastructure.Library.UI.WindowWorkspace

    ReadOnly Property Data() As [Interface].BusinessEntities.cSerializedInventoryDatasetEntity
        Get

            Return _SerInvDatasetEntity
        End Get
    End Property

    ReadOnly Property SelectedItem() As [Interface].BusinessEntities.cSerializedInventoryItem
        Get
            ' Reads WorkItem state afresh on each access instead of using the fields. It yields
            ' Nothing when state holds no dataset, when no item is selected, or when the first
            ' selected item's ID differs from the current state id.
            Dim myItem As [Interface].BusinessEntities.cSerializedInventoryItem = CType(WorkItem.State("SerializedInventory"), [Interface].BusinessEntities.cSerializedInventoryDatasetEntity)?.cSelectedInventoryItemList.FirstOrDefault()
            ' Side effect: this overwrites _serInvID with the current state id.
            _serInvID = CType(WorkItem.State("serializedInventoryId"), Guid)

            If Not myItem Is Nothing AndAlso myItem.ID <> _serInvID Then
                myItem = Nothing
            End If
            Return myItem
        End Get
    End Property


    ReadOnly Property CategoryEntity() As Infrastructure.Interface.BusinessEntities.ClientList(Of OperationController.Interface.BusinessEntities.cSerializedInventoryCategoryReadOnly)
        Get
            ' Queries the operation controller service on every access with no caching;
            ' getCategoryType's For Each evaluates it once per call.
            Return _opControllerService.GetSerializedInventoryCategory(True, True)
        End Get
    End Property

    ReadOnly Property serializedInvTrans() As CodeController.Interface.BusinessEntities.cCodeType
        Get
            ' Fetched from the code service on every access; TransactionList reads it once per
            ' call.
            Return _codeService.GetCodeList(132, True)
        End Get
    End Property

    ReadOnly Property TransactionList() As Infrastructure.Interface.BusinessEntities.ClientList(Of CodeController.Interface.BusinessEntities.cCode)
        Get
            Dim myTransactionList As New Infrastructure.Interface.BusinessEntities.ClientList(Of CodeController.Interface.BusinessEntities.cCode)
            For Each myCode As CodeController.Interface.BusinessEntities.cCode In serializedInvTrans.cCodeList
                ' Drops codes whose trimmed, case-insensitive long description is "new" or
                ' "issued"; for example " New " is dropped and "Returned" is kept.
                If myCode.LongDc.Trim.ToLower <> "new" AndAlso myCode.LongDc.Trim.ToLower <> "issued" Then
                    myTransactionList.Add(myCode)
                End If
            Next
            Return myTransactionList
        End Get
    End Property

    ''' <summary>
    ''' Only the proxy and the translator come through the constructor; the operation controller and
    ''' code services arrive through the ServiceDependency setters below, which CategoryEntity and
    ''' TransactionList depend on.
    ''' </summary>
    Public Sub New(<ServiceDependency()> ByVal operationService As OperationProxyService.Services.IOperationProxyService, <ServiceDependency()> ByVal translator As Infrastructure.Interface.Services.IEntityTranslatorService)
        _translator = translator
        _operationService = operationService
    End Sub

    <ServiceDependency()> _
    Public WriteOnly Property opControllerService() As OperationController.Interface.Services.IOperationService
        Set(ByVal value As OperationController.Interface.Services.IOperationService)
            _opControllerService = value
        End Set
    End Property


    <ServiceDependency()> _
    Public WriteOnly Property CodeService() As CodeController.Interface.Services.ICodeService
        Set(ByVal value As CodeController.Interface.Services.ICodeService)
            Me._codeService = value
        End Set
    End Property

    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()

        _myWorkSpace = CType(WorkItem.Workspaces("ModalWindows"), Infrastructure.Library.UI.WindowWorkspace)

        ' A dataset already in state is reused, so edits made earlier in the same WorkItem are
        ' kept; otherwise the full dataset is loaded and translated.
        If WorkItem.State("SerializedInventory") IsNot Nothing Then
            _SerInvDatasetEntity = CType(WorkItem.State("SerializedInventory"), [Interface].BusinessEntities.cSerializedInventoryDatasetEntity)
        Else
            _SerInvDatasetEntity = _translator.Translate(Of [Interface].BusinessEntities.cSerializedInventoryDatasetEntity)(_operationService.GetSerializedInventory())
        End If

        _serInvID = CType(WorkItem.State("serializedInventoryId"), Guid)
        ' Builds a filter keyed "ID" with the current id, and stores the matching items as the
        ' selected list.
        Dim myhash As New System.Collections.Hashtable
        myhash.Add("ID", _serInvID)
        _SerInvDatasetEntity.cSelectedInventoryItemList = _SerInvDatasetEntity.cSerializedInventoryItemList.FindIntheList(myhash)
        ' Category and history details are filled only when something matched, but bindData runs
        ' either way.
        If _SerInvDatasetEntity.cSelectedInventoryItemList.Count > 0 Then
            getCategoryType(_SerInvDatasetEntity.cSelectedInventoryItemList(0))
        End If

        View.bindData()
    End Sub

    ''' <summary>
    ''' The new history record is tied to _serInvID, which OnViewReady sets.
    ''' </summary>
    Function createItemHistory() As [Interface].BusinessEntities.cSerializedInventoryItemHistory
        Return New [Interface].BusinessEntities.cSerializedInventoryItemHistory(_serInvID)
    End Function

    Private Sub getCategoryType(ByVal item As [Interface].BusinessEntities.cSerializedInventoryItem)
        ' No early exit, so if several types share the item's SIT_ID the last match wins; with no
        ' match, Category and Type stay unchanged.
        For Each SerializedCategory As OperationController.Interface.BusinessEntities.cSerializedInventoryCategoryReadOnly In CategoryEntity
            For Each SerializedType As OperationController.Interface.BusinessEntities.cSerializedInventoryTypeReadOnly In SerializedCategory.cSerializedInventoryTypeReadOnlyList
                If item.SIT_ID = SerializedType.ID Then
                    item.Category = SerializedCategory.Name
                    item.Type = SerializedType.Description
                End If
            Next
        Next

        ' The strict greater-than keeps the earliest of tied records: for times 10, 30, 30 the
        ' second record wins. The comparison uses LocalModifiedDt while LocalModifiedDate and
        ' ModifiedUserName are what get copied; an empty history leaves the item's fields as they
        ' were.
        Dim MaxModifiedDate As DateTime = DateTime.MinValue
        For Each SerializedHist As [Interface].BusinessEntities.cSerializedInventoryItemHistory In item.cSerializedInventoryItemHistoryList
            If SerializedHist.LocalModifiedDt > MaxModifiedDate Then
                MaxModifiedDate = SerializedHist.LocalModifiedDt
                item.LatestModifiedDt = SerializedHist.LocalModifiedDate
                item.LatestModifiedUser = SerializedHist.ModifiedUserName
            End If
        Next
    End Sub

    Private Sub ClearErrorMessages()
        Dim errMessList As New Infrastructure.Interface.BusinessEntities.ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)

        ' Resets the local buffer, clears the view's error display, and publishes an empty list so
        ' global message subscribers clear too.
        If _strErrorMsg IsNot Nothing Then _strErrorMsg.Length = 0
        View.displayError(Nothing)
        RaiseEvent SendMessages(Me, New Infrastructure.Interface.EventArgs(Of Infrastructure.Interface.BusinessEntities.ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage))(errMessList))

    End Sub

    Public Function GetDeleteConfirmation() As Boolean
        Dim myMessage As ErrorMessageController.Interface.BusinessEntities.cErrorMessage
        Dim errService As ErrorMessageController.Interface.Services.IErrorMessageService = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)()
        ' Message 9040 is formatted with the record description and shown as a modal Yes/No box;
        ' only Yes returns True.
        myMessage = errService.GetErrorMessage(9040)
        myMessage.PublicErrorDc = String.Format(myMessage.PublicErrorDc, "Serialized Inventory History Record")

        Dim result As DialogResult = MessageBox.Show(myMessage.PublicErrorDc, "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        Return result = DialogResult.Yes

    End Function

    Public Function GetAccess(ByVal viewName As String, ByVal LAID As Nullable(Of System.Guid), ByVal clinicID As Nullable(Of System.Guid)) As Infrastructure.Interface.IUnitAccess
        Dim securityService As SecurityController.Interface.Services.ISecurityService = WorkItem.Services.Get(Of SecurityController.Interface.Services.ISecurityService)(True)

        ' Asks for the "OP" unit permission for the given view name, passing LAID and clinicID
        ' through unchanged, including when they are Nothing.
        Return securityService.GetUnitPermission("OP", viewName, LAID, clinicID)
    End Function

    Public Function Validate(ByVal item As [Interface].BusinessEntities.cSerializedInventoryItemHistory) As Boolean
        'validate syntax for the child
        Dim myResult As Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResults
        ' Each result is cast to WICValidationResult, and its Message must convert to an integer
        ' error code that is looked up in the error service.
        myResult = Microsoft.Practices.EnterpriseLibrary.Validation.Validation.Validate(item)

        'for error message results
        Dim errorMessageList As Infrastructure.Interface.BusinessEntities.ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)
        Dim myMessage As ErrorMessageController.Interface.BusinessEntities.cErrorMessage
        Dim field As String
        Dim Errservice As ErrorMessageController.Interface.Services.IErrorMessageService


        Errservice = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)(True)

        errorMessageList = New Infrastructure.Interface.BusinessEntities.ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)()
        _strErrorMsg = New System.Text.StringBuilder()

        field = String.Empty

        For Each wicValResult As Infrastructure.Interface.BusinessEntities.WICValidationResult In myResult
            myMessage = Errservice.GetErrorMessage(Convert.ToInt32(wicValResult.Message))
            myMessage.PublicErrorDc = String.Format(myMessage.PublicErrorDc, wicValResult.Parameters)
            _strErrorMsg.AppendLine(myMessage.PublicErrorDc)
            errorMessageList.Add(myMessage)
            ' field keeps only the last message's code plus description, which is what the view
            ' receives.
            field = myMessage.PublicErrorCd & myMessage.PublicErrorDc
        Next

        Dim newCount As Integer
        ' Requires at least one selected item. It counts history records whose trimmed,
        ' lower-cased TransactionTypeCd is "new" and whose FFMemberID is Nothing. For records
        ' "New", "Issued", "new", both without a member, the count reaches 2 at the third record,
        ' so error 40003 is added and the loop stops.
        For Each serInvH As TALMEBEX.SerializedInv.Interface.BusinessEntities.cSerializedInventoryItemHistory In _SerInvDatasetEntity.cSelectedInventoryItemList(0).cSerializedInventoryItemHistoryList
            If serInvH.TransactionTypeCd IsNot Nothing AndAlso serInvH.TransactionTypeCd.Trim.ToLower = "new" Then
                If serInvH.FFMemberID Is Nothing Then
                    newCount += 1
                    If newCount > 1 Then
                        myMessage = Errservice.GetErrorMessage(40003)
                        myMessage.PublicErrorDc = String.Format(myMessage.PublicErrorDc, "transaction")
                        _strErrorMsg.AppendLine(myMessage.PublicErrorDc)
                        errorMessageList.Add(myMessage)
                        field = myMessage.PublicErrorCd & myMessage.PublicErrorDc
                        Exit For
                    End If
                End If

            End If
        Next

        ' With no errors, the display is cleared first, and displayError then receives the
        ' still-empty field.
        If errorMessageList.Count <= 0 Then ClearErrorMessages()
        View.displayError(field)
        ' The workspace may close only when validation produced no messages, and that same flag is
        ' returned.
        _myWorkSpace.CanClose = errorMessageList.Count = 0
        Return _myWorkSpace.CanClose
    End Function

    ''' <summary>
    ''' Closes the base view, stores the id and dataset back in state so later readers such as
    ''' SelectedItem see current data, disposes the view if it is disposable, then disposes the
    ''' presenter.
    ''' </summary>
    Public Sub OnCloseView()
        MyBase.CloseView()

        WorkItem.State("serializedInventoryId") = _serInvID
        WorkItem.State("SerializedInventory") = _SerInvDatasetEntity
        If TypeOf View Is IDisposable Then
            CType(View, IDisposable).Dispose()
        End If
        Me.Dispose()
    End Sub

    Private Sub CloseMyView(ByVal e As Infrastructure.Interface.EventArgs(Of Boolean))
        OnCloseView()
    End Sub


    ''' <summary>
    ''' The "CloseYourView" and "Close" topics are both delivered on the UI thread and lead to the
    ''' same close path.
    ''' </summary>
    <EventSubscription("CloseYourView", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As Infrastructure.Interface.EventArgs(Of Boolean))

        CloseMyView(e)

    End Sub

    ''' <summary>
    ''' Any publisher of the global "Close" topic closes this pop-up as well.
    ''' </summary>
    <EventSubscription("Close", Thread:=ThreadOption.UserInterface)> _
        Public Sub OnClose(ByVal sender As Object, ByVal e As Infrastructure.Interface.EventArgs(Of Boolean))

        CloseMyView(e)

    End Sub


End Class
