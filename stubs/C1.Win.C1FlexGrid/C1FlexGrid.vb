' Stand-in for ComponentOne's C1FlexGrid grid control (namespace C1.Win.C1FlexGrid), written on
' System.Windows.Forms.DataGridView with only the members this module uses.
' Grid coordinates: row 0 is the fixed header row (the DataGridView's column headers) and column 0
' the fixed left column (a frozen DataGridView column), so grid row r is DataGridView row r - 1 and
' grid column c is DataGridView column c.
Imports System.ComponentModel
Imports System.Globalization

Namespace C1.Win.C1FlexGrid.Util.BaseControls

    Public Enum BorderStyleEnum
        FixedSingle = 1
    End Enum

End Namespace

Namespace C1.Win.C1FlexGrid

    Public Enum AllowSortingEnum
        None
    End Enum

    Public Enum DragModeEnum
        AutomaticMove = 2
    End Enum

    Public Enum KeyActionEnum
        MoveAcrossOut
    End Enum

    Public Enum SelectionModeEnum
        [Default]
        Row
    End Enum

    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)
    Public Delegate Sub KeyEditEventHandler(ByVal sender As Object, ByVal e As KeyEditEventArgs)

    Public Class RowColEventArgs
        Inherits EventArgs

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
    End Class

    Public Class KeyEditEventArgs
        Inherits RowColEventArgs

        Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal keyCode As Keys)
            MyBase.New(row, col)
            Me.KeyCode = keyCode
        End Sub

        Public ReadOnly Property KeyCode As Keys
    End Class

    ''' <summary>The grid: shows the DefaultView of a bound DataTable and edits its rows in a text box.</summary>
    Public Class C1FlexGrid
        Inherits DataGridView

        Private _table As DataTable
        Private _allowAddNew As Boolean
        Private _redraw As Boolean = True
        ' The cell of the open editor; _editRow is -1 when no editor is open.
        Private _editRow As Integer = -1
        Private _editCol As Integer
        ' While KeyDownEdit runs (a modal look-up may take the focus) the editor stays open.
        Private _inKeyDownEdit As Boolean
        Private ReadOnly _editor As New TextBox With {.BorderStyle = Global.System.Windows.Forms.BorderStyle.None, .Multiline = True, .Visible = False}

        Public Event AfterEdit As RowColEventHandler
        Public Event KeyDownEdit As KeyEditEventHandler

        Public Sub New()
            Cols = New ColumnCollection(Me)
            Rows = New RowCollection(Me)
            VirtualMode = True
            ' The DataGridView never edits by itself: cells are edited in _editor.
            [ReadOnly] = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            RowHeadersVisible = False
            MultiSelect = False
            Dim fixedCol = AddColumn("")
            fixedCol.Width = 20
            fixedCol.Frozen = True
            fixedCol.DefaultCellStyle.BackColor = SystemColors.Control
            Controls.Add(_editor)
            AddHandler _editor.Leave, Sub() If Not _inKeyDownEdit Then FinishEditing(True)
        End Sub

#Region "Designer properties"
        ' AllowSorting, BorderStyle, ColumnInfo, StyleInfo, DragMode, ExtendLastCol and KeyActionEnter are
        ' kept as the designers set them: the grid never sorts on a header click, Enter always moves
        ' across (MoveAcrossOut), and the columns come from the bound table.
        Public Property AllowEditing As Boolean = True
        Public Property AllowDelete As Boolean
        Public Property AllowSorting As AllowSortingEnum
        Public Shadows Property BorderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle
        Public Property ColumnInfo As String
        Public Property StyleInfo As String
        Public Property DragMode As DragModeEnum
        Public Property ExtendLastCol As Boolean
        Public Property KeyActionEnter As KeyActionEnum

        ''' <summary>Shows an empty new line below the rows; a value put in it adds a row to the table.</summary>
        Public Property AllowAddNew As Boolean
            Get
                Return _allowAddNew
            End Get
            Set(ByVal value As Boolean)
                _allowAddNew = value
                ShowRows()
            End Set
        End Property

        Public Shadows Property SelectionMode As SelectionModeEnum
            Get
                Return If(MyBase.SelectionMode = DataGridViewSelectionMode.FullRowSelect, SelectionModeEnum.Row, SelectionModeEnum.Default)
            End Get
            Set(ByVal value As SelectionModeEnum)
                MyBase.SelectionMode = If(value = SelectionModeEnum.Row, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            End Set
        End Property
#End Region

        Public ReadOnly Property Cols As ColumnCollection
        Public Shadows ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Styles As New CellStyleCollection

        ''' <summary>The bound DataTable. Setting it (again) rebuilds the columns and drops the cell styles.</summary>
        Public Shadows Property DataSource As Object
            Get
                Return _table
            End Get
            Set(ByVal value As Object)
                FinishEditing(False)
                If _table IsNot Nothing Then RemoveHandler _table.DefaultView.ListChanged, AddressOf ShowRows
                _table = CType(value, DataTable)
                RowCount = 0
                While Columns.Count > Cols.Fixed
                    Columns.RemoveAt(Cols.Fixed)
                End While
                For Each dc As DataColumn In _table.Columns
                    AddColumn(dc.ColumnName)
                Next
                AddHandler _table.DefaultView.ListChanged, AddressOf ShowRows
                ShowRows()
            End Set
        End Property

        ''' <summary>The value of column colName in grid row row (DBNull on the new line).</summary>
        Default Public Shadows Property Item(ByVal row As Integer, ByVal colName As String) As Object
            Get
                Dim dr = DataRowAt(row)
                Return If(dr Is Nothing, DBNull.Value, dr(colName))
            End Get
            Set(ByVal value As Object)
                Dim dr = DataRowAt(row)
                If dr IsNot Nothing Then
                    dr(colName) = value
                Else
                    ' A value put in the new line adds it to the table at once.
                    dr = _table.NewRow()
                    dr(colName) = value
                    _table.Rows.Add(dr)
                End If
            End Set
        End Property

        ''' <summary>The cursor's grid row, -1 when there is none; setting -1 clears the cursor.</summary>
        Public Property Row As Integer
            Get
                Return If(CurrentCell Is Nothing, -1, CurrentCell.RowIndex + 1)
            End Get
            Set(ByVal value As Integer)
                SetCursor(value, If(Col < 0, Cols.Fixed, Col))
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return If(CurrentCell Is Nothing, -1, CurrentCell.ColumnIndex)
            End Get
            Set(ByVal value As Integer)
                SetCursor(Row, value)
            End Set
        End Property

        ''' <summary>The open cell editor, Nothing when no cell is being edited.</summary>
        Public ReadOnly Property Editor As Control
            Get
                Return If(_editRow < 0, Nothing, _editor)
            End Get
        End Property

        ''' <summary>False stops painting until it is set True again.</summary>
        Public Property Redraw As Boolean
            Get
                Return _redraw
            End Get
            Set(ByVal value As Boolean)
                _redraw = value
                If value Then Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Commits an open edit, moves the cursor to (row, col) and opens the editor there, with the
        ''' cell's text or, when key is given, with that key typed. Where the cell cannot be edited
        ''' (fixed or hidden column, AllowEditing False) only the cursor moves. True when an editor opened.
        ''' </summary>
        Public Function StartEditing(ByVal row As Integer, ByVal col As Integer, Optional ByVal key As Char = ChrW(0)) As Boolean
            SetCursor(row, col)
            If Not AllowEditing OrElse col < Cols.Fixed OrElse Me.Row <> row OrElse Me.Col <> col Then Return False
            _editRow = row
            _editCol = col
            _editor.Text = If(key = ChrW(0), Convert.ToString(Item(row, Cols(col).Name), CultureInfo.CurrentCulture), key.ToString())
            _editor.Bounds = GetCellDisplayRectangle(col, row - 1, True)
            _editor.Visible = True
            _editor.Focus()
            If key = ChrW(0) Then _editor.SelectAll() Else _editor.Select(_editor.TextLength, 0)
            Return True
        End Function

        ''' <summary>Styles a cell; row 0 is the fixed header row, whose cells are the column headers.</summary>
        Public Sub SetCellStyle(ByVal row As Integer, ByVal col As Integer, ByVal style As CellStyle)
            If row < Rows.Fixed Then
                Columns(col).HeaderCell.Style = style
                Return
            End If
            Dim r = MyBase.Rows(row - 1)
            r.Cells(col).Style = style
            ' Mono draws no text that is taller than the cell: the row grows to the style's font.
            If style.Font IsNot Nothing Then r.Height = Math.Max(r.Height, style.Font.Height + 6)
        End Sub

        ''' <summary>
        ''' All grid keys pass here (Enter, Tab and Esc of the editor too, through ProcessDialogKey).
        ''' Enter raises KeyDownEdit (only Enter does) first when editing; the edit is committed after
        ''' the handlers return, and the cursor moves to the next visible column (MoveAcrossOut).
        ''' </summary>
        Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
            Select Case e.KeyData
                Case Keys.Enter
                    If _editRow >= 0 Then
                        _inKeyDownEdit = True
                        Try
                            RaiseEvent KeyDownEdit(Me, New KeyEditEventArgs(_editRow, _editCol, Keys.Enter))
                        Finally
                            _inKeyDownEdit = False
                        End Try
                    End If
                    FinishEditing(True)
                    MoveAcross()
                    ' Mono gives the keyboard back to no control after a look-up dialog closes.
                    Focus()
                    Return True
                Case Keys.Escape
                    If _editRow >= 0 Then
                        FinishEditing(False)
                        Return True
                    End If
                Case Keys.Delete
                    Dim dr = If(AllowDelete AndAlso Row >= Rows.Fixed, DataRowAt(Row), Nothing)
                    If dr IsNot Nothing Then
                        dr.Delete()
                        Return True
                    End If
            End Select
            FinishEditing(True)
            Return MyBase.ProcessDataGridViewKey(e)
        End Function

        ''' <summary>Typing on a cell opens the editor with the typed character.</summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If _editRow < 0 AndAlso Row >= Rows.Fixed AndAlso Not Char.IsControl(e.KeyChar) Then
                StartEditing(Row, Col, e.KeyChar)
            End If
        End Sub

        Protected Overrides Sub OnScroll(ByVal e As ScrollEventArgs)
            FinishEditing(True)
            MyBase.OnScroll(e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If _redraw Then MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnCellValueNeeded(ByVal e As DataGridViewCellValueEventArgs)
            If e.ColumnIndex >= Cols.Fixed AndAlso e.RowIndex < _table.DefaultView.Count Then
                e.Value = _table.DefaultView(e.RowIndex).Row(Columns(e.ColumnIndex).Name)
            End If
        End Sub

        Private Function AddColumn(ByVal name As String) As DataGridViewColumn
            Dim c As New DataGridViewTextBoxColumn With {.Name = name, .HeaderText = name, .SortMode = DataGridViewColumnSortMode.NotSortable}
            Columns.Add(c)
            c.Tag = New Column(c)
            Return c
        End Function

        ''' <summary>One grid row per row of the DefaultView, plus the new line.</summary>
        Private Sub ShowRows()
            RowCount = If(_table Is Nothing, 0, _table.DefaultView.Count + If(_allowAddNew, 1, 0))
            If _editRow >= Rows.Count Then FinishEditing(False)
            Invalidate()
        End Sub

        Private Sub ShowRows(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            ShowRows()
        End Sub

        ''' <summary>The DataRow behind grid row row; Nothing for the new line.</summary>
        Private Function DataRowAt(ByVal row As Integer) As DataRow
            If row - 1 = _table.DefaultView.Count Then Return Nothing
            Return _table.DefaultView(row - 1).Row
        End Function

        ''' <summary>Commits an open edit, then puts the cursor on (row, col), or clears it outside the grid.</summary>
        Private Sub SetCursor(ByVal row As Integer, ByVal col As Integer)
            FinishEditing(True)
            If row < Rows.Fixed OrElse row >= Rows.Count OrElse col < 0 OrElse col >= Cols.Count Then
                CurrentCell = Nothing
            Else
                ' A hidden column cannot hold the cursor: it goes to the nearest visible column on the
                ' left (the fixed column at last), so that Enter moves on to the one after the hidden column.
                While Not Columns(col).Visible
                    col -= 1
                End While
                CurrentCell = MyBase.Rows(row - 1).Cells(col)
            End If
        End Sub

        ''' <summary>To the next visible column; past the last one, to the first of the next row.</summary>
        Private Sub MoveAcross()
            Dim r = Row, c = Col
            Do
                c += 1
                If c >= Cols.Count Then
                    r += 1
                    c = Cols.Fixed
                End If
            Loop While r < Rows.Count AndAlso Not Columns(c).Visible
            If r < Rows.Count Then SetCursor(r, c)
        End Sub

        ''' <summary>
        ''' Closes the editor. With commit, its text is converted to the column's type in the current
        ''' culture (empty text is DBNull) and written to the row, and AfterEdit follows. A new line
        ''' that gets no value stays empty; text that does not convert leaves the cell as it was.
        ''' </summary>
        Private Sub FinishEditing(ByVal commit As Boolean)
            If _editRow < 0 Then Return
            Dim row = _editRow, col = _editCol
            _editRow = -1
            If _editor.Focused Then Focus()
            _editor.Visible = False
            If Not commit Then Return
            Dim name = Cols(col).Name
            Dim value As Object = DBNull.Value
            If _editor.Text <> "" Then
                Try
                    value = Convert.ChangeType(_editor.Text, _table.Columns(name).DataType, CultureInfo.CurrentCulture)
                Catch ex As FormatException
                    Return
                End Try
            End If
            If value Is DBNull.Value AndAlso DataRowAt(row) Is Nothing Then Return
            Item(row, name) = value
            RaiseEvent AfterEdit(Me, New RowColEventArgs(row, col))
        End Sub
    End Class

    ''' <summary>A grid column, over its DataGridView column.</summary>
    Public Class Column
        Private ReadOnly _c As DataGridViewColumn
        Private _width As Integer = -1
        ' The DataGridView width last set from here: another width means the user resized it.
        Private _shown As Integer
        Private _visible As Boolean = True

        Friend Sub New(ByVal c As DataGridViewColumn)
            _c = c
            _shown = c.Width
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _c.Name
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return _c.Index
            End Get
        End Property

        Public Property Caption As String
            Get
                Return _c.HeaderText
            End Get
            Set(ByVal value As String)
                _c.HeaderText = value
            End Set
        End Property

        ''' <summary>-1 until set; 0 hides the column.</summary>
        Public Property Width As Integer
            Get
                Return If(_c.Width <> _shown, _c.Width, _width)
            End Get
            Set(ByVal value As Integer)
                _width = value
                If value > 0 Then _c.Width = Math.Max(value, _c.MinimumWidth)
                _shown = _c.Width
                _c.Visible = _visible AndAlso _width <> 0
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                _c.Visible = _visible AndAlso _width <> 0
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly _grid As DataGridView

        Friend Sub New(ByVal grid As DataGridView)
            _grid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return CType(_grid.Columns(index).Tag, Column)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Column
            Get
                Return CType(_grid.Columns(name).Tag, Column)
            End Get
        End Property

        Public ReadOnly Property Fixed As Integer = 1

        Public ReadOnly Property Count As Integer
            Get
                Return _grid.ColumnCount
            End Get
        End Property

        Public Sub Move(ByVal oldIndex As Integer, ByVal newIndex As Integer)
            Dim c = _grid.Columns(oldIndex)
            _grid.Columns.RemoveAt(oldIndex)
            _grid.Columns.Insert(newIndex, c)
        End Sub
    End Class

    Public Class RowCollection
        Private ReadOnly _grid As DataGridView

        Friend Sub New(ByVal grid As DataGridView)
            _grid = grid
        End Sub

        Public ReadOnly Property Fixed As Integer = 1

        ''' <summary>The header row, the data rows and the new line.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return Fixed + _grid.RowCount
            End Get
        End Property

        Public Property DefaultSize As Integer
            Get
                Return _grid.RowTemplate.Height
            End Get
            Set(ByVal value As Integer)
                _grid.RowTemplate.Height = value
            End Set
        End Property
    End Class

    Public Class CellStyleCollection
        Public Function Add(ByVal name As String) As CellStyle
            Return New CellStyle()
        End Function
    End Class

    Public Class CellStyle
        Inherits DataGridViewCellStyle
    End Class

End Namespace
