' Runs a form for entering, viewing and printing money vouchers, where the header row lives in
' dtInfo and the lines live in one of three tables (dtTM, dtCN, dtKH), each bound to its own grid
' (gTM, gCN, gKH). The voucher type code in cboLoaiPhieu decides which single grid is visible, and
' FormatGrid and TinhTongTien then act on whichever grid is visible. Because of that shared state,
' grid visibility must be set before formatting or totalling. NewMode, ReadOnlyMode, EditMode and
' SaveMode each set Mode, enable or lock the controls, and choose the button set, with the first
' two also reloading the data and rebinding the grids. Grid edits and search-dialog events feed
' back into the total calculations.
Imports sys_Utility.sys_Utility
Imports sys_InheritsForm.CStatus_Form

Partial Public Class S05F_PhieuThuTien
    Inherits sys_InheritsForm.Template_4

    ''' <summary>
    ''' Formats only the first visible grid, checked in the order gTM, gCN, gKH, so visibility must
    ''' already match the voucher type. It passes SetFormatGrid a key made of form and grid name,
    ''' then hides every non-fixed column whose width is 0 to 5 (a width of -1 stays visible).
    ''' Setting Row to -1 first clears the current row on both gTM and gCN.
    ''' </summary>
    Private Sub FormatGrid()
        Try
            gTM.Row = -1
            gCN.Row = -1
            If gTM.Visible = True Then
                SetFormatGrid(gTM, "S05F_PhieuThuTien.gTM", o, lg)
                For i As Integer = gTM.Cols.Fixed To gTM.Cols.Count - 1
                    If gTM.Cols(i).Width <= 5 And gTM.Cols(i).Width >= 0 Then
                        gTM.Cols(i).Visible = False
                    End If
                Next
            ElseIf gCN.Visible = True Then
                SetFormatGrid(gCN, "S05F_PhieuThuTien.gCN", o, lg)
                For i As Integer = gCN.Cols.Fixed To gCN.Cols.Count - 1
                    If gCN.Cols(i).Width <= 5 And gCN.Cols(i).Width >= 0 Then
                        gCN.Cols(i).Visible = False
                    End If
                Next
            ElseIf gKH.Visible = True Then
                SetFormatGrid(gKH, "S05F_PhieuThuTien.gKH", o, lg)
                For i As Integer = gKH.Cols.Fixed To gKH.Cols.Count - 1
                    If gKH.Cols(i).Width <= 5 And gKH.Cols(i).Width >= 0 Then
                        gKH.Cols(i).Visible = False
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới.", MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    ''' <summary>
    ''' Picks the total routine from grid visibility: gCN, then gKH, and otherwise TinhTienMat,
    ''' which also runs when no grid is visible.
    ''' </summary>
    Private Sub TinhTongTien()
        Try
            If gCN.Visible = True Then
                TinhTienCN()
                Exit Sub
            ElseIf gKH.Visible = True Then
                TinhtienKH()
                Exit Sub
            End If
            TinhTienMat()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Zeroes the three total fields and stamps both dates with the current time, and is called at
    ''' the start of NewMode.
    ''' </summary>
    Public Sub RefeshDataControl()
        txtTongTien.aaText = 0
        txtTienThue.aaText = 0
        txtTongThanhToan.aaText = 0
        dtpNgayLap.aaValue = System.DateTime.Now
        dtpNgayHT.aaValue = System.DateTime.Now
    End Sub

    Public Sub Changed_LoaiPhieu()
        ' All three line tables are emptied first, so changing the voucher type drops any lines
        ' already entered, and their totals with them.
        dtCN.Rows.Clear()
        dtTM.Rows.Clear()
        dtKH.Rows.Clear()
        txtTongTien.aaText = 0
        txtTienThue.aaText = 0
        txtTongThanhToan.aaText = 0
        ' hide grid theo loai phieu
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
        ' The tax panel is shown only with gTM, since TinhTienMat is the only total routine that
        ' computes tax.
        panThue.Visible = gTM.Visible
        ' Drawing is suspended on all three grids so the column changes in FormatGrid appear in
        ' one repaint.
        gTM.Redraw = False
        gCN.Redraw = False
        gKH.Redraw = False
        FormatGrid()
        gTM.Redraw = True
        gCN.Redraw = True
        gKH.Redraw = True

        ' The invoice-selection and allocation controls belong to type TCN only; CCN shares the
        ' gCN grid but does not get them.
        If cboLoaiPhieu.aaValueCode.ToString.ToUpper = "TCN" Then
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
    ''' Sums TongTien over dtTM and then adds tax at the rate parsed from the tax combo's display
    ''' name. For example, a total of 1,000,000 with rate name "10" gives tax 100,000 and a payment
    ''' of 1,100,000. A rate name that is not numeric makes CDec throw, and the error goes to the
    ''' caller.
    ''' </summary>
    Public Sub TinhTienMat()
        Try
            txtTongTien.aaText = Sum_Col(dtTM, "TongTien")
            ' With no tax code selected, txtTienThue is left as it was, which is zero after
            ' RefeshDataControl or Changed_LoaiPhieu.
            If cboThueSuat.aaValueCode.ToString.Trim.Length > 0 Then
                txtTienThue.aaText = CDec(txtTongTien.aaText) * CDec(cboThueSuat.aaValueName) / 100
            End If
            txtTongThanhToan.aaText = CDec(txtTongTien.aaText) + CDec(txtTienThue.aaText)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub TinhTienCN()
        Try
            txtTongTien.aaText = Sum_Col(dtCN, "TienTT")
            ' Lines of gCN carry no tax, so the payment total equals the TienTT sum.
            txtTienThue.aaText = 0
            txtTongThanhToan.aaText = CDec(txtTongTien.aaText) + CDec(txtTienThue.aaText)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub TinhtienKH()
        Try
            txtTongTien.aaText = Sum_Col(dtKH, "TongTien")
            ' As with gCN, gKH lines carry no tax, so the payment total equals the TongTien sum.
            txtTienThue.aaText = 0
            txtTongThanhToan.aaText = CDec(txtTongTien.aaText) + CDec(txtTienThue.aaText)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Uses the shared connection object o in a fixed order: create the stored-procedure command,
    ''' add the customer code and language parameters, then execute and return the result table.
    ''' </summary>
    Public Function LayDSHoaDon(ByVal MaKH As String) As DataTable
        Try
            o.Add_NewCommand("S05S_GetData_HoaDonChoPhieuThu", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            o.Add_MyParametersCommand("@MaKH", SqlDbType.NVarChar, MaKH)
            o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            Return o.ExecCommand_ReturnTable(o.Get_NewCommand)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds the report DataSet from four tables whose names the report binds to: dtCompany,
    ''' dtInfo, dtTienKH and ThamSo. Any failure, including an empty dtInfo, is shown as a message
    ''' and not rethrown.
    ''' </summary>
    Private Sub PrintBC()
        Try
            Dim dsPrint As New DataSet

            Dim dtCompany As DataTable = GetCompanyInfo()
            dtCompany.TableName = "dtCompany"

            ' Working on copies lets the extra display columns be added without altering the
            ' form's bound tables.
            Dim dt As DataTable = dtInfo.Copy
            dt.TableName = "dtInfo"
            Dim dtKHS As DataTable = dtKH.Copy
            dtKHS.TableName = "dtTienKH"

            dt.Columns.Add("TenKH")
            dt.Columns.Add("TenNVLap")
            dt.Columns.Add("TienChu")
            ' Needs at least one header row; the display names come from the customer and employee
            ' combos.
            Dim Row As DataRow = dt.Rows(0)
            Dim drThamSo As DataRow
            Row("TenKH") = cboMaKH.aaValueName
            Row("TenNVLap") = cboMaNV.aaValueName
            ' CULng rounds a fractional amount to a whole number and throws on null or negative
            ' values, so the amount in words is of the rounded total.
            Row("TienChu") = DocSoRaChu(CULng(Row("TongThanhToan")))

            Dim dtthamso As New DataTable
            dtthamso.Columns.Add("FormatDate")
            dtthamso.Columns.Add("FormatNumReport")

            drThamSo = dtthamso.NewRow
            drThamSo("FormatDate") = FormatDate
            drThamSo("FormatNumReport") = formatNumReport

            dtthamso.Rows.Add(drThamSo)
            dtthamso.TableName = "ThamSo"


            dsPrint.Tables.Add(dtCompany)
            dsPrint.Tables.Add(dt)
            dsPrint.Tables.Add(dtKHS)
            dsPrint.Tables.Add(dtthamso)
            ' Only "TM" and "NH" open a report; any other strHinhThuc value builds the dataset and
            ' shows nothing.
            If strHinhThuc = "TM" Then
                Dim frm As New POSReport.frmReport(dsPrint, "S05F_PhieuThuTien_Mat", o, lg)
                frm.Show()
            ElseIf strHinhThuc = "NH" Then
                Dim frm2 As New POSReport.frmReport(dsPrint, "S05F_PhieuThuTien_NH", o, lg)
                frm2.Show()
            End If

        Catch ex As Exception
            MsgBox("Lỗi:" & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    ''' <summary>
    ''' Walks backwards because Delete on a newly added row removes it from the collection and would
    ''' shift later indexes. Rows already marked Deleted are skipped, since reading their fields
    ''' throws. Lines whose TienTT is null or zero are removed.
    ''' </summary>
    Private Sub DeleteRowNull()
        For i As Integer = dtCN.Rows.Count - 1 To 0 Step -1
            If dtCN.Rows(i).RowState = DataRowState.Deleted Then Continue For
            If IsDBNull(dtCN.Rows(i).Item("TienTT")) OrElse dtCN.Rows(i).Item("TienTT") = 0 Then
                dtCN.Rows(i).Delete()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Loads data, rebinds all three grids, then sets up either a new voucher or an edit of the
    ''' loaded one, and finally sets the employee from the logged-in user. FormatGrid here uses
    ''' whatever grid visibility is current.
    ''' </summary>
    Private Sub NewMode()
        Try
            RefeshDataControl()
            GetData()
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
            ' With no header row, a blank one is added and the form enters Add mode, and the two
            ' ID parts are generated.
            If dtInfo.Rows.Count = 0 Then
                drInfo = dtInfo.NewRow
                Mode = Status_Form.Add
                dtInfo.Rows.Add(drInfo)
                SetEnableControl(True)
                EnableButton(False, False, True, False, False)
                txtID1.aaText = GetMaDonViCS()
                txtID2.aaText = GetCongTo()
                ' An empty generated ID2 must be typed by the user, so the field is unlocked and
                ' sdCT records whether the ID2 value was generated.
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
                Mode = Status_Form.Edit
                SetDataControl()
                SetEnableControl(True)
                EnableButton(False, True, True, False, False)
                If txtID2.aaText <> "" Then
                    txtID2.Enabled = False
                    dtpNgayLap.Focus()
                Else
                    txtID2.Enabled = True
                    txtID2.Focus()
                End If
            End If
            cboMaNV.aaValueCode = GetEmpID_byUser(o, strUser, lg)
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Changed_LoaiPhieu, this sets grid and button visibility from the loaded type without
    ''' clearing the line tables, so stored lines stay shown. With no header row, only the rebinding
    ''' below runs.
    ''' </summary>
    Private Sub ReadOnlyMode()
        Try
            GetData()
            If dtInfo.Rows.Count > 0 Then
                drInfo = dtInfo.Rows(0)
                Mode = Status_Form.View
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
                btnChonTatCaHoaDon.Visible = cboLoaiPhieu.aaValueCode.ToString.ToUpper = "TCN"
                txtTienPhanBo.Visible = btnChonTatCaHoaDon.Visible
                btnPhanBoTien.Visible = btnChonTatCaHoaDon.Visible
            End If
            gTM.Redraw = False
            gCN.Redraw = False
            gKH.Redraw = False
            gTM.DataSource = dtTM
            gCN.DataSource = dtCN
            gKH.DataSource = dtKH
            ' Formatting runs after visibility is set above, so it formats the grid for the loaded
            ' type.
            FormatGrid()
            gTM.Redraw = True
            gCN.Redraw = True
            gKH.Redraw = True
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The type combo is locked because picking a type runs Changed_LoaiPhieu, which clears every
    ''' line table.
    ''' </summary>
    Private Sub EditMode()
        Try
            Mode = Status_Form.Edit
            SetEnableControl(True)
            txtID2.Enabled = False
            EnableButton(False, True, True, True, False)
            dtpNgayLap.Focus()
            cboLoaiPhieu.Enabled = False
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Locks the form with the same button set as ReadOnlyMode and marks the state as saved.
    ''' </summary>
    Private Sub SaveMode()
        SetEnableControl(False)
        EnableButton(True, True, False, True, True)
        txtID2.Enabled = False
        Mode = Status_Form.Save
    End Sub
    Private Sub cboLoaiPhieu_aaItemSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLoaiPhieu.aaItemSelected
        Try
            Changed_LoaiPhieu()
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    ''' <summary>
    ''' Any edited cell in gTM triggers a full recompute of total, tax and payment.
    ''' </summary>
    Private Sub gTM_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gTM.AfterEdit
        Try
            TinhTienMat()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the MaPhi or BoPhan column opens the matching search dialog, pre-filtered with the
    ''' text being typed. An empty source list only shows a message.
    ''' </summary>
    Private Sub gTM_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles gTM.KeyDownEdit
        Try
            If e.KeyCode = Keys.Enter Then
                If gTM.Cols(e.Col).Name.ToLower = "MaPhi".ToLower Then
                    If dtPhi.Rows.Count = 0 Then
                        MsgBox("Không có chi phí.", MsgBoxStyle.OkOnly, "Thong Bao")
                        Exit Sub
                    End If
                    sfPhi.A_LoadInfo(dtPhi, "Mã phí|Tên phí", "100|250", "Search Chi phí", gTM.Editor.Text, "Code|Name", "dd/MM/yyyy", "#,##0.##")
                    sfPhi.ShowDialog()
                ElseIf gTM.Cols(e.Col).Name.ToLower = "BoPhan".ToLower Then
                    If dtBoPhan.Rows.Count = 0 Then
                        MsgBox("Không có danh sách bộ phận.", MsgBoxStyle.OkOnly, "Thong Bao")
                        Exit Sub
                    End If
                    sfBoPhan.A_LoadInfo(dtBoPhan, "Mã bộ phận|Tên bộ phận", "100|250", "Search Bộ phận", gTM.Editor.Text, "Code|Name", "dd/MM/yyyy", "#,##0.##")
                    sfBoPhan.ShowDialog()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' If the typed code matches no Code in dtPhi, the code and fee name are cleared and editing
    ''' restarts in the column left of MaPhi. Single quotes are doubled so the text stays a valid
    ''' Select filter literal, and errors here are silently ignored.
    ''' </summary>
    Private Sub sfPhi_aaFormClose() Handles sfPhi.aaFormClose
        Try
            If dtPhi.Select("Code = '" & gTM.Editor.Text.Replace("'", "''") & "'").Length = 0 Then
                gTM.Editor.Text = ""
                gTM.Item(gTM.Row, "TenPhi") = ""
                gTM.StartEditing(gTM.Row, gTM.Cols("MaPhi").Index - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the chosen code and name into the row, moves editing to the column left of BoPhan,
    ''' and turns a blank TongTien into 0 so the column sum has a number.
    ''' </summary>
    Private Sub sfPhi_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfPhi.aaItemSelected
        Try
            gTM.Editor.Text = dr("Code")
            gTM.Item(gTM.Row, "TenPhi") = dr("Name")
            gTM.StartEditing(gTM.Row, gTM.Cols("BoPhan").Index - 1)
            gTM.Item(gTM.Row, "TongTien") = IIf(gTM.Item(gTM.Row, "TongTien").ToString.Trim.Length = 0, 0, gTM.Item(gTM.Row, "TongTien"))
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the grid's current column rather than the event's, and recomputes only when that column
    ''' is TienTT.
    ''' </summary>
    Private Sub gCN_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gCN.AfterEdit
        Try
            If gCN.Cols(gCN.Col).Name.ToLower = "TienTT".ToLower Then
                TinhTienCN()
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
