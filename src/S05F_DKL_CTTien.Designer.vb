<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class S05F_DKL_CTTien
    Inherits sys_InheritsForm.Template_4

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S05F_DKL_CTTien))
        Me.btnNhan = New System.Windows.Forms.Button
        Me.btnBoQua = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.dtpDenNgay = New sg_Controls.sg_DateTimePicker
        Me.dtpTuNgay = New sg_Controls.sg_DateTimePicker
        Me.txtID2 = New sg_Controls.sg_TextBox
        Me.cboHinhThuc = New sg_Controls.sg_ComboTwoCol
        Me.cboLoaiPhieu = New sg_Controls.sg_ComboTwoCol
        Me.cboMaNV = New sg_Controls.sg_ComboTwoCol
        Me.cboMaKH = New sg_Controls.sg_ComboTwoCol
        Me.SuspendLayout()
        '
        'btnF1
        '
        Me.btnF1.Location = New System.Drawing.Point(427, -1)
        Me.btnF1.TabIndex = 10
        '
        'btnF11
        '
        Me.btnF11.Location = New System.Drawing.Point(405, -1)
        Me.btnF11.TabIndex = 11
        '
        'btnESC
        '
        Me.btnESC.Location = New System.Drawing.Point(373, 319)
        Me.btnESC.Size = New System.Drawing.Size(65, 25)
        Me.btnESC.TabIndex = 9
        Me.btnESC.Visible = False
        '
        'btnNhan
        '
        Me.btnNhan.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNhan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNhan.Image = CType(resources.GetObject("btnNhan.Image"), System.Drawing.Image)
        Me.btnNhan.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNhan.Location = New System.Drawing.Point(13, 319)
        Me.btnNhan.Margin = New System.Windows.Forms.Padding(4)
        Me.btnNhan.Name = "btnNhan"
        Me.btnNhan.Size = New System.Drawing.Size(64, 25)
        Me.btnNhan.TabIndex = 7
        Me.btnNhan.Tag = "s"
        Me.btnNhan.Text = "Nhận"
        Me.btnNhan.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnNhan, "Ctrl+N")
        Me.btnNhan.UseVisualStyleBackColor = True
        '
        'btnBoQua
        '
        Me.btnBoQua.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBoQua.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBoQua.Image = CType(resources.GetObject("btnBoQua.Image"), System.Drawing.Image)
        Me.btnBoQua.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBoQua.Location = New System.Drawing.Point(78, 319)
        Me.btnBoQua.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBoQua.Name = "btnBoQua"
        Me.btnBoQua.Size = New System.Drawing.Size(64, 25)
        Me.btnBoQua.TabIndex = 8
        Me.btnBoQua.Tag = "s"
        Me.btnBoQua.Text = "Bỏ qua"
        Me.btnBoQua.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnBoQua, "Esc")
        Me.btnBoQua.UseVisualStyleBackColor = True
        '
        'dtpDenNgay
        '
        Me.dtpDenNgay.aaAcceptNextControl = True
        Me.dtpDenNgay.aaBorderLine = False
        Me.dtpDenNgay.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpDenNgay.aaLabel = "Đến ngày"
        Me.dtpDenNgay.aaLabelWidth = 100
        Me.dtpDenNgay.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpDenNgay.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpDenNgay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDenNgay.Location = New System.Drawing.Point(28, 41)
        Me.dtpDenNgay.Name = "dtpDenNgay"
        Me.dtpDenNgay.Size = New System.Drawing.Size(217, 24)
        Me.dtpDenNgay.TabIndex = 1
        '
        'dtpTuNgay
        '
        Me.dtpTuNgay.aaAcceptNextControl = True
        Me.dtpTuNgay.aaBorderLine = False
        Me.dtpTuNgay.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpTuNgay.aaLabel = "Từ ngày"
        Me.dtpTuNgay.aaLabelWidth = 100
        Me.dtpTuNgay.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpTuNgay.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpTuNgay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpTuNgay.Location = New System.Drawing.Point(28, 18)
        Me.dtpTuNgay.Name = "dtpTuNgay"
        Me.dtpTuNgay.Size = New System.Drawing.Size(217, 24)
        Me.dtpTuNgay.TabIndex = 0
        '
        'txtID2
        '
        Me.txtID2.aaAcceptNextControl = True
        Me.txtID2.aaBorderLine = False
        Me.txtID2.aaCustomFormat = "##,##0.########"
        Me.txtID2.aaDecimalPoint = False
        Me.txtID2.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtID2.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtID2.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtID2.aaFormatThousands = False
        Me.txtID2.aaLabel = "Mã phiếu"
        Me.txtID2.aaLabelSize = 10
        Me.txtID2.aaLabelWidth = 100
        Me.txtID2.aaMultiline = False
        Me.txtID2.aaOnlyNumber = False
        Me.txtID2.aaReadOnly = False
        Me.txtID2.aaSelectAllFocus = True
        Me.txtID2.aaText = ""
        Me.txtID2.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtID2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtID2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID2.Location = New System.Drawing.Point(28, 87)
        Me.txtID2.Name = "txtID2"
        Me.txtID2.Size = New System.Drawing.Size(372, 24)
        Me.txtID2.TabIndex = 3
        '
        'cboHinhThuc
        '
        Me.cboHinhThuc.aaAcceptNextControl = True
        Me.cboHinhThuc.aaBorderLine = False
        Me.cboHinhThuc.aaCodeWidth = 100
        Me.cboHinhThuc.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboHinhThuc.aaLabel = "Hình thức"
        Me.cboHinhThuc.aaLabelWidth = 100
        Me.cboHinhThuc.aaMaxDropDownItems = 3
        Me.cboHinhThuc.aaSelectIndex = -1
        Me.cboHinhThuc.aaValueCode = ""
        Me.cboHinhThuc.aaValueName = ""
        Me.cboHinhThuc.aaVisibleAddNew = False
        Me.cboHinhThuc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboHinhThuc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboHinhThuc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHinhThuc.Location = New System.Drawing.Point(28, 110)
        Me.cboHinhThuc.Name = "cboHinhThuc"
        Me.cboHinhThuc.Size = New System.Drawing.Size(372, 24)
        Me.cboHinhThuc.TabIndex = 4
        '
        'cboLoaiPhieu
        '
        Me.cboLoaiPhieu.aaAcceptNextControl = True
        Me.cboLoaiPhieu.aaBorderLine = False
        Me.cboLoaiPhieu.aaCodeWidth = 100
        Me.cboLoaiPhieu.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboLoaiPhieu.aaLabel = "Loại phiếu"
        Me.cboLoaiPhieu.aaLabelWidth = 100
        Me.cboLoaiPhieu.aaMaxDropDownItems = 3
        Me.cboLoaiPhieu.aaSelectIndex = -1
        Me.cboLoaiPhieu.aaValueCode = ""
        Me.cboLoaiPhieu.aaValueName = ""
        Me.cboLoaiPhieu.aaVisibleAddNew = False
        Me.cboLoaiPhieu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboLoaiPhieu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLoaiPhieu.Location = New System.Drawing.Point(28, 64)
        Me.cboLoaiPhieu.Name = "cboLoaiPhieu"
        Me.cboLoaiPhieu.Size = New System.Drawing.Size(372, 24)
        Me.cboLoaiPhieu.TabIndex = 2
        '
        'cboMaNV
        '
        Me.cboMaNV.aaAcceptNextControl = True
        Me.cboMaNV.aaBorderLine = False
        Me.cboMaNV.aaCodeWidth = 100
        Me.cboMaNV.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaNV.aaLabel = "NV lập phiếu"
        Me.cboMaNV.aaLabelWidth = 100
        Me.cboMaNV.aaMaxDropDownItems = 6
        Me.cboMaNV.aaSelectIndex = -1
        Me.cboMaNV.aaValueCode = ""
        Me.cboMaNV.aaValueName = ""
        Me.cboMaNV.aaVisibleAddNew = False
        Me.cboMaNV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaNV.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaNV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaNV.Location = New System.Drawing.Point(28, 133)
        Me.cboMaNV.Name = "cboMaNV"
        Me.cboMaNV.Size = New System.Drawing.Size(372, 24)
        Me.cboMaNV.TabIndex = 5
        '
        'cboMaKH
        '
        Me.cboMaKH.aaAcceptNextControl = True
        Me.cboMaKH.aaBorderLine = False
        Me.cboMaKH.aaCodeWidth = 100
        Me.cboMaKH.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaKH.aaLabel = "Mã khách"
        Me.cboMaKH.aaLabelWidth = 100
        Me.cboMaKH.aaMaxDropDownItems = 6
        Me.cboMaKH.aaSelectIndex = -1
        Me.cboMaKH.aaValueCode = ""
        Me.cboMaKH.aaValueName = ""
        Me.cboMaKH.aaVisibleAddNew = False
        Me.cboMaKH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaKH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaKH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaKH.Location = New System.Drawing.Point(28, 156)
        Me.cboMaKH.Name = "cboMaKH"
        Me.cboMaKH.Size = New System.Drawing.Size(372, 24)
        Me.cboMaKH.TabIndex = 6
        '
        'S05F_DKL_CTTien
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(451, 352)
        Me.ControlBox = False
        Me.Controls.Add(Me.cboMaKH)
        Me.Controls.Add(Me.cboHinhThuc)
        Me.Controls.Add(Me.cboLoaiPhieu)
        Me.Controls.Add(Me.cboMaNV)
        Me.Controls.Add(Me.txtID2)
        Me.Controls.Add(Me.dtpDenNgay)
        Me.Controls.Add(Me.dtpTuNgay)
        Me.Controls.Add(Me.btnBoQua)
        Me.Controls.Add(Me.btnNhan)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "S05F_DKL_CTTien"
        Me.Text = "DIEU KIEN LOC CHUNG TU TIEN"
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.Controls.SetChildIndex(Me.btnNhan, 0)
        Me.Controls.SetChildIndex(Me.btnBoQua, 0)
        Me.Controls.SetChildIndex(Me.dtpTuNgay, 0)
        Me.Controls.SetChildIndex(Me.dtpDenNgay, 0)
        Me.Controls.SetChildIndex(Me.txtID2, 0)
        Me.Controls.SetChildIndex(Me.cboMaNV, 0)
        Me.Controls.SetChildIndex(Me.cboLoaiPhieu, 0)
        Me.Controls.SetChildIndex(Me.cboHinhThuc, 0)
        Me.Controls.SetChildIndex(Me.cboMaKH, 0)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnNhan As System.Windows.Forms.Button
    Public WithEvents btnBoQua As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents dtpDenNgay As sg_Controls.sg_DateTimePicker
    Friend WithEvents dtpTuNgay As sg_Controls.sg_DateTimePicker
    Friend WithEvents txtID2 As sg_Controls.sg_TextBox
    Friend WithEvents cboHinhThuc As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboLoaiPhieu As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboMaNV As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboMaKH As sg_Controls.sg_ComboTwoCol

End Class
