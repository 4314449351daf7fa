' Declares the designer half of a partial form class inheriting Template_4. It holds the form's
' controls as WithEvents fields, private state the rest of the class can share, and a Dispose
' override. Because the fields are WithEvents, Handles clauses in the class can bind to the grids,
' combos, text boxes, buttons and links. Dispose releases the component container and then defers
' to the base form.
Imports System.Windows.Forms
Imports sys_InheritsForm.CStatus_Form
Imports sys_Utility
Imports S00_DanhMuc.S00T_DanhMuc
Imports POSReport.POSReport

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class S05F_PhieuChiTien
    Inherits sys_InheritsForm.Template_4

    ''' <summary>
    ''' Container for designer-created components. Dispose checks it for Nothing because it is not
    ''' assigned anywhere in this part.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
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
    ''' Private state for the form's methods. Mode holds a Status_Form value from CStatus_Form,
    ''' whose members are imported above so they can be named without qualification.
    ''' </summary>
    Private sec As sg_Sercurity.sg_Sercurity
    Private strMaPhieu As String
    Private dtInfo As DataTable
    Private Mode As sys_InheritsForm.CStatus_Form.Status_Form

    Private drInfo As DataRow


    Private fCT As sys_COUNTER.sys_cCounter

    ''' <summary>
    ''' These FormSearch fields are declared WithEvents so Handles clauses can bind to events they
    ''' raise.
    ''' </summary>
    Private WithEvents sfPhi As FormSearch
    Private WithEvents sfBoPhan As FormSearch
    Private WithEvents sfHoaDon As FormSearch
    Private WithEvents sfKH As FormSearch
    Private strHinhThuc As String

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, so a call with False leaves
        ' them alone. MyBase.Dispose runs in both cases, after the components are released.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
