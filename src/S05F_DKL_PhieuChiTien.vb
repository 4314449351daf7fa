' Builds a filter dialog whose settings reach the caller only through aaEventFinding, which is
' raised as the form closes. Load fills the date pickers and lookup combos from S00C_DanhMuc,
' using the sys_ConData object and language code, and then sec applies its control settings. The
' buttons, or Escape and Ctrl+N, only set find and close the form, and FormClosing passes every
' control value plus find to subscribers.
Imports S00_DanhMuc
Imports sys_ConData
Imports sg_Sercurity

Public Class S05F_DKL_PhieuChiTien

    Public Event aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, _
                                ByVal LoaiPhieu As String, ByVal MaPhieu As String, _
                                ByVal HinhThuc As String, ByVal MaNV As String, _
                                ByVal MaKH As String, _
                                ByVal bFind As Integer)


    ''' <summary>
    ''' Sent as bFind: 0 after btnNhan, 1 after btnBoQua when it was 0, and otherwise the value
    ''' given to the constructor; closing by any other route sends it unchanged.
    ''' </summary>
    Dim find As Integer
    Dim sec As sg_Sercurity.sg_Sercurity
    Private o As sys_ConData.sys_ConData
    Public lg As String = "v"
    Dim strUser As String = ""
    Dim strHinhThuc As String

    Private Sub btnNhan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNhan.Click
        find = 0
        Me.Close()
    End Sub

    Private Sub btnBoQua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBoQua.Click

        ' A nonzero find set through the constructor is kept, so only the default 0 becomes 1.
        If (find = 0) Then find = 1

        Me.Close()
    End Sub

    Private Sub S05F_DKL_PhieuChiTien_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Cursor = Cursors.WaitCursor
        ' Raised on every close path, including the window's own close button, so the caller
        ' receives the current control values each time.
        RaiseEvent aaEventFinding(dtpTuNgay.aaValue, dtpDenNgay.aaValue, cboLoaiPhieu.aaValueCode, _
            txtID2.aaText, cboHinhThuc.aaValueCode, cboMaNV.aaValueCode, cboMaKH.aaValueCode, find)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Creates its own data and security objects and defaults to the TM list, while the other
    ''' constructors use the objects the caller passes in.
    ''' </summary>
    Sub New()
        InitializeComponent()
        find = 0
        sec = New sg_Sercurity.sg_Sercurity()
        lg = "v"
        o = New sys_ConData.sys_ConData
        strHinhThuc = "TM"
    End Sub
    Sub New(ByVal HinhThuc As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        InitializeComponent()
        find = 0
        sec = objSec
        lg = strLang
        o = objData
        strHinhThuc = HinhThuc
    End Sub
    Sub New(ByVal HinhThuc As String, ByVal ifind As Integer, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        InitializeComponent()
        find = ifind
        sec = objSec
        lg = strLang
        o = objData
        strHinhThuc = HinhThuc
    End Sub
    Private Sub S05F_DKL_PhieuChiTien_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            LoadData()
            sec.aaSet_Control(Me, lg)
        Catch ex As Exception
            ' The error is shown, then the dialog closes as a cancel, so no search runs.
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            btnBoQua_Click(Nothing, Nothing)
        End Try

    End Sub
    Private Sub MyFrom_KeyDown(ByVal sender As Object, _
                        ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape And btnBoQua.Enabled And btnBoQua.Visible Then btnBoQua_Click(Nothing, Nothing)
        If e.KeyCode = Keys.N And e.Control And btnNhan.Enabled And btnNhan.Visible Then btnNhan_Click(Nothing, Nothing)


    End Sub
    Private Sub LoadData()

        Try
            ' The default range runs from the first day of the current month to now, for example
            ' day 1 through day 17 when the dialog opens on the 17th.
            dtpTuNgay.aaValue = New Date(Now.Year, Now.Month, 1)
            dtpDenNgay.aaValue = Now

            Dim s00 As New S00C_DanhMuc(o, lg)

            '-------Nhan vien-----------
            Dim tbNV As DataTable = s00.GetCodeName_NhanVien
            ' A blank row inserted at index 0 is selected, so by default an empty Code goes out as
            ' MaNV; the customer list below does the same.
            Dim newrowNV As DataRow = tbNV.NewRow
            newrowNV.Item("Code") = "" : newrowNV.Item("Name") = ""
            tbNV.Rows.InsertAt(newrowNV, 0)
            cboMaNV.aaDataSource = tbNV
            cboMaNV.aaSelectIndex = 0

            '-------Khach-----------
            Dim tbKH As DataTable = s00.GetCodeName_DoiTuong
            Dim newrowKH As DataRow = tbKH.NewRow
            newrowKH.Item("Code") = "" : newrowKH.Item("Name") = ""
            tbKH.Rows.InsertAt(newrowKH, 0)
            cboMaKH.aaDataSource = tbKH
            cboMaKH.aaSelectIndex = 0

            '-Loai chi phi----------
            Dim tbLoai As DataTable = s00.GetCodeName_LoaiPhieuChi
            cboLoaiPhieu.aaDataSource = tbLoai

            'cboHinhThuc
            Dim tbHT As DataTable
            ' Only NH loads the _NH list; any other value, including TM or an empty string, loads
            ' the _TM list.
            If strHinhThuc = "NH" Then
                tbHT = s00.GetCodeName_HinhThucTT_NH
            Else
                tbHT = s00.GetCodeName_HinhThucTT_TM
            End If
            cboHinhThuc.aaDataSource = tbHT

            '-------------------------------
        Catch ex As Exception
            ' Rethrown so that the Load handler shows the message and cancels the dialog.
            Throw ex
        End Try

    End Sub

End Class
