Imports System.Globalization

Namespace sg_Controls
    ''' <summary>A caption label beside a text box. As a number box (aaOnlyNumber) it shows its value
    ''' formatted in the current culture and gives it back as plain number text ("0" when empty).</summary>
    Public Class sg_TextBox
        Inherits UserControl

        Private ReadOnly lbl As New Label With {.Dock = DockStyle.Left, .Width = 100, .TextAlign = ContentAlignment.MiddleLeft}
        Private WithEvents txt As New TextBox With {.Dock = DockStyle.Fill}
        Private labelSize As Integer = 10, visibleText As Boolean = True

        ''' <summary>KeyDown of the inner text box.</summary>
        Public Event aaKeyDown(sender As Object, e As KeyEventArgs)

        Public Sub New()
            Controls.Add(txt)
            Controls.Add(lbl)
        End Sub

        Public Property aaAcceptNextControl As Boolean = True
        Public Property aaSelectAllFocus As Boolean
        Public Property aaOnlyNumber As Boolean
        Public Property aaDecimalPoint As Boolean
        Public Property aaFormatThousands As Boolean = True
        Public Property aaCustomFormat As String = "##,##0.########"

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

        ''' <summary>Font size of the label, in points.</summary>
        Public Property aaLabelSize As Integer
            Get
                Return labelSize
            End Get
            Set(value As Integer)
                labelSize = value
                lbl.Font = New Font(lbl.Font.FontFamily, value)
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

        Public Property aaFontText As Font
            Get
                Return txt.Font
            End Get
            Set(value As Font)
                txt.Font = value
            End Set
        End Property

        Public Property aaForeColor As Color
            Get
                Return txt.ForeColor
            End Get
            Set(value As Color)
                txt.ForeColor = value
            End Set
        End Property

        Public Property aaTextAlign As HorizontalAlignment
            Get
                Return txt.TextAlign
            End Get
            Set(value As HorizontalAlignment)
                txt.TextAlign = value
            End Set
        End Property

        Public Property aaMultiline As Boolean
            Get
                Return txt.Multiline
            End Get
            Set(value As Boolean)
                txt.Multiline = value
            End Set
        End Property

        Public Property aaReadOnly As Boolean
            Get
                Return txt.ReadOnly
            End Get
            Set(value As Boolean)
                txt.ReadOnly = value
            End Set
        End Property

        ''' <summary>A line under the box in place of its border.</summary>
        Public Property aaBorderLine As Boolean
            Get
                Return txt.BorderStyle = BorderStyle.None
            End Get
            Set(value As Boolean)
                txt.BorderStyle = If(value, BorderStyle.None, BorderStyle.Fixed3D)
                Invalidate()
            End Set
        End Property

        ''' <summary>The text; for a number box the plain number in the current culture, "0" when empty.</summary>
        Public Property aaText As String
            Get
                If Not aaOnlyNumber Then Return txt.Text
                Return ParseNumber(txt.Text).ToString(CultureInfo.CurrentCulture)
            End Get
            Set(value As String)
                txt.Text = If(aaOnlyNumber, Formatted(ParseNumber(value)), value)
            End Set
        End Property

        Private Shared Function ParseNumber(s As String) As Decimal
            Dim v As Decimal
            Decimal.TryParse(s, NumberStyles.Number, CultureInfo.CurrentCulture, v)
            Return v
        End Function

        Private Function Formatted(v As Decimal) As String
            Dim f = If(aaCustomFormat, "")
            If Not aaFormatThousands Then f = f.Replace(",", "")
            Return v.ToString(If(f = "", "G", f), CultureInfo.CurrentCulture)
        End Function

        Private Sub txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt.KeyPress
            If Not aaOnlyNumber OrElse Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Return
            Dim nf = NumberFormatInfo.CurrentInfo, c = e.KeyChar.ToString()
            If c = nf.NegativeSign Then Return
            If aaDecimalPoint AndAlso c = nf.NumberDecimalSeparator AndAlso Not txt.Text.Contains(c) Then Return
            e.Handled = True
        End Sub

        Private Sub txt_Leave(sender As Object, e As EventArgs) Handles txt.Leave
            If aaOnlyNumber Then aaText = aaText
        End Sub

        Private Sub txt_Enter(sender As Object, e As EventArgs) Handles txt.Enter
            If aaSelectAllFocus Then txt.SelectAll()
        End Sub

        Private Sub txt_KeyDown(sender As Object, e As KeyEventArgs) Handles txt.KeyDown
            RaiseEvent aaKeyDown(Me, e)
            ' A handler that moved the focus (e.g. into a grid) keeps it there.
            If e.KeyCode = Keys.Enter AndAlso aaAcceptNextControl AndAlso Not txt.Multiline AndAlso txt.Focused Then
                e.SuppressKeyPress = True
                FindForm()?.SelectNextControl(txt, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            txt.Focus()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If aaBorderLine Then e.Graphics.DrawLine(SystemPens.ControlDark, txt.Left, Height - 1, Width, Height - 1)
        End Sub
    End Class
End Namespace
