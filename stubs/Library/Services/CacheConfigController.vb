' Stand-in for the TALMEBEX Cache Config Controller module: its cache service, which keeps the client's
' cached copy of the serialized inventory items and reloads it from the operations server when told.
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.CacheConfigController.Interface.Services

Namespace TALMEBEX.CacheConfigController.Interface.Services

    Public Interface ICacheConfigService
        Sub UpdateSerializedInventoryItem()
    End Interface

End Namespace

Namespace TALMEBEX.CacheConfigController.Services

    Public Class CacheConfigService
        Implements ICacheConfigService

        Private ReadOnly _proxy As OperationProxyService.Services.IOperationProxyService

        Public Sub New(proxy As OperationProxyService.Services.IOperationProxyService)
            Me._proxy = proxy
        End Sub

        ''' <summary>The cached items, as the server had them at the last reload.</summary>
        Public ReadOnly Property Items As List(Of SerializedInventoryItem)

        Public Sub UpdateSerializedInventoryItem() Implements ICacheConfigService.UpdateSerializedInventoryItem
            Me._Items = Me._proxy.GetSerializedInventory().cSerializedInventoryItemList
        End Sub

    End Class

End Namespace
