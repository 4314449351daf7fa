Imports System.Configuration
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace sys_ConData
    ''' <summary>
    ''' The ERP's data access object, on MariaDB. It builds one pending command at a time
    ''' (Add_NewCommand, Add_MyParametersCommand, Get_NewCommand) and runs it; a command run while a
    ''' transaction is open runs in that transaction.
    ''' </summary>
    Public Class sys_ConData
        ''' <summary>
        ''' The kind of a command. A class rather than an Enum: the forms import it as a type, and an Enum
        ''' would bring System.Enum.Format in over Visual Basic's Format.
        ''' </summary>
        Public NotInheritable Class cmdType
            Public Shared ReadOnly StoredProcedure As New cmdType
            Public Shared ReadOnly Text As New cmdType

            Private Sub New()
            End Sub
        End Class

        Private ReadOnly cn As MySqlConnection
        Private tran As MySqlTransaction
        Private cmd As MySqlCommand
        Private ReadOnly written As New List(Of DataTable)

        ''' <summary>Connects with the connection string "sys_ConData" of the running program's config file.</summary>
        Public Sub New()
            cn = New MySqlConnection(ConfigurationManager.ConnectionStrings("sys_ConData").ConnectionString)
        End Sub

        Public Sub Add_NewCommand(ByVal text As String, ByVal type As cmdType)
            cmd = New MySqlCommand(text)
            If type Is cmdType.StoredProcedure Then cmd.CommandType = CommandType.StoredProcedure
        End Sub

        ''' <summary>Parameters keep the caller's names; the provider matches "@TuNgay" to the procedure's TuNgay.</summary>
        Public Sub Add_MyParametersCommand(ByVal name As String, ByVal type As SqlDbType, ByVal value As Object)
            cmd.Parameters.AddWithValue(name, If(value, DBNull.Value))
        End Sub

        Public Function Get_NewCommand() As DbCommand
            Return cmd
        End Function

        ''' <summary>Runs a query text; the T-SQL form "exec dbo.Name" runs as a call of procedure Name.</summary>
        Public Function ExecQuery_ReturnTable(ByVal sql As String) As DataTable
            Dim m As Match = Regex.Match(sql, "^\s*exec\s+(?:dbo\.)?(\w+)\s*$", RegexOptions.IgnoreCase)
            If m.Success Then
                Add_NewCommand(m.Groups(1).Value, cmdType.StoredProcedure)
            Else
                Add_NewCommand(sql, cmdType.Text)
            End If
            Return ExecCommand_ReturnTable(cmd)
        End Function

        Public Function ExecCommand_ReturnTable(ByVal command As DbCommand) As DataTable
            Return Run(command, Function(c)
                                    Dim dt As New DataTable
                                    Using da As New MySqlDataAdapter(c)
                                        da.Fill(dt)
                                    End Using
                                    Return dt
                                End Function)
        End Function

        Public Function ExecCommand_NoReturn(ByVal command As DbCommand) As Integer
            Return Run(command, Function(c) c.ExecuteNonQuery())
        End Function

        ''' <summary>
        ''' Writes the added, changed and deleted rows of dt through a command builder on the given
        ''' "select * from T"; rows are matched by T's primary key, and columns of dt that T lacks are left out.
        ''' Inside a transaction the rows keep their changes until the commit, so a retry after a rollback
        ''' writes them again.
        ''' </summary>
        Public Function UpdateTable(ByVal command As DbCommand, ByVal dt As DataTable) As Integer
            Return Run(command, Function(c)
                                    Using da As New MySqlDataAdapter(c), cb As New MySqlCommandBuilder(da)
                                        cb.ConflictOption = ConflictOption.OverwriteChanges
                                        da.AcceptChangesDuringUpdate = tran Is Nothing
                                        If tran IsNot Nothing Then written.Add(dt)
                                        Return da.Update(dt)
                                    End Using
                                End Function)
        End Function

        Public Sub BeginTransaction()
            If cn.State <> ConnectionState.Open Then cn.Open()
            tran = cn.BeginTransaction()
        End Sub

        Public Sub CommitTransaction()
            tran.Commit()
            written.ForEach(Sub(t) t.AcceptChanges())
            EndTransaction()
        End Sub

        Public Sub RollBackTransaction()
            If tran IsNot Nothing Then tran.Rollback()
            EndTransaction()
        End Sub

        Private Sub EndTransaction()
            tran = Nothing
            written.Clear()
            cn.Close()
        End Sub

        ''' <summary>Runs work on the command over this connection, inside the open transaction if any.</summary>
        Private Function Run(Of T)(ByVal command As DbCommand, ByVal work As Func(Of MySqlCommand, T)) As T
            Dim c As MySqlCommand = CType(command, MySqlCommand)
            c.Connection = cn
            c.Transaction = tran
            Dim opened As Boolean = cn.State <> ConnectionState.Open
            If opened Then cn.Open()
            Try
                Return work(c)
            Finally
                If opened Then cn.Close()
            End Try
        End Function
    End Class
End Namespace
