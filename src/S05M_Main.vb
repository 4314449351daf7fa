''' <summary>
''' The start of the module: S05TThuChiTien.exe screen [TM|NH] [user] [language]. The screen is one of
''' the lists S05F_BK_PhieuThuTien, S05F_BK_PhieuChiTien, S05F_BK_CTTien or the vouchers
''' S05F_PhieuThuTien, S05F_PhieuChiTien; TM (cash, the default) or NH (bank); the ERP user; "v"
''' (Vietnamese, the default) or "e".
''' </summary>
Module S05M_Main
    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Dim screen As String = If(args.Length > 0, args(0), "")
        Dim hinhThuc As String = If(args.Length > 1, args(1), "TM")
        Dim user As String = If(args.Length > 2, args(2), "")
        Dim lang As String = If(args.Length > 3, args(3), "v")
        Dim o As New sys_ConData.sys_ConData
        Dim sec As New sg_Sercurity.sg_Sercurity(user, lang)
        Dim frm As Form
        Select Case screen
            Case "S05F_BK_PhieuThuTien" : frm = New S05F_BK_PhieuThuTien(hinhThuc, o, sec, lang, user)
            Case "S05F_BK_PhieuChiTien" : frm = New S05F_BK_PhieuChiTien(hinhThuc, o, sec, lang, user)
            Case "S05F_BK_CTTien" : frm = New S05F_BK_CTTien(o, sec, lang, user)
            Case "S05F_PhieuThuTien" : frm = New S05F_PhieuThuTien(hinhThuc, o, sec, lang, user)
            Case "S05F_PhieuChiTien" : frm = New S05F_PhieuChiTien(hinhThuc, o, sec, lang, user)
            Case Else
                Console.Error.WriteLine("Usage: S05TThuChiTien.exe S05F_BK_PhieuThuTien|S05F_BK_PhieuChiTien|S05F_BK_CTTien|S05F_PhieuThuTien|S05F_PhieuChiTien [TM|NH] [user] [v|e]")
                Environment.Exit(2)
                Return
        End Select
        Application.Run(frm)
    End Sub
End Module
