Imports System.Globalization
Imports C1.Win.C1FlexGrid
Imports sg_Controls

Namespace sys_Utility
    ''' <summary>The ERP's utility module: grid layouts, sums, amounts in words, and form data binding.</summary>
    Public Module sys_Utility

        ''' <summary>
        ''' Applies the layout kept in sys_FormatGrid for this grid key and language: caption, width
        ''' (0 hides) and order. Columns the layout has no row for keep their caption and width.
        ''' </summary>
        Public Sub SetFormatGrid(ByVal grid As C1FlexGrid, ByVal key As String, ByVal conn As sys_ConData.sys_ConData, ByVal lang As String)
            conn.Add_NewCommand("select ColName, Caption, Width from sys_FormatGrid where GridKey = @GridKey and Lang = @Lang order by ColOrder", sys_ConData.sys_ConData.cmdType.Text)
            conn.Add_MyParametersCommand("@GridKey", SqlDbType.NVarChar, key)
            conn.Add_MyParametersCommand("@Lang", SqlDbType.NVarChar, lang)
            Dim pos As Integer = grid.Cols.Fixed
            For Each r As DataRow In conn.ExecCommand_ReturnTable(conn.Get_NewCommand).Rows
                Dim i As Integer = ColIndex(grid, CStr(r("ColName")))
                If i < 0 Then Continue For
                grid.Cols.Move(i, pos)
                grid.Cols(pos).Caption = CStr(r("Caption"))
                grid.Cols(pos).Width = CInt(r("Width"))
                pos += 1
            Next
        End Sub

        ''' <summary>
        ''' Keeps the grid's current column widths and order under the key, for every language that
        ''' has a layout for it; a column with no layout yet gets one in Vietnamese with its caption.
        ''' </summary>
        Public Sub SaveFormatGrid(ByVal grid As C1FlexGrid, ByVal key As String, Optional ByVal conn As sys_ConData.sys_ConData = Nothing)
            If conn Is Nothing Then conn = New sys_ConData.sys_ConData
            For i As Integer = grid.Cols.Fixed To grid.Cols.Count - 1
                Dim c As Column = grid.Cols(i)
                conn.Add_NewCommand("update sys_FormatGrid set Width = @Width, ColOrder = @ColOrder where GridKey = @GridKey and ColName = @ColName", sys_ConData.sys_ConData.cmdType.Text)
                conn.Add_MyParametersCommand("@Width", SqlDbType.NVarChar, If(c.Visible, c.Width, 0))
                conn.Add_MyParametersCommand("@ColOrder", SqlDbType.NVarChar, i)
                conn.Add_MyParametersCommand("@GridKey", SqlDbType.NVarChar, key)
                conn.Add_MyParametersCommand("@ColName", SqlDbType.NVarChar, c.Name)
                If conn.ExecCommand_NoReturn(conn.Get_NewCommand) > 0 Then Continue For
                conn.Add_NewCommand("insert into sys_FormatGrid (GridKey, Lang, ColName, Caption, Width, ColOrder) values (@GridKey, 'v', @ColName, @Caption, @Width, @ColOrder)", sys_ConData.sys_ConData.cmdType.Text)
                conn.Add_MyParametersCommand("@GridKey", SqlDbType.NVarChar, key)
                conn.Add_MyParametersCommand("@ColName", SqlDbType.NVarChar, c.Name)
                conn.Add_MyParametersCommand("@Caption", SqlDbType.NVarChar, c.Caption)
                conn.Add_MyParametersCommand("@Width", SqlDbType.NVarChar, If(c.Visible, c.Width, 0))
                conn.Add_MyParametersCommand("@ColOrder", SqlDbType.NVarChar, i)
                conn.ExecCommand_NoReturn(conn.Get_NewCommand)
            Next
        End Sub

        Private Function ColIndex(ByVal grid As C1FlexGrid, ByVal name As String) As Integer
            For i As Integer = grid.Cols.Fixed To grid.Cols.Count - 1
                If String.Equals(grid.Cols(i).Name, name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>The sum of a column over the rows of the table that are not deleted; blanks count 0.</summary>
        Public Function Sum_Col(ByVal dt As DataTable, ByVal colName As String) As Decimal
            Dim total As Decimal = 0
            For Each r As DataRow In dt.Rows
                If r.RowState = DataRowState.Deleted OrElse IsDBNull(r(colName)) Then Continue For
                total += CDec(r(colName))
            Next
            Return total
        End Function

        Private ReadOnly Digits() As String = {"không", "một", "hai", "ba", "bốn", "năm", "sáu", "bảy", "tám", "chín"}
        Private ReadOnly Groups() As String = {"", " nghìn", " triệu"}

        ''' <summary>A whole amount in Vietnamese words, e.g. 1.100.000 → "Một triệu một trăm nghìn đồng".</summary>
        Public Function DocSoRaChu(ByVal amount As Decimal) As String
            Dim n As Decimal = Decimal.Truncate(amount)
            Dim words As String = If(n = 0, "không", ReadNumber(n, False))
            Return Char.ToUpper(words(0)) & words.Substring(1) & " đồng"
        End Function

        ''' <summary>Reads n &gt; 0, by billions (tỷ) and then groups of three digits.</summary>
        Private Function ReadNumber(ByVal n As Decimal, ByVal full As Boolean) As String
            Dim billions As Decimal = Decimal.Truncate(n / 1000000000D)
            Dim rest As Decimal = n - billions * 1000000000D
            Dim parts As New List(Of String)
            If billions > 0 Then parts.Add(ReadNumber(billions, full) & " tỷ")
            For g As Integer = 2 To 0 Step -1
                Dim unit As Decimal = CDec(Math.Pow(1000, g))
                Dim v As Integer = CInt(Decimal.Truncate(rest / unit))
                rest -= v * unit
                If v = 0 Then Continue For
                parts.Add(Group(v, full OrElse parts.Count > 0) & Groups(g))
            Next
            Return String.Join(" ", parts)
        End Function

        ''' <summary>Three digits; after a higher group the hundreds are read even when 0 ("không trăm").</summary>
        Private Function Group(ByVal v As Integer, ByVal full As Boolean) As String
            Dim h As Integer = v \ 100, t As Integer = (v \ 10) Mod 10, u As Integer = v Mod 10
            Dim s As New List(Of String)
            If h > 0 OrElse full Then s.Add(Digits(h) & " trăm")
            If t = 0 Then
                If u > 0 AndAlso s.Count > 0 Then s.Add("linh")
            ElseIf t = 1 Then
                s.Add("mười")
            Else
                s.Add(Digits(t) & " mươi")
            End If
            If u = 1 AndAlso t > 1 Then
                s.Add("mốt")
            ElseIf u = 5 AndAlso t > 0 Then
                s.Add("lăm")
            ElseIf u > 0 Then
                s.Add(Digits(u))
            End If
            Return String.Join(" ", s)
        End Function

        ''' <summary>A date as text that the procedures compare (yyyy-MM-dd).</summary>
        Public Function DateForSQL(ByVal d As Date) As String
            Return d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Copies the values of the container's data controls into dr: a control fills the column
        ''' named after it without its three-letter prefix (txtID1 → ID1), where dr has that column.
        ''' </summary>
        Public Sub GetDataFromControl(ByVal dr As DataRow, ByVal container As Control)
            For Each c As Control In DataControls(container, dr.Table)
                Dim v As Object
                If TypeOf c Is sg_TextBox Then
                    Dim t As sg_TextBox = CType(c, sg_TextBox)
                    v = If(t.aaOnlyNumber, CObj(CDec(t.aaText)), t.aaText)
                ElseIf TypeOf c Is sg_ComboTwoCol Then
                    v = CType(c, sg_ComboTwoCol).aaValueCode
                ElseIf TypeOf c Is sg_DateTimePicker Then
                    v = CType(c, sg_DateTimePicker).aaValue
                Else
                    v = CType(c, sg_CheckBox).aaChecked
                End If
                Dim col As DataColumn = dr.Table.Columns(c.Name.Substring(3))
                If TypeOf v Is String AndAlso CStr(v) = "" AndAlso col.DataType IsNot GetType(String) Then v = DBNull.Value
                dr(col) = v
            Next
        End Sub

        ''' <summary>Shows the values of dr in the container's data controls, by the same naming rule.</summary>
        Public Sub SetDataToControl(ByVal dr As DataRow, ByVal container As Control)
            For Each c As Control In DataControls(container, dr.Table)
                Dim v As Object = dr(c.Name.Substring(3))
                If TypeOf c Is sg_TextBox Then
                    CType(c, sg_TextBox).aaText = If(IsDBNull(v), "", v.ToString)
                ElseIf TypeOf c Is sg_ComboTwoCol Then
                    CType(c, sg_ComboTwoCol).aaValueCode = If(IsDBNull(v), "", v.ToString)
                ElseIf TypeOf c Is sg_DateTimePicker Then
                    CType(c, sg_DateTimePicker).aaValue = If(IsDBNull(v), New Date(1900, 1, 1), CDate(v))
                Else
                    CType(c, sg_CheckBox).aaChecked = Not IsDBNull(v) AndAlso CBool(v)
                End If
            Next
        End Sub

        ''' <summary>Enables or disables the container's data controls.</summary>
        Public Sub Enable_Control(ByVal enable As Boolean, ByVal container As Control)
            For Each c As Control In DataControls(container, Nothing)
                c.Enabled = enable
            Next
        End Sub

        ''' <summary>The data controls inside the container, nested ones included; with a table, only those it has a column for.</summary>
        Private Function DataControls(ByVal container As Control, ByVal dt As DataTable) As List(Of Control)
            Dim found As New List(Of Control)
            For Each c As Control In container.Controls
                If TypeOf c Is sg_TextBox OrElse TypeOf c Is sg_ComboTwoCol OrElse TypeOf c Is sg_DateTimePicker OrElse TypeOf c Is sg_CheckBox Then
                    If c.Name.Length > 3 AndAlso (dt Is Nothing OrElse dt.Columns.Contains(c.Name.Substring(3))) Then found.Add(c)
                ElseIf Not TypeOf c Is C1FlexGrid Then
                    found.AddRange(DataControls(c, dt))
                End If
            Next
            Return found
        End Function
    End Module
End Namespace
