' Stand-in for the client's shell, the host program that loads the modules. It does the host's part
' and no more: the root WorkItem with the services the module asks for, the shell's workspace and the
' "ModalWindows" window workspace, a status line ("StatusUpdate"), a message list ("ShowMessages"),
' the Save task a presenter offers, and a Close command that publishes "Close". Then it starts the module.
Imports System.IO
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities

Public Class ShellForm
    Inherits Form
    Implements IShellService

    Private ReadOnly _rootWorkItem As New WorkItem
    Private _save As Func(Of Boolean)
    Private _saveTask As String
    Private ReadOnly pnlWorkspace As New Panel With {.Name = "pnlWorkspace", .Dock = DockStyle.Fill}
    Private ReadOnly lblStatus As New Label With {.Name = "lblStatus", .Dock = DockStyle.Bottom, .Height = 20}
    Private ReadOnly lstMessages As New ListBox With {.Name = "lstMessages", .Dock = DockStyle.Bottom, .Height = 60, .Visible = False}
    Private WithEvents btnSave As New Button With {.Name = "btnSave", .Text = "&Save", .Enabled = False}
    Private WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "&Close"}

    <EventPublication("Close")> _
    Public Event CloseRequested As EventHandler(Of EventArgs(Of Boolean))

    Shared Sub New()
        MonoBinding.Apply()
    End Sub

    ''' <summary>
    ''' dataFolder holds the data files of the services, the inventory of the operations server included.
    ''' </summary>
    Public Sub New(ByVal dataFolder As String)
        Text = "TALMEBEX"
        ClientSize = New Size(820, 640)
        Dim commands As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
        commands.Controls.AddRange(New Control() {btnSave, btnClose})
        Controls.AddRange(New Control() {pnlWorkspace, lstMessages, lblStatus, commands})

        Dim proxy As New OperationProxyService.Services.OperationProxyService(Path.Combine(dataFolder, "SerializedInventory.xml"))
        With _rootWorkItem.Services
            .Add(Of IShellService)(Me)
            .Add(Of OperationProxyService.Services.IOperationProxyService)(proxy)
            .Add(Of IEntityTranslatorService)(New Infrastructure.Library.Services.EntityTranslatorService())
            .Add(Of CodeController.Interface.Services.ICodeService)(New CodeController.Services.CodeService(dataFolder))
            .Add(Of OperationController.Interface.Services.IOperationService)(New OperationController.Services.OperationService(dataFolder))
            .Add(Of LAClinicCountiesController.Interface.Services.ILocalAgencyService)(New LAClinicCountiesController.Services.LocalAgencyService(dataFolder))
            .Add(Of LoginController.Interface.Services.ILoginService)(New LoginController.Services.LoginService(dataFolder))
            .Add(Of SecurityController.Interface.Services.ISecurityService)(New SecurityController.Services.SecurityService(dataFolder))
            .Add(Of ErrorMessageController.Interface.Services.IErrorMessageService)(New ErrorMessageController.Services.ErrorMessageService(dataFolder))
            .Add(Of CacheConfigController.Interface.Services.ICacheConfigService)(New CacheConfigController.Services.CacheConfigService(proxy))
        End With
        _rootWorkItem.Workspaces.Add(New PanelWorkspace(pnlWorkspace), "ShellWorkspace")
        _rootWorkItem.Workspaces.Add(New Infrastructure.Library.UI.WindowWorkspace(), "ModalWindows")
        _rootWorkItem.Items.Add(Me)
    End Sub

    Public ReadOnly Property RootWorkItem() As WorkItem
        Get
            Return _rootWorkItem
        End Get
    End Property

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        _rootWorkItem.Items.AddNew(Of SerializedInv.SerializedInvModule)().Load()
    End Sub

    <EventSubscription("StatusUpdate", ThreadOption.UserInterface)> _
    Public Sub OnStatusUpdate(ByVal sender As Object, ByVal e As EventArgs(Of String))
        lblStatus.Text = e.Data
    End Sub

    <EventSubscription("ShowMessages", ThreadOption.UserInterface)> _
    Public Sub OnShowMessages(ByVal sender As Object, ByVal e As EventArgs(Of ClientList(Of cErrorMessage)))
        lstMessages.Items.Clear()
        For Each message As cErrorMessage In e.Data
            lstMessages.Items.Add(message.PublicErrorDc)
        Next
    End Sub

    Public Sub AddSaveTask(ByVal name As String, ByVal text As String, ByVal save As Func(Of Boolean)) Implements IShellService.AddSaveTask
        _saveTask = name
        _save = save
        btnSave.Text = text
        btnSave.Enabled = True
    End Sub

    Public Sub RemoveSaveTask(ByVal name As String) Implements IShellService.RemoveSaveTask
        If name = _saveTask Then
            _save = Nothing
            btnSave.Enabled = False
        End If
    End Sub

    Public Sub ShowSystemMessage() Implements IShellService.ShowSystemMessage
        lstMessages.Visible = True
    End Sub

    Public Sub RemoveSystemMessage() Implements IShellService.RemoveSystemMessage
        lstMessages.Items.Clear()
        lstMessages.Visible = False
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        _save()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Every close asks the open screens through "Close"; a screen that answers False keeps the shell open.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        Dim answer As New EventArgs(Of Boolean)(True)
        RaiseEvent CloseRequested(Me, answer)
        e.Cancel = Not answer.Data
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' The shell's workspace: shows a smart part filling the shell's main panel.
    ''' </summary>
    Private Class PanelWorkspace
        Implements IWorkspace

        Private ReadOnly _panel As Panel

        Public Sub New(ByVal panel As Panel)
            _panel = panel
        End Sub

        Public Sub Show(ByVal smartPart As Object) Implements IWorkspace.Show
            Dim view As Control = CType(smartPart, Control)
            view.Dock = DockStyle.Fill
            _panel.Controls.Add(view)
            view.Show()
        End Sub

        Public Sub Close(ByVal smartPart As Object) Implements IWorkspace.Close
            _panel.Controls.Remove(TryCast(smartPart, Control))
        End Sub
    End Class

End Class
