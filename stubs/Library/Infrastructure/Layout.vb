' Stand-in for the client infrastructure's form base classes (TALMEBEX.Infrastructure.Layout).
' Both are used with TopLevel = False, hosted by a workspace.
Namespace TALMEBEX.Infrastructure.Layout

    ''' <summary>
    ''' Base of a screen: a header at the top, a focus sink and the modified date/user labels.
    ''' </summary>
    Public Class BaseClass_Form
        Inherits Form

        Private ReadOnly lblHeader As New Label With {.Name = "lblHeader", .Dock = DockStyle.Top, .Height = 28,
            .TextAlign = ContentAlignment.MiddleLeft, .Font = New Font("Tahoma", 11.0!, FontStyle.Bold)}

        ''' <summary>
        ''' Takes the focus away from editing controls; it sits outside the visible area.
        ''' </summary>
        Protected Friend WithEvents txtFocus As TextBox
        Protected Friend WithEvents lblmodifiedDate As Label
        Protected Friend WithEvents lblModifiedUser As Label

        Public Sub New()
            Me.FormBorderStyle = FormBorderStyle.None
            Me.txtFocus = New TextBox With {.Name = "txtFocus", .Location = New Point(-200, 0), .TabStop = False}
            Me.lblModifiedUser = New Label With {.Name = "lblModifiedUser", .AutoSize = True,
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left, .Location = New Point(12, Me.ClientSize.Height - 16)}
            Me.lblmodifiedDate = New Label With {.Name = "lblmodifiedDate", .AutoSize = True,
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .Location = New Point(Me.ClientSize.Width - 120, Me.ClientSize.Height - 16)}
            Me.Controls.AddRange(New Windows.Forms.Control() {Me.lblHeader, Me.txtFocus, Me.lblmodifiedDate, Me.lblModifiedUser})
        End Sub

        Public Property HeaderText As String
            Get
                Return Me.lblHeader.Text
            End Get
            Set(value As String)
                Me.lblHeader.Text = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Base of a pop-up: the modified date/user labels and a status line at the bottom.
    ''' </summary>
    Public Class BaseClass_Simple_Popup
        Inherits Form

        Protected Friend WithEvents lblModifiedDate As Label
        Protected Friend WithEvents lblModifiedUser As Label
        ''' <summary>
        ''' Shows the status or error text.
        ''' </summary>
        Protected Friend WithEvents lblBaseStatus As Label

        Public Sub New()
            Me.lblModifiedDate = New Label With {.Name = "lblModifiedDate"}
            Me.lblModifiedUser = New Label With {.Name = "lblModifiedUser"}
            Me.lblBaseStatus = New Label With {.Name = "lblBaseStatus", .Dock = DockStyle.Bottom, .Height = 20,
                .ForeColor = Color.Red, .TextAlign = ContentAlignment.MiddleLeft}
            Me.Controls.AddRange(New Windows.Forms.Control() {Me.lblModifiedDate, Me.lblModifiedUser, Me.lblBaseStatus})
        End Sub
    End Class

End Namespace
