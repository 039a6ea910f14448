' Stand-in for the TALMEBEX Code Controller module: its contract (code lists) and its code service,
' which reads the code lists from Codes.xml.
Imports System.IO
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.CodeController.Interface.BusinessEntities

    ''' <summary>One code of a code list. Status "D" marks an inactive code.</summary>
    Public Class cCode
        Public Property AssignedCd As String = String.Empty
        Public Property LongDc As String = String.Empty
        Public Property Status As String = String.Empty
    End Class

    ''' <summary>A code list.</summary>
    Public Class cCodeType
        Public Property cCodeList As New ClientList(Of cCode)
    End Class

End Namespace

Namespace TALMEBEX.CodeController.Interface.Services

    Public Interface ICodeService
        Function GetCodeList(codeType As Integer, addBlank As Boolean) As cCodeType
        Function GetCodeList(codeType As Integer, addBlank As Boolean, activeOnly As Boolean) As cCodeType
    End Interface

End Namespace

Namespace TALMEBEX.CodeController.Services

    ''' <summary>Serves the code lists kept in Codes.xml of the data folder.</summary>
    Public Class CodeService
        Implements ICodeService

        Private ReadOnly _root As XElement

        Public Sub New(dataFolder As String)
            Me._root = XDocument.Load(Path.Combine(dataFolder, "Codes.xml")).Root
        End Sub

        Public Function GetCodeList(codeType As Integer, addBlank As Boolean) As cCodeType Implements ICodeService.GetCodeList
            Return Me.GetCodeList(codeType, addBlank, False)
        End Function

        ''' <summary>addBlank puts an empty first code; activeOnly leaves out codes with Status "D".</summary>
        Public Function GetCodeList(codeType As Integer, addBlank As Boolean, activeOnly As Boolean) As cCodeType Implements ICodeService.GetCodeList
            Dim result As New cCodeType
            If addBlank Then result.cCodeList.Add(New cCode)
            For Each code In Me._root.Elements("CodeList").Where(Function(l) l.@Type = codeType.ToString).Elements("Code")
                If activeOnly AndAlso code.@Status = "D" Then Continue For
                result.cCodeList.Add(New cCode With {.AssignedCd = code.@Cd, .LongDc = code.@Dc, .Status = code.@Status})
            Next
            Return result
        End Function

    End Class

End Namespace
