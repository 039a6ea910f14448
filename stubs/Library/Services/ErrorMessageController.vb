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

        Private ReadOnly _file As String

        Public Sub New(dataFolder As String)
            Me._file = Path.Combine(dataFolder, "ErrorMessages.xml")
        End Sub

        ''' <summary>A new copy of the message with that number (callers format it in place), or Nothing.</summary>
        Public Function GetErrorMessage(number As Integer) As cErrorMessage Implements IErrorMessageService.GetErrorMessage
            Dim message = XDocument.Load(Me._file).Root.Elements("Message").FirstOrDefault(Function(m) m.@Cd = number.ToString)
            If message Is Nothing Then Return Nothing
            Return New cErrorMessage With {.PublicErrorCd = message.@Cd, .PublicErrorDc = message.Value}
        End Function

    End Class

End Namespace
