Imports sys_ConData.sys_ConData

''' <summary>The voucher jobs, through the forms as the start joins them, answered as a user does.</summary>
Public Class VoucherTests
    Implements IDisposable

    ''' <summary>
    ''' Shared by every form the test builds and by the direct queries in Saved and the setup
    ''' statements.
    ''' </summary>
    Private ReadOnly o As New sys_ConData.sys_ConData
    ''' <summary>
    ''' Every form shown or found by a test, so Dispose can close and release it even after a failed
    ''' assertion.
    ''' </summary>
    Private ReadOnly opened As New List(Of Form)

    ''' <summary>
    ''' xUnit builds a new instance for each test, and Messages is a module-level list, so clearing
    ''' it here gives every test an empty list.
    ''' </summary>
    Public Sub New()
        Messages.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In opened
            ' With no answers queued, any dialog raised while closing is cancelled and logged by
            ' Modal. The form is then disposed whether or not it closed.
            Modal(Sub() f.Close())                               ' a question on closing is let through
            f.Dispose()
        Next
    End Sub

    Private Function Thu(ByVal hinhThuc As String, Optional ByVal user As String = "admin") As S05F_PhieuThuTien
        ' Thu and Chi build a new voucher with language "v" and, unless told otherwise, as admin.
        Return Show(New S05F_PhieuThuTien(hinhThuc, o, New sg_Sercurity.sg_Sercurity(user, "v"), "v", user))
    End Function

    Private Function Chi(ByVal hinhThuc As String, Optional ByVal user As String = "admin") As S05F_PhieuChiTien
        Return Show(New S05F_PhieuChiTien(hinhThuc, o, New sg_Sercurity.sg_Sercurity(user, "v"), "v", user))
    End Function

    Private Function Show(Of T As Form)(ByVal f As T) As T
        ' The form is registered before it is shown, so a failure during Show still leaves it to
        ' Dispose. Wait lets its Load work finish.
        opened.Add(f)
        f.Show()
        Wait()
        Return f
    End Function

    ''' <summary>Rows of a saved voucher: its header, or its lines of one kind (TM, CN, KH).</summary>
    Private Function Saved(ByVal id1 As String, Optional ByVal lines As String = "") As DataTable
        ' An empty lines argument reads the header table; "TM", "CN" or "KH" reads the matching
        ' line table. Only the test's own literals reach the table name, and id1 goes as a
        ' parameter.
        o.Add_NewCommand("select * from S05T_ThuChiTien" & If(lines = "", "", "_" & lines) & " where ID1 = @ID1", cmdType.Text)
        o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, id1)
        Return o.ExecCommand_ReturnTable(o.Get_NewCommand)
    End Function

    ''' <summary>Picks a code in a grid's code cell through its look-up dialog (Enter on the cell).</summary>
    Private Sub Lookup(ByVal g As sg_Controls.sg_Grid, ByVal row As Integer, ByVal col As String, ByVal code As String)
        ' Typing an empty text opens the cell editor. Enter then opens the look-up dialog, where
        ' Search types the code and Enter picks the first row.
        Type(g, row, col, "")
        Modal(Sub() Press(g, Keys.Enter), Search(code))
    End Sub

    <Fact>
    Public Sub NewReceiptWithTaxedFeeLineIsNumberedAndSaved()
        Dim f As S05F_PhieuThuTien = Thu("TM")
        ' Both keys are taken before saving; id2 is the counter number the new voucher shows.
        Dim id1 As String = f.txtID1.aaText, id2 As String = f.txtID2.aaText
        Pick(f.cboLoaiPhieu, "TTK")
        Pick(f.cboMaKH, "KH02")
        Lookup(f.gTM, 1, "MaPhi", "CP02")
        ' Picking a fee code fills the row and moves the current column on to BoPhan.
        Assert.Equal("BoPhan", f.gTM.Cols(f.gTM.Col).Name)
        Lookup(f.gTM, 1, "BoPhan", "BP01")
        Type(f.gTM, 1, "TongTien", "1000000")
        Press(f.gTM, Keys.Enter)
        ' With T10 on 1,000,000, the tax is 100,000 and the total 1,100,000, matching the header
        ' checked below.
        Pick(f.cboThueSuat, "T10")
        Assert.Equal({"1100000"}, {f.txtTongThanhToan.aaText})
        Modal(Sub() Press(f, Keys.F4), Answer(DialogResult.OK))
        Assert.Equal({"Lưu thành công!"}, Messages)
        Dim h As DataRow = Saved(id1).Rows(0)
        Assert.Equal({id2, "TTK", "KH02", "T10", "Thu"}, {h("ID2"), h("LoaiPhieu"), h("MaKH"), h("ThueSuat"), h("ThuChi")})
        Assert.Equal({1000000D, 100000D, 1100000D}, {h("TongTien"), h("TienThue"), h("TongThanhToan")})
        Dim line As DataRow = Saved(id1, "TM").Rows.Cast(Of DataRow)().Single()
        Assert.Equal({"CP02", "Phí dịch vụ", "BP01", "Phòng kế toán"}, {line("MaPhi"), line("TenPhi"), line("BoPhan"), line("TenBoPhan")})
        ' F3 starts a new voucher. The save has advanced the counter, so its number is one more,
        ' e.g. "..0005" then "..0006".
        Press(f, Keys.F3)
        Assert.Equal(CInt(id2.Substring(2)) + 1, CInt(f.txtID2.aaText.Substring(2)))
    End Sub

    <Fact>
    Public Sub PaymentOnInvoicesAllocatesInOrderAndRefusesAMismatch()
        Dim f As S05F_PhieuChiTien = Chi("TM")
        Dim id1 As String = f.txtID1.aaText
        Pick(f.cboLoaiPhieu, "CCN")
        Pick(f.cboMaKH, "NCC01")
        ' Selecting every invoice of NCC01 fills gCN before the amount is spread.
        f.btnChonTatCaHoaDon.PerformClick()                     ' MH0001 owes 5.000.000, MH0002 2.000.000
        f.txtTienPhanBo.aaText = "6000000"
        ' The amount is spread in invoice order: 6,000,000 pays MH0001's 5,000,000 in full and
        ' leaves 1,000,000 for MH0002.
        f.btnPhanBoTien.PerformClick()
        Assert.Equal({5000000D, 1000000D}, {f.gCN(1, "TienTT"), f.gCN(2, "TienTT")})
        ' The amount is changed without spreading it again, so the lines still sum to 6,000,000
        ' against 6,500,000. The save is refused and nothing is stored.
        f.txtTienPhanBo.aaText = "6500000"
        Modal(Sub() Press(f, Keys.F4), Answer(DialogResult.OK))
        Assert.Contains("Tiền phân bổ và tổng tiền không khớp nhau.", Messages(0))
        Assert.Equal(0, Saved(id1).Rows.Count)
        f.txtTienPhanBo.aaText = "6000000"
        Modal(Sub() Press(f, Keys.F4), Answer(DialogResult.OK))
        Assert.Equal("Lưu thành công!", Messages(1))
        Assert.Equal(2, Saved(id1, "CN").Rows.Count)
        Dim owed As DataTable = f.LayDSHoaDon("NCC01")
        ' MH0001 is fully paid and drops out; MH0002 keeps its remaining 1,000,000. The expected
        ' text uses a comma decimal separator, so the test assumes that culture.
        Assert.Equal("MH0002|1000000,00", String.Join(";", owed.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("MaPhieu2")) & "|" & CStr(r("TienCL")))))
    End Sub

    <Fact>
    Public Sub EditedReceiptAllocatesOverItsLiveLinesOnly()
        ' This constructor opens the saved voucher TT000001 by its ID1; F2 then puts it into edit
        ' mode.
        Dim f As S05F_PhieuThuTien = Show(New S05F_PhieuThuTien("TT000001", "TM", o, New sg_Sercurity.sg_Sercurity("admin", "v"), "v", "admin"))
        Press(f, Keys.F2)
        f.gCN.Row = 1
        Press(f.gCN, Keys.Delete)                                ' the saved HD0001 line
        f.btnChonTatCaHoaDon.PerformClick()
        f.txtTienPhanBo.aaText = "1000000"
        ' No answers are queued, so any message box would be logged as unexpected; the empty list
        ' shows the spread raised none.
        Modal(AddressOf f.btnPhanBoTien.PerformClick)
        Assert.Empty(Messages)
        Modal(Sub() Press(f, Keys.F4), Answer(DialogResult.OK))
        Assert.Equal({"Lưu thành công!"}, Messages)
        Dim line As DataRow = Saved("TT000001", "CN").Rows.Cast(Of DataRow)().Single()
        ' Only the lines left in the grid count: the deleted HD0001 line does not stay beside the
        ' new one, and the single stored line carries the new 1,000,000.
        Assert.Equal({"HD0001", "1000000,00"}, {line("MaHD2"), line("TienTT").ToString})
    End Sub

    <Theory>
    <InlineData("Thu", "TCN")>
    <InlineData("Chi", "CCN")>
    Public Sub NewCustomerDropsEveryLiveInvoiceLine(ByVal thuChi As String, ByVal loai As String)
        ' The deletes come first so the test can be run again on the same database.
        Dim id1 As String = "TEST-" & thuChi                    ' saved on three invoices, dated outside the lists
        ' The five statements run in order, each with all three parameters. "insert ignore" keeps
        ' the KH09 insert from failing when that code already exists.
        For Each text As String In {"delete from S05T_ThuChiTien where ID1 = @ID1", "delete from S05T_ThuChiTien_CN where ID1 = @ID1",
                         "insert into S05T_ThuChiTien (ID1, ID2, ThuChi, LoaiPhieu, HinhThuc, NgayLap, NgayHT, MaKH, TongTien, TienThue, TongThanhToan) values (@ID1, @ID1, @ThuChi, @Loai, 'TM', '2000-01-01', '2000-01-01', 'KH01', 3, 0, 3)",
                         "insert into S05T_ThuChiTien_CN (MaHD2, MaHD, TienTT, ID1, ThuChi) values ('X1', 'X1', 1, @ID1, @ThuChi), ('X2', 'X2', 1, @ID1, @ThuChi), ('X3', 'X3', 1, @ID1, @ThuChi)",
                         "insert ignore into S00T_DoiTuong (MaDT, TenDT) values ('KH09', 'Khách chưa có địa chỉ')"}
            o.Add_NewCommand(text, cmdType.Text)
            o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, id1)
            o.Add_MyParametersCommand("@ThuChi", SqlDbType.NVarChar, thuChi)
            o.Add_MyParametersCommand("@Loai", SqlDbType.NVarChar, loai)
            o.ExecCommand_NoReturn(o.Get_NewCommand)
        Next
        Dim sec As New sg_Sercurity.sg_Sercurity("admin", "v")
        Dim f As Form = Show(If(thuChi = "Thu", CType(New S05F_PhieuThuTien(id1, "TM", o, sec, "v", "admin"), Form), New S05F_PhieuChiTien(id1, "TM", o, sec, "v", "admin")))
        Press(f, Keys.F2)
        Dim gCN As sg_Controls.sg_Grid = Field(Of sg_Controls.sg_Grid)(f, "gCN")
        ' Row 3 is the last of the three seeded lines; it is deleted before the customer changes.
        gCN.Row = 3
        Press(gCN, Keys.Delete)                                  ' the last line goes first
        ' Changing the customer must drop the two remaining live lines with no question, since
        ' Modal has no answers queued. DataTable.Select() skips deleted rows, so a count of 0
        ' means every line is gone. KH09 is inserted without an address, so the address box must
        ' be empty.
        Modal(Sub() Pick(Field(Of sg_Controls.sg_ComboTwoCol)(f, "cboMaKH"), "KH09"))
        Assert.Empty(Messages)
        Assert.Equal({"", "0"}, {Field(Of sg_Controls.sg_TextBox)(f, "txtDiaChi").aaText, Field(Of DataTable)(f, "dtCN").Select().Length.ToString})
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ChangingTheTypeDropsTheLinesWithTheirTotals(ByVal receipt As Boolean)
        Dim f As Form = If(receipt, CType(Thu("TM"), Form), Chi("TM"))
        Dim gTM As sg_Controls.sg_Grid = Field(Of sg_Controls.sg_Grid)(f, "gTM")
        ' totals is a function so that each call reads the three boxes as they are at that moment.
        Dim totals = Function() {"txtTongTien", "txtTienThue", "txtTongThanhToan"}.Select(Function(n) Field(Of sg_Controls.sg_TextBox)(f, n).aaText).ToArray()
        Pick(Field(Of sg_Controls.sg_ComboTwoCol)(f, "cboLoaiPhieu"), If(receipt, "TTK", "CTK"))
        Lookup(gTM, 1, "MaPhi", "CP02")
        Type(gTM, 1, "TongTien", "1000000")
        Press(gTM, Keys.Enter)
        Pick(Field(Of sg_Controls.sg_ComboTwoCol)(f, "cboThueSuat"), "T10")
        Assert.Equal({"1000000", "100000", "1100000"}, totals())
        ' Switching to the customer-line type must clear the lines and bring all three totals back
        ' to "0".
        Pick(Field(Of sg_Controls.sg_ComboTwoCol)(f, "cboLoaiPhieu"), If(receipt, "TKH", "CKH"))
        Assert.Equal({"0", "0", "0"}, totals())
    End Sub

    <Fact>
    Public Sub BankPaymentWithCustomerLinesTakesAHandNumber()
        Dim f As S05F_PhieuChiTien = Chi("NH")
        Dim id1 As String = f.txtID1.aaText
        ' The box stays editable because this voucher takes its number by hand, so the typed
        ' "BN-TAY-01" is what gets saved.
        Assert.True(f.txtID2.Enabled)                            ' the bank payment counter is kept by hand
        f.txtID2.aaText = "BN-TAY-01"
        Pick(f.cboLoaiPhieu, "CKH")
        Pick(f.cboHinhThuc, "CK")
        Pick(f.cboMaKH, "KH03")
        Lookup(f.gKH, 1, "MaKH", "KH01")
        ' The look-up fills the customer name and moves the current column on to TongTien.
        Assert.Equal({"Công ty TNHH Minh Anh", "TongTien"}, {f.gKH(1, "TenKH"), f.gKH.Cols(f.gKH.Col).Name})
        Type(f.gKH, 1, "TongTien", "750000")
        Press(f.gKH, Keys.Enter)
        Modal(Sub() Press(f, Keys.F4), Answer(DialogResult.OK))
        Dim h As DataRow = Saved(id1).Rows(0)
        Assert.Equal({"BN-TAY-01", "CKH", "CK", "Chi", "750000,00"}, {h("ID2"), h("LoaiPhieu"), h("HinhThuc"), h("ThuChi"), h("TongThanhToan").ToString})
        Assert.Equal("KH01", CStr(Saved(id1, "KH").Rows(0)("MaKH")))
    End Sub

    <Fact>
    Public Sub SaveIsRefusedWithItsReasonsAndStoresNothing()
        Dim f As S05F_PhieuChiTien = Chi("NH")
        Dim id1 As String = f.txtID1.aaText
        ' An empty type and a 1900 date are set directly, so that save finds several reasons to
        ' refuse at once.
        f.cboLoaiPhieu.aaValueCode = ""
        f.dtpNgayHT.aaValue = New Date(1900, 1, 1)
        Modal(Sub() Press(f, Keys.F4), Answer(DialogResult.OK))
        ' The reasons come in one message, each followed by a CrLf, so the split ends with an
        ' empty seventh element.
        Assert.Equal({"Chưa chọn loại phiếu.", "Chưa nhập mã phiếu.", "Chưa chọn hình thức thanh toán.", "Chưa chọn khách hàng.",
                      "Ngày HT không được để trống.", "Chưa nhập chi tiết thu.", ""}, Messages(0).Split({vbCrLf}, StringSplitOptions.None))
        Assert.Equal(0, Saved(id1).Rows.Count)
    End Sub

    <Fact>
    Public Sub PickersClearACodeNotInTheList()
        Dim f As S05F_PhieuThuTien = Thu("TM")
        Pick(f.cboLoaiPhieu, "TTK")
        Type(f.gTM, 1, "MaPhi", "ZZ")
        ' Esc in the look-up with an unknown code clears the cell and leaves the current column on
        ' MaPhi.
        Modal(Sub() Press(f.gTM, Keys.Enter), Search("ZZ", pick:=False))
        Assert.Equal({"", "MaPhi"}, {f.gTM(1, "MaPhi").ToString, f.gTM.Cols(f.gTM.Col).Name})
        Lookup(f.gTM, 1, "MaPhi", "CP01")
        Type(f.gTM, 1, "BoPhan", "ZZ")
        Modal(Sub() Press(f.gTM, Keys.Enter), Search("ZZ", pick:=False))
        ' A failed BoPhan look-up clears only that cell; the MaPhi picked before stays.
        Assert.Equal({"CP01", "", "BoPhan"}, {f.gTM(1, "MaPhi").ToString, f.gTM(1, "BoPhan").ToString, f.gTM.Cols(f.gTM.Col).Name})
        Pick(f.cboLoaiPhieu, "TKH")
        Type(f.gKH, 1, "MaKH", "ZZ")
        Modal(Sub() Press(f.gKH, Keys.Enter), Search("ZZ", pick:=False))
        Assert.Equal("", f.gKH(1, "MaKH").ToString)
    End Sub

    <Fact>
    Public Sub InvoicePickerFillsTheLineAndKeepsThePickedInvoice()
        Dim f As S05F_PhieuChiTien = Chi("TM")
        Pick(f.cboLoaiPhieu, "CCN")
        Pick(f.cboMaKH, "NCC02")
        Lookup(f.gCN, 1, "MaHD2", "MH0003")
        ' Picking an invoice fills its code, document type and remaining amount, and moves the
        ' current column on to TienTT.
        Assert.Equal({"MH0003", "HDM003", "HDMH", "4500000,00", "TienTT"},
                     {f.gCN(1, "MaHD2"), f.gCN(1, "MaHD"), f.gCN(1, "LoaiCT"), f.gCN(1, "TienCL").ToString, f.gCN.Cols(f.gCN.Col).Name})
        Type(f.gCN, 2, "MaHD2", "XX")
        Modal(Sub() Press(f.gCN, Keys.Enter), Search("XX", pick:=False))
        Assert.Equal("", f.gCN(2, "MaHD2").ToString)
    End Sub

    <Fact>
    Public Sub OpenedVoucherShowsItsLinesAndSavesAnEdit()
        Dim f As S05F_PhieuChiTien = Show(New S05F_PhieuChiTien("CT000001", "TM", o, New sg_Sercurity.sg_Sercurity("admin", "v"), "v", "admin"))
        ' The saved voucher loads its number, type, supplier and total into the header boxes.
        Assert.Equal({"PC0001", "CTK", "NCC02", "300000"}, {f.txtID2.aaText, f.cboLoaiPhieu.aaValueCode, f.cboMaKH.aaValueCode, f.txtTongThanhToan.aaText})
        Assert.True(f.gTM.Visible)
        Assert.False(f.btnChonTatCaHoaDon.Visible OrElse f.txtTienPhanBo.Visible OrElse f.btnPhanBoTien.Visible)
        Assert.Equal({"CP03", "Tiền điện nước"}, {f.gTM(1, "MaPhi"), f.gTM(1, "TenPhi")})
        ' The save button stays disabled until F2 starts editing.
        Assert.False(f.btnF4.Enabled)
        Press(f, Keys.F2)
        f.txtLyDo.aaText = "Chi tiền điện nước tháng này"
        Modal(Sub() Press(f, Keys.F4), Answer(DialogResult.OK))
        Assert.Equal({"Chi tiền điện nước tháng này", "300000,00"}, {Saved("CT000001").Rows(0)("LyDo"), Saved("CT000001").Rows(0)("TongTien").ToString})
        Assert.Equal(1, Saved("CT000001", "TM").Rows.Count)
        Press(f, Keys.F3)
        ' Editing a saved voucher does not advance the counter, so the next new voucher shows the
        ' counter as it reads now.
        Assert.Equal(New sys_COUNTER.sys_cCounter().aaGetCounter("PhieuChiTien"), f.txtID2.aaText)
    End Sub

    <Fact>
    Public Sub CancelledVoucherIsMarkedWithItsLinesAndLeavesTheList()
        Dim f As S05F_PhieuThuTien = Thu("NH")
        Dim id1 As String = f.txtID1.aaText, id2 As String = f.txtID2.aaText
        Pick(f.cboLoaiPhieu, "TKH")
        Pick(f.cboHinhThuc, "CK")
        Pick(f.cboMaKH, "KH01")
        Lookup(f.gKH, 1, "MaKH", "KH01")
        Type(f.gKH, 1, "TongTien", "250000")
        Press(f.gKH, Keys.Enter)
        Modal(Sub() Press(f, Keys.F4), Answer(DialogResult.OK))
        ' F5 first asks for confirmation (Yes), then reports the result (OK).
        Modal(Sub() Press(f, Keys.F5), Answer(DialogResult.Yes), Answer(DialogResult.OK))
        Assert.Equal({"Lưu thành công!", "Bạn có chắc muốn xoá: " & id2 & " ?", "Xoá thành công!"}, Messages)
        Assert.False(f.Visible)
        ' The cancelled header and its customer line stay in the tables, marked with Huy as true
        ' rather than deleted.
        Assert.Equal({True, True}, {Saved(id1).Rows(0)("Huy"), Saved(id1, "KH").Rows(0)("Huy")})
        ' The list procedure is queried for today with every filter empty; the cancelled voucher
        ' must not be among the rows.
        o.Add_NewCommand("S05S_GetList_PhieuThuTien", cmdType.StoredProcedure)
        For Each p In {"@TuNgay", "@DenNgay"}
            o.Add_MyParametersCommand(p, SqlDbType.NVarChar, sys_Utility.sys_Utility.DateForSQL(Now))
        Next
        For Each p In {"@LoaiPhieu", "@MaPhieu", "@HinhThuc", "@MaNV", "@MaKH", "@LoaiHT"}
            o.Add_MyParametersCommand(p, SqlDbType.NVarChar, "")
        Next
        o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, "v")
        ' @Loai is sent as 0 in an NVarChar parameter.
        o.Add_MyParametersCommand("@Loai", SqlDbType.NVarChar, 0)
        Assert.DoesNotContain(id1, o.ExecCommand_ReturnTable(o.Get_NewCommand).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ID1"))))
    End Sub

    <Fact>
    Public Sub PrintShowsCompanyVoucherCustomerEmployeeAndAmountInWords()
        Dim f As S05F_PhieuThuTien = Show(New S05F_PhieuThuTien("TT000002", "TM", o, New sg_Sercurity.sg_Sercurity("admin", "v"), "v", "admin"))
        Press(f, Keys.F9)
        ' F9 opens the report as a form with this title; its first control's text holds the "name:
        ' value" pairs checked below.
        Dim report As Form = Application.OpenForms.Cast(Of Form)().Single(Function(x) x.Text = "S05F_PhieuThuTien_Mat")
        opened.Add(report)
        Dim text As String = report.Controls(0).Text
        For Each shown In {"CompanyName: Công ty TNHH Thương mại An Phát", "ID2: PT0002", "TenKH: Công ty CP Hoàng Long",
                           "TenNVLap: Trần Thị Lan", "TienChu: Một triệu một trăm nghìn đồng", "MaKH: KH02", "FormatDate: dd/MM/yyyy"}
            Assert.Contains(shown, text)
        Next
    End Sub

    <Fact>
    Public Sub ClosingWithChangesAsksFirst()
        Dim f As S05F_PhieuThuTien = Thu("TM")
        ' A new voucher that was never touched still asks before closing: No keeps it open and Yes
        ' lets it close.
        Modal(AddressOf f.Close, Answer(DialogResult.No))
        Assert.True(f.Visible)
        Modal(AddressOf f.Close, Answer(DialogResult.Yes))
        Assert.False(f.Visible)
        Assert.Equal({S05M_ThuChiTien.MsgCloseV, S05M_ThuChiTien.MsgCloseV}, Messages)
    End Sub

    <Fact>
    Public Sub KeptGridLayoutIsUsedNextTime()
        Dim f As S05F_PhieuChiTien = Chi("TM")
        Pick(f.cboLoaiPhieu, "CTK")
        f.gTM.Cols("TenPhi").Width = 321
        ' F11 stores the current grid layout, and the second form built afterwards is expected to
        ' pick it up.
        Press(f, Keys.F11)
        Dim again As S05F_PhieuChiTien = Chi("TM")
        Pick(again.cboLoaiPhieu, "CTK")
        Assert.Equal(321, again.gTM.Cols("TenPhi").Width)
    End Sub

    <Fact>
    Public Sub LinkReloadsTheCatalogs()
        Dim f As S05F_PhieuThuTien = Thu("TM")
        o.Add_NewCommand("insert into S00T_DoiTuong (MaDT, TenDT) values (@MaDT, @TenDT)", cmdType.Text)
        ' The new code is "KH" plus up to eight digits taken from the clock, so repeated runs
        ' rarely meet an existing code.
        o.Add_MyParametersCommand("@MaDT", SqlDbType.NVarChar, "KH" & Now.Ticks Mod 100000000)
        o.Add_MyParametersCommand("@TenDT", SqlDbType.NVarChar, "Khách mới")
        o.ExecCommand_NoReturn(o.Get_NewCommand)
        f.cboMaKH.aaValueName = "Khách mới"
        ' The combo was loaded before the insert, so the new name finds no code yet.
        Assert.Equal("", f.cboMaKH.aaValueCode)
        ' Reflection calls OnLinkClicked as a user click would, which reloads the catalogs so the
        ' new customer can be found.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.LinkLabel1, {New LinkLabelLinkClickedEventArgs(f.LinkLabel1.Links(0))})
        f.cboMaKH.aaValueName = "Khách mới"
        Assert.StartsWith("KH", f.cboMaKH.aaValueCode)
    End Sub

    <Fact>
    Public Sub UserSeesTheirEmployeeAndDeniedButtonsStayDisabled()
        S05M_ThuChiTien.o = Nothing                             ' asked before any voucher set the module's own
        ' The employee is looked up from the connection passed in.
        Assert.Equal("NV02", GetEmpID_byUser(o, "ketoan", "v"))
        Dim f As S05F_PhieuThuTien = Thu("TM", "ketoan")
        Assert.Equal({"NV02", "Lê Văn Hùng"}, {f.cboMaNV.aaValueCode, f.cboMaNV.aaValueName})
        Dim seen As S05F_PhieuThuTien = Show(New S05F_PhieuThuTien("TT000002", "TM", o, New sg_Sercurity.sg_Sercurity("ketoan", "v"), "v", "ketoan"))
        ' "ketoan" may edit this voucher but not cancel it.
        Assert.Equal({True, False}, {seen.btnF2.Enabled, seen.btnF5.Enabled})
        ' F5 with its button disabled must do nothing, so no message box appears.
        Press(seen, Keys.F5)
        Assert.Empty(Messages)
    End Sub
End Class
