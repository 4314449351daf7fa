' Collects search criteria for documents: a date range, document type, document ID, payment form,
' staff member and customer. The lookup lists come from S00C_DanhMuc when the form loads. The form
' returns nothing directly. Every close, whatever triggers it, raises aaEventFinding with the
' current control values and the find flag, so the subscriber decides from that flag whether to
' search. Confirming sets the flag to 0, and cancelling turns 0 into 1.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports sys_ConData
Imports sg_Sercurity.sg_Sercurity
Imports System.Drawing
Imports S00_DanhMuc

Public Class S05F_DKL_CTTien

#Region "Khai bao bien"
    ''' <summary>
    ''' Carries every filter value plus bFind and is raised from FormClosing, so subscribers receive
    ''' it after either button or any other close.
    ''' </summary>
    Public Event aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal LoaiPhieu As String, ByVal MaPhieu As String, ByVal HinhThuc As String, ByVal MaNV As String, ByVal MaKH As String, ByVal bFind As Integer)
    ''' <summary>
    ''' This is the outcome flag passed as bFind. It starts as the value given to the constructor (0
    ''' unless ifind is used) and is 0 after confirming.
    ''' </summary>
    Private find As Integer
    Private sec As sg_Sercurity.sg_Sercurity
    Private o As sys_ConData.sys_ConData
    Public lg As String = "v"

    Private strUser As String = ""
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        find = 0
        sec = New sg_Sercurity.sg_Sercurity
        lg = "v"
        o = New sys_ConData.sys_ConData
    End Sub
    Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        MyBase.New()
        Me.InitializeComponent()
        Me.find = 0
        Me.sec = objSec
        Me.lg = strLang
        Me.o = objData
    End Sub
    ''' <summary>
    ''' ifind seeds the flag, so a close that goes through neither button, such as the window's
    ''' close box, reports this value.
    ''' </summary>
    Public Sub New(ByVal ifind As Integer, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        MyBase.New()

        Me.InitializeComponent()
        Me.find = ifind
        Me.sec = objSec
        Me.lg = strLang
        Me.o = objData
    End Sub
#End Region

#Region "Form Region"

    Private Sub btnNhan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNhan.Click
        find = 0
        Me.Close()
    End Sub
    Private Sub btnBoQua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBoQua.Click
        ' Only 0 becomes 1, and any other nonzero value given through the constructor is kept,
        ' e.g. ifind = 2 closes with bFind = 2.
        If (find = 0) Then
            find = 1
        End If
        Me.Close()
    End Sub

    Private Sub S05F_DKL_CTTien_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Cursor = Cursors.WaitCursor
        ' Each combo sends its aaValueCode, so the blank first rows of the staff and customer
        ' lists report an empty code.
        RaiseEvent aaEventFinding(dtpTuNgay.aaValue, dtpDenNgay.aaValue, cboLoaiPhieu.aaValueCode, txtID2.aaText, cboHinhThuc.aaValueCode, cboMaNV.aaValueCode, cboMaKH.aaValueCode, find)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub S05F_DKL_CTTien_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Call LoadData()
            sec.aaSet_Control(Me, lg)
        Catch ex As Exception
            ' The error is shown, then the dialog closes as a cancel, so no search runs.
            MsgBox("Lỗi: " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            btnBoQua_Click(Nothing, Nothing)
        End Try
    End Sub

    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Shortcuts act only when the matching button is enabled and visible: Escape cancels
            ' and Ctrl+N confirms.
            If btnBoQua.Enabled And btnBoQua.Visible Then
                btnBoQua_Click(Nothing, Nothing)
            End If
        End If

        If e.KeyCode = Keys.N And e.Control Then
            If btnNhan.Enabled And btnNhan.Visible Then
                btnNhan_Click(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub LoadData()
        Try
            ' The default range runs from the first day of the current month to the current
            ' moment.
            dtpTuNgay.aaValue = New Date(Now.Year, Now.Month, 1)
            dtpDenNgay.aaValue = Now

            Dim oDM As New S00C_DanhMuc(Me.o, Me.lg)
            Dim dtblNV As DataTable = oDM.GetCodeName_NhanVien()
            ' A row with empty Code and Name is put at index 0 and selected, so the staff filter
            ' starts empty, and the customer list gets the same treatment. The type and
            ' payment-form lists get no such row.
            Dim rwnhb As DataRow = dtblNV.NewRow
            With rwnhb
                .Item("Code") = ""
                .Item("Name") = ""
            End With
            dtblNV.Rows.InsertAt(rwnhb, 0)
            cboMaNV.aaDataSource = dtblNV
            cboMaNV.aaSelectIndex = 0

            Dim dtblDT As DataTable = oDM.GetCodeName_DoiTuong()
            Dim rwnddt As DataRow = dtblDT.NewRow
            With rwnddt
                .Item("Code") = ""
                .Item("Name") = ""
            End With
            dtblDT.Rows.InsertAt(rwnddt, 0)
            cboMaKH.aaDataSource = dtblDT
            cboMaKH.aaSelectIndex = 0

            Dim dtLP As DataTable = oDM.GetCodeName_LoaiPhieuTC()
            cboLoaiPhieu.aaDataSource = dtLP

            Dim dthttt As DataTable = oDM.GetCodeName_HinhThucTT()
            cboHinhThuc.aaDataSource = dthttt

        Catch ex As Exception
            ' Rethrown so the Load handler shows the message and closes the form as a cancel.
            Throw ex
        End Try
    End Sub

#End Region

End Class
