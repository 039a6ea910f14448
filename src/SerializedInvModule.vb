Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker

''' <summary>
''' The module start. The shell builds it in the module's WorkItem and calls Load, which shows the
''' Serialized Inventory screen in the shell's workspace. The history pop-up is shown modally in the
''' same WorkItem, so both presenters share its "SerializedInventory" and "serializedInventoryId" state.
''' </summary>
Public Class SerializedInvModule
    Inherits ModuleInit

    Private _workItem As WorkItem

    <ServiceDependency()> _
    Public WriteOnly Property WorkItem() As WorkItem
        Set(ByVal value As WorkItem)
            _workItem = value
        End Set
    End Property

    Public Overrides Sub Load()
        _workItem.Workspaces("ShellWorkspace").Show(_workItem.Items.AddNew(Of OPSerializedInventoryManagement)())
    End Sub

    <EventSubscription("Serialized Inventory History PopUp", ThreadOption.UserInterface)> _
    Public Sub ShowHistoryPopUp(ByVal sender As Object, ByVal e As EventArgs)
        _workItem.Workspaces("ModalWindows").Show(_workItem.Items.AddNew(Of OPSerializedInventoryHistoryPopup)())
    End Sub

End Class
