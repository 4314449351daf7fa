' Form logic for a receipt voucher that is stored as one header row plus rows in three detail
' tables (TM, CN and KH). LoadData fills the lookup combos, and GetData reads the header and
' detail rows for strMaPhieu through stored procedures. btnF4_Click runs the save path in this
' order: CheckDataBeforeSave, TinhTongTien, GetDataControl, then Save. Save writes all four tables
' in one transaction and retries when a write fails. Delete only sets Huy=1 on the same four
' tables. The handlers share state through Mode, strHinhThuc, strMaPhieu, dtInfo/drInfo and
' dtTM/dtCN/dtKH.
Imports sys_Utility.sys_Utility
Imports sys_COUNTER.sys_cCounter
Imports sys_ConData.sys_ConData
Imports sys_ConData.sys_ConData.cmdType
Imports sys_InheritsForm.CStatus_Form
Imports System.Data
Partial Public Class S05F_PhieuThuTien
    Inherits sys_InheritsForm.Template_4
    
#Region "Non Windows Form Designer"

    ''' <summary>
    ''' Saves the layout of only one grid, the first visible one in the order gTM, gCN, gKH, under a
    ''' key made of the form and grid name; nothing is saved when none is visible.
    ''' </summary>
    Private Sub S05F_PhieuThuTien_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.aaSaveFormatGrids
        If gTM.Visible Then
            SaveFormatGrid(gTM, "S05F_PhieuThuTien.gTM", S05M_ThuChiTien.o)
        ElseIf gCN.Visible Then
            SaveFormatGrid(gCN, "S05F_PhieuThuTien.gCN", S05M_ThuChiTien.o)
        ElseIf gKH.Visible Then
            SaveFormatGrid(gKH, "S05F_PhieuThuTien.gKH", S05M_ThuChiTien.o)
        End If
    End Sub

    ''' <summary>
    ''' Any exception here closes the form without a message of its own. LoadData shows its own
    ''' message before rethrowing, so the user still sees why the form closed.
    ''' </summary>
    Private Sub S05F_PhieuThuTien_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Type 0 also sets both date pickers to the current time.
            LoadData(0)
            ' In Add mode all three grids and panThue are hidden first, so Changed_LoaiPhieu
            ' starts from a state where none of them is shown.
            If Mode = Status_Form.Add Then
                NewMode()
                gTM.Visible = False
                gCN.Visible = False
                gKH.Visible = False
                panThue.Visible = False
                Changed_LoaiPhieu()
            ElseIf Mode = Status_Form.View Then
                ReadOnlyMode()
            End If
            ' Runs for every mode, after the mode-specific setup, so the security settings apply
            ' on top of what NewMode or ReadOnlyMode enabled.
            sec.aaSet_Control(Me, S05M_ThuChiTien.lg)
        Catch ex As Exception
            Me.Close()
        End Try
    End Sub

    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' A key calls its button handler only when that button is both enabled and visible, so the
        ' keyboard obeys the same gating that EnableButton and the permission check apply.
        If e.KeyCode = Keys.F2 Then If btnF2.Enabled And btnF2.Visible = True Then btnF2_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F3 Then If btnF3.Enabled And btnF3.Visible = True Then btnF3_Click(Nothing, Nothing)
        ' Moving focus to btnF4 before the click makes the control being edited lose focus before
        ' the save path reads it.
        If e.KeyCode = Keys.F4 Then If btnF4.Enabled And btnF4.Visible = True Then btnF4.Focus() : btnF4_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F5 Then If btnF5.Enabled And btnF5.Visible = True Then btnF5_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F9 Then If btnF9.Enabled And btnF9.Visible = True Then btnF9_Click(Nothing, Nothing)
    End Sub

    Private Sub btnF2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF2.Click
        ' The key is captured from txtID1 before the mode switch. ReadOnlyMode then EditMode runs
        ' the same sequence as a fresh load followed by editing.
        strMaPhieu = txtID1.aaText
        ReadOnlyMode()
        EditMode()
    End Sub

    Private Sub btnF3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF3.Click
        ' This is the literal text "Nothing", not a null reference, so any query keyed on
        ' strMaPhieu receives that string.
        strMaPhieu = "Nothing"
        NewMode()
    End Sub

    ''' <summary>
    ''' Order matters in the save path. Empty rows are removed and filters cleared before
    ''' validation, because CheckDataBeforeSave counts rows through DefaultView. A leftover filter
    ''' could hide real lines and report that no details were entered.
    ''' </summary>
    Private Sub btnF4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF4.Click
        Try
            'Delete Row null
            gTM.aaDeleteRowNull()
            gCN.aaDeleteRowNull()
            gKH.aaDeleteRowNull()
            DeleteRowNull()

            'Clear filer
            dtTM.DefaultView.RowFilter = "1=1"
            dtCN.DefaultView.RowFilter = "1=1"
            dtKH.DefaultView.RowFilter = "1=1"

            'Check data before save
            Dim ErrName As String = CheckDataBeforeSave()
            ' A non-empty message means validation failed; the focus has already been moved to the
            ' first bad field.
            If ErrName <> "" Then
                MessageBox.Show(ErrName, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If

            'Get Data before save
            Me.txtNguoiNop.Focus()
            TinhTongTien()
            GetDataControl()
            Save()
            SaveMode()
            ' In Add mode Save may have put a new counter value into txtID1, so strMaPhieu is read
            ' only after Save returns.
            strMaPhieu = txtID1.aaText
            MessageBox.Show("Lưu thành công!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' Any failure from validation parsing, totals or all of Save's attempts ends here, and
            ' the form stays open with its data.
            MessageBox.Show("Lưu thất bại!" + vbCrLf + ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnF5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF5.Click
        Try
            ' The prompt shows txtID2, but Delete matches rows by txtID1. The form closes only
            ' after a successful delete.
            If MsgBox("Bạn có chắc muốn xoá: " & txtID2.aaText & " ?", MsgBoxStyle.YesNo, "Thong Bao") = MsgBoxResult.No Then Exit Sub
            Delete()
            MsgBox("Xoá thành công!", MsgBoxStyle.OkOnly, "Thong Bao")
            Me.Close()
        Catch ex As Exception
            MsgBox("Xoá thất bại, lý do:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub 

    Private Sub btnF9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF9.Click
        PrintBC()
    End Sub
#End Region

    ''' <summary>
    ''' Returns the next voucher number from the counter named by strHinhThuc: "TM" uses
    ''' PhieuThuTien and "NH" uses PhieuThuNganHang. Any other value returns Nothing. Reading the
    ''' number does not advance it; TangCongTo does that separately.
    ''' </summary>
    Private Function GetCongTo() As String
        If strHinhThuc = "TM" Then
            Return fCT.aaGetCounter("PhieuThuTien")
        ElseIf strHinhThuc = "NH" Then
            Return fCT.aaGetCounter("PhieuThuNganHang")
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Advances the same counter that GetCongTo reads; Save calls it only after all four tables are
    ''' written.
    ''' </summary>
    Private Sub TangCongTo()
        If strHinhThuc = "TM" Then
            fCT.aaGhiTangCounter("PhieuThuTien")
        ElseIf strHinhThuc = "NH" Then
            fCT.aaGhiTangCounter("PhieuThuNganHang")
        End If
    End Sub

    ''' <summary>
    ''' Same selection as GetCongTo, but it reads the value that Save stores in ID1.
    ''' </summary>
    Private Function GetMaDonViCS() As String
        If strHinhThuc = "TM" Then
            Return fCT.aaGetMaDVCS("PhieuThuTien")
        ElseIf strHinhThuc = "NH" Then
            Return fCT.aaGetMaDVCS("PhieuThuNganHang")
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Advances the counter read by GetMaDonViCS; Save calls it in every Add-mode save, whatever
    ''' sdCT is.
    ''' </summary>
    Private Sub TangMaDVCS()
        If strHinhThuc = "TM" Then
            fCT.aaGhiTangMaDVCS("PhieuThuTien")
        ElseIf strHinhThuc = "NH" Then
            fCT.aaGhiTangMaDVCS("PhieuThuNganHang")
        End If
    End Sub

    ''' <summary>
    ''' Fills every lookup combo and keeps dtPhi, dtSearchKH and dtBoPhan for later use. A failure
    ''' shows a message and rethrows, so the caller decides whether the form closes.
    ''' </summary>
    Private Sub LoadData(ByVal Type As Integer)        
        Try
            Dim c As New S00_DanhMuc.S00C_DanhMuc(S05M_ThuChiTien.o, S05M_ThuChiTien.lg)
            Dim dtDoiTuong As DataTable = c.GetCodeName_DoiTuong()
            cboMaKH.aaDataSource = dtDoiTuong
            ' Both format settings are stored on S05M_ThuChiTien, so they are shared beyond this
            ' form.
            S05M_ThuChiTien.FormatDate = c.GetThamSoHeThong("FormatDate")
            S05M_ThuChiTien.formatNumReport = c.GetThamSoHeThong("FormatNumReport")

            Dim dtNV As DataTable = c.GetCodeName_NhanVien()
            cboMaNV.aaDataSource = dtNV

            Dim dtLoaiPhieuThu As DataTable = c.GetCodeName_LoaiPhieuThu()
            cboLoaiPhieu.aaDataSource = dtLoaiPhieuThu
            ' The default voucher type is the first column of the first returned row; an empty
            ' list leaves the combo unset.
            If dtLoaiPhieuThu.Rows.Count > 0 Then
                cboLoaiPhieu.aaValueCode = dtLoaiPhieuThu.Rows(0).Item(0)
            End If

            Dim dtThueSuat As DataTable = c.GetCodeName_ThueSuat()
            cboThueSuat.aaDataSource = dtThueSuat
            If dtThueSuat.Rows.Count > 0 Then
                cboThueSuat.aaSelectIndex = 0
            End If

            Dim dtHinhThuc As DataTable
            ' The payment-method list depends on strHinhThuc. Only "TM" also preselects a value,
            ' so with "NH" the user must choose one or validation fails.
            If strHinhThuc = "NH" Then
                dtHinhThuc = c.GetCodeName_HinhThucTT_NH()
            ElseIf strHinhThuc = "TM" Then
                dtHinhThuc = c.GetCodeName_HinhThucTT_TM()
            Else
                dtHinhThuc = c.GetCodeName_HinhThucTT()
            End If
            cboHinhThuc.aaDataSource = dtHinhThuc
            If strHinhThuc = "TM" Then cboHinhThuc.aaValueCode = strHinhThuc

            If Type = 0 Then
                dtpNgayLap.aaValue = Now
                dtpNgayHT.aaValue = Now
            End If

            dtPhi = c.GetCodeName_ChiPhi()
            ' This fetches the same object list again, so dtSearchKH is a separate table from the
            ' one bound to cboMaKH.
            dtSearchKH = c.GetCodeName_DoiTuong()
            dtBoPhan = c.GetCodeName_BoPhan()
            
        Catch ex As Exception
            MsgBox("Không lấy được dữ liệu.", , "Thong bao")
            Throw ex
        End Try
    End Sub

    Private Sub GetData()
        Try
            S05M_ThuChiTien.o.Add_NewCommand("S05S_GetDataInfo_ThuTien", cmdType.StoredProcedure)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, S05M_ThuChiTien.lg)
            dtInfo = S05M_ThuChiTien.o.ExecCommand_ReturnTable(S05M_ThuChiTien.o.Get_NewCommand)

            S05M_ThuChiTien.o.Add_NewCommand("S05S_GetData_ThuTien_TM", cmdType.StoredProcedure)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, S05M_ThuChiTien.lg)
            dtTM = S05M_ThuChiTien.o.ExecCommand_ReturnTable(S05M_ThuChiTien.o.Get_NewCommand)

            S05M_ThuChiTien.o.Add_NewCommand("S05S_GetData_ThuTien_CN", cmdType.StoredProcedure)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, S05M_ThuChiTien.lg)
            dtCN = S05M_ThuChiTien.o.ExecCommand_ReturnTable(S05M_ThuChiTien.o.Get_NewCommand)

            S05M_ThuChiTien.o.Add_NewCommand("S05S_GetData_ThuTien_KH", cmdType.StoredProcedure)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, S05M_ThuChiTien.lg)
            dtKH = S05M_ThuChiTien.o.ExecCommand_ReturnTable(S05M_ThuChiTien.o.Get_NewCommand)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the form controls into drInfo; this must run before Save so the header row holds the
    ''' edited values.
    ''' </summary>
    Private Sub GetDataControl()
        GetDataFromControl(Me.drInfo, Me)
    End Sub

    Private Sub SetDataControl()
        SetDataToControl(Me.drInfo, Me)
    End Sub

    ''' <summary>
    ''' Grid editing follows IsEnable, while cboMaNV stays disabled in every mode. That line must
    ''' stay after Enable_Control, which would otherwise re-enable it.
    ''' </summary>
    Private Sub SetEnableControl(ByVal IsEnable As Boolean)
        Enable_Control(IsEnable, Me)
        gTM.AllowEditing = IsEnable
        gTM.AllowDelete = IsEnable
        gTM.AllowAddNew = IsEnable
        gCN.AllowEditing = IsEnable
        gCN.AllowDelete = IsEnable
        gCN.AllowAddNew = IsEnable
        gKH.AllowEditing = IsEnable
        gKH.AllowDelete = IsEnable
        gKH.AllowAddNew = IsEnable

        cboMaNV.Enabled = False
    End Sub

    ''' <summary>
    ''' Button states are set first, and the permission check may then change them. When LnkKhoaSo
    ''' is disabled and chkKhoaSo is checked, edit and delete are forced off. For example, Sua=True
    ''' and Xoa=True end with btnF2 and btnF5 disabled.
    ''' </summary>
    Private Sub EnableButton(ByVal Sua As Boolean, ByVal Them As Boolean, ByVal Luu As Boolean, ByVal Xoa As Boolean, ByVal InAn As Boolean)
        btnF2.Enabled = Sua
        btnF3.Enabled = Them
        btnF4.Enabled = Luu
        btnF5.Enabled = Xoa
        btnF9.Enabled = InAn
        sec.aaSetPermission(Me)
        If LnkKhoaSo.Enabled = False Then
            chkKhoaSo.Enabled = LnkKhoaSo.Enabled
            If chkKhoaSo.aaChecked Then
                If btnF5.Enabled Then btnF5.Enabled = False
                If btnF2.Enabled Then btnF2.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Collects one line per problem and records the first failing field in Index so focus can go
    ''' there. An empty result means the data is valid.
    ''' </summary>
    Private Function CheckDataBeforeSave() As String
        'Kiem tra du lieu ko hop le
        Dim strError As String = ""
        Dim Index As Integer = 0
        If cboLoaiPhieu.aaValueCode = "" Then
            strError = "Chưa chọn loại phiếu." & vbCrLf
            If Index = 0 Then Index = 1
        End If
        If txtID2.aaText = "" Then
            strError += "Chưa nhập mã phiếu." & vbCrLf
            If Index = 0 Then Index = 2
        End If
        If cboHinhThuc.aaValueCode = "" Then
            strError += "Chưa chọn hình thức thanh toán." & vbCrLf
            If Index = 0 Then Index = 3
        End If
        If cboMaKH.aaValueCode = "" Then
            strError += "Chưa chọn khách hàng." & vbCrLf
            If Index = 0 Then Index = 5
        End If
        ' A date of 1900-01-01 is treated as an empty value.
        If Format(dtpNgayHT.aaValue, "yyyyMMdd") = "19000101" Then
            strError += "Ngày HT không được để trống." & vbCrLf
            If Index = 0 Then Index = 6
        End If
        ' At least one of the three detail tables must have live rows; deleted lines do not count.
        If dtTM.DefaultView.Count = 0 And dtCN.DefaultView.Count = 0 And dtKH.DefaultView.Count = 0 Then
            strError += "Chưa nhập chi tiết thu." & vbCrLf
        End If
        ' Applies only to voucher type TCN, compared case-insensitively, with a positive
        ' allocation. For example, an allocation of 500 against a total of 700 fails, and an
        ' allocation of 0 is skipped. CDbl raises an exception for text that is not a number.
        If CDbl(txtTienPhanBo.aaText) > 0 And CDbl(txtTienPhanBo.aaText) <> CDbl(txtTongTien.aaText) And cboLoaiPhieu.aaValueCode.ToString.ToUpper = "TCN" Then
            strError += "Tiền phân bổ và tổng tiền không khớp nhau." & vbCrLf
            If Index = 0 Then Index = 7
        End If
        Select Case Index
            Case 1
                cboLoaiPhieu.Focus()
            Case 2
                txtID2.Focus()
            Case 3
                cboHinhThuc.Focus()
            Case 4
                cboMaNV.Focus()
            Case 5
                cboMaKH.Focus()
            Case 6
                dtpNgayHT.Focus()
            Case 7
                txtTienPhanBo.Focus()
        End Select
        Return strError
    End Function

    ''' <summary>
    ''' Stamps every live detail row with the header key from txtID1, sets ThuChi to "Thu" and Huy
    ''' to 0. Deleted and detached rows are skipped because their fields cannot be written. Save
    ''' calls this after assigning ID1, so new rows get the new key.
    ''' </summary>
    Private Sub GetDataForSave()
        Try
            Dim dr As DataRow
            For Each dr In dtTM.Rows
                If Not dr.RowState = DataRowState.Deleted And Not dr.RowState = DataRowState.Detached Then
                    dr("ID1") = txtID1.aaText
                    dr("ThuChi") = "Thu"
                    dr("Huy") = 0
                End If
            Next

            For Each dr In dtCN.Rows
                If Not dr.RowState = DataRowState.Deleted And Not dr.RowState = DataRowState.Detached Then
                    dr("ID1") = txtID1.aaText
                    dr("ThuChi") = "Thu"
                    dr("Huy") = 0
                End If
            Next

            For Each dr In dtKH.Rows
                If Not dr.RowState = DataRowState.Deleted And Not dr.RowState = DataRowState.Detached Then
                    dr("ID1") = txtID1.aaText
                    dr("ThuChi") = "Thu"
                    dr("Huy") = 0
                End If
            Next

            drInfo("ThuChi") = "Thu"
            drInfo("Huy") = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Makes up to four attempts (i from 0 to 3). Each attempt gets new keys in Add mode, writes
    ''' the header and then the CN, TM and KH tables, advances the counters and commits. A failed
    ''' attempt rolls back and, in Add mode, resets row states so the next attempt inserts
    ''' everything again.
    ''' </summary>
    Private Sub Save()
        Try
            Dim Cnt As Integer = 3
            Dim i As Integer
            For i = 0 To Cnt
                Try
                    'Begin Tran
                    S05M_ThuChiTien.o.BeginTransaction()

                    'Set Value for Primary key: Increase Counter
                    If Mode = Status_Form.Add And sdCT Then
                        dtInfo.Rows(0).Item("ID1") = GetMaDonViCS() 'update lai MaDVCS vao dong dau tien
                        dtInfo.Rows(0).Item("ID2") = GetCongTo()  'update lai MaCT vao dong dau tien
                        txtID1.aaText = dtInfo.Rows(0).Item("ID1")
                        txtID2.aaText = dtInfo.Rows(0).Item("ID2")
                    ElseIf Mode = Status_Form.Add And Not sdCT Then
                        dtInfo.Rows(0).Item("ID1") = GetMaDonViCS() 'update lai MaDVCS vao dong dau tien 
                        txtID1.aaText = dtInfo.Rows(0).Item("ID1")
                    End If

                    'GetValue for Save
                    GetDataForSave()
                    S05M_ThuChiTien.o.Add_NewCommand("select * from S05T_ThuChiTien", cmdType.Text)
                    S05M_ThuChiTien.o.UpdateTable(S05M_ThuChiTien.o.Get_NewCommand, dtInfo)

                    S05M_ThuChiTien.o.Add_NewCommand("select * from S05T_ThuChiTien_CN", cmdType.Text)
                    S05M_ThuChiTien.o.UpdateTable(S05M_ThuChiTien.o.Get_NewCommand, dtCN)

                    S05M_ThuChiTien.o.Add_NewCommand("select * from S05T_ThuChiTien_TM", cmdType.Text)
                    S05M_ThuChiTien.o.UpdateTable(S05M_ThuChiTien.o.Get_NewCommand, dtTM)

                    S05M_ThuChiTien.o.Add_NewCommand("select * from S05T_ThuChiTien_KH", cmdType.Text)
                    S05M_ThuChiTien.o.UpdateTable(S05M_ThuChiTien.o.Get_NewCommand, dtKH)

                    ' The counters advance only when all four writes succeeded in this attempt,
                    ' and before the commit.
                    If Mode = Status_Form.Add And sdCT Then
                        TangMaDVCS()
                        TangCongTo()
                    ElseIf Mode = Status_Form.Add And Not sdCT Then
                        TangMaDVCS()
                    End If
                    S05M_ThuChiTien.o.CommitTransaction()
                    Exit For
                Catch ex As Exception
                    S05M_ThuChiTien.o.RollBackTransaction()
                    If Mode = Status_Form.Add Then
                        ' SetAdded requires an Unchanged row, so AcceptChanges runs first. The
                        ' header and every live detail row are then marked Added again, so the
                        ' next attempt re-inserts them.
                        dtInfo.AcceptChanges()
                        dtInfo.Rows(0).SetAdded()

                        dtTM.AcceptChanges()
                        dtCN.AcceptChanges()
                        dtKH.AcceptChanges()
                        Dim dr As DataRow
                        For Each dr In dtTM.Rows
                            If Not dr.RowState = DataRowState.Deleted And Not dr.RowState = DataRowState.Detached Then
                                dr.SetAdded()
                            End If
                        Next
                        For Each dr In dtCN.Rows
                            If Not dr.RowState = DataRowState.Deleted And Not dr.RowState = DataRowState.Detached Then
                                dr.SetAdded()
                            End If
                        Next
                        For Each dr In dtKH.Rows
                            If Not dr.RowState = DataRowState.Deleted And Not dr.RowState = DataRowState.Detached Then
                                dr.SetAdded()
                            End If
                        Next
                        ' Waits 1.5 seconds before the next attempt, and only in Add mode.
                        System.Threading.Thread.Sleep(1500)
                    End If
                    ' Only the fourth failure is passed up to btnF4_Click; earlier failures are
                    ' retried.
                    If i = Cnt Then Throw ex
                End Try
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Marks the voucher cancelled by setting Huy=1 on rows matching txtID1 and ThuChi='Thu' in all
    ''' four tables, so no rows are removed. All four updates commit together, or roll back together
    ''' and rethrow to btnF5_Click.
    ''' </summary>
    Private Sub Delete()
        Try
            S05M_ThuChiTien.o.BeginTransaction()
            S05M_ThuChiTien.o.Add_NewCommand("Update S05T_ThuChiTien set Huy=1 where ID1=@ID1 and ThuChi='Thu'", cmdType.Text)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S05M_ThuChiTien.o.ExecCommand_NoReturn(S05M_ThuChiTien.o.Get_NewCommand)

            S05M_ThuChiTien.o.Add_NewCommand("Update S05T_ThuChiTien_CN set Huy=1 where ID1=@ID1 and ThuChi='Thu'", cmdType.Text)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S05M_ThuChiTien.o.ExecCommand_NoReturn(S05M_ThuChiTien.o.Get_NewCommand)

            S05M_ThuChiTien.o.Add_NewCommand("Update S05T_ThuChiTien_KH set Huy=1 where ID1=@ID1 and ThuChi='Thu'", cmdType.Text)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S05M_ThuChiTien.o.ExecCommand_NoReturn(S05M_ThuChiTien.o.Get_NewCommand)

            S05M_ThuChiTien.o.Add_NewCommand("Update S05T_ThuChiTien_TM set Huy=1 where ID1=@ID1 and ThuChi='Thu'", cmdType.Text)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S05M_ThuChiTien.o.ExecCommand_NoReturn(S05M_ThuChiTien.o.Get_NewCommand)
            S05M_ThuChiTien.o.CommitTransaction()
        Catch ex As Exception
            S05M_ThuChiTien.o.RollBackTransaction()
            Throw ex
        End Try
    End Sub
End Class
