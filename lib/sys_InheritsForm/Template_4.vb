Namespace sys_InheritsForm
    ''' <summary>
    ''' Base form of the ERP's screens (784 x 562): small help (F1) and keep-grid-layout (F11) buttons at
    ''' the top right and the exit (Esc) button at the bottom right, anchored to those corners; the filter
    ''' dialogs move or hide them.
    ''' </summary>
    Public Class Template_4
        Inherits Form

        Protected WithEvents btnF1 As Button = NewButton("btnF1", "?", New Rectangle(759, -1, 22, 22), AnchorStyles.Top Or AnchorStyles.Right)
        Protected WithEvents btnF11 As Button = NewButton("btnF11", "F11", New Rectangle(737, -1, 22, 22), AnchorStyles.Top Or AnchorStyles.Right)
        Protected WithEvents btnESC As Button = NewButton("btnESC", "Thoát", New Rectangle(715, 532, 65, 25), AnchorStyles.Bottom Or AnchorStyles.Right)

        ''' <summary>
        ''' The screens keep the pixel layout they were designed in. Their designers ask for scaling by
        ''' font, but the design font is substituted here and measures differently, and the scaled
        ''' dialogs lose their bottom buttons; so the request is kept and not applied.
        ''' </summary>
        Public Shadows Property AutoScaleMode As AutoScaleMode

        ''' <summary>The user asks to keep the grid layout (F11 or btnF11).</summary>
        Public Event aaSaveFormatGrids(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            Font = New Font("Microsoft Sans Serif", 8.75F)     ' here the nearest in size to the design font at 9.75
            ClientSize = New Size(784, 562)
            ' A title from the start: the designers set the client size before their title, and Mono sizes a
            ' dialog without control box and title as captionless, then takes the title bar from its client area.
            Text = "S05T_ThuChiTien"
            KeyPreview = True
            Controls.AddRange({btnF1, btnF11, btnESC})
        End Sub

        Private Shared Function NewButton(ByVal name As String, ByVal text As String, ByVal bounds As Rectangle, ByVal anchor As AnchorStyles) As Button
            Return New Button With {.Name = name, .Text = text, .Bounds = bounds, .Anchor = anchor, .UseVisualStyleBackColor = True,
                .Font = New Font("Microsoft Sans Serif", If(bounds.Width < 30, 6.75F, 8.25F))}
        End Function

        Private loading, closeAfterLoad As Boolean

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            loading = True
            Try
                MyBase.OnLoad(e)
            Finally
                loading = False
            End Try
            If closeAfterLoad Then BeginInvoke(New MethodInvoker(AddressOf MyBase.Close))
        End Sub

        ''' <summary>
        ''' Closes the form. The screens close themselves in Load when they cannot open (a cancelled
        ''' filter, a failed read); Mono would dispose the form in the middle of showing it, so a close
        ''' asked for in Load happens once the form is shown, as on Windows.
        ''' </summary>
        Public Shadows Sub Close()
            If loading Then closeAfterLoad = True Else MyBase.Close()
        End Sub

        ' Runs after the derived forms' KeyDown handlers; a key they handled is left alone.
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            If e.KeyCode = Keys.F11 AndAlso btnF11.Visible AndAlso btnF11.Enabled Then
                RaiseEvent aaSaveFormatGrids(Me, EventArgs.Empty)
            ElseIf e.KeyCode = Keys.Escape AndAlso btnESC.Visible AndAlso btnESC.Enabled Then
                Close()
            End If
        End Sub

        Private Sub btnF11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnF11.Click
            RaiseEvent aaSaveFormatGrids(Me, EventArgs.Empty)
        End Sub

        Private Sub btnESC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnESC.Click
            Close()
        End Sub
    End Class
End Namespace
