' Stand-in for the TALMEBEX Security Controller module: its security service, which reads the signed-in
' user's per screen levels and rights from User.xml.
Imports System.IO
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.SecurityController.Interface.Services

Namespace TALMEBEX.SecurityController.Interface.Services

    Public Interface ISecurityService
        Function GetViewPermissionLevel(viewName As String) As Level
        Function GetUpdatePermissionLevel(viewName As String) As Level
        Function GetUnitPermission(viewName As String, LAID As Guid?, clinicID As Guid?) As IUnitAccess
        Function GetUnitPermission(moduleName As String, viewName As String, LAID As Guid?, clinicID As Guid?) As IUnitAccess
    End Interface

End Namespace

Namespace TALMEBEX.SecurityController.Services

    ''' <summary>
    ''' Levels and rights per screen name come from the Screen elements of User.xml (levels as Level names);
    ''' a screen not listed has level None and no rights.
    ''' </summary>
    Public Class SecurityService
        Implements ISecurityService

        Private ReadOnly _root As XElement

        Public Sub New(dataFolder As String)
            Me._root = XDocument.Load(Path.Combine(dataFolder, "User.xml")).Root
        End Sub

        Public Function GetViewPermissionLevel(viewName As String) As Level Implements ISecurityService.GetViewPermissionLevel
            Return Me.GetLevel(viewName, "ViewLevel")
        End Function

        Public Function GetUpdatePermissionLevel(viewName As String) As Level Implements ISecurityService.GetUpdatePermissionLevel
            Return Me.GetLevel(viewName, "UpdateLevel")
        End Function

        Public Function GetUnitPermission(viewName As String, LAID As Guid?, clinicID As Guid?) As IUnitAccess Implements ISecurityService.GetUnitPermission
            Return Me.GetUnitPermission(String.Empty, viewName, LAID, clinicID)
        End Function

        ''' <summary>
        ''' A level reaches the unit when it is AllLevel, or Self/Child and LAID is the user's own agency.
        ''' CanAccess: the view or update level reaches it; CanAdd/CanEdit/CanDelete: the update level
        ''' reaches it and the screen grants the right.
        ''' </summary>
        Public Function GetUnitPermission(moduleName As String, viewName As String, LAID As Guid?, clinicID As Guid?) As IUnitAccess Implements ISecurityService.GetUnitPermission
            Dim reaches = Function(level As Level) level = Level.AllLevel OrElse (level <> Level.None AndAlso LAID.HasValue AndAlso LAID.Value = New Guid(Me._root.@LAID))
            Dim screen = Me.GetScreen(viewName)
            Dim canUpdate As Boolean = reaches(Me.GetUpdatePermissionLevel(viewName))
            Dim granted = Function(right As String) canUpdate AndAlso CBool(screen.Attribute(right).Value)
            Return New UnitAccess(canUpdate OrElse reaches(Me.GetViewPermissionLevel(viewName)), granted("CanAdd"), granted("CanEdit"), granted("CanDelete"))
        End Function

        Private Function GetScreen(viewName As String) As XElement
            Return Me._root.Elements("Screen").FirstOrDefault(Function(s) s.@Name = viewName)
        End Function

        Private Function GetLevel(viewName As String, attribute As String) As Level
            Dim screen = Me.GetScreen(viewName)
            If screen Is Nothing Then Return Level.None
            Return CType([Enum].Parse(GetType(Level), screen.Attribute(attribute).Value), Level)
        End Function

        Private Class UnitAccess
            Implements IUnitAccess

            Public Sub New(canAccess As Boolean, canAdd As Boolean, canEdit As Boolean, canDelete As Boolean)
                Me.CanAccess = canAccess
                Me.CanAdd = canAdd
                Me.CanEdit = canEdit
                Me.CanDelete = canDelete
            End Sub

            Public ReadOnly Property CanAccess As Boolean Implements IUnitAccess.CanAccess
            Public ReadOnly Property CanAdd As Boolean Implements IUnitAccess.CanAdd
            Public ReadOnly Property CanEdit As Boolean Implements IUnitAccess.CanEdit
            Public ReadOnly Property CanDelete As Boolean Implements IUnitAccess.CanDelete
        End Class

    End Class

End Namespace
