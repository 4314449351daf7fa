Partial Class S05F_PhieuThuTien
    Inherits sys_InheritsForm.Template_4

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S05F_PhieuThuTien))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboHinhThuc = New sg_Controls.sg_ComboTwoCol()
        Me.cboLoaiPhieu = New sg_Controls.sg_ComboTwoCol()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtID2 = New sg_Controls.sg_TextBox()
        Me.dtpNgayHT = New sg_Controls.sg_DateTimePicker()
        Me.dtpNgayLap = New sg_Controls.sg_DateTimePicker()
        Me.cboMaNV = New sg_Controls.sg_ComboTwoCol()
        Me.LnkKhoaSo = New System.Windows.Forms.LinkLabel()
        Me.chkKhoaSo = New sg_Controls.sg_CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNguoiNop = New sg_Controls.sg_TextBox()
        Me.txtLyDo = New sg_Controls.sg_TextBox()
        Me.cboMaKH = New sg_Controls.sg_ComboTwoCol()
        Me.txtDiaChi = New sg_Controls.sg_TextBox()
        Me.txtDienThoai = New sg_Controls.sg_TextBox()
        Me.txtID1 = New sg_Controls.sg_TextBox()
        Me.gTM = New sg_Controls.sg_Grid()
        Me.gCN = New sg_Controls.sg_Grid()
        Me.cboThueSuat = New sg_Controls.sg_ComboTwoCol()
        Me.txtTongThanhToan = New sg_Controls.sg_TextBox()
        Me.txtTongTien = New sg_Controls.sg_TextBox()
        Me.txtTienThue = New sg_Controls.sg_TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnF9 = New System.Windows.Forms.Button()
        Me.btnF3 = New System.Windows.Forms.Button()
        Me.btnF2 = New System.Windows.Forms.Button()
        Me.btnF4 = New System.Windows.Forms.Button()
        Me.btnF5 = New System.Windows.Forms.Button()
        Me.panThue = New System.Windows.Forms.Panel()
        Me.gKH = New sg_Controls.sg_Grid()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.btnPhanBoTien = New System.Windows.Forms.Button()
        Me.txtTienPhanBo = New sg_Controls.sg_TextBox()
        Me.btnChonTatCaHoaDon = New System.Windows.Forms.Button()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gTM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gCN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panThue.SuspendLayout()
        CType(Me.gKH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnESC
        '
        Me.btnESC.TabIndex = 10
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(1, 2)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnPhanBoTien)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtTienPhanBo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboHinhThuc)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboLoaiPhieu)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtID2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpNgayHT)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpNgayLap)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboMaNV)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnChonTatCaHoaDon)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LnkKhoaSo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.chkKhoaSo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtNguoiNop)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtLyDo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboMaKH)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtDiaChi)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtDienThoai)
        Me.SplitContainer1.Size = New System.Drawing.Size(782, 149)
        Me.SplitContainer1.SplitterDistance = 402
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.TabStop = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(381, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 16)
        Me.Label3.TabIndex = 129
        Me.Label3.Tag = "s,l"
        Me.Label3.Text = "*"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(380, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 16)
        Me.Label2.TabIndex = 128
        Me.Label2.Tag = "s,l"
        Me.Label2.Text = "*"
        '
        'cboHinhThuc
        '
        Me.cboHinhThuc.aaAcceptNextControl = True
        Me.cboHinhThuc.aaBorderLine = False
        Me.cboHinhThuc.aaCodeWidth = 100
        Me.cboHinhThuc.aaField3 = ""
        Me.cboHinhThuc.aaField4 = ""
        Me.cboHinhThuc.aaField5 = ""
        Me.cboHinhThuc.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboHinhThuc.aaLabel = "Hình thức"
        Me.cboHinhThuc.aaLabelWidth = 100
        Me.cboHinhThuc.aaListColWidth = "100,100,100,100"
        Me.cboHinhThuc.aaMaxDropDownItems = 3
        Me.cboHinhThuc.aaSelectIndex = -1
        Me.cboHinhThuc.aaValueCode = ""
        Me.cboHinhThuc.aaValueName = ""
        Me.cboHinhThuc.aaVisibleAddNew = False
        Me.cboHinhThuc.aaVisibleText = True
        Me.cboHinhThuc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboHinhThuc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboHinhThuc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHinhThuc.Location = New System.Drawing.Point(6, 75)
        Me.cboHinhThuc.Name = "cboHinhThuc"
        Me.cboHinhThuc.Size = New System.Drawing.Size(372, 24)
        Me.cboHinhThuc.TabIndex = 4
        '
        'cboLoaiPhieu
        '
        Me.cboLoaiPhieu.aaAcceptNextControl = True
        Me.cboLoaiPhieu.aaBorderLine = False
        Me.cboLoaiPhieu.aaCodeWidth = 100
        Me.cboLoaiPhieu.aaField3 = ""
        Me.cboLoaiPhieu.aaField4 = ""
        Me.cboLoaiPhieu.aaField5 = ""
        Me.cboLoaiPhieu.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboLoaiPhieu.aaLabel = "Loại phiếu"
        Me.cboLoaiPhieu.aaLabelWidth = 100
        Me.cboLoaiPhieu.aaListColWidth = "100,100,100,100"
        Me.cboLoaiPhieu.aaMaxDropDownItems = 4
        Me.cboLoaiPhieu.aaSelectIndex = -1
        Me.cboLoaiPhieu.aaValueCode = ""
        Me.cboLoaiPhieu.aaValueName = ""
        Me.cboLoaiPhieu.aaVisibleAddNew = False
        Me.cboLoaiPhieu.aaVisibleText = True
        Me.cboLoaiPhieu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLoaiPhieu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboLoaiPhieu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLoaiPhieu.Location = New System.Drawing.Point(6, 6)
        Me.cboLoaiPhieu.Name = "cboLoaiPhieu"
        Me.cboLoaiPhieu.Size = New System.Drawing.Size(372, 24)
        Me.cboLoaiPhieu.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(380, 102)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(13, 16)
        Me.Label6.TabIndex = 125
        Me.Label6.Tag = "s,l"
        Me.Label6.Text = "*"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(380, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(13, 16)
        Me.Label4.TabIndex = 123
        Me.Label4.Tag = "s,l"
        Me.Label4.Text = "*"
        '
        'txtID2
        '
        Me.txtID2.aaAcceptNextControl = True
        Me.txtID2.aaBorderLine = False
        Me.txtID2.aaCustomFormat = "##,##0.########"
        Me.txtID2.aaDecimalPoint = False
        Me.txtID2.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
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
        Me.txtID2.aaVisibleText = True
        Me.txtID2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtID2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtID2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID2.Location = New System.Drawing.Point(6, 29)
        Me.txtID2.Name = "txtID2"
        Me.txtID2.Size = New System.Drawing.Size(372, 24)
        Me.txtID2.TabIndex = 1
        '
        'dtpNgayHT
        '
        Me.dtpNgayHT.aaAcceptNextControl = True
        Me.dtpNgayHT.aaBorderLine = False
        Me.dtpNgayHT.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayHT.aaLabel = "Ngày HT"
        Me.dtpNgayHT.aaLabelWidth = 70
        Me.dtpNgayHT.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2012, 6, 20, 0, 0, 0, 0), New Date(2012, 6, 20, 0, 0, 0, 0))
        Me.dtpNgayHT.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayHT.aaVisibleText = True
        Me.dtpNgayHT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpNgayHT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayHT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayHT.Location = New System.Drawing.Point(210, 52)
        Me.dtpNgayHT.Name = "dtpNgayHT"
        Me.dtpNgayHT.Size = New System.Drawing.Size(168, 24)
        Me.dtpNgayHT.TabIndex = 3
        '
        'dtpNgayLap
        '
        Me.dtpNgayLap.aaAcceptNextControl = True
        Me.dtpNgayLap.aaBorderLine = False
        Me.dtpNgayLap.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayLap.aaLabel = "Ngày lập"
        Me.dtpNgayLap.aaLabelWidth = 100
        Me.dtpNgayLap.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2012, 6, 20, 0, 0, 0, 0), New Date(2012, 6, 20, 0, 0, 0, 0))
        Me.dtpNgayLap.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayLap.aaVisibleText = True
        Me.dtpNgayLap.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayLap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayLap.Location = New System.Drawing.Point(6, 52)
        Me.dtpNgayLap.Name = "dtpNgayLap"
        Me.dtpNgayLap.Size = New System.Drawing.Size(202, 24)
        Me.dtpNgayLap.TabIndex = 2
        '
        'cboMaNV
        '
        Me.cboMaNV.aaAcceptNextControl = True
        Me.cboMaNV.aaBorderLine = False
        Me.cboMaNV.aaCodeWidth = 100
        Me.cboMaNV.aaField3 = ""
        Me.cboMaNV.aaField4 = ""
        Me.cboMaNV.aaField5 = ""
        Me.cboMaNV.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaNV.aaLabel = "NV lập phiếu"
        Me.cboMaNV.aaLabelWidth = 100
        Me.cboMaNV.aaListColWidth = "100,100,100,100"
        Me.cboMaNV.aaMaxDropDownItems = 6
        Me.cboMaNV.aaSelectIndex = -1
        Me.cboMaNV.aaValueCode = ""
        Me.cboMaNV.aaValueName = ""
        Me.cboMaNV.aaVisibleAddNew = False
        Me.cboMaNV.aaVisibleText = True
        Me.cboMaNV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaNV.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaNV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaNV.Location = New System.Drawing.Point(6, 98)
        Me.cboMaNV.Name = "cboMaNV"
        Me.cboMaNV.Size = New System.Drawing.Size(372, 24)
        Me.cboMaNV.TabIndex = 5
        '
        'LnkKhoaSo
        '
        Me.LnkKhoaSo.AutoSize = True
        Me.LnkKhoaSo.Location = New System.Drawing.Point(0, 125)
        Me.LnkKhoaSo.Name = "LnkKhoaSo"
        Me.LnkKhoaSo.Size = New System.Drawing.Size(114, 16)
        Me.LnkKhoaSo.TabIndex = 156
        Me.LnkKhoaSo.TabStop = True
        Me.LnkKhoaSo.Text = "Khóa sổ chứng từ"
        Me.LnkKhoaSo.Visible = False
        '
        'chkKhoaSo
        '
        Me.chkKhoaSo.aaAcceptNextControl = True
        Me.chkKhoaSo.aaChecked = False
        Me.chkKhoaSo.aaEnterNextControl = True
        Me.chkKhoaSo.aaLabel = "Khóa sổ chứng từ"
        Me.chkKhoaSo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkKhoaSo.AutoSize = True
        Me.chkKhoaSo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKhoaSo.Location = New System.Drawing.Point(228, 123)
        Me.chkKhoaSo.Margin = New System.Windows.Forms.Padding(4)
        Me.chkKhoaSo.Name = "chkKhoaSo"
        Me.chkKhoaSo.Size = New System.Drawing.Size(128, 20)
        Me.chkKhoaSo.TabIndex = 155
        Me.chkKhoaSo.Text = "Khóa sổ chứng từ"
        Me.chkKhoaSo.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(361, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 16)
        Me.Label1.TabIndex = 126
        Me.Label1.Tag = "s,l"
        Me.Label1.Text = "*"
        '
        'txtNguoiNop
        '
        Me.txtNguoiNop.aaAcceptNextControl = True
        Me.txtNguoiNop.aaBorderLine = False
        Me.txtNguoiNop.aaCustomFormat = "##,##0.########"
        Me.txtNguoiNop.aaDecimalPoint = False
        Me.txtNguoiNop.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtNguoiNop.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNguoiNop.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtNguoiNop.aaFormatThousands = False
        Me.txtNguoiNop.aaLabel = "Người nộp tiền"
        Me.txtNguoiNop.aaLabelSize = 10
        Me.txtNguoiNop.aaLabelWidth = 100
        Me.txtNguoiNop.aaMultiline = False
        Me.txtNguoiNop.aaOnlyNumber = False
        Me.txtNguoiNop.aaReadOnly = False
        Me.txtNguoiNop.aaSelectAllFocus = True
        Me.txtNguoiNop.aaText = ""
        Me.txtNguoiNop.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtNguoiNop.aaVisibleText = True
        Me.txtNguoiNop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNguoiNop.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtNguoiNop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNguoiNop.Location = New System.Drawing.Point(3, 98)
        Me.txtNguoiNop.Name = "txtNguoiNop"
        Me.txtNguoiNop.Size = New System.Drawing.Size(355, 24)
        Me.txtNguoiNop.TabIndex = 4
        '
        'txtLyDo
        '
        Me.txtLyDo.aaAcceptNextControl = True
        Me.txtLyDo.aaBorderLine = False
        Me.txtLyDo.aaCustomFormat = "##,##0.########"
        Me.txtLyDo.aaDecimalPoint = False
        Me.txtLyDo.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtLyDo.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLyDo.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtLyDo.aaFormatThousands = False
        Me.txtLyDo.aaLabel = "Lý do nộp"
        Me.txtLyDo.aaLabelSize = 10
        Me.txtLyDo.aaLabelWidth = 100
        Me.txtLyDo.aaMultiline = False
        Me.txtLyDo.aaOnlyNumber = False
        Me.txtLyDo.aaReadOnly = False
        Me.txtLyDo.aaSelectAllFocus = True
        Me.txtLyDo.aaText = ""
        Me.txtLyDo.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtLyDo.aaVisibleText = True
        Me.txtLyDo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLyDo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtLyDo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLyDo.Location = New System.Drawing.Point(3, 75)
        Me.txtLyDo.Name = "txtLyDo"
        Me.txtLyDo.Size = New System.Drawing.Size(355, 24)
        Me.txtLyDo.TabIndex = 3
        '
        'cboMaKH
        '
        Me.cboMaKH.aaAcceptNextControl = True
        Me.cboMaKH.aaBorderLine = False
        Me.cboMaKH.aaCodeWidth = 100
        Me.cboMaKH.aaField3 = ""
        Me.cboMaKH.aaField4 = ""
        Me.cboMaKH.aaField5 = ""
        Me.cboMaKH.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaKH.aaLabel = "Mã khách"
        Me.cboMaKH.aaLabelWidth = 100
        Me.cboMaKH.aaListColWidth = "100,100,100,100"
        Me.cboMaKH.aaMaxDropDownItems = 6
        Me.cboMaKH.aaSelectIndex = -1
        Me.cboMaKH.aaValueCode = ""
        Me.cboMaKH.aaValueName = ""
        Me.cboMaKH.aaVisibleAddNew = False
        Me.cboMaKH.aaVisibleText = True
        Me.cboMaKH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaKH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaKH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaKH.Location = New System.Drawing.Point(3, 6)
        Me.cboMaKH.Name = "cboMaKH"
        Me.cboMaKH.Size = New System.Drawing.Size(355, 24)
        Me.cboMaKH.TabIndex = 0
        '
        'txtDiaChi
        '
        Me.txtDiaChi.aaAcceptNextControl = True
        Me.txtDiaChi.aaBorderLine = False
        Me.txtDiaChi.aaCustomFormat = "##,##0.########"
        Me.txtDiaChi.aaDecimalPoint = False
        Me.txtDiaChi.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtDiaChi.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiaChi.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtDiaChi.aaFormatThousands = False
        Me.txtDiaChi.aaLabel = "Địa chỉ"
        Me.txtDiaChi.aaLabelSize = 10
        Me.txtDiaChi.aaLabelWidth = 100
        Me.txtDiaChi.aaMultiline = False
        Me.txtDiaChi.aaOnlyNumber = False
        Me.txtDiaChi.aaReadOnly = False
        Me.txtDiaChi.aaSelectAllFocus = True
        Me.txtDiaChi.aaText = ""
        Me.txtDiaChi.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDiaChi.aaVisibleText = True
        Me.txtDiaChi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDiaChi.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtDiaChi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDiaChi.Location = New System.Drawing.Point(3, 29)
        Me.txtDiaChi.Name = "txtDiaChi"
        Me.txtDiaChi.Size = New System.Drawing.Size(355, 24)
        Me.txtDiaChi.TabIndex = 1
        '
        'txtDienThoai
        '
        Me.txtDienThoai.aaAcceptNextControl = True
        Me.txtDienThoai.aaBorderLine = False
        Me.txtDienThoai.aaCustomFormat = "##,##0.########"
        Me.txtDienThoai.aaDecimalPoint = False
        Me.txtDienThoai.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtDienThoai.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDienThoai.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtDienThoai.aaFormatThousands = False
        Me.txtDienThoai.aaLabel = "Điện thoại"
        Me.txtDienThoai.aaLabelSize = 10
        Me.txtDienThoai.aaLabelWidth = 100
        Me.txtDienThoai.aaMultiline = False
        Me.txtDienThoai.aaOnlyNumber = False
        Me.txtDienThoai.aaReadOnly = False
        Me.txtDienThoai.aaSelectAllFocus = True
        Me.txtDienThoai.aaText = ""
        Me.txtDienThoai.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDienThoai.aaVisibleText = True
        Me.txtDienThoai.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDienThoai.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtDienThoai.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDienThoai.Location = New System.Drawing.Point(3, 52)
        Me.txtDienThoai.Name = "txtDienThoai"
        Me.txtDienThoai.Size = New System.Drawing.Size(355, 24)
        Me.txtDienThoai.TabIndex = 2
        '
        'txtID1
        '
        Me.txtID1.aaAcceptNextControl = True
        Me.txtID1.aaBorderLine = False
        Me.txtID1.aaCustomFormat = "##,##0.########"
        Me.txtID1.aaDecimalPoint = False
        Me.txtID1.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtID1.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtID1.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtID1.aaFormatThousands = False
        Me.txtID1.aaLabel = "Mã phiếu(ẩn)"
        Me.txtID1.aaLabelSize = 10
        Me.txtID1.aaLabelWidth = 90
        Me.txtID1.aaMultiline = False
        Me.txtID1.aaOnlyNumber = False
        Me.txtID1.aaReadOnly = False
        Me.txtID1.aaSelectAllFocus = True
        Me.txtID1.aaText = ""
        Me.txtID1.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtID1.aaVisibleText = True
        Me.txtID1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtID1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID1.Location = New System.Drawing.Point(169, 534)
        Me.txtID1.Name = "txtID1"
        Me.txtID1.Size = New System.Drawing.Size(101, 24)
        Me.txtID1.TabIndex = 72
        Me.txtID1.TabStop = False
        Me.txtID1.Visible = False
        '
        'gTM
        '
        Me.gTM.aaColNotNull = "MaPhi"
        Me.gTM.aaCopy = False
        Me.gTM.aaPaste = False
        Me.gTM.AllowAddNew = True
        Me.gTM.AllowDelete = True
        Me.gTM.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gTM.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gTM.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gTM.ColumnInfo = resources.GetString("gTM.ColumnInfo")
        Me.gTM.DragMode = C1.Win.C1FlexGrid.DragModeEnum.AutomaticMove
        Me.gTM.ExtendLastCol = True
        Me.gTM.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.gTM.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
        Me.gTM.Location = New System.Drawing.Point(6, 156)
        Me.gTM.Name = "gTM"
        Me.gTM.Rows.DefaultSize = 20
        Me.gTM.Size = New System.Drawing.Size(771, 312)
        Me.gTM.StyleInfo = resources.GetString("gTM.StyleInfo")
        Me.gTM.TabIndex = 3
        '
        'gCN
        '
        Me.gCN.aaColNotNull = "MaHD"
        Me.gCN.aaCopy = False
        Me.gCN.aaPaste = False
        Me.gCN.AllowAddNew = True
        Me.gCN.AllowDelete = True
        Me.gCN.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gCN.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gCN.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gCN.ColumnInfo = resources.GetString("gCN.ColumnInfo")
        Me.gCN.DragMode = C1.Win.C1FlexGrid.DragModeEnum.AutomaticMove
        Me.gCN.ExtendLastCol = True
        Me.gCN.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.gCN.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
        Me.gCN.Location = New System.Drawing.Point(6, 156)
        Me.gCN.Name = "gCN"
        Me.gCN.Rows.DefaultSize = 20
        Me.gCN.Size = New System.Drawing.Size(771, 339)
        Me.gCN.StyleInfo = resources.GetString("gCN.StyleInfo")
        Me.gCN.TabIndex = 2
        '
        'cboThueSuat
        '
        Me.cboThueSuat.aaAcceptNextControl = True
        Me.cboThueSuat.aaBorderLine = False
        Me.cboThueSuat.aaCodeWidth = 80
        Me.cboThueSuat.aaField3 = ""
        Me.cboThueSuat.aaField4 = ""
        Me.cboThueSuat.aaField5 = ""
        Me.cboThueSuat.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboThueSuat.aaLabel = "Thuế suất"
        Me.cboThueSuat.aaLabelWidth = 70
        Me.cboThueSuat.aaListColWidth = "100,100,100,100"
        Me.cboThueSuat.aaMaxDropDownItems = 3
        Me.cboThueSuat.aaSelectIndex = -1
        Me.cboThueSuat.aaValueCode = ""
        Me.cboThueSuat.aaValueName = ""
        Me.cboThueSuat.aaVisibleAddNew = False
        Me.cboThueSuat.aaVisibleText = True
        Me.cboThueSuat.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboThueSuat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboThueSuat.Location = New System.Drawing.Point(3, 3)
        Me.cboThueSuat.Name = "cboThueSuat"
        Me.cboThueSuat.Size = New System.Drawing.Size(214, 24)
        Me.cboThueSuat.TabIndex = 0
        '
        'txtTongThanhToan
        '
        Me.txtTongThanhToan.aaAcceptNextControl = True
        Me.txtTongThanhToan.aaBorderLine = False
        Me.txtTongThanhToan.aaCustomFormat = "##,##0.########"
        Me.txtTongThanhToan.aaDecimalPoint = False
        Me.txtTongThanhToan.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTongThanhToan.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTongThanhToan.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTongThanhToan.aaFormatThousands = True
        Me.txtTongThanhToan.aaLabel = "Tổng tiền thu"
        Me.txtTongThanhToan.aaLabelSize = 10
        Me.txtTongThanhToan.aaLabelWidth = 90
        Me.txtTongThanhToan.aaMultiline = False
        Me.txtTongThanhToan.aaOnlyNumber = True
        Me.txtTongThanhToan.aaReadOnly = True
        Me.txtTongThanhToan.aaSelectAllFocus = True
        Me.txtTongThanhToan.aaText = "0"
        Me.txtTongThanhToan.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTongThanhToan.aaVisibleText = True
        Me.txtTongThanhToan.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTongThanhToan.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTongThanhToan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTongThanhToan.Location = New System.Drawing.Point(497, 498)
        Me.txtTongThanhToan.Name = "txtTongThanhToan"
        Me.txtTongThanhToan.Size = New System.Drawing.Size(279, 24)
        Me.txtTongThanhToan.TabIndex = 3
        '
        'txtTongTien
        '
        Me.txtTongTien.aaAcceptNextControl = True
        Me.txtTongTien.aaBorderLine = False
        Me.txtTongTien.aaCustomFormat = "##,##0.########"
        Me.txtTongTien.aaDecimalPoint = False
        Me.txtTongTien.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTongTien.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTongTien.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTongTien.aaFormatThousands = True
        Me.txtTongTien.aaLabel = "Tổng tiền"
        Me.txtTongTien.aaLabelSize = 10
        Me.txtTongTien.aaLabelWidth = 90
        Me.txtTongTien.aaMultiline = False
        Me.txtTongTien.aaOnlyNumber = True
        Me.txtTongTien.aaReadOnly = True
        Me.txtTongTien.aaSelectAllFocus = True
        Me.txtTongTien.aaText = "0"
        Me.txtTongTien.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTongTien.aaVisibleText = True
        Me.txtTongTien.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTongTien.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTongTien.Location = New System.Drawing.Point(224, 3)
        Me.txtTongTien.Name = "txtTongTien"
        Me.txtTongTien.Size = New System.Drawing.Size(266, 24)
        Me.txtTongTien.TabIndex = 1
        '
        'txtTienThue
        '
        Me.txtTienThue.aaAcceptNextControl = True
        Me.txtTienThue.aaBorderLine = False
        Me.txtTienThue.aaCustomFormat = "##,##0.########"
        Me.txtTienThue.aaDecimalPoint = False
        Me.txtTienThue.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTienThue.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTienThue.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTienThue.aaFormatThousands = True
        Me.txtTienThue.aaLabel = "Tiền thuế"
        Me.txtTienThue.aaLabelSize = 10
        Me.txtTienThue.aaLabelWidth = 90
        Me.txtTienThue.aaMultiline = False
        Me.txtTienThue.aaOnlyNumber = True
        Me.txtTienThue.aaReadOnly = True
        Me.txtTienThue.aaSelectAllFocus = True
        Me.txtTienThue.aaText = "0"
        Me.txtTienThue.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTienThue.aaVisibleText = True
        Me.txtTienThue.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTienThue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienThue.Location = New System.Drawing.Point(224, 26)
        Me.txtTienThue.Name = "txtTienThue"
        Me.txtTienThue.Size = New System.Drawing.Size(266, 24)
        Me.txtTienThue.TabIndex = 2
        '
        'btnF9
        '
        Me.btnF9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF9.Image = CType(resources.GetObject("btnF9.Image"), System.Drawing.Image)
        Me.btnF9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF9.Location = New System.Drawing.Point(632, 532)
        Me.btnF9.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnF9.Name = "btnF9"
        Me.btnF9.Size = New System.Drawing.Size(65, 25)
        Me.btnF9.TabIndex = 9
        Me.btnF9.Text = "In ấn"
        Me.btnF9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF9, "F9")
        Me.btnF9.UseVisualStyleBackColor = True
        '
        'btnF3
        '
        Me.btnF3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF3.Image = CType(resources.GetObject("btnF3.Image"), System.Drawing.Image)
        Me.btnF3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF3.Location = New System.Drawing.Point(363, 532)
        Me.btnF3.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF3.Name = "btnF3"
        Me.btnF3.Size = New System.Drawing.Size(64, 25)
        Me.btnF3.TabIndex = 5
        Me.btnF3.Text = "Thêm mới"
        Me.btnF3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF3, "F3")
        Me.btnF3.UseVisualStyleBackColor = True
        '
        'btnF2
        '
        Me.btnF2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF2.Image = CType(resources.GetObject("btnF2.Image"), System.Drawing.Image)
        Me.btnF2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF2.Location = New System.Drawing.Point(493, 532)
        Me.btnF2.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF2.Name = "btnF2"
        Me.btnF2.Size = New System.Drawing.Size(64, 25)
        Me.btnF2.TabIndex = 7
        Me.btnF2.Text = "Sửa"
        Me.btnF2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF2, "F2")
        Me.btnF2.UseVisualStyleBackColor = True
        '
        'btnF4
        '
        Me.btnF4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF4.Image = CType(resources.GetObject("btnF4.Image"), System.Drawing.Image)
        Me.btnF4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF4.Location = New System.Drawing.Point(428, 532)
        Me.btnF4.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF4.Name = "btnF4"
        Me.btnF4.Size = New System.Drawing.Size(64, 25)
        Me.btnF4.TabIndex = 6
        Me.btnF4.Text = "Lưu"
        Me.btnF4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF4, "F4")
        Me.btnF4.UseVisualStyleBackColor = True
        '
        'btnF5
        '
        Me.btnF5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF5.Image = CType(resources.GetObject("btnF5.Image"), System.Drawing.Image)
        Me.btnF5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF5.Location = New System.Drawing.Point(558, 532)
        Me.btnF5.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF5.Name = "btnF5"
        Me.btnF5.Size = New System.Drawing.Size(64, 25)
        Me.btnF5.TabIndex = 8
        Me.btnF5.Text = "Xoá"
        Me.btnF5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF5, "F5")
        Me.btnF5.UseVisualStyleBackColor = True
        '
        'panThue
        '
        Me.panThue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panThue.Controls.Add(Me.cboThueSuat)
        Me.panThue.Controls.Add(Me.txtTienThue)
        Me.panThue.Controls.Add(Me.txtTongTien)
        Me.panThue.Location = New System.Drawing.Point(1, 472)
        Me.panThue.Name = "panThue"
        Me.panThue.Size = New System.Drawing.Size(493, 56)
        Me.panThue.TabIndex = 4
        '
        'gKH
        '
        Me.gKH.aaColNotNull = "MaKH"
        Me.gKH.aaCopy = False
        Me.gKH.aaPaste = False
        Me.gKH.AllowAddNew = True
        Me.gKH.AllowDelete = True
        Me.gKH.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gKH.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gKH.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gKH.ColumnInfo = resources.GetString("gKH.ColumnInfo")
        Me.gKH.DragMode = C1.Win.C1FlexGrid.DragModeEnum.AutomaticMove
        Me.gKH.ExtendLastCol = True
        Me.gKH.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.gKH.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
        Me.gKH.Location = New System.Drawing.Point(6, 155)
        Me.gKH.Name = "gKH"
        Me.gKH.Rows.DefaultSize = 20
        Me.gKH.Size = New System.Drawing.Size(771, 340)
        Me.gKH.StyleInfo = resources.GetString("gKH.StyleInfo")
        Me.gKH.TabIndex = 1
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(4, 541)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(104, 16)
        Me.LinkLabel1.TabIndex = 75
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Làm mới dữ liệu"
        '
        'btnPhanBoTien
        '
        Me.btnPhanBoTien.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPhanBoTien.Location = New System.Drawing.Point(278, 122)
        Me.btnPhanBoTien.Name = "btnPhanBoTien"
        Me.btnPhanBoTien.Size = New System.Drawing.Size(101, 24)
        Me.btnPhanBoTien.TabIndex = 166
        Me.btnPhanBoTien.Text = "Phân bổ tiền"
        Me.btnPhanBoTien.UseVisualStyleBackColor = True
        '
        'txtTienPhanBo
        '
        Me.txtTienPhanBo.aaAcceptNextControl = True
        Me.txtTienPhanBo.aaBorderLine = False
        Me.txtTienPhanBo.aaCustomFormat = "##,##0.########"
        Me.txtTienPhanBo.aaDecimalPoint = False
        Me.txtTienPhanBo.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTienPhanBo.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTienPhanBo.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTienPhanBo.aaFormatThousands = False
        Me.txtTienPhanBo.aaLabel = "Tiền phân bổ"
        Me.txtTienPhanBo.aaLabelSize = 10
        Me.txtTienPhanBo.aaLabelWidth = 100
        Me.txtTienPhanBo.aaMultiline = False
        Me.txtTienPhanBo.aaOnlyNumber = True
        Me.txtTienPhanBo.aaReadOnly = False
        Me.txtTienPhanBo.aaSelectAllFocus = True
        Me.txtTienPhanBo.aaText = "0"
        Me.txtTienPhanBo.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTienPhanBo.aaVisibleText = True
        Me.txtTienPhanBo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTienPhanBo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTienPhanBo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienPhanBo.Location = New System.Drawing.Point(6, 121)
        Me.txtTienPhanBo.Name = "txtTienPhanBo"
        Me.txtTienPhanBo.Size = New System.Drawing.Size(266, 24)
        Me.txtTienPhanBo.TabIndex = 165
        Me.txtTienPhanBo.Tag = ""
        '
        'btnChonTatCaHoaDon
        '
        Me.btnChonTatCaHoaDon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChonTatCaHoaDon.Location = New System.Drawing.Point(94, 123)
        Me.btnChonTatCaHoaDon.Name = "btnChonTatCaHoaDon"
        Me.btnChonTatCaHoaDon.Size = New System.Drawing.Size(128, 24)
        Me.btnChonTatCaHoaDon.TabIndex = 164
        Me.btnChonTatCaHoaDon.Text = "Lấy tất cả hóa đơn"
        Me.btnChonTatCaHoaDon.UseVisualStyleBackColor = True
        '
        'S05F_PhieuThuTien
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.panThue)
        Me.Controls.Add(Me.btnF9)
        Me.Controls.Add(Me.btnF3)
        Me.Controls.Add(Me.txtTongThanhToan)
        Me.Controls.Add(Me.btnF2)
        Me.Controls.Add(Me.btnF4)
        Me.Controls.Add(Me.btnF5)
        Me.Controls.Add(Me.txtID1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.gTM)
        Me.Controls.Add(Me.gCN)
        Me.Controls.Add(Me.gKH)
        Me.Name = "S05F_PhieuThuTien"
        Me.Text = "PHIEU THU TIEN"
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.gKH, 0)
        Me.Controls.SetChildIndex(Me.gCN, 0)
        Me.Controls.SetChildIndex(Me.gTM, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.Controls.SetChildIndex(Me.txtID1, 0)
        Me.Controls.SetChildIndex(Me.btnF5, 0)
        Me.Controls.SetChildIndex(Me.btnF4, 0)
        Me.Controls.SetChildIndex(Me.btnF2, 0)
        Me.Controls.SetChildIndex(Me.txtTongThanhToan, 0)
        Me.Controls.SetChildIndex(Me.btnF3, 0)
        Me.Controls.SetChildIndex(Me.btnF9, 0)
        Me.Controls.SetChildIndex(Me.panThue, 0)
        Me.Controls.SetChildIndex(Me.LinkLabel1, 0)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gTM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gCN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panThue.ResumeLayout(False)
        CType(Me.gKH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
