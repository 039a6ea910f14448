' Stand-in for the client infrastructure's custom controls (TALMEBEX.Infrastructure.Control): the WIC grid,
' combo box, panel, extender provider, binding and date column.
Imports System.ComponentModel

Namespace TALMEBEX.Infrastructure.Control

    ''' <summary>
    ''' What an extended TextBox accepts.
    ''' </summary>
    Public Enum AcceptedType
        None
        [Integer]
        Guid
    End Enum

    ''' <summary>
    ''' A grid that tracks the row being edited. The views add rows themselves from AddRowButton.
    ''' </summary>
    Public Class WICDataGridView
        Inherits DataGridView

        Public Property AddRowButton As Button
        Public Property RemoveRowButton As Button
        ''' <summary>
        ''' Index of the row being edited, -1 when none.
        ''' </summary>
        Public Property RowEditing As Integer = -1
        Public Property RowValid As Boolean

        ''' <summary>
        ''' Applies the WIC look: shaded alternate rows, fixed row heights; then lays the grid out, so a
        ''' column that fills takes the room left.
        ''' </summary>
        Public Sub SetGridStyle()
            Me.AlternatingRowsDefaultCellStyle.BackColor = SystemColors.ControlLight
            Me.AllowUserToResizeRows = False
            Me.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            Me.PerformLayout()
        End Sub

        Protected Overrides Sub OnCellBeginEdit(e As DataGridViewCellCancelEventArgs)
            Me.RowEditing = e.RowIndex
            MyBase.OnCellBeginEdit(e)
        End Sub

        ''' <summary>
        ''' Leaving the row ends its editing (Mono raises no RowValidated; on .NET RowLeave comes first).
        ''' </summary>
        Protected Overrides Sub OnRowLeave(e As DataGridViewCellEventArgs)
            Me.RowEditing = -1
            MyBase.OnRowLeave(e)
        End Sub
    End Class

    ''' <summary>
    ''' A combo box that can be made read-only without being disabled.
    ''' </summary>
    Public Class WICComboBox
        Inherits ComboBox

        Private Const WM_KEYDOWN As Integer = &H100, WM_CHAR As Integer = &H102
        Private Const WM_LBUTTONDOWN As Integer = &H201, WM_LBUTTONDBLCLK As Integer = &H203, WM_MOUSEWHEEL As Integer = &H20A

        Public Property AllowNull As Boolean
        Public Property MyActiveList As Object
        Public Property MyList As Object
        Public Property Type As AcceptedType
        ''' <summary>
        ''' While True, clicks, the wheel and keys cannot change the selection.
        ''' </summary>
        Public Property [ReadOnly] As Boolean

        Protected Overrides Sub WndProc(ByRef m As Message)
            If Me.ReadOnly AndAlso (m.Msg = WM_KEYDOWN OrElse m.Msg = WM_CHAR OrElse m.Msg = WM_LBUTTONDOWN OrElse
                                    m.Msg = WM_LBUTTONDBLCLK OrElse m.Msg = WM_MOUSEWHEEL) Then Return
            MyBase.WndProc(m)
        End Sub
    End Class

    ''' <summary>
    ''' A panel drawn with a border of BorderColor.
    ''' </summary>
    Public Class WICPanel
        Inherits Panel

        Public Property BorderColor As Color
        Public Property EdgesSquare As Boolean
        Public Property MyReadOnly As Boolean
        Public Property [ReadOnly] As Boolean
        Public Property RegionColor As Color

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using pen As New Pen(Me.BorderColor)
                e.Graphics.DrawRectangle(pen, 0, 0, Me.Width - 1, Me.Height - 1)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Extra settings for the controls of a form: required labels are shown bold, and a TextBox
    ''' whose value type is Integer takes digits only.
    ''' </summary>
    <ProvideProperty("Required", GetType(Windows.Forms.Control))>
    Public Class WICExtender
        Inherits Component
        Implements IExtenderProvider

        ' (control, setting name) -> value
        Private ReadOnly _settings As New Hashtable()

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Function CanExtend(extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
            Return TypeOf extendee Is Windows.Forms.Control
        End Function

        Private Function GetSetting(control As Windows.Forms.Control, name As String) As Object
            Return _settings(Tuple.Create(control, name))
        End Function

        Private Sub SetSetting(control As Windows.Forms.Control, name As String, value As Object)
            _settings(Tuple.Create(control, name)) = value
        End Sub

        Public Function GetRequired(control As Windows.Forms.Control) As Boolean
            Return CBool(If(GetSetting(control, "Required"), False))
        End Function

        Public Sub SetRequired(control As Windows.Forms.Control, value As Boolean)
            If value <> GetRequired(control) Then
                Dim style As FontStyle = If(value, control.Font.Style Or FontStyle.Bold, control.Font.Style And Not FontStyle.Bold)
                control.Font = New Font(control.Font, style)
            End If
            SetSetting(control, "Required", value)
        End Sub

        ''' <summary>
        ''' The grid reuses its editing TextBox across columns, so the KeyPress handler is added once
        ''' and reads the type set last.
        ''' </summary>
        Public Sub SetValueType(control As Windows.Forms.Control, value As AcceptedType)
            If TypeOf control Is TextBox AndAlso GetSetting(control, "ValueType") Is Nothing Then
                AddHandler control.KeyPress, AddressOf Me.OnValueKeyPress
            End If
            SetSetting(control, "ValueType", value)
        End Sub

        Private Sub OnValueKeyPress(sender As Object, e As KeyPressEventArgs)
            If CType(GetSetting(CType(sender, Windows.Forms.Control), "ValueType"), AcceptedType) = AcceptedType.Integer Then
                e.Handled = Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar))
            End If
        End Sub

        Public Sub SetNeverResize(control As Windows.Forms.Control, value As Boolean)
            SetSetting(control, "NeverResize", value)
        End Sub

        Public Sub SetCanBeNegative(control As Windows.Forms.Control, value As Boolean)
            SetSetting(control, "CanBeNegative", value)
        End Sub

        Public Sub SetIntegerLength(control As Windows.Forms.Control, value As Byte)
            SetSetting(control, "IntegerLength", value)
        End Sub

        Public Sub SetToggle(control As Windows.Forms.Control, value As Boolean)
            SetSetting(control, "Toggle", value)
        End Sub
    End Class

    ''' <summary>
    ''' The designers' binding of a label to a BindingSource property.
    ''' </summary>
    Public Class WicBinding
        Inherits Binding

        Public Sub New(propertyName As String, dataSource As Object, dataMember As String, formattingEnabled As Boolean)
            MyBase.New(propertyName, dataSource, dataMember, formattingEnabled)
        End Sub
    End Class

    ''' <summary>
    ''' Holds the date column's binding kinds.
    ''' </summary>
    Public Class WICDateTimePicker
        Public Enum BindTypes
            RecordedDtNullDate
            DateOnly
        End Enum
    End Class

    ''' <summary>
    ''' A grid column that shows a Date or Nullable(Of Date) value in CustomFormat and takes it back
    ''' as typed text; empty text gives Nothing when CanBeNull.
    ''' </summary>
    Public Class DataGridViewDatePickerColumn
        Inherits DataGridViewColumn

        Public Sub New()
            MyBase.New(New DatePickerCell())
        End Sub

        Public Property BindType As WICDateTimePicker.BindTypes
        Public Property CustomFormat As String
        Public Property CanBeNull As Boolean
        Public Property UseUTC As Boolean

        Private Class DatePickerCell
            Inherits DataGridViewTextBoxCell

            Private ReadOnly Property Column As DataGridViewDatePickerColumn
                Get
                    Return CType(Me.OwningColumn, DataGridViewDatePickerColumn)
                End Get
            End Property

            Protected Overrides Function GetFormattedValue(value As Object, rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle,
                    valueTypeConverter As TypeConverter, formattedValueTypeConverter As TypeConverter, context As DataGridViewDataErrorContexts) As Object
                If TypeOf value Is Date Then Return CDate(value).ToString(Me.Column.CustomFormat)
                Return String.Empty
            End Function

            Public Overrides Function ParseFormattedValue(formattedValue As Object, cellStyle As DataGridViewCellStyle,
                    formattedValueTypeConverter As TypeConverter, valueTypeConverter As TypeConverter) As Object
                Dim text As String = CStr(formattedValue).Trim()
                If text.Length = 0 AndAlso Me.Column.CanBeNull Then Return Nothing
                ' The same day keeps the value's time of day, which the format does not show.
                Dim day As Date = Date.Parse(text)
                If TypeOf Me.Value Is Date AndAlso CDate(Me.Value).Date = day Then Return Me.Value
                Return day
            End Function
        End Class
    End Class

End Namespace
