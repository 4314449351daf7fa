' Drives a payment voucher form that records one header row and three detail tables, held as
' dtInfo, dtTM, dtCN and dtKH. Load fills the lookup combos and then sets up the form for the
' current Mode. F4 checks the data, copies control values into drInfo and saves all four tables
' through Save, which runs in one transaction and retries on failure. New records take their ID1,
' and their ID2 when sdCT is set, from counters chosen by strHinhThuc. Deleting does not remove
' rows: it sets Huy=1 on every table for the current ID1. strMaPhieu holds the record key between
' the button handlers and the queries in GetData.
Imports sys_Utility.sys_Utility
Imports sys_ConData.sys_ConData
Partial Public Class S05F_PhieuChiTien
    Inherits sys_InheritsForm.Template_4

    ''' <summary>
    ''' Only the first visible grid is saved, checked in the order gTM, gCN, gKH. Its layout is
    ''' stored under the form name plus the grid name. If all three grids are hidden, nothing is
    ''' saved.
    ''' </summary>
    Private Sub S05F_PhieuChiTien_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.aaSaveFormatGrids
        If gTM.Visible = True Then
            SaveFormatGrid(gTM, "S05F_PhieuChiTien.gTM", S05M_ThuChiTien.o)
        ElseIf gCN.Visible = True Then
            SaveFormatGrid(gCN, "S05F_PhieuChiTien.gCN", S05M_ThuChiTien.o)
        ElseIf gKH.Visible = True Then
            SaveFormatGrid(gKH, "S05F_PhieuChiTien.gKH", S05M_ThuChiTien.o)
        End If
    End Sub

    Private Sub S05F_PhieuChiTien_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' LoadData runs before the mode setup so the combos already have their sources. If
            ' LoadData fails, it shows its own message and rethrows, and the Catch below then
            ' closes the form.
            LoadData()

            If Mode = sys_InheritsForm.CStatus_Form.Status_Form.Add Then
                'New Mode
                NewMode()
                ' In Add mode the three grids and panThue start hidden. Changed_LoaiPhieu is
                ' called after that, with the voucher type LoadData preselected.
                gTM.Visible = False
                gCN.Visible = False
                gKH.Visible = False
                panThue.Visible = False

                Changed_LoaiPhieu()
            ElseIf Mode = sys_InheritsForm.CStatus_Form.Status_Form.View Then
                ReadOnlyMode()
            End If

            ' The language setup on the controls runs last, after the mode methods have finished.
            sec.aaSet_Control(Me, S05M_ThuChiTien.lg)
        Catch ex As Exception
            Me.Close()
        End Try
    End Sub

    'Set phim tat cho cac button
    Private Sub MyFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' A key only acts when its button is both enabled and visible, so a button turned off by
        ' EnableButton or by permissions can't be triggered from the keyboard either. The handlers
        ' are called with Nothing for sender and e.
        If e.KeyCode = Keys.F2 Then If btnF2.Enabled And btnF2.Visible Then btnF2_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F3 Then If btnF3.Enabled And btnF3.Visible Then btnF3_Click(Nothing, Nothing)
        ' Moving focus onto btnF4 before the save takes focus off the current control, just as a
        ' mouse click on the button would.
        If e.KeyCode = Keys.F4 Then If btnF4.Enabled And btnF4.Visible Then btnF4.Focus() : btnF4_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F5 Then If btnF5.Enabled And btnF5.Visible Then btnF5_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F9 Then If btnF9.Enabled And btnF9.Visible Then btnF9_Click(Nothing, Nothing)
    End Sub

    Private Sub btnF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF2.Click
        ' strMaPhieu must be set before the mode change, because GetData uses it as @ID1 for all
        ' four queries.
        strMaPhieu = txtID1.aaText
        ReadOnlyMode() 'de dam bao rang luc vao Edit Mode thi du lieu da duoc load "sach"
        EditMode()
    End Sub

    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click
        ' The key becomes the text "Nothing" (a string, not a null reference) before NewMode runs.
        strMaPhieu = "Nothing"
        NewMode()
    End Sub

    Private Sub btnF4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF4.Click
        Try
            ' Grid rows are cleaned up before the filters are cleared and the checks run, so the
            ' row counts in CheckDataBeforeSave see the tables after cleanup.
            gTM.aaDeleteRowNull()
            gCN.aaDeleteRowNull()
            gKH.aaDeleteRowNull()
            DeleteRowNull()

            ' "1=1" matches every row, which clears any filter on the views. DefaultView.Count
            ' then counts every row of each table that isn't deleted.
            dtTM.DefaultView.RowFilter = "1=1"
            dtCN.DefaultView.RowFilter = "1=1"
            dtKH.DefaultView.RowFilter = "1=1"
            Dim mess As String = CheckDataBeforeSave() 'Kiem tra du lieu
            ' A non-empty message stops the save. CheckDataBeforeSave has already focused the
            ' first invalid control.
            If mess <> "" Then
                MessageBox.Show(mess, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            txtNguoiNop.Focus()
            ' Totals are recomputed before GetDataControl copies the control values into drInfo,
            ' so the saved header carries the recalculated figures.
            TinhTongTien()
            GetDataControl()
            Save()

            SaveMode()

            ' In Add mode, Save has written the new ID1 into txtID1, so strMaPhieu now points at
            ' the record just saved.
            strMaPhieu = txtID1.aaText
            MessageBox.Show("Lưu thành công!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ' This also catches the exception Save rethrows after its last attempt. SaveMode is
            ' skipped in that case, so the form keeps its current mode.
            MessageBox.Show("Lưu thất bại!" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    '''<summary>
    ''' Xoa
    '''</summary>
    Private Sub btnF5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF5.Click
        Try
            ' The prompt shows txtID2, while Delete matches rows by txtID1. Only a Yes answer goes
            ' on to the delete.
            If MsgBox("Bạn có chắc muốn xoá: " & txtID2.aaText & " ?", MsgBoxStyle.YesNo, "Thong Bao") = MsgBoxResult.No Then Exit Sub
            Delete()
            MsgBox("Xoá thành công!", MsgBoxStyle.OkOnly, "Thong Bao")
            ' The form closes only after a successful delete. On failure the message below is
            ' shown and the form stays open.
            Me.Close()
        Catch ex As Exception
            MsgBox("Xoá thất bại, lý do:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    Private Sub btnF9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF9.Click
        PrintBC()
    End Sub
    ''' <summary>
    ''' The counter key depends on strHinhThuc: "TM" uses PhieuChiTien and "NH" uses
    ''' PhieuChiNganHang. For any other value no branch runs and the function returns Nothing.
    ''' GetMaDonViCS, TangCongTo and TangMaDVCS pick their key the same way.
    ''' </summary>
    Private Function GetCongTo() As String
        If strHinhThuc = "TM" Then
            Return fCT.aaGetCounter("PhieuChiTien")
        ElseIf strHinhThuc = "NH" Then
            Return fCT.aaGetCounter("PhieuChiNganHang")
        End If
    End Function

    Private Sub TangCongTo()
        ' Save calls this only after all four table updates succeed, so a failed attempt never
        ' advances the counter.
        If strHinhThuc = "TM" Then
            fCT.aaGhiTangCounter("PhieuChiTien")
        ElseIf strHinhThuc = "NH" Then
            fCT.aaGhiTangCounter("PhieuChiNganHang")
        End If
    End Sub

    Private Function GetMaDonViCS() As String
        If strHinhThuc = "TM" Then
            Return fCT.aaGetMaDVCS("PhieuChiTien")
        ElseIf strHinhThuc = "NH" Then
            Return fCT.aaGetMaDVCS("PhieuChiNganHang")
        End If
    End Function

    Private Sub TangMaDVCS()
        If strHinhThuc = "TM" Then
            fCT.aaGhiTangMaDVCS("PhieuChiTien")
        ElseIf strHinhThuc = "NH" Then
            fCT.aaGhiTangMaDVCS("PhieuChiNganHang")
        End If
    End Sub

    ''' <summary>
    ''' Type 0, the default used by Load, sets both dates to Now. Any other value leaves the dates
    ''' as they are.
    ''' </summary>
    Private Sub LoadData(Optional ByVal Type As Integer = 0)
        Try
            Dim tem As New S00_DanhMuc.S00C_DanhMuc(S05M_ThuChiTien.o, S05M_ThuChiTien.lg)

            '-----Khach Hang-----
            Dim dt As DataTable = tem.GetCodeName_DoiTuong()
            cboMaKH.aaDataSource = dt
            ' The date and number formats are stored in shared fields of S05M_ThuChiTien, not on
            ' this form.
            S05M_ThuChiTien.FormatDate = tem.GetThamSoHeThong("FormatDate") 'Lay dinh dang ngay
            S05M_ThuChiTien.formatNumReport = tem.GetThamSoHeThong("FormatNumReport") 'Lay nhay, cham

            '------Nhan Vien--------
            Dim dtNV As DataTable = tem.GetCodeName_NhanVien()
            cboMaNV.aaDataSource = dtNV

            'Loai phieu
            Dim dtLoaiPhieu As DataTable = tem.GetCodeName_LoaiPhieuChi()
            cboLoaiPhieu.aaDataSource = dtLoaiPhieu
            If dtLoaiPhieu.Rows.Count > 0 Then
                ' When voucher types exist, the first column of the first row becomes the selected
                ' code. Changed_LoaiPhieu in Load relies on this default.
                cboLoaiPhieu.aaValueCode = dtLoaiPhieu.Rows(0).Item(0)
            End If

            'ThueSuat
            Dim dtThueSuat As DataTable = tem.GetCodeName_ThueSuat()
            cboThueSuat.aaDataSource = dtThueSuat
            If dtThueSuat.Rows.Count > 0 Then cboThueSuat.aaSelectIndex = 0

            'Hinh Thuc TT
            Dim dtHTTT As DataTable
            ' strHinhThuc chooses which list of payment methods is loaded, with "NH", "TM" or the
            ' full list for any other value. Only "TM" also preselects its own code.
            If strHinhThuc = "NH" Then
                dtHTTT = tem.GetCodeName_HinhThucTT_NH()
            ElseIf strHinhThuc = "TM" Then
                dtHTTT = tem.GetCodeName_HinhThucTT_TM()
            Else
                dtHTTT = tem.GetCodeName_HinhThucTT()
            End If

            cboHinhThuc.aaDataSource = dtHTTT
            If strHinhThuc = "TM" Then
                cboHinhThuc.aaValueCode = strHinhThuc
            End If

            If Type = 0 Then
                'Ngay hien tai
                dtpNgayLap.aaValue = Now
                dtpNgayHT.aaValue = Now
            End If

            ' These three tables are kept in form-level fields rather than bound to a control
            ' here.
            dtPhi = tem.GetCodeName_ChiPhi()
            dtSearchKH = tem.GetCodeName_DoiTuong()
            dtBoPhan = tem.GetCodeName_BoPhan()


        Catch ex As Exception
            MsgBox("Không lấy được dữ liệu.", , "Thong bao")
            ' The user sees the message first, and the exception then goes up to Load's Catch.
            Throw ex
        End Try
    End Sub

    Private Sub GetData()
        Try
            ' Each Add_NewCommand starts a new command, and the two parameters that follow attach
            ' to it. Get_NewCommand then passes it to be run. All four queries use the same @ID1
            ' and @lang.
            S05M_ThuChiTien.o.Add_NewCommand("S05S_GetDataInfo_ChiTien", cmdType.StoredProcedure)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, S05M_ThuChiTien.lg)
            dtInfo = S05M_ThuChiTien.o.ExecCommand_ReturnTable(S05M_ThuChiTien.o.Get_NewCommand)

            '-----Tien Mat----
            S05M_ThuChiTien.o.Add_NewCommand("S05S_GetData_ChiTien_TM", cmdType.StoredProcedure)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, S05M_ThuChiTien.lg)
            ' Each assignment replaces the whole table reference, so the four fields end up
            ' holding the data for strMaPhieu.
            dtTM = S05M_ThuChiTien.o.ExecCommand_ReturnTable(S05M_ThuChiTien.o.Get_NewCommand)

            '-----Uy Nhiem Chi----
            S05M_ThuChiTien.o.Add_NewCommand("S05S_GetData_ChiTien_CN", cmdType.StoredProcedure)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, S05M_ThuChiTien.lg)
            dtCN = S05M_ThuChiTien.o.ExecCommand_ReturnTable(S05M_ThuChiTien.o.Get_NewCommand)

            '-----Han Muc Chi Phi-----
            S05M_ThuChiTien.o.Add_NewCommand("S05S_GetData_ChiTien_KH", cmdType.StoredProcedure)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, S05M_ThuChiTien.lg)
            dtKH = S05M_ThuChiTien.o.ExecCommand_ReturnTable(S05M_ThuChiTien.o.Get_NewCommand)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub GetDataControl()
        GetDataFromControl(drInfo, Me)
    End Sub

    Private Sub SetDataControl()
        SetDataToControl(drInfo, Me)
    End Sub

    Private Sub SetEnableControl(ByVal IsEnable As Boolean)
        ' Every control on the form is switched first. Setting cboMaNV afterwards keeps it
        ' disabled whatever IsEnable is.
        Enable_Control(IsEnable, Me)

        'Cho phep cac Grid nhap xoa, them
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

    Private Sub EnableButton(ByVal Sua As Boolean, ByVal Them As Boolean, ByVal Luu As Boolean, ByVal Xoa As Boolean, ByVal InAn As Boolean)
        btnF2.Enabled = Sua
        btnF3.Enabled = Them
        btnF4.Enabled = Luu
        btnF5.Enabled = Xoa
        btnF9.Enabled = InAn
        ' Permissions are applied after the five flags and can change them. The lock check below
        ' runs last, so edit and delete stay off when the voucher is locked.
        sec.aaSetPermission(Me)

        ' When LnkKhoaSo is disabled, chkKhoaSo is disabled too. If it is checked, edit (F2) and
        ' delete (F5) are turned off even when the caller asked for them.
        If LnkKhoaSo.Enabled = False Then
            chkKhoaSo.Enabled = LnkKhoaSo.Enabled
            'Khoa so roi thi khong cho xoa va khong cho sua
            If chkKhoaSo.aaChecked = True Then
                If btnF5.Enabled Then btnF5.Enabled = False
                If btnF2.Enabled Then btnF2.Enabled = False
            End If
        End If

    End Sub

    '''<summary>
    ''' kiem tra du lieu khi bam nut Nhan, Luu.<br/>
    ''' Neu du lieu khong hop le, tra ve 1 thong bao.
    '''</summary>  
    Private Function CheckDataBeforeSave() As String
        ' Each failed check adds a line to the message. Focus_Num keeps only the first failure, so
        ' with both the voucher type and the customer empty, both lines are shown but the focus
        ' goes to cboLoaiPhieu.
        Dim mess As String = "" 'Bien chuoi thong bao
        Dim Focus_Num As Integer = 0 'Vi tri focus: control dau tien khong hop le se dc Focus
        If cboLoaiPhieu.aaValueCode = "" Then
            mess = "Chưa chọn loại phiếu." & vbCrLf
            If Focus_Num = 0 Then Focus_Num = 1
        End If
        If txtID2.aaText = "" Then
            mess &= "Chưa nhập mã phiếu." & vbCrLf
            If Focus_Num = 0 Then Focus_Num = 2
        End If
        If cboHinhThuc.aaValueCode = "" Then
            mess &= "Chưa chọn hình thức thanh toán." & vbCrLf
            If Focus_Num = 0 Then Focus_Num = 3
        End If

        If cboMaKH.aaValueCode = "" Then
            mess &= "Chưa chọn khách hàng." & vbCrLf
            If Focus_Num = 0 Then Focus_Num = 5
        End If
        ' A date that formats as 19000101 counts as empty.
        If Format(dtpNgayHT.aaValue, "yyyyMMdd") = "19000101" Then
            mess &= "Ngày HT không được để trống." & vbCrLf
            If Focus_Num = 0 Then Focus_Num = 6
        End If
        ' The views count only live rows, so deleted lines are not details.
        If dtTM.DefaultView.Count = 0 And dtCN.DefaultView.Count = 0 And dtKH.DefaultView.Count = 0 Then
            mess &= "Chưa nhập chi tiết thu." & vbCrLf
        End If

        'Neu khong can post chung tu nay thi cung khong co tien phan bo.
        If CDbl(txtTienPhanBo.aaText) > 0 And CDbl(txtTienPhanBo.aaText) <> CDbl(txtTongTien.aaText) And cboLoaiPhieu.aaValueCode.ToString.ToUpper = "CCN" Then
            ' This check applies only to type "CCN" (in any letter case) with a positive
            ' allocation. For example, TienPhanBo 500 against TongTien 800 fails, and TienPhanBo 0
            ' skips the check. CDbl throws on text that is not a number, which ends in btnF4's
            ' failure message.
            mess &= "Tiền phân bổ và tổng tiền không khớp nhau." & vbCrLf
            If Focus_Num = 0 Then Focus_Num = 7
        End If

        Select Case Focus_Num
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

        Return mess
    End Function
    Private Sub GetDataForSave()

        Try
            ' Only rows that are neither Deleted nor Detached are stamped, since the values of a
            ' deleted row can't be written. Each live detail row gets the current ID1, ThuChi
            ' "Chi" and Huy 0. Save calls this after it assigns ID1, so new rows carry the new
            ' key.
            For Each drTM As DataRow In dtTM.Rows
                If drTM.RowState <> DataRowState.Deleted And drTM.RowState <> DataRowState.Detached Then
                    drTM("ID1") = txtID1.aaText
                    drTM("ThuChi") = "Chi"
                    drTM("Huy") = 0
                End If
            Next
            For Each drCN As DataRow In dtCN.Rows
                If drCN.RowState <> DataRowState.Deleted And drCN.RowState <> DataRowState.Detached Then
                    drCN("ID1") = txtID1.aaText
                    drCN("ThuChi") = "Chi"
                    drCN("Huy") = 0
                End If
            Next
            For Each drKH As DataRow In dtKH.Rows
                If drKH.RowState <> DataRowState.Deleted And drKH.RowState <> DataRowState.Detached Then
                    drKH("ID1") = txtID1.aaText
                    drKH("ThuChi") = "Chi"
                    drKH("Huy") = 0
                End If
            Next
            drInfo("ThuChi") = "Chi"
            drInfo("Huy") = 0
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    Private Sub Save()
        Try
            Dim Cnt As Integer = 3

            For I As Integer = 0 To Cnt
                Try

                    'Lay Counter
                    S05M_ThuChiTien.o.BeginTransaction()

                    ' For a new record, ID1 always comes from the unit counter. ID2 comes from the
                    ' voucher counter only when sdCT is set; otherwise the user's ID2 is kept. In
                    ' View or Edit mode both IDs stay unchanged.
                    If Mode = sys_InheritsForm.CStatus_Form.Status_Form.Add And sdCT Then
                        dtInfo.Rows(0).Item("ID1") = GetMaDonViCS()
                        dtInfo.Rows(0).Item("ID2") = GetCongTo()
                        txtID1.aaText = dtInfo.Rows(0).Item("ID1")
                        txtID2.aaText = dtInfo.Rows(0).Item("ID2")
                    ElseIf Mode = sys_InheritsForm.CStatus_Form.Status_Form.Add And Not sdCT Then
                        dtInfo.Rows(0).Item("ID1") = GetMaDonViCS()
                        txtID1.aaText = dtInfo.Rows(0).Item("ID1")
                    End If

                    GetDataForSave()

                    'Cap nhat du lieu
                    S05M_ThuChiTien.o.Add_NewCommand("select * from S05T_ThuChiTien", cmdType.Text)
                    S05M_ThuChiTien.o.UpdateTable(S05M_ThuChiTien.o.Get_NewCommand, dtInfo)

                    S05M_ThuChiTien.o.Add_NewCommand("select * from S05T_ThuChiTien_CN", cmdType.Text)
                    S05M_ThuChiTien.o.UpdateTable(S05M_ThuChiTien.o.Get_NewCommand, dtCN)

                    S05M_ThuChiTien.o.Add_NewCommand("select * from S05T_ThuChiTien_TM", cmdType.Text)
                    S05M_ThuChiTien.o.UpdateTable(S05M_ThuChiTien.o.Get_NewCommand, dtTM)

                    S05M_ThuChiTien.o.Add_NewCommand("select * from S05T_ThuChiTien_KH", cmdType.Text)
                    S05M_ThuChiTien.o.UpdateTable(S05M_ThuChiTien.o.Get_NewCommand, dtKH)

                    ' The counters are advanced only after every table has been written, and
                    ' within the same attempt that read them.
                    If Mode = sys_InheritsForm.CStatus_Form.Status_Form.Add And sdCT Then
                        'Tang Ma Dvcs
                        TangMaDVCS()
                        'Tang Cong To
                        TangCongTo()
                    ElseIf Mode = sys_InheritsForm.CStatus_Form.Status_Form.Add And Not sdCT Then
                        'Tang Ma Dvcs
                        TangMaDVCS()
                    End If

                    S05M_ThuChiTien.o.CommitTransaction()
                    Exit For 'Thuc hien xong thi thoat

                Catch ex As Exception
                    ' In Add mode the row states are reset so the next attempt inserts everything
                    ' again. AcceptChanges drops deleted rows and leaves the rest Unchanged, which
                    ' SetAdded requires. The header and every live detail row are then marked
                    ' Added. The next attempt reads the counters again, after a 1.5 second pause.
                    S05M_ThuChiTien.o.RollBackTransaction()
                    If Mode = sys_InheritsForm.CStatus_Form.Status_Form.Add Then
                        dtInfo.AcceptChanges()
                        dtInfo.Rows(0).SetAdded()
                        dtTM.AcceptChanges()
                        dtCN.AcceptChanges()
                        dtKH.AcceptChanges()
                        For Each drTM As DataRow In dtTM.Rows
                            If drTM.RowState <> DataRowState.Deleted And drTM.RowState <> DataRowState.Detached Then
                                drTM.SetAdded()
                            End If
                        Next
                        For Each drCN As DataRow In dtCN.Rows
                            If drCN.RowState <> DataRowState.Deleted And drCN.RowState <> DataRowState.Detached Then
                                drCN.SetAdded()
                            End If
                        Next
                        For Each drKH As DataRow In dtKH.Rows
                            If drKH.RowState <> DataRowState.Deleted And drKH.RowState <> DataRowState.Detached Then
                                drKH.SetAdded()
                            End If
                        Next
                        System.Threading.Thread.Sleep(1500)
                    End If
                    ' Failures on attempts 0 to 2 are swallowed and the loop retries. The fourth
                    ' failure is rethrown to btnF4_Click.
                    If I = Cnt Then Throw ex
                End Try
            Next
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub Delete()
        Try
            ' All four tables get Huy=1 for rows matching ID1 and ThuChi='Chi' in one transaction.
            ' If any statement fails, the whole change is rolled back and the error is rethrown to
            ' btnF5_Click, which shows the reason.
            S05M_ThuChiTien.o.BeginTransaction()

            S05M_ThuChiTien.o.Add_NewCommand("Update S05T_ThuChiTien set Huy=1 where ID1=@ID1 and ThuChi='Chi'", cmdType.Text)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S05M_ThuChiTien.o.ExecCommand_NoReturn(S05M_ThuChiTien.o.Get_NewCommand)

            S05M_ThuChiTien.o.Add_NewCommand("Update S05T_ThuChiTien_CN set Huy=1 where ID1=@ID1 and ThuChi='Chi'", cmdType.Text)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S05M_ThuChiTien.o.ExecCommand_NoReturn(S05M_ThuChiTien.o.Get_NewCommand)

            S05M_ThuChiTien.o.Add_NewCommand("Update S05T_ThuChiTien_KH set Huy=1 where ID1=@ID1 and ThuChi='Chi'", cmdType.Text)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S05M_ThuChiTien.o.ExecCommand_NoReturn(S05M_ThuChiTien.o.Get_NewCommand)

            S05M_ThuChiTien.o.Add_NewCommand("Update S05T_ThuChiTien_TM set Huy=1 where ID1=@ID1 and ThuChi='Chi'", cmdType.Text)
            S05M_ThuChiTien.o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            S05M_ThuChiTien.o.ExecCommand_NoReturn(S05M_ThuChiTien.o.Get_NewCommand)

            S05M_ThuChiTien.o.CommitTransaction()
        Catch ex As Exception
            S05M_ThuChiTien.o.RollBackTransaction()
            Throw ex
        End Try
    End Sub
End Class
