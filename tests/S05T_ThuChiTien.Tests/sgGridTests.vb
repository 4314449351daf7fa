''' <summary>
''' Checks that sg_Grid.aaDeleteRowNull removes rows from the bound DataTable whose aaColNotNull
''' column is DBNull or whitespace, while keeping rows that are null only in other columns.
''' </summary>
Public Class sgGridTests

    <Fact>
    Public Sub aaDeleteRowNull_DropsOnlyLinesWithAnEmptyKeyColumn()
        Dim dt As New DataTable
        dt.Columns.Add("MaPhi")
        dt.Columns.Add("TongTien", GetType(Decimal))
        dt.Rows.Add("P1", 1D)
        dt.Rows.Add(DBNull.Value, 2D)
        dt.Rows.Add(" ", 3D)
        dt.Rows.Add("P2", DBNull.Value)
        Using g As New sg_Controls.sg_Grid With {.aaColNotNull = "MaPhi"}
            g.DataSource = dt
            g.aaDeleteRowNull()
            Assert.Equal({"P1", "P2"}, dt.Select().Select(Function(r) CStr(r("MaPhi"))))
        End Using
    End Sub

End Class
