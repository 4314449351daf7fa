''' <summary>The start opens each screen on the seeded database with nothing failing on the way.</summary>
Public Class StartTests
    <Theory>
    <InlineData("S05F_BK_PhieuThuTien", "TM")>
    <InlineData("S05F_BK_PhieuChiTien", "NH")>
    <InlineData("S05F_BK_CTTien", "TM")>
    <InlineData("S05F_PhieuThuTien", "TM")>
    <InlineData("S05F_PhieuChiTien", "TM")>
    Public Sub StartOpensTheScreen(ByVal screen As String, ByVal hinhThuc As String)
        Messages.Clear()
        Dim isList As Boolean = screen.Contains("_BK_")
        Dim counter As String = New sys_COUNTER.sys_cCounter().aaGetCounter(If(screen.Contains("Thu"), "PhieuThuTien", "PhieuChiTien"))
        Dim shown As String = Nothing
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Name = screen AndAlso x.Visible)
                               If f Is Nothing OrElse shown IsNot Nothing Then Return
                               If isList Then
                                   Dim g As sg_Controls.sg_Grid = Field(Of sg_Controls.sg_Grid)(f, "g")
                                   shown = (g.Rows.Count - 1) & " " & CStr(g(g.Rows.Count - 1, "ID2"))
                               Else
                                   shown = Field(Of sg_Controls.sg_TextBox)(f, "txtID2").aaText
                               End If
                               f.Close()
                           End Sub
        t.Start()
        If isList Then
            Modal(Sub() S05M_Main.Main({screen, hinhThuc, "admin", "v"}), Click("btnNhan"))
        Else
            Modal(Sub() S05M_Main.Main({screen, hinhThuc, "admin", "v"}), Answer(DialogResult.Yes))
        End If
        t.Dispose()
        If isList Then
            Assert.Matches("^[2-9] TỔNG CỘNG:$", shown)
        Else
            Assert.Equal(counter, shown)
            Assert.Equal(New String() {S05M_ThuChiTien.MsgCloseV}, Messages)
        End If
    End Sub
End Class
