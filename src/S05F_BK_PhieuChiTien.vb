' Lists the rows returned by the S05S_GetList_PhieuChiTien stored procedure in grid g, adds a
' totals row, and exports the same search to an Excel template. Each constructor opens the
' S05F_DKL_PhieuChiTien search dialog modally. Its aaEventFinding event returns the criteria,
' which are stored in fields, passed to GetList and bound to the grid by DoDLVaoLuoi. The stored
' criteria are reused by the F8 export with @Loai set to 1. Buttons, F-keys and double-click open
' S05F_PhieuChiTien for a row's ID1 or as a blank form, and a text box filters rows by ID2.
Imports C1.Win.C1FlexGrid
Imports sys_Utility.sys_Utility
Public Class S05F_BK_PhieuChiTien
    Inherits sys_InheritsForm.Template_4
    ''' <summary>
    ''' Declared WithEvents so aaEventFinding_aaEventFinding receives the criteria of whichever
    ''' dialog instance is currently assigned here, including the one btnF6 creates.
    ''' </summary>
    Private WithEvents aaEventFinding As S05F_DKL_PhieuChiTien
    Dim sec As sg_Sercurity.sg_Sercurity
    Dim o As sys_ConData.sys_ConData
    ''' <summary>
    ''' Compared case-insensitively with "v" in DoDLVaoLuoi to pick the Vietnamese totals label; any
    ''' other value gives the English label.
    ''' </summary>
    Public lg As String = "v"
    Dim strUser As String = ""
    Dim strHT As String
    ''' <summary>
    ''' Saves the layout under the same key that FormatGrid passes to SetFormatGrid, so a saved
    ''' layout is restored on the next search.
    ''' </summary>
    Private Sub S05F_BK_PhieuChiTien_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.aaSaveFormatGrids
        SaveFormatGrid(g, "S05F_BK_PhieuChiTien.g")
    End Sub

    Private Sub S05F_BK_PhieuChiTien_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Builds a fresh security object from strUser, replacing whatever the constructor
            ' stored in sec.
            sec = New sg_Sercurity.sg_Sercurity(strUser, "v")
            sec.aaSet_Control(Me, lg)
            sec.aaSetPermission(Me)
            ' fClose was already set by the search dialog during the constructor's ShowDialog, so
            ' a cancelled search closes the form before it is used.
            If fClose Then
                Me.Close()
            End If
            If objDanhMuc Is Nothing Then objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(o, lg)
            FormatDate = objDanhMuc.GetThamSoHeThong("FormatDate")
            FormatNumExcel = objDanhMuc.GetThamSoHeThong("FormatNumExcel")
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            Me.Close()
        End Try
    End Sub

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        sec = New sg_Sercurity.sg_Sercurity()
        Me.lg = "v"
        Me.o = New sys_ConData.sys_ConData()
        strHT = "TM"
        aaEventFinding = New S05F_DKL_PhieuChiTien(strHT, o, sec, Me.lg)
        ' Shown modally before the form exists on screen, so criteria raised by the dialog are
        ' handled and the grid is filled before Load runs.
        aaEventFinding.ShowDialog()
    End Sub
    Sub New(ByVal HinhThuc As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, _
        ByVal strLang As String, ByVal User As String)
        InitializeComponent()
        sec = objSec
        Me.lg = strLang
        Me.o = objData
        strUser = User
        strHT = HinhThuc
        aaEventFinding = New S05F_DKL_PhieuChiTien(strHT, o, sec, Me.lg)
        aaEventFinding.ShowDialog()
    End Sub

    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' A key only acts when its button is both enabled and visible, matching what the user can
        ' click.
        If e.KeyCode = Keys.F2 AndAlso (btnF2.Enabled And btnF2.Visible) Then btnF2_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F3 AndAlso (btnF3.Enabled And btnF3.Visible) Then btnF3_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F6 AndAlso (btnF6.Enabled And btnF6.Visible) Then btnF6_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F8 AndAlso (btnF8.Enabled And btnF8.Visible) Then btnF8_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F9 AndAlso (btnF9.Enabled And btnF9.Visible) Then btnF9_Click(Nothing, Nothing)
    End Sub

#Region "Các biến tìm kiếm"

    ''' <summary>
    ''' These hold the last accepted criteria so the Excel export repeats exactly the search shown
    ''' in the grid.
    ''' </summary>
    Dim dTuNgay, dDenNgay As Date
    Dim strLoaiPhieu, strMaPhieu, strHinhThuc, strMaNV, strMaKH As String
#End Region

    Private dtFind As DataTable
    Private dtExcel As DataTable
    Private dtCompany As DataTable
    ''' <summary>
    ''' True when the search dialog reported bFind = 1; Load reads it to close the form.
    ''' </summary>
    Private fClose As Boolean = False
    Private Sub btnF8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF8.Click
        Try
            GetList(1)
            dtCompany = GetCompanyInfo()
            ' Returns before the cursor changes, so an empty result leaves no wait cursor and
            ' starts no Excel instance.
            If dtExcel.Rows.Count = 0 Then Return
            Me.Cursor = Cursors.WaitCursor
            strFile = Application.StartupPath & "\BaoCao\Excels\Data\S05F_BK_PhieuChiTien.xls"
            strTemplate = Application.StartupPath & "\BaoCao\Excels\S05F_BK_PhieuChiTien.xls"

            Dim iRow As Integer = 0

            tmp = New sys_ExportExcel.sys_ExportExcel(FormatNumExcel, FormatDate, True)
            oExcel = New Excel.Application
            tmp.CreateTemplate(strFile, strTemplate, oExcel, wBook, wSheets)
            ' The template's data rows start at row index 7 and it already provides two of them,
            ' so only the extra rows are inserted. For example, 5 rows insert 3 new rows starting
            ' at index 8.
            iRow = 7
            If dtExcel.Rows.Count > 2 Then tmp.InsertRow(oExcel, wBook, wSheets, iRow + 1, dtExcel.Rows.Count - 2, 1)
            For iC As Integer = 0 To dtExcel.Rows.Count - 1
                ' Column 0 gets a running number starting at 1, and the DataRow fills the
                ' following columns from column 1.
                tmp.XuatDuLieu(oExcel, wBook, wSheets, (iC + 1).ToString, iRow, 0, , , , , 10, 1)
                tmp.XuatDuLieu(oExcel, wBook, wSheets, dtExcel.Rows(iC), iRow, 1, , , , , 10, 1)
                iRow = iRow + 1
            Next
            'Từ ngày ở cuối trang
            tmp.XuatDuLieu(oExcel, wBook, wSheets, "Từ ngày: " & Format(dTuNgay, "dd/MM/yyyy") & " đến ngày: " & Format(dDenNgay, "dd/MM/yyyy"), 4, 0, _
                      , , , , 10, 3)
            If dtCompany.Rows.Count > 0 Then
                tmp.XuatDuLieu(oExcel, wBook, wSheets, dtCompany.Rows(0)("CompanyName"), 0, 0, 0, 1, , , , 1, , True)
                tmp.XuatDuLieu(oExcel, wBook, wSheets, dtCompany.Rows(0)("CompanyAddress"), 1, 0, 1, 1, , , , 2, , True)
                tmp.XuatDuLieu(oExcel, wBook, wSheets, dtCompany.Rows(0)("Tel"), 2, 0, 2, 1, , , , 2, , True)
            End If

            tmp.CreateTemplate_Destroy(oExcel, wBook, wSheets)
            ' Failure to clear the temporary Data folder is ignored, so the export still counts as
            ' complete.
            Try
                tmp.DeleteAllFileExcel(Application.StartupPath & "\BaoCao\Excels\Data\")
            Catch ex As Exception
            End Try

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            tmp.CreateTemplate_Destroy(oExcel, wBook, wSheets)

            MessageBox.Show("Lỗi: " & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnF2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF2.Click
        Try
            ' Row 0 or below means no data row is selected, and rows with an empty ID1 are
            ' skipped.
            If g.Row <= 0 Then Return
            If g.Item(g.Row, "ID1") = "" Then Return
            Dim f As New S05F_PhieuChiTien(g.Item(g.Row, "ID1"), strHT, o, sec, lg, strUser)
            CheckFormIsLoad(f)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, , "Thong Bao")
        End Try
    End Sub

    Private Sub btnF3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF3.Click
        Try
            Dim f As New S05F_PhieuChiTien(strHT, o, sec, lg, strUser)
            CheckFormIsLoad(f)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, , "Thong Bao")
        End Try
    End Sub

    Private Sub btnF9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF9.Click

    End Sub

    Private Sub aaEventFinding_aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal LoaiPhieu As String, ByVal MaPhieu As String, ByVal HinhThuc As String, ByVal MaNV As String, ByVal MaKH As String, ByVal bFind As Integer) Handles aaEventFinding.aaEventFinding
        ' bFind = 1 only marks the form for closing. bFind = 0 runs the search, and other values
        ' are ignored.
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
            Catch ex As Exception
                ' Any error while loading or binding closes the form. GetList has already shown
                ' the message before rethrowing.
                Me.Close()
            End Try
        End If
    End Sub

    Private Sub DoDLVaoLuoi()
        Try
            ' Sums are taken before the new row is added, so the totals exclude themselves. The
            ' row is only added when there is data, and ID2 holds its label.
            If dtFind.Rows.Count > 0 Then
                Dim nRow As DataRow = dtFind.NewRow
                If lg.ToLower = "v".ToLower Then
                    nRow.Item("ID2") = "TỔNG CỘNG:"
                Else
                    nRow.Item("ID2") = "TOTAL:"
                End If
                nRow.Item("TongThanhToan") = sys_Utility.sys_Utility.Sum_Col(dtFind, "TongThanhToan")
                nRow.Item("TienThue") = sys_Utility.sys_Utility.Sum_Col(dtFind, "TienThue")
                nRow.Item("TongTien") = sys_Utility.sys_Utility.Sum_Col(dtFind, "TongTien")
                dtFind.Rows.Add(nRow)
            End If
            ' Redraw is suspended while the source is rebound and restyled, to avoid repainting
            ' every intermediate state.
            g.Redraw = False
            g.DataSource = dtFind
            FormatGrid()
            g.Redraw = True
            If dtFind.Rows.Count > 0 Then
                ' Puts the first data row, column 1, into edit mode.
                g.StartEditing(1, 1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnF6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF6.Click
        ' This constructor takes the value 2 and no user. Reassigning the WithEvents field
        ' connects the handler to this new dialog.
        aaEventFinding = New S05F_DKL_PhieuChiTien(strHT, 2, o, sec, lg)
        CheckFormIsLoad(aaEventFinding)
    End Sub

#Region "Truy Vấn Dữ Liệu"

    Private Sub GetList(Optional ByVal Loai As Integer = 0)
        ' Loai = 0 ==> Lấy dữ liệu cho dtFind
        ' Loai = 1 ==> Lấy dữ liệu cho dtExcel
        Try
            ' Each call builds a new command with every criterion. Dates are sent as NVarChar
            ' through DateForSQL, and Loai selects whether the result fills dtFind (0) or dtExcel
            ' (1).
            o.Add_NewCommand("S05S_GetList_PhieuChiTien", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            o.Add_MyParametersCommand("@TuNgay", SqlDbType.NVarChar, DateForSQL(dTuNgay))
            o.Add_MyParametersCommand("@DenNgay", SqlDbType.NVarChar, DateForSQL(dDenNgay))
            o.Add_MyParametersCommand("@LoaiPhieu", SqlDbType.NVarChar, strLoaiPhieu)
            o.Add_MyParametersCommand("@MaPhieu", SqlDbType.NVarChar, strMaPhieu)
            o.Add_MyParametersCommand("@HinhThuc", SqlDbType.NVarChar, strHinhThuc)
            o.Add_MyParametersCommand("@MaNV", SqlDbType.NVarChar, strMaNV)
            o.Add_MyParametersCommand("@MaKH", SqlDbType.NVarChar, strMaKH)
            o.Add_MyParametersCommand("@LoaiHT", SqlDbType.NVarChar, strHT)
            o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            o.Add_MyParametersCommand("@Loai", SqlDbType.NVarChar, Loai)
            If Loai = 0 Then
                dtFind = o.ExecCommand_ReturnTable(o.Get_NewCommand())
            ElseIf Loai = 1 Then
                dtExcel = o.ExecCommand_ReturnTable(o.Get_NewCommand())
            End If
        Catch ex As Exception
            MsgBox("Không lấy được dữ liệu." & vbCrLf & ex.Message, MsgBoxStyle.OkCancel, "Thong Bao")
            ' The error is rethrown after the message so callers stop. The finding handler then
            ' closes the form, and btnF8 reports its own error.
            Throw ex
        End Try
    End Sub
#End Region

#Region "Các thiết lập trên lưới"
    Private Sub FormatGrid()
        Try
            SetFormatGrid(g, "S05F_BK_PhieuChiTien.g", o, lg)
            For j As Integer = 1 To g.Cols.Count - 1
                ' A saved width from 0 to 2 marks a column to hide. Negative widths are not
                ' hidden.
                If (g.Cols(j).Width >= 0) And (g.Cols(j).Width < 3) Then
                    g.Cols(j).Visible = False
                End If
            Next

            ' Styles the last grid row on the assumption that it is the totals row DoDLVaoLuoi
            ' appended. The ID2 filter keeps that row last because the view has no sort.
            If dtFind.Rows.Count > 0 Then
                Dim st As CellStyle
                st = g.Styles.Add("st")
                st.BackColor = Color.Moccasin
                st.ForeColor = Color.Red
                st.Font = New Font("Arial", 10, FontStyle.Bold)
                For iC As Integer = g.Cols.Fixed To g.Cols.Count - 1
                    g.SetCellStyle(g.Rows.Count - 1, iC, st)
                Next
            End If
        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới." & vbCrLf & ex.Message, , "Thông Báo")
        End Try
    End Sub
#End Region

    Private Sub g_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles g.DoubleClick
        Try
            If g.Row <= 0 Then Return
            If g.Item(g.Row, "ID1") = "" Then Return
            Dim f As New S05F_PhieuChiTien(g.Item(g.Row, "ID1"), strHT, o, sec, lg, strUser)
            CheckFormIsLoad(f)
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, , "Thong Bao")
        End Try
    End Sub

    Private Sub txtID2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtID2.Validated
        Try
            g.Redraw = False
            ' The filter is applied on Validated, when focus leaves the box, not on each
            ' keystroke. The totals row (no ID1) stays last and sums the rows kept.
            Dim strFilter As String = "ID2 like '%" & EscapeLikeValue(txtID2.aaText) & "%'"
            ' "or ID1 is null" keeps the totals row visible whatever the text box contains.
            dtFind.DefaultView.RowFilter = strFilter & " or ID1 is null"
            If dtFind.Rows.Count > 0 Then
                ' The sums are taken from the matching data rows only, excluding the totals row.
                ' For example, "a'b" becomes the filter ID2 like '%a''b%'.
                Dim dtShown As DataTable = New DataView(dtFind, "ID1 is not null and (" & strFilter & ")", "", DataViewRowState.CurrentRows).ToTable()
                For Each col As String In New String() {"TongThanhToan", "TienThue", "TongTien"}
                    ' The last row of dtFind is the totals row, so its three amount columns are
                    ' overwritten with the filtered sums.
                    dtFind.Rows(dtFind.Rows.Count - 1)(col) = sys_Utility.sys_Utility.Sum_Col(dtShown, col)
                Next
            End If
            FormatGrid()
            g.Redraw = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Escapes a value for a DataColumn LIKE expression and treats Nothing as an empty string.
    ''' Quotes are doubled and *, %, [ and ] are wrapped in brackets, so "50%" becomes "50[%]" and
    ''' matches a literal percent sign.
    ''' </summary>
    Friend Shared Function EscapeLikeValue(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder()
        For Each ch As Char In If(value, "")
            Select Case ch
                Case "'"c
                    sb.Append("''")
                Case "*"c, "%"c, "["c, "]"c
                    sb.Append("[").Append(ch).Append("]")
                Case Else
                    sb.Append(ch)
            End Select
        Next
        Return sb.ToString()
    End Function

End Class
