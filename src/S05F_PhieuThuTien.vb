' Declares the Windows Forms controls and form-level fields of a form derived from Template_4, and
' releases designer components on disposal. The controls include three grids, two-column combo
' boxes, date pickers, text boxes, buttons and link labels. The fields hold per-form state such as
' a security object, a status mode, a counter object and four FormSearch instances whose events
' can be handled.
Imports sg_Sercurity
Imports System.Data.SqlClient
Imports sys_InheritsForm
Imports S00_DanhMuc.cModDanhMuc
Imports C1.Win.C1FlexGrid
Imports sys_Utility
Imports sys_ConData
Imports sys_COUNTER

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class S05F_PhieuThuTien
    Inherits sys_InheritsForm.Template_4

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets any code in the same assembly reach these controls and lets event
    ''' handlers bind to them through Handles clauses, which are re-attached whenever a field is
    ''' assigned a new instance.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboMaKH As sg_Controls.sg_ComboTwoCol
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtID2 As sg_Controls.sg_TextBox
    Friend WithEvents dtpNgayHT As sg_Controls.sg_DateTimePicker
    Friend WithEvents dtpNgayLap As sg_Controls.sg_DateTimePicker
    Friend WithEvents txtDiaChi As sg_Controls.sg_TextBox
    Friend WithEvents cboMaNV As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtDienThoai As sg_Controls.sg_TextBox
    Friend WithEvents txtNguoiNop As sg_Controls.sg_TextBox
    Friend WithEvents txtLyDo As sg_Controls.sg_TextBox
    Friend WithEvents cboHinhThuc As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboLoaiPhieu As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtID1 As sg_Controls.sg_TextBox
    Friend WithEvents gTM As sg_Controls.sg_Grid
    Friend WithEvents gCN As sg_Controls.sg_Grid
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboThueSuat As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtTongThanhToan As sg_Controls.sg_TextBox
    Friend WithEvents txtTongTien As sg_Controls.sg_TextBox
    Friend WithEvents txtTienThue As sg_Controls.sg_TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents panThue As System.Windows.Forms.Panel
    Friend WithEvents gKH As sg_Controls.sg_Grid
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LnkKhoaSo As System.Windows.Forms.LinkLabel
    Friend WithEvents chkKhoaSo As sg_Controls.sg_CheckBox
    Friend WithEvents btnPhanBoTien As System.Windows.Forms.Button
    Friend WithEvents txtTienPhanBo As sg_Controls.sg_TextBox
    Friend WithEvents btnChonTatCaHoaDon As System.Windows.Forms.Button

    ''' <summary>
    ''' These plain Dim fields are private to the class and start as Nothing or an empty value until
    ''' code assigns them, so any use must follow that assignment.
    ''' </summary>
    Dim sec As sg_Sercurity.sg_Sercurity
    Dim strMaPhieu As String
    Dim dtInfo As DataTable

    Dim Mode As CStatus_Form.Status_Form
    Dim drInfo As DataRow
    Dim fCT As sys_COUNTER.sys_cCounter

    ''' <summary>
    ''' WithEvents means assigning a different FormSearch to one of these fields detaches handlers
    ''' from the old instance and attaches them to the new one.
    ''' </summary>
    Dim WithEvents sfPhi As FormSearch
    Dim WithEvents sfHoaDon As FormSearch
    Dim WithEvents sfBoPhan As FormSearch
    Dim WithEvents sfKH As FormSearch
    Dim strHinhThuc As String

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are only released on an explicit Dispose call, because during finalization
        ' managed objects may already be collected, and components is Nothing when the designer
        ' created none.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases so that Template_4 and Form perform their own cleanup.
        MyBase.Dispose(disposing)
    End Sub
End Class
