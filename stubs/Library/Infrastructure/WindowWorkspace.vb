' Stand-in for the client infrastructure's WindowWorkspace (TALMEBEX.Infrastructure.Library.UI):
' shows each smart part modally in a window of its own.
Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace TALMEBEX.Infrastructure.Library.UI

    Public Class WindowWorkspace
        Implements IWorkspace

        Private ReadOnly _windows As New Dictionary(Of Object, Form)

        ''' <summary>
        ''' While False, the window holding the smart part refuses to close.
        ''' </summary>
        Public Property CanClose As Boolean = True

        ''' <summary>
        ''' Hosts the smart part (a Form with TopLevel = False) in a dialog sized to it, and returns
        ''' when the dialog is closed.
        ''' </summary>
        Public Sub Show(smartPart As Object) Implements IWorkspace.Show
            Dim part As Windows.Forms.Control = CType(smartPart, Windows.Forms.Control)
            Dim partSize As Size = part.Size
            Using host As New Form With {.FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterParent,
                                         .Text = part.Text, .MaximizeBox = False, .MinimizeBox = False, .ShowInTaskbar = False}
                AddHandler host.FormClosing, Sub(sender, e) e.Cancel = Not Me.CanClose
                ' Shown only once the host loads: on Mono a non-top-level form made visible earlier
                ' raises its Shown before its Load.
                AddHandler host.Load, Sub(sender, e) part.Visible = True
                host.Controls.Add(part)
                part.Dock = DockStyle.Fill
                host.ClientSize = partSize
                _windows(smartPart) = host
                Try
                    host.ShowDialog()
                Finally
                    _windows.Remove(smartPart)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Closes the window holding the smart part; other smart parts are ignored.
        ''' </summary>
        Public Sub Close(smartPart As Object) Implements IWorkspace.Close
            Dim host As Form = Nothing
            If _windows.TryGetValue(smartPart, host) Then host.Close()
        End Sub

    End Class

End Namespace
