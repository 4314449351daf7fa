''' <summary>
''' Shows a filtered list of money entries in grid g, with a totals row at the bottom. Both
''' constructors open the criteria dialog modally before the form appears. The dialog's
''' aaEventFinding event either flags the form to close, or stores the criteria, runs GetList and
''' DoDLVaoLuoi to bind the grid. Double-click or F2 on a data row opens a detail form chosen by the
''' ThuChi column. Typing in txtID2 filters rows by ID2 and recomputes the totals row.
''' </summary>
Public Class S05F_BK_CTTien
    Private sec As sg_Sercurity.sg_Sercurity
    Private o As sys_ConData.sys_ConData
    Public lg As String = "v"
    Private strUser As String = ""
    Private dTuNgay As Date
    Private dDenNgay As Date
    Private strLoaiPhieu As String
    Private strMaPhieu As String
    Private strHinhThuc As String
    Private strMaNV As String
    Private strMaKH As String
    Private dtFind As DataTable

    'Su kien Find
    Private WithEvents aaEventFinding As S05F_DKL_CTTien
    ''' <summary>
    ''' The criteria event sets this during the constructor, before Load runs. Load then closes the
    ''' form when it is True.
    ''' </summary>
    Private fClose As Boolean = False
    ''' <summary>
    ''' Saves the grid layout under the same key that FormatGrid reads back, so the saved column
    ''' widths also decide which columns are hidden.
    ''' </summary>
    Private Sub S05F_BK_CTTien_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.aaSaveFormatGrids
        sys_Utility.SaveFormatGrid(Me.g, "S05F_BK_CTTien.g")
    End Sub
    Private Sub S05F_BK_CTTien_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Set quyen des cho form
            sec = New sg_Sercurity.sg_Sercurity(strUser, "v")
            sec.aaSet_Control(Me, lg)
            sec.aaSetPermission(Me)
            'Kiem tra de xem co dong form lai ko
            If fClose = True Then
                Me.Close()
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            Me.Close()
        End Try
    End Sub

    'Khai bao ham khoi tao de khai bao du lieu dau vao
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        sec = New sg_Sercurity.sg_Sercurity()
        lg = "v"
        o = New sys_ConData.sys_ConData()
        aaEventFinding = New S05F_DKL_CTTien(o, sec, lg)
        ' ShowDialog blocks the constructor until the dialog closes. By then the event handler has
        ' already filled dtFind and the grid.
        aaEventFinding.ShowDialog()
    End Sub
    Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        sec = objSec
        lg = strLang
        o = objData
        strUser = User
        aaEventFinding = New S05F_DKL_CTTien(o, sec, lg)
        aaEventFinding.ShowDialog()
    End Sub

#Region "Event KeyDown"
    '------------------------------
    'Event KeyDown  : Bat cac phim chuc nang
    '
    '
    '------------------------------
    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' A key is acted on only when its button is both enabled and visible, so a hidden or
        ' disabled button's shortcut does nothing.
        If ((e.KeyCode = Keys.F2) AndAlso (btnF2.Enabled = True And btnF2.Visible = True)) Then btnF2_Click(Nothing, Nothing)
        If ((e.KeyCode = Keys.F3) AndAlso (btnF3.Enabled = True And btnF3.Visible = True)) Then btnF3_Click(Nothing, Nothing)
        If ((e.KeyCode = Keys.F6) AndAlso (btnF6.Enabled = True And btnF6.Visible = True)) Then btnF6_Click(Nothing, Nothing)
        If ((e.KeyCode = Keys.F8) AndAlso (btnF8.Enabled = True And btnF8.Visible = True)) Then btnF8_Click(Nothing, Nothing)
        If ((e.KeyCode = Keys.F9) AndAlso (btnF9.Enabled = True And btnF9.Visible = True)) Then btnF9_Click(Nothing, Nothing)
    End Sub
#End Region

    Private Sub btnF8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF8.Click
    End Sub

    Private Sub btnF2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF2.Click
        Try
            ' Row 0 is the header and -1 means no selection. Rows with an empty ID1, such as the
            ' totals row, open nothing.
            If g.Row <= 0 Then Exit Sub
            If g(g.Row, "ID1") = "" Then Exit Sub
            ' The comparison ignores case: "Chi" rows open the payment form, and any other value
            ' opens the receipt form. Both get ID1 and LoaiHT from the row.
            If g(g.Row, "ThuChi").ToString.ToLower = "Chi".ToLower Then
                Dim frm = New S05F_PhieuChiTien(g(g.Row, "ID1"), g(g.Row, "LoaiHT"), o, sec, lg, strUser)
                CheckFormIsLoad(frm)
            Else
                Dim frm = New S05F_PhieuThuTien(g(g.Row, "ID1"), g(g.Row, "LoaiHT"), o, sec, lg, strUser)
                CheckFormIsLoad(frm)
            End If
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    Private Sub btnF3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF3.Click

    End Sub

    Private Sub btnF9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF9.Click

    End Sub

    Private Sub aaEventFinding_aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal LoaiPhieu As String, ByVal MaPhieu As String, ByVal HinhThuc As String, ByVal MaNV As String, ByVal MaKH As String, ByVal bFind As Integer) Handles aaEventFinding.aaEventFinding
        ' bFind = 1 marks the form for closing, 0 loads data, and other values change nothing.
        If bFind = 1 Then fClose = True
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

                ' GetList must fill dtFind before DoDLVaoLuoi appends the totals row. GetList
                ' rethrows on failure, so the catch below closes the form.
                GetList()
                DoDLVaoLuoi()
            Catch ex As Exception
                Me.Close()
            End Try
        End If
    End Sub

    Private Sub DoDLVaoLuoi()
        Try
            'DONG TONG
            If dtFind.Rows.Count > 0 Then
                ' The totals row is added to dtFind itself, so it is always the last grid row and
                ' its ID1 stays null. For example, rows with TongTien 100 and 250 give a total of
                ' 350.
                Dim dr As DataRow = dtFind.NewRow()
                If lg.ToLower = "v".ToLower Then
                    dr("ID2") = "TỔNG CỘNG:"
                Else
                    dr("ID2") = "TOTAL:"
                End If
                dr("TongThanhToan") = sys_Utility.Sum_Col(dtFind, "TongThanhToan")
                dr("TienThue") = sys_Utility.Sum_Col(dtFind, "TienThue")
                dr("TongTien") = sys_Utility.Sum_Col(dtFind, "TongTien")
                dtFind.Rows.Add(dr)
            End If


            ' Redraw is turned off while the grid is rebound and formatted, so it repaints once
            ' instead of after each change.
            g.Redraw = False
            g.DataSource = dtFind
            FormatGrid()
            g.Redraw = True
            ' Puts the cursor in the first data cell, but only when there is data to show.
            If dtFind.Rows.Count > 0 Then g.StartEditing(1, 1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnF6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF6.Click
        ' Reassigning the WithEvents field keeps this form's handler attached to the new dialog.
        ' This constructor takes 2 as its first argument, and the dialog opens through
        ' CheckFormIsLoad instead of ShowDialog.
        aaEventFinding = New S05F_DKL_CTTien(2, o, sec, lg)
        CheckFormIsLoad(aaEventFinding)
    End Sub
    Private Sub GetList()
        Try
            ' Every parameter is sent as NVarChar. Dates are converted to text by DateForSQL, and
            ' @Loai is fixed at 0.
            o.Add_NewCommand("S05S_GetList_CTTien", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            o.Add_MyParametersCommand("@TuNgay", SqlDbType.NVarChar, sys_Utility.DateForSQL(dTuNgay))
            o.Add_MyParametersCommand("@DenNgay", SqlDbType.NVarChar, sys_Utility.DateForSQL(dDenNgay))
            o.Add_MyParametersCommand("@LoaiPhieu", SqlDbType.NVarChar, strLoaiPhieu)
            o.Add_MyParametersCommand("@MaPhieu", SqlDbType.NVarChar, strMaPhieu)
            o.Add_MyParametersCommand("@HinhThuc", SqlDbType.NVarChar, strHinhThuc)
            o.Add_MyParametersCommand("@MaNV", SqlDbType.NVarChar, strMaNV)
            o.Add_MyParametersCommand("@MaKH", SqlDbType.NVarChar, strMaKH)
            o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            o.Add_MyParametersCommand("@Loai", SqlDbType.NVarChar, 0)

            dtFind = o.ExecCommand_ReturnTable(o.Get_NewCommand)
        Catch ex As Exception
            ' After the message, the error is rethrown so that aaEventFinding_aaEventFinding can
            ' close the form.
            MsgBox("Không lấy được dữ liệu." & vbCrLf & ex.Message, MsgBoxStyle.OkCancel, "Thong Bao")
            Throw ex
        End Try
    End Sub
    Private Sub FormatGrid()
        Try
            sys_Utility.SetFormatGrid(g, "S05F_BK_CTTien.g", o, lg)

            'Ẩn những cột không hiển thị
            For i As Integer = 1 To g.Cols.Count - 1
                ' A column whose saved width is 0, 1 or 2 is hidden. A negative width is left
                ' visible.
                If g.Cols(i).Width >= 0 And g.Cols(i).Width < 3 Then g.Cols(i).Visible = False

            Next

            ' The style is applied only when dtFind has rows; DoDLVaoLuoi then added a totals row,
            ' which is the last grid row.
            If dtFind.Rows.Count > 0 Then
                Dim cs As C1.Win.C1FlexGrid.CellStyle = g.Styles.Add("st")
                'Kieu chu, Mau nen tren luoi
                cs.BackColor = Color.Moccasin
                cs.ForeColor = Color.Red
                cs.Font = New Font("Arial", 10, FontStyle.Bold)


                ' Starts at Cols.Fixed so the row-header column keeps its own style.
                For j As Integer = g.Cols.Fixed To g.Cols.Count - 1
                    g.SetCellStyle(g.Rows.Count - 1, j, cs)
                Next
            End If
        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thông Báo")
        End Try
    End Sub

    Private Sub g_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles g.DoubleClick
        Try
            If g.Row <= 0 Then Exit Sub
            If g(g.Row, "ID1") = "" Then Exit Sub
            If g(g.Row, "ThuChi").ToString.ToLower = "Chi".ToLower Then
                Dim frm = New S05F_PhieuChiTien(g(g.Row, "ID1"), g(g.Row, "LoaiHT"), o, sec, lg, strUser)
                CheckFormIsLoad(frm)
            Else
                Dim frm = New S05F_PhieuThuTien(g(g.Row, "ID1"), g(g.Row, "LoaiHT"), o, sec, lg, strUser)
                CheckFormIsLoad(frm)
            End If
        Catch ex As Exception
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    Private Sub txtID2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtID2.Validated
        Try
            g.Redraw = False
            ' The typed text is escaped as in the payment list to keep the filter expression valid:
            ' typing a'b gives ID2 like '%a''b%'. The totals row (no ID1) stays last and sums the
            ' rows kept.
            Dim strFilter As String = "ID2 like '%" & S05F_BK_PhieuChiTien.EscapeLikeValue(Me.txtID2.aaText) & "%'"
            ' "or ID1 is null" keeps the totals row visible whatever the filter matches.
            dtFind.DefaultView.RowFilter = strFilter & " or ID1 is null"
            If dtFind.Rows.Count > 0 Then
                ' A separate copy holds only data rows that match the filter, so the totals row
                ' never counts itself. If the filter keeps TongTien 100 and 50, the last row shows
                ' 150.
                Dim dtShown As DataTable = New DataView(dtFind, "ID1 is not null and (" & strFilter & ")", "", DataViewRowState.CurrentRows).ToTable()
                For Each col As String In New String() {"TongThanhToan", "TienThue", "TongTien"}
                    dtFind.Rows(dtFind.Rows.Count - 1)(col) = sys_Utility.Sum_Col(dtShown, col)
                Next
            End If

            ' Formatting is reapplied after filtering so that hidden columns and the totals-row
            ' style stay in place.
            FormatGrid()
            g.Redraw = True
        Catch ex As Exception

        End Try

    End Sub
End Class
