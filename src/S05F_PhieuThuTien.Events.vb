' Handles the grid and lookup events of a receipt form whose lines are entered in one of three
' grids: gCN (invoice lines in dtCN), gTM (checked against dtBoPhan) and gKH (checked against
' dtKH). Pressing Enter in a code column opens a search dialog. That dialog's aaItemSelected
' handler copies the chosen row into the current grid row and moves the editor on. Its aaFormClose
' handler blanks the row and returns to the code cell when the typed code matches nothing.
' dtHoaDon must be filled, by gCN_KeyDownEdit or btnChonTatCaHoaDon_Click, before the invoice
' dialog events read it. Totals are recomputed through TinhtienKH, TinhTienMat and TinhTienCN
' after edits.
Imports sys_Utility.CFormat
Imports sys_Utility.CConvert
Imports sys_ConData.CData
Imports S00_DanhMuc.S00C_DanhMuc
Imports sys_Utility.CString
Imports System.Data.SqlClient
Imports sys_Utility.CList
Imports sys_InheritsForm.CStatus_Form

Partial Public Class S05F_PhieuThuTien
    Inherits sys_InheritsForm.Template_4

#Region " Khai báo các biến "
#End Region


#Region " Events "

    ''' <summary>
    ''' Only Enter in the MaHD2 column acts. It reloads dtHoaDon for the customer currently chosen
    ''' in cboMaKH, so the list follows that customer. An empty result shows a message and opens no
    ''' dialog.
    ''' </summary>
    Private Sub gCN_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles gCN.KeyDownEdit
        Try
            If e.KeyCode <> Keys.Enter Then Exit Sub
            If gCN.Cols(e.Col).Name.ToLower = "MaHD2".ToLower Then
                dtHoaDon = LayDSHoaDon(cboMaKH.aaValueCode)
                If dtHoaDon.Rows.Count = 0 Then
                    MsgBox("Không có công nợ.", , "Thong Bao")
                    Exit Sub
                End If
                ' Captions and widths are pipe-separated and paired by position. The last Mã phiếu
                ' column has width 0, so it is loaded but not visible. The text already typed in
                ' the editor is passed along with the date and number formats.
                sfHoaDon.A_LoadInfo(dtHoaDon, "Mã phiếu|Loại CT|Số seri|Số hoá đơn|Ngày hoá đơn|Tiền hoá đơn|Tiền nợ|Mã phiếu", "100|90|90|100|100|100|100|0", "Search Hoá đơn", gCN.Editor.Text, "MaPhieu2|SoSeri|SoHoaDon|MaPhieu|LoaiCT", "dd/MM/yyyy", "#,##0.##")
                sfHoaDon.ShowDialog()
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub sfHoaDon_aaFormClose() Handles sfHoaDon.aaFormClose
        Try
            ' This runs when the dialog closes, whether or not a row was picked. Single quotes are
            ' doubled so the DataTable filter stays valid. When no MaPhieu2 matches, every copied
            ' invoice field is reset to empty, DBNull or zero, and editing returns toward the code
            ' cell.
            If dtHoaDon.Select("MaPhieu2 = '" & Replace(gCN.Editor.Text, "'", "''") & "'").Length = 0 Then
                gCN.Item(gCN.Row, "LoaiCT") = ""
                gCN.Editor.Text = ""
                gCN.Item(gCN.Row, "MaHD") = "" ' Chỉ khi Change mã mới for thay đổi các giá trị này
                gCN.Item(gCN.Row, "SoHoaDon") = "" ' Chỉ khi Change mã mới for thay đổi các giá trị này
                gCN.Item(gCN.Row, "NgayHoaDon") = DBNull.Value ' Chỉ khi Change mã mới for thay đổi các giá trị này
                gCN.Item(gCN.Row, "TienHD") = 0 ' Chỉ khi Change mã mới for thay đổi các giá trị này
                gCN.Item(gCN.Row, "TienCL") = 0
                gCN.StartEditing(gCN.Row, gCN.Cols("MaHD2").Index - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub sfHoaDon_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfHoaDon.aaItemSelected
        Try
            '--Sẽ kt xem đã chọn chưa
            Dim Rows() As DataRow
            ' An invoice already present in dtCN under MaHD2 is ignored without a message. The
            ' current row then keeps its old values, so one invoice cannot be entered twice.
            Rows = dtCN.Select("MaHD2='" & dr("MaPhieu2") & "'")
            If Rows.Length = 0 Then                '--Nếu chưa chọn mới đưa vào
                gCN.Item(gCN.Row, "LoaiCT") = dr("LoaiCT")
                gCN.Editor.Text = dr("MaPhieu2")
                gCN.Item(gCN.Row, "ID1") = txtID1.aaText
                ' Editing is moved toward TienTT before the remaining cells are filled. The Item
                ' writes below go straight to the row and do not pass through the editor.
                gCN.StartEditing(gCN.Row, gCN.Cols("TienTT").Index - 1)
                gCN.Item(gCN.Row, "ThuChi") = "Thu"
                gCN.Item(gCN.Row, "MaHD") = dr("MaPhieu")
                gCN.Item(gCN.Row, "SoHoaDon") = dr("SoHoaDon")
                gCN.Item(gCN.Row, "NgayHoaDon") = dr("NgayHoaDon")
                gCN.Item(gCN.Row, "TienHD") = dr("TienHD")
                gCN.Item(gCN.Row, "TienCL") = dr("TienCL")
                ' A blank TienTT becomes 0 so later sums see a number. An amount already typed is
                ' kept.
                gCN.Item(gCN.Row, "TienTT") = IIf(gCN.Item(gCN.Row, "TienTT").ToString.Trim.Length = 0, 0, gCN.Item(gCN.Row, "TienTT"))
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub sfBoPhan_aaFormClose() Handles sfBoPhan.aaFormClose
        Try
            ' This is the same check as for invoices, against the Code column of dtBoPhan. An
            ' unknown code clears both code and name and sends editing back toward the BoPhan
            ' cell.
            If dtBoPhan.Select("Code = '" & gTM.Editor.Text & "'").Length = 0 Then
                gTM.Editor.Text = ""
                gTM.Item(gTM.Row, "TenBoPhan") = ""
                gTM.StartEditing(gTM.Row, gTM.Cols("BoPhan").Index - 1)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies Code and Name from the picked row, then moves editing on toward the TongTien column.
    ''' </summary>
    Private Sub sfBoPhan_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfBoPhan.aaItemSelected
        gTM.Editor.Text = dr("Code")
        gTM.Item(gTM.Row, "TenBoPhan") = dr("Name")
        gTM.StartEditing(gTM.Row, gTM.Cols("TongTien").Index - 1)
    End Sub

    Private Sub gKH_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gKH.AfterEdit
        Try
            ' Customer totals are recomputed only when the edited column is TongTien. Edits to
            ' other columns leave them unchanged.
            If gKH.Cols(gKH.Col).Name.ToLower = "TongTien".ToLower Then
                TinhtienKH()
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub gKH_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles gKH.KeyDownEdit
        Try
            If e.KeyCode <> Keys.Enter Then Exit Sub
            If gKH.Cols(e.Col).Name.ToLower = "MaKH".ToLower Then
                ' Unlike the invoice lookup, dtSearchKH is not reloaded here; it is used as it was
                ' filled elsewhere in the class.
                If dtSearchKH.Rows.Count = 0 Then
                    MsgBox("Không có khách hàng.", , "Thong Bao")
                    Exit Sub
                End If
                sfKH.A_LoadInfo(dtSearchKH, "Mã KH|Tên KH", "100|250", "Search Khách hàng", gKH.Editor.Text, "Code|Name", "dd/MM/yyyy", "#,##0.##")
                sfKH.ShowDialog()
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub sfKH_aaFormClose() Handles sfKH.aaFormClose
        Try
            ' The typed code is validated against the MaKH column of dtKH, not against dtSearchKH,
            ' which the dialog listed.
            If dtKH.Select("MaKH= '" & gKH.Editor.Text & "'").Length = 0 Then
                gKH.Editor.Text = ""
                gKH.Item(gKH.Row, "TenKH") = ""
                gKH.StartEditing(gKH.Row, gKH.Cols("MaKH").Index - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub sfKH_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfKH.aaItemSelected
        Try
            gKH.Editor.Text = dr("Code")
            gKH.Item(gKH.Row, "TenKH") = dr("Name")
            gKH.StartEditing(gKH.Row, gKH.Cols("TongTien").Index - 1)
            ' A blank TongTien becomes 0 and a typed amount is kept, as with TienTT on invoice
            ' lines.
            gKH.Item(gKH.Row, "TongTien") = IIf(gKH.Item(gKH.Row, "TongTien").ToString.Trim.Length = 0, 0, gKH.Item(gKH.Row, "TongTien"))
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub txtNguoiNop_aaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNguoiNop.aaKeyDown
        If e.KeyCode = Keys.Enter Then
            ' Only the first visible grid gets focus, checked in the order gTM, gCN, gKH. Editing
            ' starts at its first non-fixed row and column.
            If gTM.Visible Then
                gTM.StartEditing(gTM.Rows.Fixed, gTM.Cols.Fixed, ChrW(0))
            ElseIf gCN.Visible Then
                gCN.StartEditing(gCN.Rows.Fixed, gCN.Cols.Fixed, ChrW(0))
            ElseIf gKH.Visible Then
                gKH.StartEditing(gKH.Rows.Fixed, gKH.Cols.Fixed, ChrW(0))
            End If
        End If
    End Sub

    Private Sub cboMaKH_aaItemSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMaKH.aaItemSelected
        Try
            Dim objCustomer As New S00_DanhMuc.S00C_DanhMuc(o, lg)
            Dim dt As DataTable
            dt = objCustomer.GetDataInfo_KhachHang(cboMaKH.aaValueCode)
            ' No matching customer record blanks both the address and the phone, so values from
            ' the previous customer are not left behind.
            If dt.Rows.Count = 0 Then
                txtDiaChi.aaText = ""
                txtDienThoai.aaText = ""
            Else
                txtDiaChi.aaText = dt.Rows(0)("DiaChi").ToString
                txtDienThoai.aaText = dt.Rows(0)("DienThoai").ToString
            End If

            Dim i, j As Integer

            ' When gCN is visible, every live line in dtCN is deleted, so invoice lines of the
            ' previous customer do not stay under the new one.
            If gCN.Visible Then
                For i = 0 To dtCN.Rows.Count - 1
                    ' Rows already deleted or detached are skipped.
                    If dtCN.Rows(i).RowState = DataRowState.Deleted Or dtCN.Rows(i).RowState = DataRowState.Detached Then Continue For

                    dtCN.Rows(i).Delete()
                    ' Delete on a row added since the last AcceptChanges removes it from Rows. The
                    ' index steps back to stay on the row that slid into its place, then over the
                    ' deleted rows that directly follow, up to the next live one.
                    i = i - 1
                    If dtCN.Rows.Count = 0 Then Exit For
                    For j = i + 1 To dtCN.Rows.Count - 1
                        If dtCN.Rows(j).RowState = DataRowState.Deleted Or dtCN.Rows(j).RowState = DataRowState.Detached Then
                            i = j
                        Else
                            Exit For
                        End If
                    Next
                    ' Example with two newly added rows A and B: at i = 0, A is removed and i
                    ' drops to -1; B is live, so the inner loop stops. At i = 0 again, B is
                    ' removed, Count is 0, and the outer loop exits.
                    If i = dtCN.Rows.Count - 1 Then Exit For
                Next
                ' Redraw is off while the grid is rebound and FormatGrid runs, so the grid is
                ' painted once at the end.
                gCN.Redraw = False
                gCN.DataSource = dtCN
                FormatGrid()
                gCN.Redraw = True
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub cboThueSuat_aaItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboThueSuat.aaItemChanged
        Try
            ' A change of tax rate recomputes the amounts through TinhTienMat.
            TinhTienMat()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub S05F_PhieuThuTien_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Mode = sys_InheritsForm.CStatus_Form.Status_Form.Add _
        Or Mode = sys_InheritsForm.CStatus_Form.Status_Form.Edit Then
            ' The V texts are used when lg is "v", otherwise the E texts. Answering No cancels the
            ' close and keeps unsaved Add or Edit work.
            If MessageBox.Show(IIf(lg.ToLower = "v", MsgCloseV, MsgCloseE), IIf(lg.ToLower = "v", MsgTitleV, MsgTitleE), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        LoadData(1)
    End Sub

    Private Sub btnChonTatCaHoaDon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChonTatCaHoaDon.Click
        Try
            Dim drNew, dr As DataRow
            ' The customer's invoices are reloaded first, so the button always works from a fresh
            ' list.
            dtHoaDon = LayDSHoaDon(cboMaKH.aaValueCode)
            If dtHoaDon.Rows.Count > 0 Then
                For Each dr In dtHoaDon.Rows
                    ' Duplicates are matched on MaHD here, whereas a dialog pick is matched on
                    ' MaHD2. Lines already in dtCN keep their entered amounts.
                    If dtCN.Select("MaHD = '" & dr("MaPhieu") & "'").Length = 0 Then
                        drNew = dtCN.NewRow
                        drNew("LoaiCT") = dr("LoaiCT")
                        drNew("MaHD2") = dr("MaPhieu2")
                        drNew("ID1") = txtID1.aaText
                        drNew("ThuChi") = "Thu"
                        drNew("MaHD") = dr("MaPhieu")
                        drNew("SoHoaDon") = dr("SoHoaDon")
                        drNew("NgayHoaDon") = dr("NgayHoaDon")
                        drNew("TienHD") = dr("TienHD")
                        drNew("TienCL") = dr("TienCL")
                        ' New lines start with TienTT 0 and get an amount only when one is typed
                        ' or allocated.
                        drNew("TienTT") = 0
                        dtCN.Rows.Add(drNew)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnPhanBoTien_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPhanBoTien.Click
        Try
            ' An allocation amount of zero does nothing.
            If txtTienPhanBo.aaText = 0 Then Exit Sub
            Dim TienPhanBo As Double
            Dim dr As DataRow
            TienPhanBo = txtTienPhanBo.aaText

            ' The amount is spread in dtCN row order. Each remaining balance TienCL is paid in
            ' full until the money runs out, and the next line gets the remainder. Example: 500
            ' over balances 200, 400 and 100 gives TienTT 200, then 300, and the third line keeps
            ' its old TienTT because nothing is left.
            For Each dr In dtCN.Rows
                If dr.RowState = DataRowState.Deleted Then Continue For
                If TienPhanBo >= dr("TienCL") And TienPhanBo > 0 Then
                    dr("TienTT") = dr("TienCL")
                    TienPhanBo = TienPhanBo - dr("TienCL")
                ElseIf TienPhanBo < dr("TienCL") And TienPhanBo > 0 Then
                    dr("TienTT") = TienPhanBo
                    TienPhanBo = 0
                End If
            Next
            ' Totals are recomputed once, after all lines have been assigned.
            TinhTienCN()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

#End Region

End Class
