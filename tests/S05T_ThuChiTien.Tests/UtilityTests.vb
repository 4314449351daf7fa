Imports sys_Utility.sys_Utility

''' <summary>The framework rules the voucher jobs rest on: amounts in words, counters, form binding, rights, grid layouts.</summary>
Public Class UtilityTests
    ''' <summary>
    ''' One connection object, used both to fill the customer combo and to store grid layouts.
    ''' </summary>
    Private ReadOnly o As New sys_ConData.sys_ConData

    ''' <summary>
    ''' The cases cover zero, a lone digit, the teens, 21, a zero tens digit inside the hundreds,
    ''' millions, and billions followed by a zero hundreds group.
    ''' </summary>
    <Theory>
    <InlineData(0, "Không đồng")>
    <InlineData(5, "Năm đồng")>
    <InlineData(15, "Mười lăm đồng")>
    <InlineData(21, "Hai mươi mốt đồng")>
    <InlineData(105, "Một trăm linh năm đồng")>
    <InlineData(1100000, "Một triệu một trăm nghìn đồng")>
    <InlineData(2000045000, "Hai tỷ không trăm bốn mươi lăm nghìn đồng")>
    <InlineData(1000000007, "Một tỷ không trăm linh bảy đồng")>
    Public Sub DocSoRaChuReadsVietnameseAmounts(ByVal amount As Long, ByVal words As String)
        Assert.Equal(words, DocSoRaChu(amount))
    End Sub

    <Fact>
    Public Sub CounterIsReadWithoutUseAndAdvancesByOne()
        ' Reading a counter must not advance it; only the aaGhiTang calls add one to the number
        ' after the first two characters, e.g. "XX0007" becomes "XX0008".
        Dim c As New sys_COUNTER.sys_cCounter
        Dim first As String = c.aaGetCounter("PhieuThuNganHang"), key As String = c.aaGetMaDVCS("PhieuThuNganHang")
        Assert.Equal(first, c.aaGetCounter("PhieuThuNganHang"))
        c.aaGhiTangCounter("PhieuThuNganHang")
        c.aaGhiTangMaDVCS("PhieuThuNganHang")
        Assert.Equal(CInt(first.Substring(2)) + 1, CInt(c.aaGetCounter("PhieuThuNganHang").Substring(2)))
        Assert.Equal(CInt(key.Substring(2)) + 1, CInt(c.aaGetMaDVCS("PhieuThuNganHang").Substring(2)))
        Assert.Equal("", c.aaGetCounter("PhieuChiNganHang"))        ' numbered by hand
    End Sub

    <Fact>
    Public Sub RowCopiedIntoAFormAndBackKeepsItsValues()
        ' Each control is named as a prefix plus a column name of dt, and the round trip below
        ' rests on that match.
        Using f As New Form, p As New Panel
            Dim txtLyDo As New sg_Controls.sg_TextBox With {.Name = "txtLyDo"}
            ' This box formats thousands, yet the value read back must equal 1234567.5 as a
            ' Decimal, so the separators have to be dropped on the way back.
            Dim txtTongTien As New sg_Controls.sg_TextBox With {.Name = "txtTongTien", .aaOnlyNumber = True, .aaFormatThousands = True}
            Dim cboMaKH As New sg_Controls.sg_ComboTwoCol With {.Name = "cboMaKH"}
            Dim dtpNgayHT As New sg_Controls.sg_DateTimePicker With {.Name = "dtpNgayHT"}
            Dim chkKhoaSo As New sg_Controls.sg_CheckBox With {.Name = "chkKhoaSo"}
            p.Controls.AddRange({txtLyDo, txtTongTien, cboMaKH, dtpNgayHT, chkKhoaSo})
            f.Controls.Add(p)
            ' The combo needs its code/name source before the row is set; without it KH02 could
            ' not show its name.
            cboMaKH.aaDataSource = New S00_DanhMuc.S00C_DanhMuc(o, "v").GetCodeName_DoiTuong()
            Dim dt As New DataTable
            dt.Columns.Add("LyDo") : dt.Columns.Add("TongTien", GetType(Decimal)) : dt.Columns.Add("MaKH")
            dt.Columns.Add("NgayHT", GetType(Date)) : dt.Columns.Add("KhoaSo", GetType(Boolean))
            Dim src As DataRow = dt.Rows.Add("Thu tiền hàng", 1234567.5D, "KH02", New Date(2026, 12, 1), True)
            SetDataToControl(src, f)
            Assert.Equal("Công ty CP Hoàng Long", cboMaKH.aaValueName)
            Dim back As DataRow = dt.NewRow
            GetDataFromControl(back, f)
            ' ItemArray is compared value by value, so the Decimal, Date and Boolean columns must
            ' come back with their types, not as text.
            Assert.Equal(src.ItemArray, back.ItemArray)
            Enable_Control(False, f)
            Assert.False(txtLyDo.Enabled Or cboMaKH.Enabled Or chkKhoaSo.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub PermissionDisablesOnlyDeniedControls()
        Using f As New Form With {.Name = "S05F_PhieuThuTien"}
            Dim btnF5 As New Button With {.Name = "btnF5"}, btnF4 As New Button With {.Name = "btnF4", .Enabled = False}
            Dim btnF2 As New Button With {.Name = "btnF2"}
            f.Controls.AddRange({btnF5, btnF4, btnF2})
            ' For "ketoan" on this form name, btnF5 is denied. btnF4 was disabled beforehand and
            ' stays so, and btnF2 is left enabled.
            Call New sg_Sercurity.sg_Sercurity("ketoan", "v").aaSetPermission(f)
            Assert.False(btnF5.Enabled)
            Assert.False(btnF4.Enabled)
            Assert.True(btnF2.Enabled)
            ' btnF5 is re-enabled by hand because the admin call is only shown to leave an enabled
            ' button alone, not to enable one.
            btnF5.Enabled = True
            Call New sg_Sercurity.sg_Sercurity("admin", "v").aaSetPermission(f)
            Assert.True(btnF5.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SavedGridLayoutIsAppliedNextTime()
        ' A fresh GUID key means the first save meets no stored layout.
        Dim key As String = "UtilityTests.g" & Guid.NewGuid().ToString("N")
        Dim dt As New DataTable
        dt.Columns.Add("A") : dt.Columns.Add("B") : dt.Columns.Add("C")
        Using f As New Form, g As New sg_Controls.sg_Grid, g2 As New sg_Controls.sg_Grid
            f.Controls.AddRange({g, g2})
            g.DataSource = dt
            ' B's width of 0 must be stored as 0 and not dropped.
            g.Cols(1).Width = 40 : g.Cols(2).Width = 0 : g.Cols(3).Width = 90
            SaveFormatGrid(g, key)                               ' a new key: every column gets its layout
            ' Moving column 3 to 1 turns A,B,C into C,A,B, so Cols(1) is now C. The expected
            ' widths are C 120, A 40 and B 0.
            g.Cols.Move(3, 1)
            g.Cols(1).Width = 120
            SaveFormatGrid(g, key, o)                            ' a kept key: widths and order change
            g2.DataSource = dt
            ' g2 is bound to the same table in its default order, so the order and widths it ends
            ' with come only from the stored layout.
            SetFormatGrid(g2, key, o, "v")
            Assert.Equal({"C", "A", "B"}, {g2.Cols(1).Name, g2.Cols(2).Name, g2.Cols(3).Name})
            Assert.Equal({120, 40, 0}, {g2.Cols(1).Width, g2.Cols(2).Width, g2.Cols(3).Width})
        End Using
    End Sub
End Class
