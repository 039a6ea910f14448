' Stand-in for the TALMEBEX Login Controller module: its login service, which reads the signed-in
' user's agency and clinic from User.xml.
Imports System.IO
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services

Namespace TALMEBEX.LoginController.Interface.Services

    Public Interface ILoginService
        Function GetUserApplicationSetting() As cUserApplicationSettings
    End Interface

End Namespace

Namespace TALMEBEX.LoginController.Services

    Public Class LoginService
        Implements ILoginService

        Private ReadOnly _root As XElement

        Public Sub New(dataFolder As String)
            Me._root = XDocument.Load(Path.Combine(dataFolder, "User.xml")).Root
        End Sub

        ''' <summary>The signed-in user's LAID and ClinicID.</summary>
        Public Function GetUserApplicationSetting() As cUserApplicationSettings Implements ILoginService.GetUserApplicationSetting
            Return New cUserApplicationSettings With {.LAID = New Guid(Me._root.@LAID), .ClinicID = New Guid(Me._root.@ClinicID)}
        End Function

    End Class

End Namespace
