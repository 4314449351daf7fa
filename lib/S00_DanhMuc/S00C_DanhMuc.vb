Namespace S00_DanhMuc
    ''' <summary>
    ''' The catalog reads of the ERP's S00 module. Each GetCodeName_ list has the columns Code and
    ''' Name, the name in the language given ("v" Vietnamese, "e" English where the catalog holds it).
    ''' </summary>
    Public Class S00C_DanhMuc
        Private ReadOnly o As sys_ConData.sys_ConData
        Private ReadOnly lg As String

        Public Sub New(ByVal conn As sys_ConData.sys_ConData, ByVal lang As String)
            o = conn
            lg = lang
        End Sub

        ''' <summary>A system parameter's value (FormatDate, FormatNumReport, FormatNumExcel), "" when absent.</summary>
        Public Function GetThamSoHeThong(ByVal key As String) As String
            Dim dt As DataTable = Query("select GiaTri from sys_ThamSo where Ten = @Key", key)
            Return If(dt.Rows.Count = 0, "", CStr(dt.Rows(0)(0)))
        End Function

        Public Function GetCodeName_DoiTuong() As DataTable
            Return CodeName("MaDT", "TenDT", "S00T_DoiTuong", "")
        End Function

        Public Function GetCodeName_NhanVien() As DataTable
            Return CodeName("MaNV", "TenNV", "S00T_NhanVien", "")
        End Function

        Public Function GetCodeName_LoaiPhieuThu() As DataTable
            Return CodeName("MaLoai", "TenLoai", "S00T_LoaiPhieu", "where ThuChi = 'Thu'")
        End Function

        Public Function GetCodeName_LoaiPhieuChi() As DataTable
            Return CodeName("MaLoai", "TenLoai", "S00T_LoaiPhieu", "where ThuChi = 'Chi'")
        End Function

        ''' <summary>Voucher types of receipts and payments together.</summary>
        Public Function GetCodeName_LoaiPhieuTC() As DataTable
            Return CodeName("MaLoai", "TenLoai", "S00T_LoaiPhieu", "")
        End Function

        ''' <summary>Tax rates; Name is the percent as a number.</summary>
        Public Function GetCodeName_ThueSuat() As DataTable
            Return Query("select MaThue as Code, PhanTram as Name from S00T_ThueSuat order by PhanTram", "")
        End Function

        Public Function GetCodeName_HinhThucTT() As DataTable
            Return CodeName("MaHT", "TenHT", "S00T_HinhThucTT", "")
        End Function

        ''' <summary>Payment methods through a bank.</summary>
        Public Function GetCodeName_HinhThucTT_NH() As DataTable
            Return CodeName("MaHT", "TenHT", "S00T_HinhThucTT", "where Loai = 'NH'")
        End Function

        ''' <summary>Payment methods in cash.</summary>
        Public Function GetCodeName_HinhThucTT_TM() As DataTable
            Return CodeName("MaHT", "TenHT", "S00T_HinhThucTT", "where Loai = 'TM'")
        End Function

        Public Function GetCodeName_ChiPhi() As DataTable
            Return CodeName("MaPhi", "TenPhi", "S00T_ChiPhi", "")
        End Function

        Public Function GetCodeName_BoPhan() As DataTable
            Return CodeName("MaBP", "TenBP", "S00T_BoPhan", "")
        End Function

        ''' <summary>One customer's Code, Name, DiaChi and DienThoai; no row for an unknown code.</summary>
        Public Function GetDataInfo_KhachHang(ByVal maKH As String) As DataTable
            Return Query("select MaDT as Code, " & LangName("TenDT") & " as Name, DiaChi, DienThoai from S00T_DoiTuong where MaDT = @Key", maKH)
        End Function

        Private Function CodeName(ByVal code As String, ByVal name As String, ByVal table As String, ByVal where As String) As DataTable
            Return Query("select " & code & " as Code, " & LangName(name) & " as Name from " & table & " " & where & " order by " & code, "")
        End Function

        ''' <summary>The name column by language: the English column where the row holds one.</summary>
        Private Shared Function LangName(ByVal name As String) As String
            Return "case when @lang = 'e' and coalesce(" & name & "_E, '') <> '' then " & name & "_E else " & name & " end"
        End Function

        Private Function Query(ByVal sql As String, ByVal key As String) As DataTable
            o.Add_NewCommand(sql, sys_ConData.sys_ConData.cmdType.Text)
            o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            o.Add_MyParametersCommand("@Key", SqlDbType.NVarChar, key)
            Return o.ExecCommand_ReturnTable(o.Get_NewCommand)
        End Function
    End Class
End Namespace
