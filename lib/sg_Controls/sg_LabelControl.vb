Namespace sg_Controls
    ''' <summary>
    ''' The ERP's label-and-input controls: a caption label on the left of an input. Enter in the input
    ''' moves to the next control (aaAcceptNextControl); aaBorderLine draws a line under the input.
    ''' </summary>
    Public MustInherit Class sg_LabelControl
        Inherits UserControl

        Protected ReadOnly lbl As New Label With {.Dock = DockStyle.Left, .Width = 100, .TextAlign = ContentAlignment.MiddleLeft}
        Private input As Control
        ''' <summary>The text box whose border aaBorderLine replaces by the line, if any.</summary>
        Protected lineBox As TextBox
        Private borderLine As Boolean, visibleText As Boolean = True

        ''' <summary>Adds the input, the other parts docked beside it, and the label at the left.</summary>
        Protected Sub AddParts(ByVal input As Control, ByVal ParamArray others() As Control)
            Me.input = input
            Controls.AddRange(others)
            Controls.Add(input)
            Controls.Add(lbl)
        End Sub

        Public Property aaAcceptNextControl As Boolean = True

        Public Property aaLabel As String
            Get
                Return lbl.Text
            End Get
            Set(ByVal value As String)
                lbl.Text = value
            End Set
        End Property

        Public Property aaLabelWidth As Integer
            Get
                Return lbl.Width
            End Get
            Set(ByVal value As Integer)
                lbl.Width = value
            End Set
        End Property

        Public Property aaForeColorLabel As Color
            Get
                Return lbl.ForeColor
            End Get
            Set(ByVal value As Color)
                lbl.ForeColor = value
            End Set
        End Property

        ''' <summary>Shows the label (False hides it).</summary>
        Public Property aaVisibleText As Boolean
            Get
                Return visibleText
            End Get
            Set(ByVal value As Boolean)
                visibleText = value
                ShowText(value)
            End Set
        End Property

        ''' <summary>Shows or hides what aaVisibleText names: the label.</summary>
        Protected Overridable Sub ShowText(ByVal visible As Boolean)
            lbl.Visible = visible
        End Sub

        Public Property aaBorderLine As Boolean
            Get
                Return borderLine
            End Get
            Set(ByVal value As Boolean)
                borderLine = value
                If lineBox IsNot Nothing Then lineBox.BorderStyle = If(value, BorderStyle.None, BorderStyle.Fixed3D)
                Invalidate()
            End Set
        End Property

        ''' <summary>Moves the focus on from the input when Enter is to do so.</summary>
        Protected Function MoveNext(ByVal e As KeyEventArgs) As Boolean
            If e.KeyCode <> Keys.Enter OrElse Not aaAcceptNextControl Then Return False
            e.SuppressKeyPress = True
            FindForm()?.SelectNextControl(input, True, True, True, True)
            Return True
        End Function

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            input.Focus()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If aaBorderLine Then e.Graphics.DrawLine(SystemPens.ControlDark, input.Left, Height - 1, Width, Height - 1)
        End Sub
    End Class
End Namespace
