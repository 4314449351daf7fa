Namespace sys_InheritsForm
    ''' <summary>Base form of the ERP's screens: help, keep-grid-layout (F11) and exit (Esc) buttons at the bottom left.</summary>
    Public Class Template_4
        Inherits Form

        Protected WithEvents btnF1 As Button = NewButton("Trợ giúp (F1)", 5, 90)
        Protected WithEvents btnF11 As Button = NewButton("Lưu lưới (F11)", 100, 100)
        Protected WithEvents btnESC As Button = NewButton("Thoát (Esc)", 205, 85)

        ''' <summary>The user asks to keep the grid layout (F11 or btnF11).</summary>
        Public Event aaSaveFormatGrids(sender As Object, e As EventArgs)

        Public Sub New()
            KeyPreview = True
            Controls.AddRange({btnF1, btnF11, btnESC})
        End Sub

        Private Function NewButton(text As String, left As Integer, width As Integer) As Button
            Return New Button With {.Text = text, .Bounds = New Rectangle(left, ClientSize.Height - 30, width, 25),
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left, .UseVisualStyleBackColor = True,
                .Font = New Font("Microsoft Sans Serif", 8.25F)}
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
