Imports System.Data.SqlClient
Imports S00_DanhMuc

Module S05M_ThuChiTien
    Public o As sys_ConData.sys_ConData
    Dim TotalForm As Integer = 1, arr_f As FormCollection
    Dim myForm(50) As Form
    Public tmp As sys_ExportExcel.sys_ExportExcel
    Public oExcel As Excel.Application
    Public wBook As Excel.Workbook
    Public wSheets As Excel.Sheets
    Public strFile As String = ""
    Public strTemplate As String = ""
    Public objDanhMuc As S00_DanhMuc.S00C_DanhMuc
    Public MsgCloseV As String = "Dữ liệu đã thay đổi, bạn có muốn thoát không ?"
    Public MsgTitleV As String = "Thong Bao"
    Public MsgCloseE As String = "Data has changed, Do you want exit?"
    Public MsgTitleE As String = "Message"
    Public lg As String = "v"
    Public strUser As String = ""
    Public FormatDate As String = "dd/MM/yyyy"
    Public FormatNumExcel As String = "#,##0.##"
    Public formatNumReport As String = "#,##0.##"
    Public Function CheckFormIsLoad(ByVal frm As Form) As Boolean
        'Neu form da duoc load thi no chi Activate() form ma trong danh sach TotalForm(thuong~49Form)
        'Vi vay ta cau giu bien myWindow = true de biet form nay da duoc loader
        Dim mywindow As Boolean = False

        ' Forms are matched by Name only, so any open form with the same Name counts as already
        ' loaded.
        arr_f = Application.OpenForms
        For f = 0 To arr_f.Count - 1
            If frm.Name = arr_f(f).Name Then
                mywindow = True 'cho bien mywindow = true de bao la form nay da load vao danh sach TotalForm
                For k = 1 To TotalForm
                    If myForm(k) Is arr_f(f) Then
                        myForm(k).Activate()
                        Return mywindow
                    End If
                Next
                Return mywindow 'ket thuc vong for tong quat kiem tra
            End If
        Next
        ' A new form is stored at the slot equal to the open-form count before it is shown. With 3
        ' forms open it goes to myForm(3) and TotalForm becomes 4.
        TotalForm = arr_f.Count
        frm.Show()
        myForm(TotalForm) = frm
        TotalForm = TotalForm + 1
        Return mywindow
    End Function
    '---------Lấy Thông Tin Công Ty---------
    Public Function GetCompanyInfo() As DataTable
        Try
            If o Is Nothing Then
                o = New sys_ConData.sys_ConData
            End If
            Return o.ExecQuery_ReturnTable("exec dbo.Company_Info")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetEmpID_byUser(ByVal obj As sys_ConData.sys_ConData, ByVal strUser As String, ByVal lg As String) As String
        Dim tbl As New DataTable
        obj.Add_NewCommand("S00S_GetEmpID_ByUser", sys_ConData.sys_ConData.cmdType.StoredProcedure)
        obj.Add_MyParametersCommand("@UserID", SqlDbType.NVarChar, strUser)
        obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
        tbl = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        ' Only exactly one row yields an ID. Zero or several rows return an empty string.
        If tbl.Rows.Count = 1 Then
            Return CStr(tbl.Rows(0)(0))
        End If
        Return ""
    End Function
End Module
