Namespace sg_Controls
    ''' <summary>A check box whose Enter moves the focus to the next control.</summary>
    Public Class sg_CheckBox
        Inherits CheckBox

        ''' <summary>
        ''' Either of these two flags being True makes Enter move the focus. Enter reaches the check
        ''' box unchanged only when both are False.
        ''' </summary>
        Public Property aaAcceptNextControl As Boolean = True
        Public Property aaEnterNextControl As Boolean = True

        Public Property aaChecked As Boolean
            Get
                Return Checked
            End Get
            Set(ByVal value As Boolean)
                Checked = value
            End Set
        End Property

        Public Property aaLabel As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' The base call runs first, so KeyDown handlers see Enter before the focus moves.
            ' SuppressKeyPress drops the Enter's KeyPress. SelectNextControl wraps from the form's
            ' last tab stop back to the first, and nothing happens when there is no form.
            If e.KeyCode = Keys.Enter AndAlso (aaEnterNextControl OrElse aaAcceptNextControl) Then
                e.SuppressKeyPress = True
                FindForm()?.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub
    End Class
End Namespace
