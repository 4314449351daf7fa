Imports sys_ConData.sys_ConData

''' <summary>What the voucher saves rest on: transactions, UpdateTable and procedure calls.</summary>
Public Class ConDataTests
    ''' <summary>
    ''' xUnit makes a new instance of the test class for each test, so each test gets its own
    ''' connection object and inherits no command or transaction from another test.
    ''' </summary>
    Private ReadOnly o As New sys_ConData.sys_ConData

    ''' <summary>
    ''' Each query is built in the same order: Add_NewCommand, then its parameters, then
    ''' Get_NewCommand passed to the execute call. Rows come back in ID order so the tests can check
    ''' them by position.
    ''' </summary>
    Private Function Lines(ByVal id1 As String) As DataTable
        o.Add_NewCommand("select * from S05T_ThuChiTien_KH where ID1 = @ID1 order by ID", cmdType.Text)
        o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, id1)
        Return o.ExecCommand_ReturnTable(o.Get_NewCommand)
    End Function

    Private Sub Clear(ByVal id1 As String)
        o.Add_NewCommand("delete from S05T_ThuChiTien_KH where ID1 = @ID1", cmdType.Text)
        o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, id1)
        o.ExecCommand_NoReturn(o.Get_NewCommand)
    End Sub

    Private Sub Insert(ByVal id1 As String, ByVal maKH As String)
        o.Add_NewCommand("insert into S05T_ThuChiTien_KH (MaKH, TongTien, ID1, ThuChi) values (@MaKH, 1, @ID1, 'Thu')", cmdType.Text)
        o.Add_MyParametersCommand("@MaKH", SqlDbType.NVarChar, maKH)
        o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, id1)
        o.ExecCommand_NoReturn(o.Get_NewCommand)
    End Sub

    <Fact>
    Public Sub RolledBackWriteLeavesNothing()
        o.BeginTransaction()
        Insert("TEST-RB", "KH01")
        ' Inside the open transaction the inserted line is seen, and after the rollback the same
        ' query finds none, so nothing was written.
        Assert.Equal(1, Lines("TEST-RB").Rows.Count)
        o.RollBackTransaction()
        Assert.Equal(0, Lines("TEST-RB").Rows.Count)
    End Sub

    <Fact>
    Public Sub UpdateTableWritesAddedChangedAndDeletedRowsAgainAfterARollback()
        ' Clearing first keeps lines from an earlier run out of the counts and positions checked
        ' at the end.
        Clear("TEST-UT")
        Insert("TEST-UT", "KH01")
        Insert("TEST-UT", "KH02")
        Dim dt As DataTable = Lines("TEST-UT")
        dt.Columns.Add("TenGhiChu")                      ' a column the table lacks is left out
        dt.Rows(0)("TongTien") = 250D
        ' Delete only marks KH02's row as deleted, and it stays in dt until an update accepts it.
        dt.Rows(1).Delete()
        Dim added As DataRow = dt.NewRow
        added("MaKH") = "KH03" : added("TongTien") = 7D : added("ID1") = "TEST-UT" : added("ThuChi") = "Thu" : added("Huy") = 0
        added("TenGhiChu") = "x"
        dt.Rows.Add(added)
        For Each commit As Boolean In {False, True}                ' a save rolled back, then its retry
            o.BeginTransaction()
            o.Add_NewCommand("select * from S05T_ThuChiTien_KH", cmdType.Text)
            o.UpdateTable(o.Get_NewCommand, dt)
            If commit Then o.CommitTransaction() Else o.RollBackTransaction()
        Next
        ' No pending changes remain after the committed pass, so the rolled-back pass must have
        ' left them in place for the retry to write.
        Assert.Null(dt.GetChanges())
        Dim saved As DataTable = Lines("TEST-UT")
        ' KH02 is gone, KH01 is kept with its amount changed to 250 and KH03 is added with 7.
        ' TenGhiChu, which the table lacks, did not stop the save.
        Assert.Equal({"KH01", "KH03"}, saved.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("MaKH"))).ToArray())
        Assert.Equal({250D, 7D}, saved.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r("TongTien"))).ToArray())
    End Sub

    <Fact>
    Public Sub ProcedureTakesAtNamedParametersAndExecRunsAProcedure()
        ' A stored procedure is called by its name; for supplier NCC02 exactly one invoice row is
        ' expected back.
        o.Add_NewCommand("S05S_GetData_HoaDonChoPhieuChi", cmdType.StoredProcedure)
        o.Add_MyParametersCommand("@MaKH", SqlDbType.NVarChar, "NCC02")
        o.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, "v")
        Dim invoices As DataTable = o.ExecCommand_ReturnTable(o.Get_NewCommand)
        Assert.Equal("MH0003", CStr(invoices.Rows.Cast(Of DataRow).Single()("MaPhieu2")))
        ' ExecQuery_ReturnTable takes plain SQL text, here an exec of a procedure, with no command
        ' built first.
        Dim company As DataTable = o.ExecQuery_ReturnTable("exec dbo.Company_Info")
        Assert.Equal("Công ty TNHH Thương mại An Phát", CStr(company.Rows(0)("CompanyName")))
    End Sub
End Class
