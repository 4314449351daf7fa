Namespace sys_InheritsForm
    ''' <summary>
    ''' Base form of the ERP's screens (784 x 562): small help (F1) and keep-grid-layout (F11) buttons at
    ''' the top right and the exit (Esc) button at the bottom right; the filter dialogs move or hide them.
    ''' </summary>
    Public Class Template_4
        Inherits Form

        Protected WithEvents btnF1 As Button = NewButton("?", New Rectangle(759, -1, 22, 22))
        Protected WithEvents btnF11 As Button = NewButton("F11", New Rectangle(737, -1, 22, 22))
        Protected WithEvents btnESC As Button = NewButton("Thoát", New Rectangle(715, 532, 65, 25))

        ''' <summary>The user asks to keep the grid layout (F11 or btnF11).</summary>
        Public Event aaSaveFormatGrids(sender As Object, e As EventArgs)

        Public Sub New()
            Font = New Font("Microsoft Sans Serif", 9.75F)
            ClientSize = New Size(784, 562)
            KeyPreview = True
            Controls.AddRange({btnF1, btnF11, btnESC})
        End Sub

        Private Shared Function NewButton(text As String, bounds As Rectangle) As Button
            Return New Button With {.Text = text, .Bounds = bounds, .UseVisualStyleBackColor = True,
                .Font = New Font("Microsoft Sans Serif", If(bounds.Width < 30, 6.75F, 8.25F))}
        End Function

        ' Runs after the derived forms' KeyDown handlers; a key they handled is left alone.
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            If e.KeyCode = Keys.F11 AndAlso btnF11.Visible AndAlso btnF11.Enabled Then
                RaiseEvent aaSaveFormatGrids(Me, EventArgs.Empty)
            ElseIf e.KeyCode = Keys.Escape AndAlso btnESC.Visible AndAlso btnESC.Enabled Then
                Close()
            End If
        End Sub

        Private Sub btnF11_Click(sender As Object, e As EventArgs) Handles btnF11.Click
            RaiseEvent aaSaveFormatGrids(Me, EventArgs.Empty)
        End Sub

        Private Sub btnESC_Click(sender As Object, e As EventArgs) Handles btnESC.Click
            Close()
        End Sub
    End Class
End Namespace
