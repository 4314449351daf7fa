' Plain stand-in for the ERP's report renderer (POSReport.frmReport). The real one renders report designs
' that do not ship with the module; this one is titled with the report name and lists the data it is
' given, read-only: each table's name, then each row's columns with their values.
Namespace POSReport

    Public Class frmReport
        Inherits Form

        ' conn and lang serve the real renderer (design and captions); the data is all in ds.
        Public Sub New(ByVal ds As DataSet, ByVal reportName As String, ByVal conn As sys_ConData.sys_ConData, ByVal lang As String)
            Text = reportName
            Size = New Size(700, 600)
            Dim lines As New System.Text.StringBuilder()
            For Each t As DataTable In ds.Tables
                lines.AppendLine("== " & t.TableName & " ==")
                For Each r As DataRow In t.Rows
                    For Each c As DataColumn In t.Columns
                        lines.AppendLine(c.ColumnName & ": " & r(c).ToString())
                    Next
                    lines.AppendLine()
                Next
            Next
            Dim box As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both,
                                         .WordWrap = False, .Dock = DockStyle.Fill, .Text = lines.ToString()}
            Controls.Add(box)
            ' Focus would select the whole text.
            AddHandler Shown, Sub() box.Select(0, 0)
        End Sub
    End Class

End Namespace
