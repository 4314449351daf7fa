' Event handlers for a payment voucher form with three detail grids, gTM, gCN and gKH, plus lookup
' dialogs sfBoPhan, sfHoaDon and sfKH. Pressing Enter in a grid's code column loads a DataTable
' and opens the matching dialog. Its ItemSelected event writes the chosen row into the current
' grid row, and its FormClose event blanks the row when the typed code matches nothing. Edits to
' amount columns call TinhTienCN, TinhtienKH or TinhTienMat. The gCN handlers share dtCN, which
' backs gCN, and dtHoaDon, which gCN_KeyDownEdit or btnChonTatCaHoaDon must fill before
' sfHoaDon_aaFormClose can look up the typed code.
Imports C1.Win.C1FlexGrid
Imports S00_DanhMuc.S00C_DanhMuc
Imports sys_InheritsForm.CStatus_Form
Partial Public Class S05F_PhieuChiTien

    Inherits sys_InheritsForm.Template_4

#Region "Tabs1: Grid Top"
    ''' <summary>
    ''' Puts the picked Code into the active editor, so it is committed to the cell when editing
    ''' ends, and copies Name into TenBoPhan. It then moves editing to the column one position
    ''' before TongTien.
    ''' </summary>
    Private Sub sfBoPhan_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfBoPhan.aaItemSelected
        Try
            gTM.Editor.Text = dr("Code")
            gTM(gTM.Row, "TenBoPhan") = dr("Name")
            ' A blank or whitespace-only TongTien becomes 0, and any other value is kept. For
            ' example, "" becomes 0 and 1500 stays 1500.
            gTM(gTM.Row, "TongTien") = IIf(gTM(gTM.Row, "TongTien").ToString.Trim.Length = 0, 0, gTM(gTM.Row, "TongTien"))
            gTM.Focus()
            gTM.StartEditing(gTM.Row, gTM.Cols("TongTien").Index - 1)
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ControlChars.CrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region
#Region " Grid Công nợ "
    Private Sub gCN_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gCN.AfterEdit
        Try
            ' Only edits to the TienTT column trigger TinhTienCN. The column name is compared
            ' without regard to case.
            If gCN.Cols(gCN.Col).Name.ToLower = "TienTT".ToLower Then
                TinhTienCN()
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ControlChars.CrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub gCN_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles gCN.KeyDownEdit
        Try
            If e.KeyCode = Keys.Enter Then
                If gCN.Cols(e.Col).Name.ToLower = "MaHD2".ToLower Then
                    ' The invoice list is reloaded for the current cboMaKH customer on every
                    ' Enter. sfHoaDon_aaFormClose later checks the typed code against this same
                    ' dtHoaDon.
                    dtHoaDon = LayDSHoaDon(cboMaKH.aaValueCode)
                    If dtHoaDon.Rows.Count = 0 Then
                        MsgBox("Không có công nợ.", , "Thong Bao")
                        Exit Sub
                    End If
                    ' The last column has width 0, so the second "Mã phiếu" column stays hidden.
                    ' The editor's current text is passed in as the starting search value.
                    sfHoaDon.A_LoadInfo(dtHoaDon, "Mã phiếu|Loại CT|Số seri|Số hoá đơn|Ngày hoá đơn|Tiền hoá đơn|Tiền nợ|Mã phiếu", "100|90|90|100|100|100|100|0", "Search Hoá đơn", gCN.Editor.Text, "MaPhieu2|SoSeri|SoHoaDon|MaPhieu|LoaiCT", "dd/MM/yyyy", "#,##0.##")
                    sfHoaDon.ShowDialog()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ControlChars.CrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub sfHoaDon_aaFormClose() Handles sfHoaDon.aaFormClose
        Try
            ' Single quotes are doubled so that a typed apostrophe cannot break the Select filter.
            ' If no MaPhieu2 matches, the row is reset and editing returns to the MaHD2 column.
            ' Exceptions in this handler are swallowed silently.
            If dtHoaDon.Select("MaPhieu2 = '" + Replace(gCN.Editor.Text, "'", "''") + "'").Length = 0 Then
                gCN(gCN.Row, "LoaiCT") = ""
                gCN.Editor.Text = ""
                gCN(gCN.Row, "ID1") = txtID1.aaText
                gCN(gCN.Row, "MaHD") = ""
                gCN(gCN.Row, "SoHoaDon") = ""
                gCN(gCN.Row, "NgayHoaDon") = DBNull.Value
                gCN(gCN.Row, "TienHD") = 0
                gCN(gCN.Row, "TienCL") = 0
                gCN.StartEditing(gCN.Row, gCN.Cols("MaHD2").Index - 1)
                Exit Sub
            End If
        Catch
        End Try
    End Sub

    Private Sub sfHoaDon_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfHoaDon.aaItemSelected
        Try
            Dim dr1() As DataRow
            ' This is the duplicate check. If dtCN already holds a row with this MaHD, the
            ' selection is ignored and the current row is left unchanged.
            dr1 = dtCN.Select("MaHD='" & dr("MaPhieu") & "'")
            If dr1.Length = 0 Then
                gCN(gCN.Row, "LoaiCT") = dr("LoaiCT")
                gCN.Editor.Text = dr("MaPhieu2")
                gCN(gCN.Row, "ID1") = txtID1.aaText
                ' TienTT is set to 0 and becomes the editing target, so the user types the amount
                ' paid next. Finishing that edit fires gCN_AfterEdit.
                gCN.StartEditing(gCN.Row, gCN.Cols("TienTT").Index - 1)
                gCN(gCN.Row, "ThuChi") = "Chi"
                gCN(gCN.Row, "MaHD") = dr("MaPhieu")
                gCN(gCN.Row, "SoHoaDon") = dr("SoHoaDon")
                gCN(gCN.Row, "NgayHoaDon") = dr("NgayHoaDon")
                gCN(gCN.Row, "TienHD") = dr("TienHD")
                gCN(gCN.Row, "TienCL") = dr("TienCL")
                gCN(gCN.Row, "TienTT") = 0
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ControlChars.CrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region
#Region "Grid khách hàng"
    Private Sub gKH_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gKH.AfterEdit
        Try
            If gKH.Cols(gKH.Col).Name.ToLower = "TongTien".ToLower Then
                TinhtienKH()
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ControlChars.CrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub gKH_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles gKH.KeyDownEdit
        Try
            If e.KeyCode = Keys.Enter Then
                If gKH.Cols(e.Col).Name.ToLower = "MaKH".ToLower Then
                    ' dtSearchKH is not loaded here. When it is empty, the user gets a message and
                    ' no dialog opens.
                    If dtSearchKH.Rows.Count = 0 Then
                        MsgBox("Không có khách hàng.", , "Thong Bao")
                        Exit Sub
                    End If
                    sfKH.A_LoadInfo(dtSearchKH, "Mã KH|Tên KH", "100|250", "Search Khách hàng", gKH.Editor.Text, "Code|Name", "dd/MM/yyyy", "#,##0.##")
                    sfKH.ShowDialog()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ControlChars.CrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub
    Private Sub sfKH_aaFormClose() Handles sfKH.aaFormClose
        Try
            ' The typed code is checked against the MaKH column of dtKH, not against dtSearchKH,
            ' which fed the dialog. When it matches nothing, the code and name are cleared and
            ' editing returns to MaKH.
            If dtKH.Select("MaKH = '" + gKH.Editor.Text + "'").Length = 0 Then
                gKH.Editor.Text = ""
                gKH(gKH.Row, "TenKH") = ""
                gKH.StartEditing(gKH.Row, gKH.Cols("MaKH").Index - 1)
                Exit Sub
            End If
        Catch
        End Try
    End Sub

    Private Sub sfKH_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfKH.aaItemSelected
        Try
            gKH.Editor.Text = dr("Code")
            gKH(gKH.Row, "TenKH") = dr("Name")
            gKH.StartEditing(gKH.Row, gKH.Cols("TongTien").Index - 1)
            ' Same blank-to-0 default for TongTien as in the gTM handler.
            gKH(gKH.Row, "TongTien") = IIf(gKH(gKH.Row, "TongTien").ToString.Trim.Length = 0, 0, gKH(gKH.Row, "TongTien"))
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ControlChars.CrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region
#Region "Nguời nộp tiền"
    Private Sub txtNguoiNop_aaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNguoiNop.aaKeyDown
        ' Enter sends focus to the first non-fixed cell of the first visible grid, checked in the
        ' order gTM, gCN, gKH.
        If e.KeyCode = Keys.Enter Then
            If gTM.Visible Then
                gTM.StartEditing(gTM.Rows.Fixed, gTM.Cols.Fixed)
            ElseIf gCN.Visible Then
                gCN.StartEditing(gCN.Rows.Fixed, gCN.Cols.Fixed)
            ElseIf gKH.Visible Then
                gKH.StartEditing(gKH.Rows.Fixed, gKH.Cols.Fixed)
            End If
        End If
    End Sub
#End Region

    Private Sub cboMaKH_aaItemSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMaKH.aaItemSelected
        Try
            Dim ctlKH As New S00_DanhMuc.S00C_DanhMuc(S05M_ThuChiTien.o, S05M_ThuChiTien.lg)
            Dim dt As DataTable = ctlKH.GetDataInfo_KhachHang(cboMaKH.aaValueCode)
            ' If the customer lookup returns no row, the address and phone fields are cleared
            ' rather than left showing the previous customer.
            If dt.Rows.Count = 0 Then
                txtDiaChi.aaText = ""
                txtDienThoai.aaText = ""
            Else
                txtDiaChi.aaText = dt.Rows(0)("DiaChi").ToString
                txtDienThoai.aaText = dt.Rows(0)("DienThoai").ToString
            End If
            ' A customer change empties the gCN lines. Each live row of dtCN is deleted; an Added
            ' row leaves the collection, while an Unchanged row stays with state Deleted. Index i
            ' is adjusted and then advanced past rows already Deleted. Trace with rows [Added A,
            ' Unchanged B]: deleting A removes it and sets i to -1. Next, deleting B keeps it as
            ' Deleted, the inner loop sets i to 0, which equals Count - 1, so the loop exits.
            If gCN.Visible Then
                Dim i As Integer
                For i = 0 To dtCN.Rows.Count - 1
                    If dtCN.Rows(i).RowState <> DataRowState.Deleted And dtCN.Rows(i).RowState <> DataRowState.Detached Then
                        dtCN.Rows(i).Delete()
                        i = i - 1
                        If dtCN.Rows.Count = 0 Then Exit For
                        For j As Integer = i + 1 To dtCN.Rows.Count - 1
                            If dtCN.Rows(j).RowState = DataRowState.Deleted Or dtCN.Rows(j).RowState = DataRowState.Detached Then
                                i = j
                            Else
                                Exit For
                            End If
                        Next
                        If i = dtCN.Rows.Count - 1 Then Exit For
                    End If
                Next
                ' Repainting is switched off while the grid is rebound and reformatted, then
                ' switched back on.
                gCN.Redraw = False
                gCN.DataSource = dtCN
                FormatGrid()
                gCN.Redraw = True
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ControlChars.CrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cboThueSuat_aaItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboThueSuat.aaItemChanged
        Try
            TinhTienMat()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ControlChars.CrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub S05F_PhieuChiTien_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The close prompt appears only in Add or Edit mode. Its text and title are in the
        ' language chosen by whether lg equals "v". Answering No cancels the close.
        If Mode = sys_InheritsForm.CStatus_Form.Status_Form.Add Or Mode = sys_InheritsForm.CStatus_Form.Status_Form.Edit Then
            If MessageBox.Show(IIf(S05M_ThuChiTien.lg.ToLower = "v", S05M_ThuChiTien.MsgCloseV, S05M_ThuChiTien.MsgCloseE), IIf(S05M_ThuChiTien.lg.ToLower = "v", S05M_ThuChiTien.MsgTitleV, S05M_ThuChiTien.MsgTitleE), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        LoadData(1)
    End Sub

    Private Sub btnChonTatCaHoaDon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChonTatCaHoaDon.Click
        Try
            Dim Row As DataRow
            dtHoaDon = LayDSHoaDon(cboMaKH.aaValueCode)
            If dtHoaDon.Rows.Count > 0 Then
                For Each r As DataRow In dtHoaDon.Rows
                    ' Every invoice for the customer is appended with TienTT set to 0, unless dtCN
                    ' already has its MaHD. Repeated clicks therefore add nothing new, and
                    ' existing rows are left untouched.
                    If dtCN.Select("MaHD = '" & r("MaPhieu") & "'").Length = 0 Then
                        Row = dtCN.NewRow
                        Row("LoaiCT") = r("LoaiCT")
                        Row("MaHD2") = r("MaPhieu2")
                        Row("ID1") = txtID1.aaText
                        Row("ThuChi") = "Chi"
                        Row("MaHD") = r("MaPhieu")
                        Row("SoHoaDon") = r("SoHoaDon")
                        Row("NgayHoaDon") = r("NgayHoaDon")
                        Row("TienHD") = r("TienHD")
                        Row("TienCL") = r("TienCL")
                        Row("TienTT") = 0
                        dtCN.Rows.Add(Row)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" + ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnPhanBoTien_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPhanBoTien.Click
        Try
            ' An amount of zero leaves every row as it is.
            If txtTienPhanBo.aaText = 0 Then Exit Sub
            Dim tien As Double = txtTienPhanBo.aaText
            ' Allocates the amount over the rows in dtCN order and skips deleted rows. Each row's
            ' TienCL is paid in full while enough money remains, and the leftover goes to the next
            ' row. Once the money is used up, later rows keep their TienTT. Example with 500 and
            ' TienCL values 300, 400, 100: TienTT becomes 300, then 200, and the third row is
            ' unchanged.
            For Each r As DataRow In dtCN.Rows
                If r.RowState = DataRowState.Deleted Then Continue For
                If tien >= r("TienCL") And tien > 0 Then
                    r("TienTT") = r("TienCL")
                    tien = tien - r("TienCL")
                ElseIf tien < r("TienCL") And tien > 0 Then
                    r("TienTT") = tien
                    tien = 0
                End If
            Next
            ' The totals are recalculated once after all rows are assigned, not after each row.
            TinhTienCN()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
End Class
