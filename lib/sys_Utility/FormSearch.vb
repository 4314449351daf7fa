Namespace sys_Utility
    ''' <summary>
    ''' The ERP's modal look-up dialog: a table filtered as the user types over the search columns.
    ''' Enter or a double-click on a row raises aaItemSelected(row, False) and closes; Esc closes;
    ''' every close raises aaFormClose, after any aaItemSelected.
    ''' </summary>
    Public Class FormSearch
        Inherits Form

        ''' <summary>
        ''' Raised only by Pick, always with Multi False, and before the dialog closes, so handlers
        ''' see it still open.
        ''' </summary>
        Public Event aaItemSelected(ByVal dr As DataRow, ByVal Multi As Boolean)
        ''' <summary>
        ''' Raised from OnFormClosed, so every way of closing raises it, the title-bar close
        ''' included.
        ''' </summary>
        Public Event aaFormClose()

        Private ReadOnly txtSearch As New TextBox With {.Dock = DockStyle.Top}
        ''' <summary>
        ''' With AutoGenerateColumns off, only the columns built in A_LoadInfo appear.
        ''' </summary>
        Private WithEvents grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
            .RowHeadersVisible = False, .AutoGenerateColumns = False, .TabIndex = 1}
        Private view As DataView
        ''' <summary>
        ''' Stays empty, and view stays Nothing, until A_LoadInfo runs, so typing before then
        ''' filters nothing.
        ''' </summary>
        Private searchFields() As String = {}

        Public Sub New()
            Size = New Size(560, 400)
            StartPosition = FormStartPosition.CenterParent
            ShowInTaskbar = False
            Controls.Add(grid)
            Controls.Add(txtSearch)
            AddHandler txtSearch.TextChanged, AddressOf ApplyFilter
        End Sub

        ''' <summary>
        ''' Loads the table: headers and widths ("|"-separated, in column order; width 0 hides, columns
        ''' past the list are hidden), the title, the starting search text, the columns the text
        ''' searches, and the display formats of dates and numbers.
        ''' </summary>
        Public Sub A_LoadInfo(ByVal dt As DataTable, ByVal headers As String, ByVal widths As String, ByVal title As String,
                              ByVal searchText As String, ByVal fields As String, ByVal dateFormat As String, ByVal numberFormat As String)
            Text = title
            ' "Code|Name" gives two search columns, which ApplyFilter joins with "or".
            searchFields = fields.Split("|"c)
            view = New DataView(dt)
            ' Clearing first lets one dialog be reloaded with another table without keeping the
            ' old columns.
            grid.Columns.Clear()
            For Each dc As DataColumn In dt.Columns
                grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = dc.ColumnName, .DataPropertyName = dc.ColumnName, .ValueType = dc.DataType})
            Next
            grid.DataSource = view
            Dim caps() As String = headers.Split("|"c), w() As String = widths.Split("|"c)
            For Each c As DataGridViewColumn In grid.Columns
                ' A column shows only when both lists reach its index and its width is above 0;
                ' "100|250" over three columns hides the third.
                c.Visible = c.Index < caps.Length AndAlso c.Index < w.Length AndAlso CInt(w(c.Index)) > 0
                If Not c.Visible Then Continue For
                c.HeaderText = caps(c.Index)
                c.Width = CInt(w(c.Index))
                ' Only Date, Decimal and Double columns get a format; other numeric types keep the
                ' grid's default.
                If c.ValueType Is GetType(Date) Then
                    c.DefaultCellStyle.Format = dateFormat
                ElseIf c.ValueType Is GetType(Decimal) OrElse c.ValueType Is GetType(Double) Then
                    c.DefaultCellStyle.Format = numberFormat
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
            Next
            txtSearch.Text = If(searchText, "")
            ' Setting the same text as before raises no TextChanged, so the filter is applied here
            ' explicitly.
            ApplyFilter(Nothing, EventArgs.Empty)
            ActiveControl = txtSearch
            ' The caret goes to the end so typing extends the starting text.
            txtSearch.SelectionStart = txtSearch.TextLength
        End Sub

        Private Sub ApplyFilter(ByVal sender As Object, ByVal e As EventArgs)
            If view Is Nothing Then Return
            ' Quotes are doubled for the filter literal, and [, % and * are bracketed so LIKE
            ' matches them literally: "50%" becomes "50[%]".
            Dim t As String = txtSearch.Text.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]")
            If t = "" Then
                view.RowFilter = ""
            Else
                ' Each field is read as text, so "ab" over Code|Name matches rows whose code or
                ' name contains "ab".
                view.RowFilter = String.Join(" or ", Array.ConvertAll(searchFields, Function(f) "Convert([" & f & "], 'System.String') like '%" & t & "%'"))
            End If
        End Sub

        Private Sub Pick()
            ' When the filter leaves no row, Enter does nothing and the dialog stays open.
            If grid.CurrentRow Is Nothing Then Return
            ' The grid is bound to a DataView, so the bound item is a DataRowView and Row is the
            ' table's own row.
            RaiseEvent aaItemSelected(CType(grid.CurrentRow.DataBoundItem, DataRowView).Row, False)
            ' Closing after the event keeps aaFormClose after aaItemSelected.
            Close()
        End Sub

        ''' <summary>
        ''' Handled here, Enter and Esc act before the text box or grid handle them; Down moves from
        ''' the text box into the grid and is passed on elsewhere.
        ''' </summary>
        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Enter
                    Pick()
                    Return True
                Case Keys.Escape
                    Close()
                    Return True
                Case Keys.Down
                    If txtSearch.Focused Then
                        grid.Focus()
                        Return True
                    End If
            End Select
            Return MyBase.ProcessDialogKey(keyData)
        End Function

        Private Sub grid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grid.CellDoubleClick
            ' A double-click on the header row has RowIndex -1 and selects nothing.
            If e.RowIndex >= 0 Then Pick()
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            RaiseEvent aaFormClose()
        End Sub
    End Class
End Namespace
