Imports System.Collections.Concurrent
Imports System.IO
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports System.Xml.Linq
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Shell
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program as a user does: the shell stand-in over a copy of the stub data, started with the
''' module, driven on one UI thread. Modal windows a step opens are answered in order by handlers.
''' </summary>
Friend Class Session
    Implements IDisposable

    Private Shared ReadOnly _work As New BlockingCollection(Of Action)
    Private Shared ReadOnly _swallowed As New List(Of Exception)
    Private Shared ReadOnly _uiThread As Thread = StartUiThread()

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Shell As ShellForm
    Public ReadOnly Statuses As New List(Of String)

    ''' <summary>
    ''' Runs a test's steps on the UI thread, where every session lives, and rethrows their failure,
    ''' or the first exception the message loop caught meanwhile.
    ''' </summary>
    Public Shared Sub Run(ByVal steps As Action)
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim()
            _work.Add(Sub()
                          Try
                              steps()
                          Catch ex As Exception
                              failure = ex
                          End Try
                          If failure Is Nothing Then failure = _swallowed.FirstOrDefault()
                          _swallowed.Clear()
                          done.Set()
                      End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Shared Function StartUiThread() As Thread
        Dim thread As New Thread(Sub()
                                     AddHandler Application.ThreadException, Sub(sender, e) _swallowed.Add(e.Exception)
                                     For Each work As Action In _work.GetConsumingEnumerable()
                                         work()
                                     Next
                                 End Sub) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        Return thread
    End Function

    ''' <summary>
    ''' Opens the shell with the module over a fresh copy of the data, which edit may change first.
    ''' </summary>
    Public Sub New(Optional ByVal edit As Action(Of String) = Nothing)
        Directory.CreateDirectory(Folder)
        For Each file As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data"))
            IO.File.Copy(file, Path.Combine(Folder, Path.GetFileName(file)))
        Next
        If edit IsNot Nothing Then edit(Folder)
        Shell = New ShellForm(Folder)
        Shell.RootWorkItem.Items.Add(Me)
        Shell.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Changes a data file of a folder.
    ''' </summary>
    Public Shared Sub Edit(ByVal folder As String, ByVal file As String, ByVal change As Action(Of XElement))
        Dim root As XElement = XElement.Load(Path.Combine(folder, file))
        change(root)
        root.Save(Path.Combine(folder, file))
    End Sub

    ''' <summary>
    ''' What the operations server stores, read back as the server does.
    ''' </summary>
    Public Function Stored() As TALMEBEX.Services.Operations.BusinessObjects.SerializedInventoryDatasetEntity
        Return New TALMEBEX.OperationProxyService.Services.OperationProxyService(Path.Combine(Folder, "SerializedInventory.xml")).GetSerializedInventory()
    End Function

    <EventSubscription("StatusUpdate")> _
    Public Sub OnStatusUpdate(ByVal sender As Object, ByVal e As EventArgs(Of String))
        Statuses.Add(e.Data)
    End Sub

    ''' <summary>
    ''' The named control of the shell, the screen or the open pop-up.
    ''' </summary>
    Public Function Find(Of T As Control)(ByVal name As String) As T
        For Each form As Form In Application.OpenForms
            Dim found As Control() = form.Controls.Find(name, True)
            If found.Length > 0 Then Return CType(found(0), T)
        Next
        Throw New ArgumentException("no control " & name)
    End Function

    Public Function Grid() As DataGridView
        Return Find(Of DataGridView)("grdSerializedInventoryItems")
    End Function

    ''' <summary>
    ''' The serial numbers of the grid's rows, in order.
    ''' </summary>
    Public Function Serials() As String()
        Return Grid().Rows.Cast(Of DataGridViewRow)().Select(Function(row) CStr(row.Cells("colProductSerialNr").Value)).ToArray()
    End Function

    ''' <summary>
    ''' The messages the shell shows ("ShowMessages").
    ''' </summary>
    Public Function Messages() As String()
        Return Find(Of ListBox)("lstMessages").Items.Cast(Of String)().ToArray()
    End Function

    Public Sub Click(ByVal name As String)
        Find(Of Button)(name).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Picks the entry of a drop-down whose text starts with text, as a user does.
    ''' </summary>
    Public Sub Choose(ByVal name As String, ByVal text As String)
        Dim combo As ComboBox = Find(Of ComboBox)(name)
        combo.SelectedIndex = Enumerable.Range(0, combo.Items.Count).First(Function(i) combo.GetItemText(combo.Items(i)).StartsWith(text))
        Raise(combo, "OnSelectionChangeCommitted", System.EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Raises a control's event as the user's mouse or keys would, through its protected On... method.
    ''' </summary>
    Public Shared Sub Raise(ByVal control As Control, ByVal method As String, ByVal e As System.EventArgs)
        control.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, New Object() {e})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicks the History link of a grid row; inPopup works in the window that opens.
    ''' </summary>
    Public Sub OpenHistory(ByVal row As Integer, ByVal inPopup As Action(Of Form))
        Dim grid As DataGridView = Me.Grid()
        grid.CurrentCell = grid.Rows(row).Cells("colHistory")
        Answering(Sub() Raise(grid, "OnCellClick", New DataGridViewCellEventArgs(grid.Columns("colHistory").Index, row)), inPopup)
    End Sub

    ''' <summary>
    ''' The named control of a window.
    ''' </summary>
    Public Shared Function Part(Of T As Control)(ByVal window As Form, ByVal name As String) As T
        Return CType(window.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Enters value in a grid cell's editor (typed in a text box, picked in a drop-down) and leaves the cell.
    ''' </summary>
    Public Shared Sub Type(ByVal grid As DataGridView, ByVal row As Integer, ByVal column As String, ByVal value As Object)
        grid.CurrentCell = grid.Rows(row).Cells(column)
        grid.BeginEdit(True)
        If TypeOf grid.EditingControl Is ComboBox Then
            CType(grid.EditingControl, ComboBox).SelectedValue = value
        Else
            grid.EditingControl.Text = CStr(value)
        End If
        grid.NotifyCurrentCellDirty(True)
        grid.EndEdit()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs steps while answering, in order, each modal window they open: a handler gets the window.
    ''' </summary>
    Public Shared Sub Answering(ByVal steps As Action, ParamArray handlers As Action(Of Form)())
        Watch(New Queue(Of Action(Of Form))(handlers), New HashSet(Of Form))
        steps()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Each handler gets a timer of its own, since the previous handler may still be inside its window.
    ''' </summary>
    Private Shared Sub Watch(ByVal handlers As Queue(Of Action(Of Form)), ByVal seen As HashSet(Of Form))
        If handlers.Count = 0 Then Return
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f))
                                   If dialog Is Nothing Then Return
                                   timer.Dispose()
                                   seen.Add(dialog)
                                   Dim handler As Action(Of Form) = handlers.Dequeue()
                                   Watch(handlers, seen)
                                   handler(dialog)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' A handler that presses the message box button with the given text and keeps the box's caption.
    ''' </summary>
    Public Shared Function Press(ByVal button As String, Optional ByVal captions As List(Of String) = Nothing) As Action(Of Form)
        Return Sub(box)
                   If captions IsNot Nothing Then captions.Add(box.Text)
                   box.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
               End Sub
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Shell.Dispose()
        Application.DoEvents()
        Directory.Delete(Folder, True)
    End Sub

End Class
