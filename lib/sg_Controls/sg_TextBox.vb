Imports System.Globalization

Namespace sg_Controls
    ''' <summary>A caption label beside a text box. As a number box (aaOnlyNumber) it shows its value
    ''' formatted in the current culture and gives it back as plain number text ("0" when empty).</summary>
    Public Class sg_TextBox
        Inherits sg_LabelControl

        Private WithEvents txt As New TextBox With {.Dock = DockStyle.Fill}
        ''' <summary>
        ''' This value is only stored. aaLabelSize reports it even while the label's font has
        ''' another size, until the property is set.
        ''' </summary>
        Private labelSize As Integer = 10

        ''' <summary>KeyDown of the inner text box.</summary>
        Public Event aaKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

        Public Sub New()
            ' This lets aaBorderLine swap this inner box's border for the drawn line.
            lineBox = txt
            AddParts(txt)
        End Sub

        Public Property aaSelectAllFocus As Boolean
        ''' <summary>
        ''' A number box changes how aaText reads and writes, filters keystrokes and reformats the
        ''' text on leaving.
        ''' </summary>
        Public Property aaOnlyNumber As Boolean
        ''' <summary>
        ''' The decimal separator is accepted only in a number box, and at most once in its text.
        ''' </summary>
        Public Property aaDecimalPoint As Boolean
        Public Property aaFormatThousands As Boolean = True
        Public Property aaCustomFormat As String = "##,##0.########"

        ''' <summary>Font size of the label, in points.</summary>
        Public Property aaLabelSize As Integer
            Get
                Return labelSize
            End Get
            Set(ByVal value As Integer)
                labelSize = value
                ' Only the family and the size are carried over, so any bold or italic of the
                ' label's old font is dropped.
                lbl.Font = New Font(lbl.Font.FontFamily, value)
            End Set
        End Property

        Public Property aaFontText As Font
            Get
                Return txt.Font
            End Get
            Set(ByVal value As Font)
                txt.Font = value
            End Set
        End Property

        Public Property aaForeColor As Color
            Get
                Return txt.ForeColor
            End Get
            Set(ByVal value As Color)
                txt.ForeColor = value
            End Set
        End Property

        Public Property aaTextAlign As HorizontalAlignment
            Get
                Return txt.TextAlign
            End Get
            Set(ByVal value As HorizontalAlignment)
                txt.TextAlign = value
            End Set
        End Property

        Public Property aaMultiline As Boolean
            Get
                Return txt.Multiline
            End Get
            Set(ByVal value As Boolean)
                txt.Multiline = value
            End Set
        End Property

        Public Property aaReadOnly As Boolean
            Get
                Return txt.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                txt.ReadOnly = value
            End Set
        End Property

        ''' <summary>The text; for a number box the plain number in the current culture, "0" when empty.</summary>
        Public Property aaText As String
            Get
                If Not aaOnlyNumber Then Return txt.Text
                ' For example, in en-US "1,234.50" reads back as "1234.50", because Decimal keeps
                ' its trailing zero. Empty or unparseable text reads as "0".
                Return ParseNumber(txt.Text).ToString(CultureInfo.CurrentCulture)
            End Get
            Set(ByVal value As String)
                ' With the default format in en-US, "1234.5" shows as "1,234.5" and "" shows as
                ' "0".
                txt.Text = If(aaOnlyNumber, Formatted(ParseNumber(value)), value)
            End Set
        End Property

        Private Shared Function ParseNumber(ByVal s As String) As Decimal
            Dim v As Decimal
            ' On failure v stays 0. NumberStyles.Number accepts group separators, a sign, a
            ' decimal point and surrounding spaces, but no currency symbol or exponent.
            Decimal.TryParse(s, NumberStyles.Number, CultureInfo.CurrentCulture, v)
            Return v
        End Function

        Private Function Formatted(ByVal v As Decimal) As String
            Dim f = If(aaCustomFormat, "")
            ' Removing every comma turns "##,##0.########" into "####0.########", so 1234.5 shows
            ' as "1234.5".
            If Not aaFormatThousands Then f = f.Replace(",", "")
            Return v.ToString(If(f = "", "G", f), CultureInfo.CurrentCulture)
        End Function

        Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txt.KeyPress
            ' Control characters such as Backspace, and digits, always pass.
            If Not aaOnlyNumber OrElse Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Return
            Dim nf = NumberFormatInfo.CurrentInfo, c = e.KeyChar.ToString()
            ' The sign is let through at any position; whether the text is a number is decided
            ' only by ParseNumber.
            If c = nf.NegativeSign Then Return
            If aaDecimalPoint AndAlso c = nf.NumberDecimalSeparator AndAlso Not txt.Text.Contains(c) Then Return
            e.Handled = True
        End Sub

        Private Sub txt_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txt.Leave
            ' Reading and writing aaText back reformats the text, for example "1234.5" becomes
            ' "1,234.5" and text that does not parse becomes "0".
            If aaOnlyNumber Then aaText = aaText
        End Sub

        Private Sub txt_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txt.Enter
            If aaSelectAllFocus Then txt.SelectAll()
        End Sub

        Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt.KeyDown
            ' Handlers receive the same KeyEventArgs before MoveNext, so they can act on Enter
            ' first. A multiline box keeps Enter for new lines.
            RaiseEvent aaKeyDown(Me, e)
            ' A handler that moved the focus (e.g. into a grid) keeps it there.
            If Not txt.Multiline AndAlso txt.Focused Then MoveNext(e)
        End Sub
    End Class
End Namespace
