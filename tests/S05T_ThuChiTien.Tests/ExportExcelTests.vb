Imports System.IO
Imports Microsoft.Office.Interop
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Public Class ExportExcelTests

    ' An export as the F8 handlers make it: four records, so two rows are inserted at row 8.
    <Fact>
    Public Sub ExportFillsTemplateAndInsertedRows()
        Dim testDir = Path.GetDirectoryName(GetType(ExportExcelTests).Assembly.Location)
        ' The template is reached by going five folders up from the test output into the source
        ' tree, so this path depends on how deep the output folder sits.
        Dim template = Path.GetFullPath(Path.Combine(testDir, "..", "..", "..", "..", "..", "src", "BaoCao", "Excels", "S05F_BK_PhieuChiTien.xls"))
        ' A fresh folder named by a GUID serves as the data folder, so DeleteAllFileExcel can be
        ' checked to leave it empty without touching any other files.
        Dim dataDir = Path.Combine(Path.GetTempPath(), "ExportExcelTests_" & Guid.NewGuid().ToString("N"), "Data")
        Dim name = "ExportExcelTests_" & Guid.NewGuid().ToString("N") & ".xls"
        ' The stub writes each shown workbook to the temp folder under the workbook's own file
        ' name, so the result of the export is read back from here.
        Dim shown = Path.Combine(Path.GetTempPath(), name)

        Dim dt As New DataTable()
        Dim cols = {"ID2", "NgayHT", "TenLoaiPhieu", "TenHinhThuc", "MaKH", "TenKH", "LyDo", "TongTien", "TienThue", "TongThanhToan"}
        For k = 0 To 9
            ' Column 1, NgayHT, is a Date, columns 7 to 9 are Decimal and the rest are String, as
            ' the export expects.
            dt.Columns.Add(cols(k), If(k = 1, GetType(Date), If(k >= 7, GetType(Decimal), GetType(String))))
        Next
        For i = 1 To 4
            dt.Rows.Add("PC00" & i, New Date(2024, 3, i), "Chi tiền", "Tiền mặt", "KH0" & i, "Công ty Đức Thịnh " & i, "Trả tiền hàng", 1000D * i, 100D * i, 1100D * i)
        Next

        Dim tmp As New sys_ExportExcel.sys_ExportExcel("#,##0", "dd/MM/yyyy", True)
        Dim app As Excel.Application = New Excel.ApplicationClass
        Dim wb As Excel.Workbook = Nothing, sh As Excel.Sheets = Nothing
        tmp.CreateTemplate(Path.Combine(dataDir, name), template, app, wb, sh, 1)
        tmp.InsertRow(app, wb, sh, 8, dt.Rows.Count - 2, 1)
        For i = 0 To dt.Rows.Count - 1
            ' Record i goes to row 7 + i, which is read back below as NPOI's 0-based GetRow(7 +
            ' i). Column 0 takes the running number and the DataRow fills from column 1, so ID2
            ' lands in column 1, NgayHT in 2, TenKH in 6 and TongThanhToan in 10.
            tmp.XuatDuLieu(app, wb, sh, CStr(i + 1), 7 + i, 0, , , , , 10, 1)
            tmp.XuatDuLieu(app, wb, sh, dt.Rows(i), 7 + i, 1, , , , , 10, 1)
        Next
        tmp.XuatDuLieu(app, wb, sh, "Từ ngày: 01/03/2024 đến ngày: 31/03/2024", 4, 0, , , , , , Excel.XlHAlign.xlHAlignCenter, , , 1)
        ' The two header lines are checked below: the company name is bold, the address is
        ' left-aligned, and both are merged over two columns as A1:B1 and A2:B2.
        tmp.XuatDuLieu(app, wb, sh, "Công ty TNHH Ánh Dương", 0, 0, 0, 1, , , , 1, , True)
        tmp.XuatDuLieu(app, wb, sh, "12 Lê Lợi, Huế", 1, 0, 1, 1, , , , 2, , True)
        tmp.CreateTemplate_Destroy(app, wb, sh)
        ' app is a local variable, so it can only be Nothing here if CreateTemplate_Destroy takes
        ' it by reference and clears it.
        Assert.Null(app)
        tmp.DeleteAllFileExcel(dataDir)
        ' The shown file is named after the workbook opened from the first argument of
        ' CreateTemplate, so the copy was made in dataDir, and this checks that it has been
        ' removed.
        Assert.Empty(Directory.GetFiles(dataDir))

        ' What the user is shown.
        Dim book As HSSFWorkbook
        Using fs = File.OpenRead(shown)
            book = New HSSFWorkbook(fs)
        End Using
        ' The files are removed before the asserts so a failing assert leaves nothing behind. The
        ' folder deleted is the GUID folder above Data.
        File.Delete(shown)
        Directory.Delete(Path.GetDirectoryName(dataDir), True)
        Dim s = book.GetSheetAt(0)
        Assert.Equal("BẢNG KÊ PHIẾU CHI TIỀN", s.GetRow(3).GetCell(0).StringCellValue)
        Assert.Equal("Tổng thanh toán", s.GetRow(6).GetCell(10).StringCellValue)
        ' The four records take 0-based rows 7 to 10, so nothing follows the last record in the
        ' sheet.
        Assert.Equal(10, s.LastRowNum)
        For i = 0 To 3
            Dim r = s.GetRow(7 + i)
            Assert.Equal(CStr(i + 1), r.GetCell(0).StringCellValue)
            Assert.Equal("PC00" & (i + 1), r.GetCell(1).StringCellValue)
            Assert.Equal(New Date(2024, 3, i + 1), r.GetCell(2).DateCellValue.Value)
            ' The formats given to the sys_ExportExcel constructor reach the cells: the date
            ' format on the dates and "#,##0" on the amounts.
            Assert.Equal("dd/MM/yyyy", r.GetCell(2).CellStyle.GetDataFormatString())
            Assert.Equal("Công ty Đức Thịnh " & (i + 1), r.GetCell(6).StringCellValue)
            Assert.Equal(1100.0 * (i + 1), r.GetCell(10).NumericCellValue)
            Assert.Equal("#,##0", r.GetCell(10).CellStyle.GetDataFormatString())
            ' The border and font are checked on every record row, both those the template held
            ' and those inserted, so the inserted rows must carry the template row's styles.
            Assert.Equal(BorderStyle.Thin, r.GetCell(10).CellStyle.BorderBottom)
            Assert.Equal(10.0, r.GetCell(10).CellStyle.GetFont(book).FontHeightInPoints)
        Next
        Assert.Equal(HorizontalAlignment.Center, s.GetRow(4).GetCell(0).CellStyle.Alignment)
        Assert.StartsWith("Từ ngày: 01/03/2024", s.GetRow(4).GetCell(0).StringCellValue)
        Assert.Equal("Công ty TNHH Ánh Dương", s.GetRow(0).GetCell(0).StringCellValue)
        Assert.True(s.GetRow(0).GetCell(0).CellStyle.GetFont(book).IsBold)
        Assert.Equal(HorizontalAlignment.Left, s.GetRow(1).GetCell(0).CellStyle.Alignment)
        ' FormatAsString gives each merged region in A1 notation, so the merges can be compared as
        ' text.
        Dim merged = Enumerable.Range(0, s.NumMergedRegions).Select(Function(k) s.GetMergedRegion(k).FormatAsString()).ToList()
        Assert.Contains("A1:B1", merged)
        Assert.Contains("A2:B2", merged)
    End Sub

End Class
