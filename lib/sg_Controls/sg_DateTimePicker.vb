Namespace sg_Controls
    ''' <summary>A caption label beside a date picker showing dd/MM/yyyy.</summary>
    Public Class sg_DateTimePicker
        Inherits sg_LabelControl

        Private WithEvents dtp As New DateTimePicker With {.Dock = DockStyle.Fill, .Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy"}

        Public Sub New()
            AddParts(dtp)
        End Sub

        Public Property aaSeSelectionRange As SelectionRange

        ''' <summary>The date (1900-01-01 is what the forms treat as empty).</summary>
        Public Property aaValue As Date
            Get
                Return dtp.Value
            End Get
            Set(ByVal value As Date)
                dtp.Value = value
            End Set
        End Property

        Private Sub dtp_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dtp.KeyDown
            MoveNext(e)
        End Sub
    End Class
End Namespace
