Namespace sg_Sercurity
    ''' <summary>
    ''' The ERP's security for a user and language: rights (table sys_QuyenHan, Allow 0 denies the
    ''' user a control of a form) and captions (table sys_NgonNgu, per form, control and language).
    ''' </summary>
    Public Class sg_Sercurity
        Private ReadOnly o As New sys_ConData.sys_ConData
        Private ReadOnly strUser As String

        Public Sub New()
            Me.New("", "v")
        End Sub

        Public Sub New(ByVal user As String, ByVal lang As String)
            strUser = user
        End Sub

        ''' <summary>Disables the controls of frm that the user is denied; enables nothing.</summary>
        Public Sub aaSetPermission(ByVal frm As Form)
            o.Add_NewCommand("select ControlName from sys_QuyenHan where UserID = @UserID and FormName = @FormName and Allow = 0", sys_ConData.sys_ConData.cmdType.Text)
            o.Add_MyParametersCommand("@UserID", SqlDbType.NVarChar, strUser)
            o.Add_MyParametersCommand("@FormName", SqlDbType.NVarChar, frm.Name)
            For Each r As DataRow In o.ExecCommand_ReturnTable(o.Get_NewCommand).Rows
                For Each c As Control In frm.Controls.Find(CStr(r("ControlName")), True)
                    c.Enabled = False
                Next
            Next
        End Sub

        ''' <summary>
        ''' Sets the captions held for frm in language lang: the form's own title (the row named after
        ''' the form), a label-and-input control's aaLabel, any other control's Text.
        ''' </summary>
        Public Sub aaSet_Control(ByVal frm As Form, ByVal lang As String)
            o.Add_NewCommand("select ControlName, Caption from sys_NgonNgu where FormName = @FormName and Lang = @Lang", sys_ConData.sys_ConData.cmdType.Text)
            o.Add_MyParametersCommand("@FormName", SqlDbType.NVarChar, frm.Name)
            o.Add_MyParametersCommand("@Lang", SqlDbType.NVarChar, lang)
            For Each r As DataRow In o.ExecCommand_ReturnTable(o.Get_NewCommand).Rows
                Dim caption As String = CStr(r("Caption"))
                If CStr(r("ControlName")) = frm.Name Then frm.Text = caption
                For Each c As Control In frm.Controls.Find(CStr(r("ControlName")), True)
                    Dim label = c.GetType().GetProperty("aaLabel")
                    If label IsNot Nothing Then label.SetValue(c, caption, Nothing) Else c.Text = caption
                Next
            Next
        End Sub
    End Class
End Namespace
