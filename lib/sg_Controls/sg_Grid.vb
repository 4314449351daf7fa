Namespace sg_Controls

    ''' <summary>The ERP's grid: the C1FlexGrid with its line rules.</summary>
    Public Class sg_Grid
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

        ''' <summary>The column a line must fill to be kept (see aaDeleteRowNull); "" for none.</summary>
        Public Property aaColNotNull As String = ""
        ''' <summary>Copy and paste of grid lines in the ERP; off in every form of this module.</summary>
        Public Property aaCopy As Boolean
        Public Property aaPaste As Boolean

        ''' <summary>Deletes the lines of the bound table whose aaColNotNull column is empty (DBNull or blank).</summary>
        Public Sub aaDeleteRowNull()
            Dim dt = TryCast(DataSource, DataTable)
            If dt Is Nothing OrElse Not dt.Columns.Contains(aaColNotNull) Then Return
            For i = dt.Rows.Count - 1 To 0 Step -1
                Dim dr = dt.Rows(i)
                If dr.RowState <> DataRowState.Deleted AndAlso dr(aaColNotNull).ToString().Trim() = "" Then dr.Delete()
            Next
        End Sub
    End Class

End Namespace
