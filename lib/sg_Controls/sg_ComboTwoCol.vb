Namespace sg_Controls
    ''' <summary>A caption label, a combo of codes and a read-only box with the chosen name. The list
    ''' shows Code, Name and up to three more columns of aaDataSource side by side.</summary>
    Public Class sg_ComboTwoCol
        Inherits sg_LabelControl

        Private WithEvents cbo As New ComboBox With {.Dock = DockStyle.Left, .Width = 100, .DrawMode = DrawMode.OwnerDrawFixed}
        Private ReadOnly txtName As New TextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .TabStop = False}
        Private ReadOnly btnAdd As New Button With {.Dock = DockStyle.Right, .Width = 24, .Text = "+", .TabStop = False, .Visible = False}
        Private table As DataTable
        Private rows As DataRow() = {}
        Private chosen As DataRow
        Private visibleAddNew As Boolean

        ''' <summary>The user picked a row (from the list, or by typing a code and leaving or pressing Enter).</summary>
        Public Event aaItemSelected(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>The chosen row changed in any way, also from code.</summary>
        Public Event aaItemChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            lineBox = txtName
            AddParts(cbo, txtName, btnAdd)
        End Sub

        Public Property aaField3 As String = ""
        Public Property aaField4 As String = ""
        Public Property aaField5 As String = ""
        ''' <summary>Widths of the list's Name, aaField3, aaField4 and aaField5 columns.</summary>
        Public Property aaListColWidth As String = "100,100,100,100"

        ''' <summary>aaVisibleText shows the name box beside the code (False: the code combo takes its place).</summary>
        Protected Overrides Sub ShowText(ByVal visible As Boolean)
            txtName.Visible = visible
            cbo.Dock = If(visible, DockStyle.Left, DockStyle.Fill)
        End Sub

        Public Property aaVisibleAddNew As Boolean
            Get
                Return visibleAddNew
            End Get
            Set(ByVal value As Boolean)
                visibleAddNew = value
                btnAdd.Visible = value
            End Set
        End Property

        ''' <summary>Width of the code combo and of the list's Code column.</summary>
        Public Property aaCodeWidth As Integer
            Get
                Return cbo.Width
            End Get
            Set(ByVal value As Integer)
                cbo.Width = value
            End Set
        End Property

        Public Property aaMaxDropDownItems As Integer
            Get
                Return cbo.MaxDropDownItems
            End Get
            Set(ByVal value As Integer)
                cbo.MaxDropDownItems = value
            End Set
        End Property

        ''' <summary>The rows to choose from (columns Code and Name); nothing is chosen after setting it.</summary>
        Public Property aaDataSource As DataTable
            Get
                Return table
            End Get
            Set(ByVal value As DataTable)
                table = value
                rows = If(value Is Nothing, {}, value.Rows.Cast(Of DataRow)().ToArray())
                cbo.BeginUpdate()
                cbo.Items.Clear()
                cbo.Items.AddRange(rows.Select(Function(r) CObj(r("Code").ToString())).ToArray())
                cbo.EndUpdate()
                PerformLayout()
                Choose(-1)
            End Set
        End Property

        ''' <summary>Code of the chosen row, "" when none; setting it chooses the row with that code (none when not found).</summary>
        Public Property aaValueCode As String
            Get
                Return If(chosen Is Nothing, "", chosen("Code").ToString())
            End Get
            Set(ByVal value As String)
                Choose(Find("Code", value))
            End Set
        End Property

        ''' <summary>Name of the chosen row, "" when none; setting it chooses the row with that name.</summary>
        Public Property aaValueName As String
            Get
                Return If(chosen Is Nothing, "", chosen("Name").ToString())
            End Get
            Set(ByVal value As String)
                Choose(Find("Name", value))
            End Set
        End Property

        ''' <summary>Index of the chosen row, -1 when none.</summary>
        Public Property aaSelectIndex As Integer
            Get
                Return Array.IndexOf(rows, chosen)
            End Get
            Set(ByVal value As Integer)
                Choose(value)
            End Set
        End Property

        Private Function Find(ByVal column As String, ByVal value As String) As Integer
            Dim v = If(value, "").Trim()
            Return Array.FindIndex(rows, Function(r) String.Equals(r(column).ToString().Trim(), v, StringComparison.OrdinalIgnoreCase))
        End Function

        Private Sub Choose(ByVal i As Integer)
            If i < 0 OrElse i >= rows.Length Then i = -1
            cbo.SelectedIndex = i
            Sync()
        End Sub

        ' Takes the combo's selection as the chosen row; raises aaItemChanged when it differs.
        Private Sub Sync()
            Dim i = cbo.SelectedIndex
            Dim r = If(i >= 0 AndAlso i < rows.Length, rows(i), Nothing)
            If r Is chosen Then Return
            chosen = r
            txtName.Text = aaValueName
            RaiseEvent aaItemChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub cbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbo.SelectedIndexChanged
            Sync()
        End Sub

        Private Sub cbo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cbo.SelectionChangeCommitted
            Sync()
            RaiseEvent aaItemSelected(Me, EventArgs.Empty)
        End Sub

        ' A typed code is looked up when the user leaves the combo or presses Enter.
        Private Sub CommitTypedCode()
            Dim typed = cbo.Text.Trim()
            If String.Equals(typed, aaValueCode, StringComparison.OrdinalIgnoreCase) Then Return
            Dim before = chosen
            aaValueCode = typed
            If chosen IsNot before Then RaiseEvent aaItemSelected(Me, EventArgs.Empty)
        End Sub

        Private Sub cbo_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cbo.Leave
            CommitTypedCode()
        End Sub

        Private Sub cbo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cbo.KeyDown
            If e.KeyCode <> Keys.Enter Then Return
            CommitTypedCode()
            MoveNext(e)
        End Sub

        ' The list's columns: Code, Name, then aaField3..aaField5 where the table has them.
        Private Function ListColumns() As List(Of KeyValuePair(Of String, Integer))
            Dim widths = If(aaListColWidth, "").Split(","c)
            Dim cols As New List(Of KeyValuePair(Of String, Integer)) From {New KeyValuePair(Of String, Integer)("Code", cbo.Width)}
            Dim names = {"Name", aaField3, aaField4, aaField5}
            For k = 0 To names.Length - 1
                If String.IsNullOrEmpty(names(k)) OrElse table Is Nothing OrElse Not table.Columns.Contains(names(k)) Then Continue For
                Dim w As Integer
                If k >= widths.Length OrElse Not Integer.TryParse(widths(k), w) Then w = 100
                If k = 0 AndAlso txtName.Visible Then w = Math.Max(w, txtName.Width)
                cols.Add(New KeyValuePair(Of String, Integer)(names(k), w))
            Next
            Return cols
        End Function

        ' Mono sizes the list before it raises DropDown, so the width is kept up to date beforehand.
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            cbo.DropDownWidth = Math.Max(cbo.Width, ListColumns().Sum(Function(c) c.Value))
        End Sub

        Private Sub cbo_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cbo.DrawItem
            e.DrawBackground()
            If e.Index < 0 OrElse e.Index >= rows.Length Then Return
            Dim x = e.Bounds.X
            For Each c In ListColumns()
                TextRenderer.DrawText(e.Graphics, rows(e.Index)(c.Key).ToString(), e.Font, New Rectangle(x + 2, e.Bounds.Y, c.Value - 4, e.Bounds.Height),
                                      e.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                x += c.Value
            Next
            e.DrawFocusRectangle()
        End Sub

        ' Mono's editable ComboBox hands each key on to its inner text box, which would show it to the
        ' form's KeyPreview (the F-key shortcuts) a second time.
        Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
            Dim source = Control.FromHandle(m.HWnd)
            If source IsNot Nothing AndAlso source IsNot cbo AndAlso source.Parent Is cbo Then Return False
            Return MyBase.ProcessKeyPreview(m)
        End Function
    End Class
End Namespace
