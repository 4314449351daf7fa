' Sets up the form's starting state through three constructors. Each one calls InitializeComponent
' first, then assigns the connection, security object, language, HinhThuc value and mode that the
' rest of the class reads. Every constructor also creates its own counter and four separate
' FormSearch instances, so search state is never shared between form instances. Only the
' constructor that takes MaPhieu opens in View mode; the other two open in Add mode with an empty
' strMaPhieu.
Imports sys_ExportExcel
Imports System.Windows.Forms
Imports sg_Controls.sg_Grid
Imports C1.Win.C1FlexGrid
Imports System.Data
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports sys_ConData.sys_ConData

Partial Public Class S05F_PhieuChiTien
    Inherits sys_InheritsForm.Template_4

    Public WithEvents btnF9 As System.Windows.Forms.Button
    Public WithEvents btnF3 As System.Windows.Forms.Button
    Public WithEvents btnF2 As System.Windows.Forms.Button
    Public WithEvents btnF4 As System.Windows.Forms.Button
    Public WithEvents btnF5 As System.Windows.Forms.Button

    ''' <summary>
    ''' None of the constructors assigns these DataTables or sdCT, so every instance starts with
    ''' empty tables and sdCT set to False.
    ''' </summary>
    Dim dtTM As New DataTable
    Dim dtCN As New DataTable
    Dim dtKH As New DataTable
    Dim sdCT As Boolean = False
    Dim dtPhi As New DataTable
    Dim dtHoaDon As New DataTable
    Dim dtSearchKH As New DataTable
    Dim dtBoPhan As New DataTable
    ''' <summary>
    ''' Creates its own sys_ConData and security objects, uses language "v" and HinhThuc "TM", and
    ''' never assigns strUser.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        o = New sys_ConData.sys_ConData
        sec = New sg_Sercurity.sg_Sercurity
        lg = "v"
        Mode = sys_InheritsForm.CStatus_Form.Status_Form.Add
        strMaPhieu = ""
        fCT = New sys_COUNTER.sys_cCounter
        sfPhi = New sys_Utility.FormSearch
        sfBoPhan = New sys_Utility.FormSearch
        sfHoaDon = New sys_Utility.FormSearch
        sfKH = New sys_Utility.FormSearch
        strHinhThuc = "TM"
    End Sub
    ''' <summary>
    ''' Uses the caller's connection and security objects instead of creating new ones, so the form
    ''' works through the same instances as its caller.
    ''' </summary>
    Public Sub New(ByVal HinhThuc As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        InitializeComponent()
        sec = objSec
        o = objData
        lg = strLang
        strUser = User
        Mode = sys_InheritsForm.CStatus_Form.Status_Form.Add
        strMaPhieu = ""
        strHinhThuc = HinhThuc
        fCT = New sys_COUNTER.sys_cCounter
        sfPhi = New sys_Utility.FormSearch
        sfBoPhan = New sys_Utility.FormSearch
        sfHoaDon = New sys_Utility.FormSearch
        sfKH = New sys_Utility.FormSearch
    End Sub
    Public Sub New(ByVal MaPhieu As String, ByVal HinhThuc As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        InitializeComponent()
        strMaPhieu = MaPhieu
        sec = objSec
        o = objData
        lg = strLang
        strUser = User
        strHinhThuc = HinhThuc
        Mode = sys_InheritsForm.CStatus_Form.Status_Form.View
        fCT = New sys_COUNTER.sys_cCounter
        sfPhi = New sys_Utility.FormSearch
        sfBoPhan = New sys_Utility.FormSearch
        sfHoaDon = New sys_Utility.FormSearch
        sfKH = New sys_Utility.FormSearch
    End Sub
End Class
