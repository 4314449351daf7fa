''' <summary>The start opens each screen on the seeded database with nothing failing on the way.</summary>
Public Class StartTests
    ''' <summary>
    ''' Each case runs the module's Main with a screen name, a HinhThuc code, user "admin" and a
    ''' language letter, and checks the title shown. A screen name containing "_BK_" goes down the
    ''' list path; any other goes down the single-voucher path.
    ''' </summary>
    <Theory>
    <InlineData("S05F_BK_PhieuThuTien", "TM", "v", "BẢNG KÊ PHIẾU THU TIỀN")>
    <InlineData("S05F_BK_PhieuChiTien", "NH", "v", "BẢNG KÊ PHIẾU CHI TIỀN")>
    <InlineData("S05F_BK_CTTien", "TM", "e", "CASH DOCUMENT LIST")>
    <InlineData("S05F_PhieuThuTien", "TM", "v", "PHIẾU THU TIỀN")>
    <InlineData("S05F_PhieuChiTien", "TM", "e", "PAYMENT")>
    Public Sub StartOpensTheScreen(ByVal screen As String, ByVal hinhThuc As String, ByVal lang As String, ByVal title As String)
        Messages.Clear()
        Dim isList As Boolean = screen.Contains("_BK_")
        ' The counter is read before Main runs so that a voucher screen's number can be compared
        ' with it. Any name containing "Thu" reads "PhieuThuTien" and the rest read
        ' "PhieuChiTien".
        Dim counter As String = New sys_COUNTER.sys_cCounter().aaGetCounter(If(screen.Contains("Thu"), "PhieuThuTien", "PhieuChiTien"))
        Dim shown As String = Nothing, shownTitle As String = Nothing, captions As String = Nothing
        Dim t As New Timer With {.Interval = 100}
        ' Main blocks in its own modal loop, so this timer polls on the same thread every 100 ms.
        ' It waits for the visible form named as the screen, records it once (a non-null shown
        ' stops repeats) and closes it so Main can return.
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Name = screen AndAlso x.Visible)
                               If f Is Nothing OrElse shown IsNot Nothing Then Return
                               shownTitle = f.Text
                               If isList Then
                                   Dim g As sg_Controls.sg_Grid = Field(Of sg_Controls.sg_Grid)(f, "g")
                                   ' The last grid row is expected to be the totals row, so shown
                                   ' becomes its index and its ID2 cell, e.g. "3 TOTAL:".
                                   shown = (g.Rows.Count - 1) & " " & CStr(g(g.Rows.Count - 1, "ID2"))
                                   captions &= "|" & f.Controls.Find("btnF2", True)(0).Text
                               Else
                                   shown = Field(Of sg_Controls.sg_TextBox)(f, "txtID2").aaText
                               End If
                               f.Close()
                           End Sub
        t.Start()
        If isList Then
            ' A list screen first opens a filter dialog. Its OK caption starts captions, the
            ' dialog is clicked, and the timer later appends the list's btnF2 caption.
            Modal(Sub() S05M_Main.Main({screen, hinhThuc, "admin", lang}), Sub(d)
                                                                              captions = d.Controls.Find("btnNhan", True)(0).Text
                                                                              Click("btnNhan")(d)
                                                                          End Sub)
        Else
            ' Closing a voucher screen asks a question; Yes lets it close, and the question text
            ' lands in Messages for the last assertion.
            Modal(Sub() S05M_Main.Main({screen, hinhThuc, "admin", lang}), Answer(DialogResult.Yes))
        End If
        t.Dispose()
        Assert.Equal(title, shownTitle)
        If isList Then
            ' The leading number must be 1 or more, so the totals row cannot sit at index 0.
            Assert.Matches("^[1-9][0-9]* (TỔNG CỘNG|TOTAL):$", shown)
            Assert.Equal(If(lang = "v", "Nhận|Sửa", "OK|Edit"), captions)    ' the filter dialog's and the list's buttons
        Else
            Assert.Equal(counter, shown)
            Assert.Equal(New String() {If(lang = "v", S05M_ThuChiTien.MsgCloseV, S05M_ThuChiTien.MsgCloseE)}, Messages)
        End If
    End Sub
End Class
