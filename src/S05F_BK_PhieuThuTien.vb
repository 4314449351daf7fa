' Lists the records returned by the stored procedure S05S_GetList_PhieuThuTien for a set of
' filters, shows them in grid g with a totals row added at the end, and exports them to an Excel
' template. Each constructor shows the filter dialog modally before Load runs. The dialog's
' aaEventFinding event either sets fClose, which makes Load close the form, or stores the filters
' and fills the grid. GetList uses the stored filter fields both for the grid (Loai 0, into
' dtFind) and for the export (Loai 1, into dtExcel).
Imports sys_Utility.sys_Utility
Imports sys_ConData.sys_ConData
Imports sg_Controls.sg_TextBox
Imports sg_Sercurity.sg_Sercurity
Imports sys_InheritsForm
Imports S00_DanhMuc.S00C_DanhMuc
Imports sys_ExportExcel.sys_ExportExcel
Imports POSReport.POSReport
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms

Public Class S05F_BK_PhieuThuTien
    Inherits Template_4
    ''' <summary>
    ''' WithEvents keeps the handler attached when btnF6 assigns a new dialog, so a later search
    ''' from that dialog also reaches aaEventFinding_aaEventFinding.
    ''' </summary>
    Dim WithEvents aaEventFinding As S05F_DKL_PhieuThuTien
    Dim sec As sg_Sercurity.sg_Sercurity
    Dim o As sys_ConData.sys_ConData
    Public lg As String = "v"
    Dim strUser As String = ""
    Dim strHT As String
    'Variable
    Dim dTuNgay As DateTime
    Dim dDenNgay As DateTime
    Dim strLoaiPhieu As String
    Dim strMaPhieu As String
    Dim strHinhThuc As String
    Dim strMaNV As String
    Dim strMaKH As String
    'Variable

    Dim dtFind, dtExcel, dtCompany As DataTable
    ''' <summary>
    ''' Set by the dialog event while the constructor is still running, and read in Load, which is
    ''' the first point where the form can close itself.
    ''' </summary>
    Dim fClose As Boolean = False

    Private Sub S05F_BK_PhieuThuTien_aaSaveFormatGrids(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles Me.aaSaveFormatGrids
        ' Saves under the same key that FormatGrid loads with SetFormatGrid, so column widths and
        ' hidden columns persist between sessions.
        SaveFormatGrid(g, "S05F_BK_PhieuThuTien.g")
    End Sub

    Private Sub S05F_BK_PhieuThuTien_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sec = New sg_Sercurity.sg_Sercurity(strUser, "v")
            sec.aaSet_Control(Me, lg)
            sec.aaSetPermission(Me)
            ' The filter dialog has already closed by now. If it was cancelled (bFind = 1), the
            ' form closes right after the security setup.
            If fClose Then Me.Close()
            ' The catalogue object is created only once. It supplies the date and number formats
            ' that the Excel export passes to sys_ExportExcel.
            If objDanhMuc Is Nothing Then
                objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(o, lg)
            End If
            FormatDate = objDanhMuc.GetThamSoHeThong("FormatDate")
            FormatNumExcel = objDanhMuc.GetThamSoHeThong("FormatNumExcel")

        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Parameterless form for the fixed code "TM", with a fresh connection and security object and
    ''' no user name.
    ''' </summary>
    Sub New()
        InitializeComponent()
        sec = New sg_Sercurity.sg_Sercurity
        lg = "v"
        o = New sys_ConData.sys_ConData
        strHT = "TM"
        aaEventFinding = New S05F_DKL_PhieuThuTien(strHT, o, sec, lg)
        ' ShowDialog blocks here, so a search raised from the dialog loads dtFind and binds the
        ' grid before the constructor returns and before Load.
        aaEventFinding.ShowDialog()
    End Sub
    Public Sub New(ByVal HinhThuc As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        InitializeComponent()
        sec = objSec
        lg = strLang
        o = objData
        strUser = User
        strHT = HinhThuc
        aaEventFinding = New S05F_DKL_PhieuThuTien(strHT, o, sec, lg)
        aaEventFinding.ShowDialog()

    End Sub
    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then
            ' A key works only when its button is both enabled and visible, so buttons switched
            ' off by the permission setup in Load cannot be reached by shortcut either.
            If btnF2.Enabled And btnF2.Visible Then btnF2_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F3 Then
            If btnF3.Enabled And btnF3.Visible Then btnF3_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F6 Then
            If btnF6.Enabled And btnF6.Visible Then btnF6_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F8 Then
            If btnF8.Enabled And btnF8.Visible Then btnF8_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F9 Then
            If btnF9.Enabled And btnF9.Visible Then btnF9_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnF8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF8.Click
        Try
            ' Re-runs the procedure with Loai = 1 and the last stored filters, so the export
            ' matches the current search.
            GetList(1)
            dtCompany = GetCompanyInfo()
            ' An empty result returns before Excel is started.
            If dtExcel.Rows.Count = 0 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            strFile = Application.StartupPath & "\BaoCao\Excels\Data\S05F_BK_PhieuThuTien.xls"
            strTemplate = Application.StartupPath & "\BaoCao\Excels\S05F_BK_PhieuThuTien.xls"

            Dim count As Integer = 0
            tmp = New sys_ExportExcel.sys_ExportExcel(FormatNumExcel, FormatDate, True)
            oExcel = New Excel.ApplicationClass
            tmp.CreateTemplate(strFile, strTemplate, oExcel, wBook, wSheets, 1)
            ' Data rows start at index 7. With more than two rows, the extra rows are inserted
            ' below the first one. For example, 5 rows insert 3 rows at 8, and the loop writes
            ' indexes 7 to 11.
            count = 7
            If dtExcel.Rows.Count > 2 Then
                tmp.InsertRow(oExcel, wBook, wSheets, count + 1, dtExcel.Rows.Count - 2, 1)
            End If
            For i As Integer = 0 To dtExcel.Rows.Count - 1
                ' Column 0 gets a 1-based sequence number, and the DataRow's fields are written
                ' from column 1 on.
                tmp.XuatDuLieu(oExcel, wBook, wSheets, CStr(i + 1), count, 0)
                tmp.XuatDuLieu(oExcel, wBook, wSheets, dtExcel.Rows(i), count, 1)
                count += 1
            Next
            ' The date-range caption goes to index 4, and the company name, address and phone go
            ' to indexes 0 to 2.
            tmp.XuatDuLieu(oExcel, wBook, wSheets, "Từ ngày: " & Format(dTuNgay, "dd/MM/yyyy") & " đến ngày: " & Format(dDenNgay, "dd/MM/yyyy"), 4, 0, , , , , , Excel.XlHAlign.xlHAlignCenter, , , 1)
            If dtCompany.Rows.Count > 0 Then
                tmp.XuatDuLieu(oExcel, wBook, wSheets, dtCompany.Rows(0).Item("CompanyName"), 0, 0, , 1, , , , Excel.XlHAlign.xlHAlignCenter, , , 1)
                tmp.XuatDuLieu(oExcel, wBook, wSheets, dtCompany.Rows(0).Item("CompanyAddress"), 1, 0, , 1, , , , Excel.XlHAlign.xlHAlignLeft, , , 1)
                tmp.XuatDuLieu(oExcel, wBook, wSheets, dtCompany.Rows(0).Item("Tel"), 2, 0, , 1, , , , Excel.XlHAlign.xlHAlignLeft, , , 1)
            End If

            tmp.CreateTemplate_Destroy(oExcel, wBook, wSheets)
            Try
                ' Any error while clearing the Data folder is ignored, so the cursor still resets
                ' once the file has been produced.
                tmp.DeleteAllFileExcel(Application.StartupPath & "\BaoCao\Excels\Data\")
            Catch ex As Exception
            End Try
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            tmp.CreateTemplate_Destroy(oExcel, wBook, wSheets)
            MessageBox.Show("Lỗi: " & Chr(13) & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    Private Sub btnF2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF2.Click
        Try
            If g.Row <= 0 Then Exit Sub
            ' Only a row with an ID1 opens a receipt. The totals row has none, so selecting it
            ' does nothing.
            If g(g.Row, "ID1") = "" Then Exit Sub
            Dim frm As New S05F_PhieuThuTien(g(g.Row, "ID1"), strHT, o, sec, lg, strUser)
            CheckFormIsLoad(frm)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    Private Sub btnF3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF3.Click
        Try
            Dim frm As New S05F_PhieuThuTien(strHT, o, sec, lg, strUser)
            CheckFormIsLoad(frm)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    Private Sub btnF9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF9.Click


    End Sub
    Private Sub aaEventFinding_aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal LoaiPhieu As String, _
        ByVal MaPhieu As String, ByVal HinhThuc As String, ByVal MaNV As String, ByVal MaKH As String, _
        ByVal bFind As Integer) Handles aaEventFinding.aaEventFinding
        ' Cancel (1) only marks the form for closing. Search (0) replaces all stored filters and
        ' reloads.
        If bFind = 1 Then
            fClose = True
        End If

        If bFind = 0 Then
            Try
                fClose = False
                dTuNgay = TuNgay
                dDenNgay = DenNgay
                strLoaiPhieu = LoaiPhieu
                strMaPhieu = MaPhieu
                strHinhThuc = HinhThuc
                strMaNV = MaNV
                strMaKH = MaKH
                GetList()
                DoDLVaoLuoi()

            Catch Err As Exception
                ' GetList has already shown its message before rethrowing, so a failed load just
                ' closes the form.
                Me.Close()
            End Try
        End If
    End Sub

    Private Sub DoDLVaoLuoi()
        Try
            If dtFind.Rows.Count > 0 Then
                ' The totals row gets no ID1. Its sums are taken before it is added, so they count
                ' only the data rows.
                Dim newRow As DataRow = dtFind.NewRow
                ' Label language follows lg: "v" gives the Vietnamese caption, and any other value
                ' gives TOTAL:.
                If lg.ToLower = "v".ToLower Then newRow.Item("ID2") = "TỔNG CỘNG:" Else newRow.Item("ID2") = "TOTAL:"
                newRow.Item("TongThanhToan") = Sum_Col(dtFind, "TongThanhToan")
                newRow.Item("TienThue") = Sum_Col(dtFind, "TienThue")
                newRow.Item("TongTien") = Sum_Col(dtFind, "TongTien")
                dtFind.Rows.Add(newRow)
            End If
            g.Redraw = False
            g.DataSource = dtFind
            Call FormatGrid()
            g.Redraw = True
            ' Editing starts at grid row 1, the first data row, only when there is data.
            If dtFind.Rows.Count > 0 Then g.StartEditing(1, 1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnF6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF6.Click
        ' This overload takes the extra argument 2 and is shown through CheckFormIsLoad instead of
        ' modally. Its searches still arrive through the WithEvents handler.
        aaEventFinding = New S05F_DKL_PhieuThuTien(strHT, 2, o, sec, lg)
        CheckFormIsLoad(aaEventFinding)
    End Sub


#Region "Procedure"
    Private Sub GetList(Optional ByVal Loai As Integer = 0)
        Try
            o.Add_NewCommand("S05S_GetList_PhieuThuTien", cmdType.StoredProcedure)
            o.Add_MyParametersCommand("@TuNgay", SqlDbType.NVarChar, DateForSQL(dTuNgay))
            o.Add_MyParametersCommand("@DenNgay", SqlDbType.NVarChar, DateForSQL(dDenNgay))
            o.Add_MyParametersCommand("@LoaiPhieu", SqlDbType.NVarChar, strLoaiPhieu)
            o.Add_MyParametersCommand("@MaPhieu", SqlDbType.NVarChar, strMaPhieu)
            o.Add_MyParametersCommand("@HinhThuc", SqlDbType.NVarChar, strHinhThuc)
            o.Add_MyParametersCommand("@MaNV", SqlDbType.NVarChar, strMaNV)
            o.Add_MyParametersCommand("@MaKH", SqlDbType.NVarChar, strMaKH)
            o.Add_MyParametersCommand("@LoaiHT", SqlDbType.NVarChar, strHT)
            o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            ' Loai selects the output: 0 fills dtFind for the grid, 1 fills dtExcel for export,
            ' and any other value runs the procedure and discards the result.
            o.Add_MyParametersCommand("@Loai", SqlDbType.NVarChar, Loai)

            If Loai = 0 Then
                dtFind = o.ExecCommand_ReturnTable(o.Get_NewCommand)
            ElseIf Loai = 1 Then
                dtExcel = o.ExecCommand_ReturnTable(o.Get_NewCommand)
            End If

        Catch ex As Exception
            MsgBox("Không lấy được dữ liệu." & vbCrLf & ex.Message, MsgBoxStyle.OkCancel, "Thong Bao")
            ' After the message, the exception is rethrown, so callers stop: the search handler
            ' closes the form and btnF8 shows its own error.
            Throw ex
        End Try
    End Sub

    Private Sub FormatGrid()
        Try
            SetFormatGrid(g, "S05F_BK_PhieuThuTien.g", o, lg)
            For i As Integer = 1 To g.Cols.Count - 1
                ' A column whose saved width is 0 to 2 is hidden. A negative width (default size)
                ' leaves it visible.
                If g.Cols(i).Width >= 0 And g.Cols(i).Width < 3 Then
                    g.Cols(i).Visible = False
                End If
            Next

            ' This styles the grid's last row, which is the totals row.
            If dtFind.Rows.Count > 0 Then

                ' The red bold style is applied to every non-fixed cell of the grid's last row.
                Dim style As CellStyle = g.Styles.Add("st")
                style.BackColor = Color.Moccasin
                style.ForeColor = Color.Red
                style.Font = New Font("Arial", 10, FontStyle.Bold)
                For i As Integer = g.Cols.Fixed To g.Cols.Count - 1
                    g.SetCellStyle(g.Rows.Count - 1, i, style)
                Next
            End If


        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới." & vbCrLf & ex.Message, _
                    MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub
#End Region
    Private Sub g_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles g.DoubleClick
        Try
            If g.Row <= 0 Then Exit Sub
            ' Same rule as btnF2: a row without ID1, such as the totals row, is ignored.
            If g(g.Row, "ID1") = "" Then Exit Sub
            Dim frm As New S05F_PhieuThuTien(g(g.Row, "ID1"), strHT, o, sec, lg, strUser)
            CheckFormIsLoad(frm)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    Private Sub txtID2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtID2.Validated
        Try
            g.Redraw = False
            ' The typed text is escaped as in the payment list, so it cannot break the RowFilter
            ' expression. The totals row (no ID1) stays last and sums the rows kept.
            Dim strFilter As String = "ID2 like '%" & S05F_BK_PhieuChiTien.EscapeLikeValue(txtID2.aaText) & "%'"
            dtFind.DefaultView.RowFilter = strFilter & " or ID1 is null"
            If dtFind.Rows.Count > 0 Then
                ' The shown rows are copied into a separate table without the totals row, and each
                ' amount column of the last dtFind row is overwritten with their sum. For example,
                ' if the filter keeps rows worth 100 and 50, TongTien shows 150.
                Dim dtShown As DataTable = New DataView(dtFind, "ID1 is not null and (" & strFilter & ")", "", DataViewRowState.CurrentRows).ToTable()
                For Each col As String In New String() {"TongThanhToan", "TienThue", "TongTien"}
                    dtFind.Rows(dtFind.Rows.Count - 1)(col) = Sum_Col(dtShown, col)
                Next
            End If
            Call FormatGrid()
            g.Redraw = True
        Catch ex As Exception
        End Try
    End Sub

End Class
