Imports System.IO
Imports NPOI.HSSF.UserModel

''' <summary>The list jobs: filter dialog, list with totals, number filter, opening vouchers, search again, export.</summary>
Public Class ListTests
    Implements IDisposable

    Private ReadOnly o As New sys_ConData.sys_ConData
    Private ReadOnly sec As New sg_Sercurity.sg_Sercurity("admin", "v")

    Public Sub New()
        ' Messages is cleared in each new test instance, so Assert.Empty and Assert.Single on it
        ' see only that test's messages.
        Messages.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The open forms are copied to a list first, because closing a form changes
        ' Application.OpenForms while it is being looped over.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Modal(Sub() f.Close())
            ' Every form is closed and disposed here so none carries into the next test, which
            ' looks forms up by type with Single.
            f.Dispose()
        Next
    End Sub

    ''' <summary>In the filter dialog: the customer and the employee (codes or ""), then Nhận.</summary>
    Private Function Filter(ByVal maKH As String, ByVal maNV As String) As Action(Of Form)
        ' The steps are returned as an action so they can be given to Modal for the dialog a
        ' list's constructor opens, or called directly on a dialog that is already open, as after
        ' F6.
        Return Sub(d)
                   Pick(Field(Of sg_Controls.sg_ComboTwoCol)(d, "cboMaKH"), maKH)
                   Pick(Field(Of sg_Controls.sg_ComboTwoCol)(d, "cboMaNV"), maNV)
                   Field(Of Button)(d, "btnNhan").PerformClick()
               End Sub
    End Function

    Private Function Shown(Of T As Form)(ByVal f As T) As T
        f.Show()
        Wait()
        Return f
    End Function

    ''' <summary>The list's rows as "ID2 TongThanhToan", the totals row included.</summary>
    Private Shared Function Rows(ByVal g As sg_Controls.sg_Grid) As String()
        ' Grid row 0 is skipped. In the totals row, ID2 holds "TỔNG CỘNG:" and TongThanhToan holds
        ' the sum, and ToString("0") drops the decimals. For example, PT0002 with 1100000 reads
        ' "PT0002 1100000".
        Return Enumerable.Range(1, g.Rows.Count - 1).Select(Function(r) CStr(g(r, "ID2")) & " " & CDec(g(r, "TongThanhToan")).ToString("0")).ToArray()
    End Function

    ''' <summary>Types a voucher number in the box below the list and leaves it.</summary>
    Private Shared Sub FilterNumber(ByVal list As Form, ByVal number As String)
        Dim box As sg_Controls.sg_TextBox = Field(Of sg_Controls.sg_TextBox)(list, "txtID2")
        box.aaText = number
        ' OnValidated is Protected, so it is invoked through reflection to raise Validated as
        ' leaving the box would.
        Modal(Sub() GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {EventArgs.Empty}))
    End Sub

    ''' <summary>Whether a voucher shows "Lấy tất cả hóa đơn", the amount to allocate and "Phân bổ tiền".</summary>
    Private Shared Function Allocation(ByVal voucher As Form) As Boolean()
        ' The three flags come back in the order of the names, so the tests compare them as one
        ' array.
        Return {"btnChonTatCaHoaDon", "txtTienPhanBo", "btnPhanBoTien"}.Select(Function(n) Field(Of Control)(voucher, n).Visible).ToArray()
    End Function

    Private Shared Function OpenVoucher(Of T As Form)() As T
        ' Single throws if no form of that type is open, or more than one.
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    <Fact>
    Public Sub ReceiptListFiltersTotalsAndOpensItsVouchers()
        Dim list As S05F_BK_PhieuThuTien = Nothing
        ' The constructor opens the filter dialog, which is answered with customer KH02 and no
        ' employee.
        Modal(Sub() list = New S05F_BK_PhieuThuTien("TM", o, sec, "v", "admin"), Filter("KH02", ""))
        Shown(list)
        Dim shownRows As String() = Rows(list.g)
        Assert.Contains("PT0002 1100000", shownRows)
        Assert.All(shownRows.Take(shownRows.Length - 1), Sub(r) Assert.StartsWith("PT", r))
        ' The totals row must equal the sum of the amounts of the rows above it.
        Assert.Equal("TỔNG CỘNG: " & shownRows.Take(shownRows.Length - 1).Sum(Function(r) CDec(r.Split(" "c)(1))), shownRows.Last())
        FilterNumber(list, "PT[9")                                       ' no match: the totals row alone, at 0
        Assert.Equal({"TỔNG CỘNG: 0"}, Rows(list.g))
        ' An empty number brings back the full list exactly as it was first shown.
        FilterNumber(list, "")
        Assert.Equal(shownRows, Rows(list.g))
        FilterNumber(list, "PT0002")
        Assert.Equal({"PT0002 1100000", "TỔNG CỘNG: 1100000"}, Rows(list.g))
        Assert.Empty(Messages)
        ' After the PT0002 filter, row 1 is that voucher, and F2 opens it.
        list.g.Row = 1
        Press(list, Keys.F2)
        Dim voucher As S05F_PhieuThuTien = OpenVoucher(Of S05F_PhieuThuTien)()
        Assert.Equal({"PT0002", "CP01"}, {voucher.txtID2.aaText, CStr(voucher.gTM(1, "MaPhi"))})
        Assert.Equal({False, False, False}, Allocation(voucher))        ' a TTK receipt allocates nothing
        voucher.Close()
        ' A double-click on the grid, raised through the Protected OnDoubleClick, opens the same
        ' voucher.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list.g, {EventArgs.Empty})
        Assert.Equal("PT0002", OpenVoucher(Of S05F_PhieuThuTien)().txtID2.aaText)
        OpenVoucher(Of S05F_PhieuThuTien)().Close()
        Press(list, Keys.F3)
        ' F3 opens a new receipt whose number is the next counter value for "PhieuThuTien".
        Assert.Equal(New sys_COUNTER.sys_cCounter().aaGetCounter("PhieuThuTien"), OpenVoucher(Of S05F_PhieuThuTien)().txtID2.aaText)
        Modal(AddressOf OpenVoucher(Of S05F_PhieuThuTien)().Close, Answer(DialogResult.Yes))
        Press(list, Keys.F6)
        ' F6 opens the filter dialog again, and the filter steps are run on it directly, since it
        ' is already open.
        Filter("KH01", "")(Application.OpenForms.OfType(Of S05F_DKL_PhieuThuTien)().Single())
        Wait()
        Assert.Contains(Rows(list.g), Function(r) r.StartsWith("PT0001 "))
        Assert.DoesNotContain("PT0002 1100000", Rows(list.g))
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub NumberFilterTotalsTheRowsItKeeps(ByVal payments As Boolean)
        Dim list As Form = Nothing
        ' The same checks run on the payment list and on the cash document list, each loaded with
        ' no customer or employee set.
        Modal(Sub() list = If(payments, CType(New S05F_BK_PhieuChiTien("TM", o, sec, "v", "admin"), Form), New S05F_BK_CTTien(o, sec, "v", "admin")), Filter("", ""))
        Shown(list)
        Dim g As sg_Controls.sg_Grid = Field(Of sg_Controls.sg_Grid)(list, "g")
        Dim first As String = Rows(g)(0)
        ' Filtering on the first row's number keeps only that row. If it read "X 500", the list
        ' would become "X 500" and "TỔNG CỘNG: 500".
        FilterNumber(list, first.Split(" "c)(0))
        Assert.Equal({first, "TỔNG CỘNG: " & first.Split(" "c)(1)}, Rows(g))
        FilterNumber(list, "[")
        Assert.Equal({"TỔNG CỘNG: 0"}, Rows(g))
        Assert.Empty(Messages)
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub FilterDialogThatCannotLoadSaysSoAndCancels(ByVal dialog As Integer)
        ' The dialog picked by index gets Nothing for its connection, so loading it fails.
        Dim d As Form = {Function() CType(New S05F_DKL_PhieuThuTien("TM", Nothing, sec, "v"), Form),
                         Function() New S05F_DKL_PhieuChiTien("TM", Nothing, sec, "v"), Function() New S05F_DKL_CTTien(Nothing, sec, "v")}(dialog)()
        ' Showing it produces exactly one message, answered with OK, and the message starts with
        ' "Lỗi".
        Modal(AddressOf d.Show, Answer(DialogResult.OK))
        Assert.StartsWith("Lỗi", Assert.Single(Messages))
        Assert.Equal(1, Field(Of Integer)(d, "find"))                     ' the list takes it as a cancel
    End Sub

    <Fact>
    Public Sub FormAlreadyOpenIsNotOpenedAgain()
        ' Six other forms, P0 to P5, are shown first, so the form named A is not the only open
        ' form.
        Dim others As Form() = Enumerable.Range(0, 6).Select(Function(i) Shown(New Form With {.Name = "P" & i})).ToArray()
        Dim opened As New Form With {.Name = "A"}, again As New Form With {.Name = "A"}
        Assert.False(CheckFormIsLoad(opened))
        others(0).Close()                                                ' the open forms move up one place
        ' The second call finds a form named A open, so the first call, which returned False, must
        ' have opened that form.
        Assert.True(CheckFormIsLoad(again))
        Assert.False(again.Visible)
    End Sub

    <Fact>
    Public Sub CancellingTheFirstFilterClosesTheList()
        Dim list As S05F_BK_PhieuChiTien = Nothing
        ' The first filter dialog is cancelled with btnBoQua, and the list is then shown.
        Modal(Sub() list = New S05F_BK_PhieuChiTien("TM", o, sec, "v", "admin"), Click("btnBoQua"))
        list.Show()
        Wait()
        Assert.False(list.Visible)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ExportWritesCompanyDateRangeAndRows(ByVal receipts As Boolean)
        Dim list As Form = Nothing, name As String = If(receipts, "S05F_BK_PhieuThuTien.xls", "S05F_BK_PhieuChiTien.xls")
        Modal(Sub() list = If(receipts, CType(New S05F_BK_PhieuThuTien("TM", o, sec, "v", "admin"), Form), New S05F_BK_PhieuChiTien("NH", o, sec, "v", "admin")), Filter("", ""))
        Shown(list)
        Dim g As sg_Controls.sg_Grid = Field(Of sg_Controls.sg_Grid)(list, "g")
        ' The templates beside the running program (here the test runner), where the module looks for them.
        Dim templates As String = Path.Combine(Application.StartupPath, "BaoCao", "Excels")
        Directory.CreateDirectory(templates)
        ' The template is copied from the test output and overwrites any earlier copy.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(ListTests).Assembly.Location), "BaoCao", "Excels", name), Path.Combine(templates, name), True)
        Dim shownPath As String = Path.Combine(Path.GetTempPath(), name)
        ' Any earlier result is deleted first, so the file read below can only come from this
        ' export.
        File.Delete(shownPath)
        ' F8 exports the list, and the stub writes what the user would see to the temp folder
        ' under the template's name.
        Modal(Sub() Press(list, Keys.F8))
        Assert.Empty(Messages)
        Using s As New FileStream(shownPath, FileMode.Open, FileAccess.Read)
            Dim sheet = New HSSFWorkbook(s).GetSheetAt(0)
            Dim cell = Function(r As Integer, c As Integer) sheet.GetRow(r).GetCell(c).ToString()
            Assert.Equal({"Công ty TNHH Thương mại An Phát", "123 Nguyễn Trãi, Quận 1, TP. Hồ Chí Minh", "028 3822 1234"}, {cell(0, 0), cell(1, 0), cell(2, 0)})
            ' With no dates changed in the filter, the range runs from the first of the current
            ' month to today.
            Assert.Equal("Từ ngày: " & New Date(Now.Year, Now.Month, 1).ToString("dd/MM/yyyy") & " đến ngày: " & Now.ToString("dd/MM/yyyy"), cell(4, 0))
            For r As Integer = 1 To g.Rows.Count - 2
                ' Grid row r goes to 0-based sheet row 6 + r, so the first record is on row 7, as
                ' in ExportExcelTests.
                Assert.Equal({CStr(r), CStr(g(r, "ID2"))}, {cell(6 + r, 0), cell(6 + r, 1)})
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CashDocumentListOpensReceiptsAndPaymentsAsTheRowSays()
        Dim list As S05F_BK_CTTien = Nothing
        ' Only employee NV02 is set in the filter.
        Modal(Sub() list = New S05F_BK_CTTien(o, sec, "v", "admin"), Filter("", "NV02"))
        Shown(list)
        Dim shownRows As String() = Rows(list.g)
        Assert.Contains("BC0001 500000", shownRows)
        Assert.Contains("BN0001 3000000", shownRows)
        Assert.StartsWith("TỔNG CỘNG:", shownRows.Last())
        For r As Integer = 1 To list.g.Rows.Count - 2
            list.g.Row = r
            Press(list, Keys.F2)
            ' The form F2 has just opened is the last one in Application.OpenForms.
            Dim opened As Form = Application.OpenForms.Cast(Of Form)().Last()
            ' A row whose ThuChi is "Chi" opens a payment voucher, and any other value opens a
            ' receipt.
            Assert.Equal(If(CStr(list.g(r, "ThuChi")) = "Chi", "S05F_PhieuChiTien", "S05F_PhieuThuTien"), opened.Name)
            Assert.Equal(CStr(list.g(r, "ID2")), Field(Of sg_Controls.sg_TextBox)(opened, "txtID2").aaText)
            Dim onInvoices As Boolean = CStr(list.g(r, "ID2")) = "BN0001"    ' CCN; BC0001 is TKH
            ' The three allocation controls show only for BN0001 and stay hidden for every other
            ' row.
            Assert.Equal({onInvoices, onInvoices, onInvoices}, Allocation(opened))
            opened.Close()
        Next
        Press(list, Keys.F6)
        Filter("KH03", "")(Application.OpenForms.OfType(Of S05F_DKL_CTTien)().Single())
        Wait()
        ' With the filter set to customer KH03, BC0001 is the first row.
        Assert.Equal("BC0001 500000", Rows(list.g)(0))
    End Sub
End Class
