''' <summary>
''' A search-criteria dialog. The constructors take the data connection, security object, language
''' and a payment-kind code, and Load fills the pickers and lists. However the form closes,
''' FormClosing raises aaEventFinding once with every criterion plus the find flag, so the caller
''' reacts to that event rather than to a dialog result. Closing by the window's own close box
''' leaves the flag as it was.
''' </summary>
Public Class S05F_DKL_PhieuThuTien
    '--------------------*-----------------
    '-- bFind = 0: Tu dong chay tim kiem
    '-- bFind = 1: Thoat khong tim kim
    Public Shadows Event aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal LoaiPhieu As String, ByVal MaPhieu As String, ByVal HinhThuc As String, ByVal MaNV As String, ByVal MaKH As String, ByVal bFind As Integer)
    '---
    Private find As Integer
    Private sec As sg_Sercurity.sg_Sercurity
    Private o As sys_ConData.sys_ConData
    Public lg As String = "v"
    Private strUser As String = ""
    Private strHinhThuc As String

    Private Sub btnNhan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNhan.Click
        find = 0
        Me.Close()
    End Sub

    Private Sub btnBoQua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBoQua.Click
        ' Only a 0 becomes 1, so a value such as 2 passed to the third constructor is raised
        ' unchanged on cancel.
        If find = 0 Then find = 1
        Me.Close()
    End Sub

    Private Sub S05F_DKL_PhieuThuTien_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Cursor = Cursors.WaitCursor
        ' Values are read from the controls at closing time, so the event carries what is on
        ' screen even on cancel, including the blank first rows of the staff and customer lists.
        RaiseEvent aaEventFinding(dtpTuNgay.aaValue, dtpDenNgay.aaValue, cboLoaiPhieu.aaValueCode, txtID2.aaText, cboHinhThuc.aaValueCode, cboMaNV.aaValueCode, cboMaKH.aaValueCode, find)
        Me.Cursor = Cursors.Default
    End Sub

#Region "-- Khoi tao cac ham ----"
    ''' <summary>
    ''' This constructor builds its own connection and security objects and defaults the payment
    ''' kind to TM.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        find = 0
        sec = New sg_Sercurity.sg_Sercurity
        lg = "v"
        o = New sys_ConData.sys_ConData
        strHinhThuc = "TM"
    End Sub
    Public Sub New(ByVal HinhThuc As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        find = 0
        sec = objSec
        lg = strLang
        o = objData
        strHinhThuc = HinhThuc
    End Sub
    Public Sub New(ByVal HinhThuc As String, ByVal ifind As Integer, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        find = ifind
        sec = objSec
        lg = strLang
        o = objData
        strHinhThuc = HinhThuc
    End Sub
#End Region
    Private Sub S05F_DKL_PhieuThuTien_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadData()
            sec.aaSet_Control(Me, lg)
        Catch ex As Exception
            ' Any load error is shown, then the form closes as a cancel, so no search runs.
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            btnBoQua_Click(Nothing, Nothing)
        End Try
    End Sub
    '------------------------------------------
    ' - Xet phim tat Esc de thoat
    '------------------------------------------
    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Esc cancels and Ctrl+N confirms, each only while its button is enabled and visible.
        If (e.KeyCode = Keys.Escape And btnBoQua.Enabled = True And btnBoQua.Visible = True) Then Me.btnBoQua_Click(Nothing, Nothing)
        If (e.KeyCode = Keys.N And e.Control = True And btnNhan.Enabled = True And btnNhan.Visible = True) Then Me.btnNhan_Click(Nothing, Nothing)
    End Sub
    Private Sub LoadData()
        Try
            ' The range runs from the first of the current month to now; on the 17th it starts on
            ' the 1st.
            dtpTuNgay.aaValue = New Date(Now.Year, Now.Month, 1)
            dtpDenNgay.aaValue = Now
            Dim oDM As New S00_DanhMuc.S00C_DanhMuc(o, lg)

            Dim dtNV As DataTable = oDM.GetCodeName_NhanVien
            ' A blank row inserted at index 0 and selected gives a no-choice option. The table
            ' needs Code and Name columns, or the assignment throws and Load turns it into a
            ' cancel.
            Dim drNV As DataRow = dtNV.NewRow
            drNV("Code") = "" : drNV("Name") = ""
            dtNV.Rows.InsertAt(drNV, 0)
            cboMaNV.aaDataSource = dtNV
            cboMaNV.aaSelectIndex = 0

            Dim dtKH As DataTable = oDM.GetCodeName_DoiTuong
            Dim drKH As DataRow = dtKH.NewRow
            drKH("Code") = "" : drKH("Name") = ""
            dtKH.Rows.InsertAt(drKH, 0)
            cboMaKH.aaDataSource = dtKH
            cboMaKH.aaSelectIndex = 0

            Dim dtLoaiPhieu As DataTable = oDM.GetCodeName_LoaiPhieuThu
            cboLoaiPhieu.aaDataSource = dtLoaiPhieu
            Dim dtHinhThuc As DataTable
            ' Only the exact code NH picks the NH list; anything else loads the TM list.
            If strHinhThuc = "NH" Then
                dtHinhThuc = oDM.GetCodeName_HinhThucTT_NH
            Else
                dtHinhThuc = oDM.GetCodeName_HinhThucTT_TM()
            End If
            cboHinhThuc.aaDataSource = dtHinhThuc
        Catch ex As Exception
            ' The error goes to Load's catch, which shows it and cancels.
            Throw ex
        End Try

    End Sub

End Class
