Namespace sys_COUNTER
    ''' <summary>
    ''' Voucher counters kept in table sys_Counter, one row per key: the next voucher number (ID2)
    ''' and the next internal key (ID1). Reading does not use a number up; the aaGhiTang... calls do.
    ''' </summary>
    Public Class sys_cCounter
        Private ReadOnly o As New sys_ConData.sys_ConData

        ''' <summary>The next voucher number, or "" where the number is entered by hand.</summary>
        Public Function aaGetCounter(ByVal key As String) As String
            Dim r As DataRow = Read(key)
            If r Is Nothing OrElse Not CBool(r("TuDong")) Then Return ""
            Return CStr(r("Prefix")) & CStr(r("NextNo")).PadLeft(CInt(r("NumLen")), "0"c)
        End Function

        ''' <summary>The next internal key (ID1).</summary>
        Public Function aaGetMaDVCS(ByVal key As String) As String
            Dim r As DataRow = Read(key)
            If r Is Nothing Then Return ""
            Return CStr(r("DVCSPrefix")) & CStr(r("DVCSNextNo")).PadLeft(CInt(r("DVCSNumLen")), "0"c)
        End Function

        Public Sub aaGhiTangCounter(ByVal key As String)
            Advance("update sys_Counter set NextNo = NextNo + 1 where CounterKey = @Key", key)
        End Sub

        Public Sub aaGhiTangMaDVCS(ByVal key As String)
            Advance("update sys_Counter set DVCSNextNo = DVCSNextNo + 1 where CounterKey = @Key", key)
        End Sub

        Private Function Read(ByVal key As String) As DataRow
            o.Add_NewCommand("select * from sys_Counter where CounterKey = @Key", sys_ConData.sys_ConData.cmdType.Text)
            o.Add_MyParametersCommand("@Key", SqlDbType.NVarChar, key)
            Dim dt As DataTable = o.ExecCommand_ReturnTable(o.Get_NewCommand)
            Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
        End Function

        Private Sub Advance(ByVal sql As String, ByVal key As String)
            o.Add_NewCommand(sql, sys_ConData.sys_ConData.cmdType.Text)
            o.Add_MyParametersCommand("@Key", SqlDbType.NVarChar, key)
            o.ExecCommand_NoReturn(o.Get_NewCommand)
        End Sub
    End Class
End Namespace
