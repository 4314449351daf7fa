' Runs a voucher form through new, view, edit and save modes, and keeps its line grids and totals
' in step with the selected voucher type. The type code in cboLoaiPhieu decides which of three
' grids is shown: gCN bound to dtCN, gTM bound to dtTM, or gKH bound to dtKH. Totals are summed
' from the visible grid's table into txtTongTien, txtTienThue and txtTongThanhToan. The modes
' share dtInfo, drInfo and Mode. GetData must run before the grids are bound, and grid visibility
' must be set before FormatGrid, because FormatGrid formats only the first visible grid.
Imports sys_Utility
Imports sys_ConData
Partial Public Class S05F_PhieuChiTien
    Inherits sys_InheritsForm.Template_4

#Region "Form"
    ''' <summary>
    ''' Applies the saved layout to just one grid, the first visible one in the order gTM, gCN, gKH.
    ''' Any other grid keeps its previous format.
    ''' </summary>
    Private Sub FormatGrid()
        Try
            ' Clears the current row on both grids before the layout is reapplied.
            gTM.Row = -1
            gCN.Row = -1
            If gTM.Visible = True Then
                sys_Utility.SetFormatGrid(gTM, "S05F_PhieuChiTien.gTM", o, lg)
                For i As Integer = gTM.Cols.Fixed To gTM.Cols.Count - 1
                    ' Hides columns that are 0 to 5 pixels wide. For example, a width of 3 hides
                    ' the column, while a width of -1 fails the lower bound and leaves the column
                    ' visible.
                    If gTM.Cols(i).Width <= 5 And gTM.Cols(i).Width >= 0 Then
                        gTM.Cols(i).Visible = False
                    End If
                Next
            ElseIf gCN.Visible = True Then
                sys_Utility.SetFormatGrid(gCN, "S05F_PhieuChiTien.gCN", o, lg)
                For i As Integer = gCN.Cols.Fixed To gCN.Cols.Count - 1
                    If gCN.Cols(i).Width <= 5 And gCN.Cols(i).Width >= 0 Then
                        gCN.Cols(i).Visible = False
                    End If
                Next
            ElseIf gKH.Visible = True Then
                sys_Utility.SetFormatGrid(gKH, "S05F_PhieuChiTien.gKH", o, lg)
                For i As Integer = gKH.Cols.Fixed To gKH.Cols.Count - 1
                    If gKH.Cols(i).Width <= 5 And gKH.Cols(i).Width >= 0 Then
                        gKH.Cols(i).Visible = False
                    End If
                Next
            End If
        Catch ex As Exception
            ' A formatting failure is reported but not rethrown, so the form stays usable with an
            ' unformatted grid.
            MsgBox("Không lấy được định dạng lưới.", , "Thong Bao")
        End Try
    End Sub


    ''' <summary>
    ''' Chooses the total routine from grid visibility, not from the voucher code. If neither gCN
    ''' nor gKH is visible, the cash routine runs even when gTM is hidden too.
    ''' </summary>
    Private Sub TinhTongTien()
        'tinh tong tien va thue 

        Try
            If gCN.Visible = True Then
                TinhTienCN()
            ElseIf gKH.Visible = True Then
                TinhtienKH()
            Else
                TinhTienMat()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Clears the three totals and sets both dates to the current time. It does not touch the grid
    ''' rows.
    ''' </summary>
    Public Sub RefeshDataControl()
        txtTongTien.aaText = 0
        txtTienThue.aaText = 0
        txtTongThanhToan.aaText = 0
        dtpNgayLap.aaValue = Date.Now
        dtpNgayHT.aaValue = Date.Now
    End Sub
    ''' <summary>
    ''' Clears the rows of all three grids and their totals, because each voucher type uses a
    ''' different grid and lines from the old type must not remain.
    ''' </summary>
    Public Sub Changed_LoaiPhieu()
        dtCN.Rows.Clear()
        dtTM.Rows.Clear()
        dtKH.Rows.Clear()
        txtTongTien.aaText = 0
        txtTienThue.aaText = 0
        txtTongThanhToan.aaText = 0
        'xoa du lieu tren luoi
        If cboLoaiPhieu.aaValueCode.ToString.ToUpper = "TCN" Or cboLoaiPhieu.aaValueCode.ToString.ToUpper = "CCN" Then
            gCN.Visible = True
            gTM.Visible = False
            gKH.Visible = False
        ElseIf cboLoaiPhieu.aaValueCode.ToString.ToUpper = "TTK" Or cboLoaiPhieu.aaValueCode.ToString.ToUpper = "CTK" Then
            gTM.Visible = True
            gCN.Visible = False
            gKH.Visible = False
        Else
            gTM.Visible = False
            gCN.Visible = False
            gKH.Visible = True
        End If
        ' The tax panel appears only with gTM, because TinhTienMat is the only total routine that
        ' computes tax.
        panThue.Visible = gTM.Visible
        ' Redraw stays off while FormatGrid changes columns, so each grid repaints once at the
        ' end.
        gTM.Redraw = False
        gCN.Redraw = False
        gKH.Redraw = False
        Me.FormatGrid()
        gTM.Redraw = True
        gCN.Redraw = True
        gKH.Redraw = True
        ' The invoice selection and allocation controls are shown only for the CCN type.
        If cboLoaiPhieu.aaValueCode.ToString.ToUpper = "CCN" Then
            btnChonTatCaHoaDon.Visible = True
            txtTienPhanBo.Visible = True
            btnPhanBoTien.Visible = True
        Else
            btnChonTatCaHoaDon.Visible = False
            txtTienPhanBo.Visible = False
            btnPhanBoTien.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Sums TongTien from dtTM and applies the selected rate. For example, a total of 1,000,000
    ''' with a rate of 10 gives tax 100,000 and a payment of 1,100,000. When dtTM is empty, all
    ''' three fields keep their current values.
    ''' </summary>
    Public Sub TinhTienMat()
        'tinh tong tien dua tren grid
        Try
            If dtTM.Rows.Count > 0 Then
                txtTongTien.aaText = Sum_Col(dtTM, "TongTien")
                ' With no tax code selected, txtTienThue is not recalculated, so the payment uses
                ' whatever tax value is already there.
                If cboThueSuat.aaValueCode.ToString.Trim.Length > 0 Then
                    ' The rate is read from the combo's display name. CDec throws if that name is
                    ' not numeric, and the error goes to the caller.
                    txtTienThue.aaText = CDec(txtTongTien.aaText) * CDec(cboThueSuat.aaValueName) / 100
                End If
                txtTongThanhToan.aaText = CDec(txtTongTien.aaText) + CDec(txtTienThue.aaText)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Sums TienTT from dtCN and forces tax to 0, so the payment equals the total.
    ''' </summary>
    Public Sub TinhTienCN()
        'tinh tong tien dua tren grid
        Try
            If dtCN.Rows.Count > 0 Then
                txtTongTien.aaText = Sum_Col(dtCN, "TienTT")
                txtTienThue.aaText = 0
                txtTongThanhToan.aaText = CDec(txtTongTien.aaText) + CDec(txtTienThue.aaText)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Sums TongTien from dtKH with zero tax, in the same way as TinhTienCN.
    ''' </summary>
    Public Sub TinhtienKH()
        'tinh tong tien dua tren grid
        Try
            If dtKH.Rows.Count > 0 Then
                txtTongTien.aaText = Sum_Col(dtKH, "TongTien")
                txtTienThue.aaText = 0
                txtTongThanhToan.aaText = CDec(txtTongTien.aaText) + CDec(txtTienThue.aaText)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function LayDSHoaDon(ByVal MaKH As String) As DataTable
        Try
            o.Add_NewCommand("S05S_GetData_HoaDonChoPhieuChi", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            o.Add_MyParametersCommand("@MaKH", SqlDbType.NVarChar, MaKH)
            o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            Return o.ExecCommand_ReturnTable(o.Get_NewCommand)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Data"

    ''' <summary>
    ''' Builds a DataSet whose three tables are named dtCompany, dtInfo and ThamSo for the report.
    ''' The strHinhThuc value TM or NH picks the report layout; any other value opens no report.
    ''' </summary>
    Private Sub PrintBC()
        Try
            Dim ds As New DataSet
            Dim dtCom As DataTable = GetCompanyInfo()
            dtCom.TableName = "dtCompany"

            'bang info
            Dim dtInfoR As DataTable = dtInfo.Copy
            dtInfoR.TableName = "dtInfo"

            dtInfoR.Columns.Add("TenKH")
            dtInfoR.Columns.Add("TenNVLap")
            dtInfoR.Columns.Add("TienChu")
            ' Expects a header row to exist. If dtInfo is empty, this line throws, and the error
            ' ends up in the message box below.
            Dim dr As DataRow = dtInfoR.Rows(0)
            dr("TenKH") = cboMaKH.aaValueName
            dr("TenNVLap") = cboMaNV.aaValueName
            ' Converts the grand total into words for the printed voucher.
            dr("TienChu") = DocSoRaChu(dr("TongThanhToan"))

            'tham so
            Dim dtts As New DataTable
            dtts.Columns.Add("FormatDate")
            dtts.Columns.Add("FormatNumReport")
            Dim drts As DataRow = dtts.NewRow
            drts("FormatDate") = FormatDate
            drts("FormatNumReport") = formatNumReport
            dtts.Rows.Add(drts)
            dtts.TableName = "ThamSo"

            ds.Tables.Add(dtCom)
            ds.Tables.Add(dtInfoR)
            ds.Tables.Add(dtts)
            'Cac Table da xu ly

            If strHinhThuc = "TM" Then 'tien mat
                Dim frm As New POSReport.frmReport(ds, "S05F_PhieuChiTien_Mat", o, lg)
                frm.Show()
            ElseIf strHinhThuc = "NH" Then 'chuyen khoan
                Dim frm As New POSReport.frmReport(ds, "S05F_PhieuChiTien_NH", o, lg)
                frm.Show()
            End If

        Catch ex As Exception
            MsgBox("Lỗi:" & ex.Message, , "Thong Bao")
        End Try
    End Sub
    ''' <summary>
    ''' Deletes dtCN lines whose TienTT is null or 0. The loop runs backwards so removals do not
    ''' shift rows that have not been visited yet.
    ''' </summary>
    Private Sub DeleteRowNull()
        For i As Integer = dtCN.Rows.Count - 1 To 0 Step -1
            ' Rows already marked deleted are skipped, because reading their values would throw.
            If dtCN.Rows(i).RowState = DataRowState.Deleted Then Continue For
            ' OrElse stops after the DBNull test, so a null is never compared with 0.
            If IsDBNull(dtCN.Rows(i).Item("TienTT")) OrElse dtCN.Rows(i).Item("TienTT") = 0 Then
                dtCN.Rows(i).Delete()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Loads data and binds all three grids. It then opens a blank voucher in Add mode if dtInfo
    ''' has no row, or the existing row in Edit mode otherwise.
    ''' </summary>
    Private Sub NewMode()
        'New Mode

        Try
            Me.RefeshDataControl()
            'Lay du lieu
            Me.GetData()

            'Load Grid
            gTM.Redraw = False
            gCN.Redraw = False
            gKH.Redraw = False

            gTM.DataSource = dtTM
            gCN.DataSource = dtCN
            gKH.DataSource = dtKH
            FormatGrid()

            gTM.Redraw = True
            gCN.Redraw = True
            gKH.Redraw = True
            If dtInfo.Rows.Count = 0 Then

                ' The new row is added to dtInfo and kept in drInfo, so later binding and saving
                ' use the same row.
                drInfo = dtInfo.NewRow
                Mode = sys_InheritsForm.CStatus_Form.Status_Form.Add
                dtInfo.Rows.Add(drInfo)
                Me.SetEnableControl(True)
                Me.EnableButton(False, False, True, False, False)
                txtID1.aaText = Me.GetMaDonViCS
                txtID2.aaText = Me.GetCongTo()
                ' An empty GetCongTo result leaves txtID2 editable and sets sdCT to False. A
                ' non-empty result locks txtID2 and sets sdCT to True.
                If txtID2.aaText = "" Then
                    txtID2.Enabled = True
                    sdCT = False
                ElseIf txtID2.aaText <> "" Then
                    txtID2.Enabled = False
                    sdCT = True
                End If
                cboLoaiPhieu.Focus()
            ElseIf dtInfo.Rows.Count > 0 Then
                drInfo = dtInfo.Rows(0)
                Mode = sys_InheritsForm.CStatus_Form.Status_Form.Edit
                SetDataControl()
                SetEnableControl(True)
                EnableButton(False, True, True, False, False)
                ' In the Edit branch, focus goes to the date when the number is already filled,
                ' otherwise to the number box.
                If txtID2.aaText <> "" Then
                    txtID2.Enabled = False
                    dtpNgayLap.Focus()
                Else
                    txtID2.Enabled = True
                    txtID2.Focus()
                End If
            End If
            ' The employee is set from the current user in both branches, after the header values
            ' have been loaded.
            cboMaNV.aaValueCode = GetEmpID_byUser(o, strUser, lg)
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, , "Thong Bao")
            ' Shows the message and then rethrows, so the caller also sees the failure.
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Switches to View mode only when a header row exists; the grids are rebound either way. Grid
    ''' visibility follows the same rule as Changed_LoaiPhieu, but without clearing rows, so the
    ''' loaded lines stay.
    ''' </summary>
    Private Sub ReadOnlyMode()
        Try
            GetData()
            If dtInfo.Rows.Count > 0 Then
                drInfo = dtInfo.Rows(0)
                Mode = sys_InheritsForm.CStatus_Form.Status_Form.View
                SetDataControl()
                SetEnableControl(False)
                EnableButton(True, True, False, True, True)
                txtID2.Enabled = False
                If cboLoaiPhieu.aaValueCode.ToString.ToUpper = "TCN" Or cboLoaiPhieu.aaValueCode.ToString.ToUpper = "CCN" Then
                    gCN.Visible = True
                    gTM.Visible = False
                    gKH.Visible = False
                ElseIf cboLoaiPhieu.aaValueCode.ToString.ToUpper = "TTK" Or cboLoaiPhieu.aaValueCode.ToString.ToUpper = "CTK" Then
                    gTM.Visible = True
                    gCN.Visible = False
                    gKH.Visible = False
                Else
                    gTM.Visible = False
                    gCN.Visible = False
                    gKH.Visible = True
                End If
                panThue.Visible = gTM.Visible
                ' The two allocation controls copy the button's visibility, so all three appear
                ' together and only for CCN.
                btnChonTatCaHoaDon.Visible = cboLoaiPhieu.aaValueCode.ToString.ToUpper = "CCN"
                txtTienPhanBo.Visible = btnChonTatCaHoaDon.Visible
                btnPhanBoTien.Visible = btnChonTatCaHoaDon.Visible
            End If
            gTM.Redraw = False
            gCN.Redraw = False
            gKH.Redraw = False
            gTM.DataSource = dtTM
            gCN.DataSource = dtCN
            gKH.DataSource = dtKH
            FormatGrid()
            gTM.Redraw = True
            gCN.Redraw = True
            gKH.Redraw = True
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, , "Thong Bao")
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Unlocks the controls without reloading data. The voucher type is disabled because changing
    ''' it would call Changed_LoaiPhieu and clear every grid.
    ''' </summary>
    Private Sub EditMode()
        'Edit Mode
        Try
            Mode = sys_InheritsForm.CStatus_Form.Status_Form.Edit
            SetEnableControl(True)
            txtID2.Enabled = False
            EnableButton(False, True, True, True, False)
            dtpNgayLap.Focus()
            cboLoaiPhieu.Enabled = False

        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, , "Thong Bao")
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Only locks the controls and sets the Save status; no data is written here.
    ''' </summary>
    Private Sub SaveMode()
        SetEnableControl(False)
        EnableButton(True, True, False, True, True)
        txtID2.Enabled = False
        Mode = sys_InheritsForm.CStatus_Form.Status_Form.Save
    End Sub

#End Region

#Region "Event"

    ''' <summary>
    ''' Any type selection clears all line rows and totals through Changed_LoaiPhieu.
    ''' </summary>
    Private Sub cboLoaiPhieu_aaItemSelected(ByVal sender As Object, ByVal e As EventArgs) Handles cboLoaiPhieu.aaItemSelected
        Try
            Me.Changed_LoaiPhieu()
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, , "Thong Bao")
        End Try

    End Sub
    ''' <summary>
    ''' Totals are recalculated only after a TongTien cell is edited. The column name is compared
    ''' case-insensitively.
    ''' </summary>
    Private Sub gTM_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gTM.AfterEdit
        Try
            If gTM.Cols(gTM.Col).Name.ToLower = "TongTien".ToLower Then
                TinhTienMat()
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Pressing Enter in a MaPhi or BoPhan cell opens the matching search dialog, seeded with the
    ''' text typed so far. If the lookup table is empty, a message is shown instead.
    ''' </summary>
    Private Sub gTM_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles gTM.KeyDownEdit
        Try
            If e.KeyCode = Keys.Enter Then
                If gTM.Cols(e.Col).Name.ToLower() = "MaPhi".ToLower Then
                    If dtPhi.Rows.Count = 0 Then
                        MsgBox("Không có chi phí.", , "Thong Bao")
                    Else
                        sfPhi.A_LoadInfo(dtPhi, "Mã phí|Tên phí", "100|250", "Search Chi phí", gTM.Editor.Text, "Code|Name", "dd/MM/yyyy", "#,##0.##")
                        sfPhi.ShowDialog()
                    End If
                ElseIf gTM.Cols(e.Col).Name.ToLower() = "BoPhan".ToLower Then
                    If dtBoPhan.Rows.Count = 0 Then
                        MsgBox("Không có bộ phận.", , "Thong Bao")
                    Else
                        sfBoPhan.A_LoadInfo(dtBoPhan, "Mã bộ phận|Tên bộ phận", "100|250", "Search Chi phí", gTM.Editor.Text, "Code|Name", "dd/MM/yyyy", "#,##0.##")
                        sfBoPhan.ShowDialog()
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub sfPhi_aaFormClose() Handles sfPhi.aaFormClose
        Try
            ' Doubling apostrophes keeps the Select filter valid, so O'Neil becomes 'O''Neil'. If
            ' no Code matches, the code and name are cleared and editing restarts on the row.
            If dtPhi.Select("Code = '" & gTM.Editor.Text.Replace("'", "''") & "'").Length = 0 Then
                gTM.Editor.Text = ""
                gTM(gTM.Row, "TenPhi") = ""
                gTM.StartEditing(gTM.Row, gTM.Cols("MaPhi").Index - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes the chosen code and name, then moves editing on toward the BoPhan column. A blank
    ''' TongTien is set to 0 so the row can be summed.
    ''' </summary>
    Private Sub sfPhi_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfPhi.aaItemSelected
        Try
            gTM.Editor.Text = dr("Code")
            gTM(gTM.Row, "TenPhi") = dr("Name")
            gTM.StartEditing(gTM.Row, gTM.Cols("BoPhan").Index - 1)
            gTM(gTM.Row, "TongTien") = IIf(gTM(gTM.Row, "TongTien").ToString.Trim.Length = 0, 0, gTM(gTM.Row, "TongTien"))
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same check after the department search closes, clearing the code and TenBoPhan
    ''' when the code is not in dtBoPhan.
    ''' </summary>
    Private Sub sfBoPhan_aaFormClose() Handles sfBoPhan.aaFormClose
        Try
            If dtBoPhan.Select("Code = '" & gTM.Editor.Text.Replace("'", "''") & "'").Length = 0 Then
                gTM.Editor.Text = ""
                gTM(gTM.Row, "TenBoPhan") = ""
                gTM.StartEditing(gTM.Row, gTM.Cols("BoPhan").Index - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
