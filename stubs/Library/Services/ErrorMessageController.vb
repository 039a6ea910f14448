' Stand-in for the TALMEBEX Error Message Controller module: its contract and its error message
' service, which reads the messages from ErrorMessages.xml.
Imports System.IO
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services

Namespace TALMEBEX.ErrorMessageController.Interface.BusinessEntities

    ''' <summary>A numbered message; PublicErrorDc may hold {0} places.</summary>
    Public Class cErrorMessage
        Public Property PublicErrorCd As String = String.Empty
        Public Property PublicErrorDc As String = String.Empty
    End Class

End Namespace

Namespace TALMEBEX.ErrorMessageController.Interface.Services

    Public Interface IErrorMessageService
        Function GetErrorMessage(number As Integer) As cErrorMessage
    End Interface

End Namespace

Namespace TALMEBEX.ErrorMessageController.Services

    Public Class ErrorMessageService
        Implements IErrorMessageService

        Private ReadOnly _root As XElement

        Public Sub New(dataFolder As String)
            Me._root = XDocument.Load(Path.Combine(dataFolder, "ErrorMessages.xml")).Root
        End Sub

        ''' <summary>A new copy of the message with that number (callers format it in place), or Nothing.</summary>
        Public Function GetErrorMessage(number As Integer) As cErrorMessage Implements IErrorMessageService.GetErrorMessage
            Dim message = Me._root.Elements("Message").FirstOrDefault(Function(m) m.@Cd = number.ToString)
            If message Is Nothing Then Return Nothing
            Return New cErrorMessage With {.PublicErrorCd = message.@Cd, .PublicErrorDc = message.Value}
        End Function

    End Class

End Namespace
