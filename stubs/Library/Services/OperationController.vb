' Stand-in for the TALMEBEX Operation Controller module: its contract (serialized inventory categories
' and types) and its operation service, which reads them from Categories.xml.
Imports System.IO
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.OperationController.Interface.BusinessEntities

    Public Class cSerializedInventoryCategoryReadOnly
        Public Property ID As Guid
        Public Property Name As String = String.Empty
        Public Property cSerializedInventoryTypeReadOnlyList As New ClientList(Of cSerializedInventoryTypeReadOnly)
    End Class

    Public Class cSerializedInventoryTypeReadOnly
        Public Property ID As Guid
        Public Property Description As String = String.Empty
    End Class

    ''' <summary>Data source type named by the screen's designer only.</summary>
    Public Class cSerializedInvReadOnlyDatasetEntity
        Public Property cSerializedInventoryCategoryReadOnlyList As New ClientList(Of cSerializedInventoryCategoryReadOnly)
    End Class

    ''' <summary>
    ''' Data source types named by the screen's designer only (fully qualified). They sit in a module so that
    ''' the name cSerializedInventoryDatasetEntity, imported unqualified next to the module's own entity of
    ''' that name, resolves to the module's entity (VB looks in modules only after the namespaces' own types).
    ''' </summary>
    Public Module DesignerDataSources

        Public Class cSerializedInventoryDatasetEntity
            Public Property cSerializedInventoryCategoryList As New ClientList(Of cSerializedInventoryCategory)
        End Class

        Public Class cSerializedInventoryCategory
            Public Property cSerializedInventoryTypeList As New ClientList(Of cSerializedInventoryTypeReadOnly)
        End Class

    End Module

End Namespace

Namespace TALMEBEX.OperationController.Interface.Services

    Public Interface IOperationService
        Function GetSerializedInventoryCategory(activeOnly As Boolean, addBlank As Boolean) As ClientList(Of cSerializedInventoryCategoryReadOnly)
    End Interface

End Namespace

Namespace TALMEBEX.OperationController.Services

    ''' <summary>Serves the categories and their types kept in Categories.xml of the data folder.</summary>
    Public Class OperationService
        Implements IOperationService

        Private ReadOnly _root As XElement

        Public Sub New(dataFolder As String)
            Me._root = XDocument.Load(Path.Combine(dataFolder, "Categories.xml")).Root
        End Sub

        ''' <summary>
        ''' activeOnly leaves out categories with Status "D". addBlank puts a blank first category and a
        ''' blank first type in every category's type list (the filters read Guid.Empty as "no filter").
        ''' </summary>
        Public Function GetSerializedInventoryCategory(activeOnly As Boolean, addBlank As Boolean) As ClientList(Of cSerializedInventoryCategoryReadOnly) Implements IOperationService.GetSerializedInventoryCategory
            Dim result As New ClientList(Of cSerializedInventoryCategoryReadOnly)
            If addBlank Then result.Add(New cSerializedInventoryCategoryReadOnly)
            For Each element In Me._root.Elements("Category")
                If activeOnly AndAlso element.@Status = "D" Then Continue For
                Dim category As New cSerializedInventoryCategoryReadOnly With {.ID = New Guid(element.@ID), .Name = element.@Name}
                For Each type In element.Elements("Type")
                    category.cSerializedInventoryTypeReadOnlyList.Add(New cSerializedInventoryTypeReadOnly With {.ID = New Guid(type.@ID), .Description = type.@Description})
                Next
                result.Add(category)
            Next
            If addBlank Then result.ForEach(Sub(c) c.cSerializedInventoryTypeReadOnlyList.Insert(0, New cSerializedInventoryTypeReadOnly))
            Return result
        End Function

    End Class

End Namespace
