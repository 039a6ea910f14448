' Stand-in for the client infrastructure's contracts (TALMEBEX.Infrastructure.Interface): the presenter
' base class, typed event arguments, access levels and the shell's and translator's services.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace TALMEBEX.Infrastructure.Interface

    ''' <summary>
    ''' Base of the module's presenters. The WorkItem is injected; the view sets itself in View.
    ''' </summary>
    Public Class Presenter(Of TView)
        Implements IDisposable

        Private _saveTaskName As String

        Public Property View As TView

        <ServiceDependency()>
        Public Property WorkItem As WorkItem

        Public Overridable Sub OnViewReady()
        End Sub

        ''' <summary>
        ''' Closes the view in every workspace of the WorkItem and takes it out of the WorkItem.
        ''' </summary>
        Protected Sub CloseView()
            For Each workspace As IWorkspace In Me.WorkItem.Workspaces
                workspace.Close(Me.View)
            Next
            Me.WorkItem.Items.Remove(Me.View)
        End Sub

        ''' <summary>
        ''' Takes the presenter out of the WorkItem, so it gets no more events.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Me.WorkItem.Items.Remove(Me)
        End Sub

        ''' <summary>
        ''' Called by the shell's Save command once AddSaveTask has registered it.
        ''' </summary>
        Protected Overridable Function Save() As Boolean
            Return True
        End Function

        Private ReadOnly Property Shell As IShellService
            Get
                Return Me.WorkItem.Services.Get(Of IShellService)(True)
            End Get
        End Property

        Protected Sub AddSaveTask(name As String, text As String)
            _saveTaskName = name
            Me.Shell.AddSaveTask(name, text, AddressOf Me.Save)
        End Sub

        Protected Sub RemoveSaveTask()
            Me.Shell.RemoveSaveTask(_saveTaskName)
        End Sub

        Protected Sub ShowSystemMessage()
            Me.Shell.ShowSystemMessage()
        End Sub

        Protected Sub RemoveSystemMessage()
            Me.Shell.RemoveSystemMessage()
        End Sub

        Protected Sub StartProcess()
            Cursor.Current = Cursors.WaitCursor
        End Sub

        Protected Sub EndProcess()
            Cursor.Current = Cursors.Default
        End Sub

        Protected Sub LockMouse()
            Application.UseWaitCursor = True
        End Sub

        Protected Sub UnLockMouse()
            Application.UseWaitCursor = False
        End Sub
    End Class

    ''' <summary>
    ''' Event arguments carrying one value, which subscribers may also write back.
    ''' </summary>
    Public Class EventArgs(Of T)
        Inherits System.EventArgs

        Public Sub New()
        End Sub

        Public Sub New(data As T)
            Me.Data = data
        End Sub

        Public Property Data As T
    End Class

    ''' <summary>
    ''' How far a user's right reaches: Self (LA) the user's own agency, Child (CLNC) the agency's
    ''' clinics, AllLevel (MN) every agency at the state level.
    ''' </summary>
    Public Enum Level
        None = 0
        Self = 1
        LA = 1
        Child = 2
        CLNC = 2
        AllLevel = 3
        MN = 3
    End Enum

    ''' <summary>
    ''' A user's rights on one screen for one agency or clinic.
    ''' </summary>
    Public Interface IUnitAccess
        ReadOnly Property CanAccess As Boolean
        ReadOnly Property CanAdd As Boolean
        ReadOnly Property CanEdit As Boolean
        ReadOnly Property CanDelete As Boolean
    End Interface

End Namespace

Namespace TALMEBEX.Infrastructure.Interface.Services

    Public Interface IEntityTranslatorService
        Function Translate(Of T)(source As Object) As T
    End Interface

    ''' <summary>
    ''' The shell's part: its Save command and its system message.
    ''' </summary>
    Public Interface IShellService
        Sub AddSaveTask(name As String, text As String, save As Func(Of Boolean))
        Sub RemoveSaveTask(name As String)
        Sub ShowSystemMessage()
        Sub RemoveSystemMessage()
    End Interface

End Namespace

Namespace TALMEBEX.Infrastructure.Interface.Extensions

    Public Module StringExtensions

        ''' <summary>
        ''' Trimmed, case-insensitive equality; Nothing equals only Nothing or an empty text.
        ''' </summary>
        <Runtime.CompilerServices.Extension()>
        Public Function EqualsMe(value As String, other As String) As Boolean
            Return String.Equals(If(value, String.Empty).Trim(), If(other, String.Empty).Trim(), StringComparison.OrdinalIgnoreCase)
        End Function

    End Module

End Namespace
