' Sets up the receipt voucher form through three constructors that differ only in where their
' inputs come from and which mode they start in. Each constructor first builds the designer
' controls, then writes the data connection, language and, when passed in, the user into shared
' members of S05M_ThuChiTien, so the most recently created form decides their values. Instance
' state covers security, payment type, mode, voucher code, a counter and four search helpers.
Imports C1.Win.C1FlexGrid
Imports sys_InheritsForm
Imports sg_Controls
Imports sg_Sercurity

Partial Public Class S05F_PhieuThuTien
    Inherits sys_InheritsForm.Template_4

    Public WithEvents btnF9 As System.Windows.Forms.Button
    Public WithEvents btnF3 As System.Windows.Forms.Button
    Public WithEvents btnF2 As System.Windows.Forms.Button
    Public WithEvents btnF4 As System.Windows.Forms.Button
    Public WithEvents btnF5 As System.Windows.Forms.Button

#Region "Khai bao bien"
    ''' <summary>
    ''' Each table starts as an empty DataTable rather than Nothing.
    ''' </summary>
    Dim dtTM As New DataTable
    Dim dtCN As New DataTable
    Dim dtKH As New DataTable
    Dim sdCT As Boolean = False
    Dim dtPhi As New DataTable
    Dim dtHoaDon As New DataTable
    Dim dtSearchKH As New DataTable
    Dim dtBoPhan As New DataTable
#End Region

#Region "Phuong thuc khoi tao"
    Public Sub New()
        InitializeComponent()
        ' These are shared members, so this replaces the connection and language for all code
        ' reading them, not only this form.
        S05M_ThuChiTien.o = New sys_ConData.sys_ConData
        sec = New sg_Sercurity.sg_Sercurity
        ' strUser is not assigned here, so it keeps whatever value the shared member already
        ' holds.
        S05M_ThuChiTien.lg = "v"
        strHinhThuc = "TM"
        Mode = CStatus_Form.Status_Form.Add
        strMaPhieu = ""
        ' Each form gets its own counter and four separate search helpers, so searches on one form
        ' do not share state with another.
        fCT = New sys_COUNTER.sys_cCounter
        sfPhi = New sys_Utility.FormSearch
        sfHoaDon = New sys_Utility.FormSearch
        sfBoPhan = New sys_Utility.FormSearch
        sfKH = New sys_Utility.FormSearch
    End Sub

    ''' <summary>
    ''' Starts a blank voucher in Add mode, with HinhThuc taking the place of the default "TM".
    ''' </summary>
    Public Sub New(ByVal HinhThuc As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        InitializeComponent()
        sec = objSec
        S05M_ThuChiTien.o = objData
        S05M_ThuChiTien.lg = strLang
        S05M_ThuChiTien.strUser = User
        strHinhThuc = HinhThuc
        Mode = CStatus_Form.Status_Form.Add
        strMaPhieu = ""
        fCT = New sys_COUNTER.sys_cCounter
        sfPhi = New sys_Utility.FormSearch
        sfHoaDon = New sys_Utility.FormSearch
        sfBoPhan = New sys_Utility.FormSearch
        sfKH = New sys_Utility.FormSearch
    End Sub

    ''' <summary>
    ''' The only constructor that sets strMaPhieu to a voucher code and starts in View mode.
    ''' The other two leave strMaPhieu empty and start in Add.
    ''' </summary>
    Public Sub New(ByVal MaPhieu As String, ByVal HinhThuc As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        InitializeComponent()
        ' With Mode set to View below, this code selects which voucher the form shows.
        strMaPhieu = MaPhieu
        sec = objSec
        S05M_ThuChiTien.o = objData
        S05M_ThuChiTien.lg = strLang
        S05M_ThuChiTien.strUser = User
        strHinhThuc = HinhThuc
        Mode = CStatus_Form.Status_Form.View
        fCT = New sys_COUNTER.sys_cCounter
        sfPhi = New sys_Utility.FormSearch
        sfHoaDon = New sys_Utility.FormSearch
        sfBoPhan = New sys_Utility.FormSearch
        sfKH = New sys_Utility.FormSearch
    End Sub
#End Region

End Class
