Namespace sg_Controls
    ''' <summary>A caption label beside a date picker showing dd/MM/yyyy.</summary>
    Public Class sg_DateTimePicker
        Inherits UserControl

        Private ReadOnly lbl As New Label With {.Dock = DockStyle.Left, .Width = 100, .TextAlign = ContentAlignment.MiddleLeft}
        Private WithEvents dtp As New DateTimePicker With {.Dock = DockStyle.Fill, .Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy"}
        Private visibleText As Boolean = True

        Public Sub New()
            Controls.Add(dtp)
            Controls.Add(lbl)
        End Sub

        Public Property aaAcceptNextControl As Boolean = True
        Public Property aaBorderLine As Boolean
        Public Property aaSeSelectionRange As SelectionRange

        ''' <summary>The date (1900-01-01 is what the forms treat as empty).</summary>
        Public Property aaValue As Date
            Get
                Return dtp.Value
            End Get
            Set(value As Date)
                dtp.Value = value
            End Set
        End Property

        Public Property aaLabel As String
            Get
                Return lbl.Text
            End Get
            Set(value As String)
                lbl.Text = value
            End Set
        End Property

        Public Property aaLabelWidth As Integer
            Get
                Return lbl.Width
            End Get
            Set(value As Integer)
                lbl.Width = value
            End Set
        End Property

        Public Property aaForeColorLabel As Color
            Get
                Return lbl.ForeColor
            End Get
            Set(value As Color)
                lbl.ForeColor = value
            End Set
        End Property

        ''' <summary>Shows the label (False hides it).</summary>
        Public Property aaVisibleText As Boolean
            Get
                Return visibleText
            End Get
            Set(value As Boolean)
                visibleText = value
                lbl.Visible = value
            End Set
        End Property

        Private Sub dtp_KeyDown(sender As Object, e As KeyEventArgs) Handles dtp.KeyDown
            If e.KeyCode = Keys.Enter AndAlso aaAcceptNextControl Then
                e.SuppressKeyPress = True
                FindForm()?.SelectNextControl(dtp, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            dtp.Focus()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If aaBorderLine Then e.Graphics.DrawLine(SystemPens.ControlDark, dtp.Left, Height - 1, Width, Height - 1)
        End Sub
    End Class
End Namespace
