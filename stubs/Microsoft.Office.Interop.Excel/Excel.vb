' Stand-in for Microsoft Excel's interop object model (Microsoft.Office.Interop.Excel): only the members
' that sys_ExportExcel uses, 1-based like Excel, doing the work on .xls files (HSSF) with NPOI.
' There is no Excel window: making the application visible writes each open workbook to a file of the
' same name in the system temp folder, where what the user would see can be opened.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Any value other than left or center, such as Excel's right alignment, becomes General in
    ''' this stub, whereas Excel applies it.
    ''' </summary>
    Public Enum XlHAlign
        xlHAlignGeneral = 1
        xlHAlignLeft = -4131
        xlHAlignCenter = -4108
    End Enum

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks()
        Private shown As Boolean

        Public Property Visible As Boolean
            Get
                Return shown
            End Get
            Set(ByVal value As Boolean)
                shown = value
                If value Then
                    For Each wb In Workbooks.Items
                        wb.WriteTo(Path.Combine(Path.GetTempPath(), Path.GetFileName(wb.FullName)))
                    Next
                End If
            End Set
        End Property

        Public Sub Quit()
            Workbooks.Items.Clear()
        End Sub
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Friend ReadOnly Items As New List(Of Workbook)

        ''' <summary>
        ''' Only .xls files that NPOI's HSSF can read open here, unlike Excel, which opens its other
        ''' formats too.
        ''' </summary>
        Public Function Open(ByVal Filename As String) As Workbook
            Dim wb As New Workbook(Filename)
            Items.Add(wb)
            Return wb
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly FullName As String
        Friend ReadOnly Hssf As HSSFWorkbook
        ' Changed copies of cell styles, by original style index and change, so cells share them.
        Private ReadOnly styles As New Dictionary(Of String, ICellStyle)

        Friend Sub New(ByVal fileName As String)
            FullName = fileName
            Using fs = File.OpenRead(fileName)
                Hssf = New HSSFWorkbook(fs)
            End Using
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public Sub Save()
            WriteTo(FullName)
        End Sub

        Friend Sub WriteTo(ByVal fileName As String)
            Using fs = File.Create(fileName)
                Hssf.Write(fs)
            End Using
        End Sub

        Friend Function StyleWith(ByVal baseStyle As ICellStyle, ByVal key As String, ByVal change As Action(Of ICellStyle)) As ICellStyle
            Dim k = baseStyle.Index & "|" & key
            Dim s As ICellStyle = Nothing
            If Not styles.TryGetValue(k, s) Then
                s = Hssf.CreateCellStyle()
                s.CloneStyleFrom(baseStyle)
                change(s)
                styles(k) = s
            End If
            Return s
        End Function

        ' Gives the style its own copy of its font, to be changed.
        Friend Function NewFont(ByVal s As ICellStyle) As IFont
            Dim old = s.GetFont(Hssf), f = Hssf.CreateFont()
            f.FontName = old.FontName : f.FontHeight = old.FontHeight : f.IsBold = old.IsBold
            f.IsItalic = old.IsItalic : f.Color = old.Color : f.Underline = old.Underline
            f.IsStrikeout = old.IsStrikeout : f.TypeOffset = old.TypeOffset : f.Charset = old.Charset
            s.SetFont(f)
            Return f
        End Function
    End Class

    Public Class Sheets
        Private ReadOnly wb As Workbook

        Friend Sub New(ByVal wb As Workbook)
            Me.wb = wb
        End Sub

        ''' <summary>
        ''' Only a 1-based position is taken here, while Excel also accepts a sheet name.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As Worksheet
            Get
                Return New Worksheet(wb, Index - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Sheet As ISheet
        Private ReadOnly index As Integer

        Friend Sub New(ByVal book As Workbook, ByVal index As Integer)
            Me.Book = book
            Me.index = index
            Sheet = book.Hssf.GetSheetAt(index)
        End Sub

        Public ReadOnly Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
            Get
                Return New Range(Me, RowIndex - 1, ColumnIndex - 1, RowIndex - 1, ColumnIndex - 1)
            End Get
        End Property

        Public ReadOnly Property Range(ByVal Cell1 As Range, ByVal Cell2 As Range) As Range
            Get
                Return New Range(Me, Cell1.Row1, Cell1.Col1, Cell2.Row2, Cell2.Col2)
            End Get
        End Property

        ' Rows(5) or Rows("9:11").
        Public ReadOnly Property Rows(ByVal RowIndex As Object) As Range
            Get
                Dim parts = CStr(RowIndex).Split(":"c)
                Return New Range(Me, CInt(parts(0)) - 1, 0, CInt(parts(parts.Length - 1)) - 1, 255)
            End Get
        End Property

        Public Sub Activate()
            Book.Hssf.SetActiveSheet(index)
            Book.Hssf.SetSelectedTab(index)
        End Sub
    End Class

    Public Class Range
        Private ReadOnly ws As Worksheet
        ' 0-based, inclusive.
        Friend ReadOnly Row1, Col1, Row2, Col2 As Integer

        Friend Sub New(ByVal ws As Worksheet, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            Me.ws = ws
            Me.Row1 = row1 : Me.Col1 = col1 : Me.Row2 = row2 : Me.Col2 = col2
        End Sub

        Public WriteOnly Property Value As Object
            Set(ByVal v As Object)
                For Each c In EachCell()
                    If v Is Nothing OrElse IsDBNull(v) Then
                        c.SetBlank()
                    ElseIf TypeOf v Is String Then
                        ' A string is stored as text as it stands, while Excel converts a string
                        ' that reads as a number or date as if it were typed.
                        c.SetCellValue(CStr(v))
                    ElseIf TypeOf v Is Date Then
                        c.SetCellValue(CDate(v))
                    ElseIf TypeOf v Is Boolean Then
                        c.SetCellValue(CBool(v))
                    Else
                        c.SetCellValue(Convert.ToDouble(v))
                    End If
                Next
            End Set
        End Property

        Public WriteOnly Property NumberFormat As Object
            Set(ByVal v As Object)
                Restyle("fmt=" & CStr(v), Sub(s) s.DataFormat = ws.Book.Hssf.CreateDataFormat().GetFormat(CStr(v)))
            End Set
        End Property

        Public WriteOnly Property HorizontalAlignment As Object
            Set(ByVal v As Object)
                Dim a As NPOI.SS.UserModel.HorizontalAlignment
                Select Case CType(v, XlHAlign)
                    Case XlHAlign.xlHAlignLeft : a = NPOI.SS.UserModel.HorizontalAlignment.Left
                    Case XlHAlign.xlHAlignCenter : a = NPOI.SS.UserModel.HorizontalAlignment.Center
                    Case Else : a = NPOI.SS.UserModel.HorizontalAlignment.General
                End Select
                Restyle("align=" & a.ToString(), Sub(s) s.Alignment = a)
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        ''' <summary>
        ''' All values in the range are kept here, whereas Excel keeps only the upper-left cell's
        ''' value when merging.
        ''' </summary>
        Public Sub Merge()
            Dim area As New CellRangeAddress(Row1, Row2, Col1, Col2)
            ' Like Excel, merging over an older merge replaces it.
            For i = ws.Sheet.NumMergedRegions - 1 To 0 Step -1
                If ws.Sheet.GetMergedRegion(i).Intersects(area) Then ws.Sheet.RemoveMergedRegion(i)
            Next
            ws.Sheet.AddMergedRegion(area)
        End Sub

        ' Inserts rows in place of the range's rows, formatted like the row above (Excel's default).
        Public Sub Insert()
            Dim sheet = ws.Sheet, n = Row2 - Row1 + 1
            If Row1 <= sheet.LastRowNum Then
                ' NPOI's ShiftRows drops merged regions it moves: take them out and put them back moved.
                Dim moved As New List(Of CellRangeAddress)
                For i = sheet.NumMergedRegions - 1 To 0 Step -1
                    Dim m = sheet.GetMergedRegion(i)
                    If m.FirstRow >= Row1 Then
                        moved.Add(m)
                        sheet.RemoveMergedRegion(i)
                    End If
                Next
                sheet.ShiftRows(Row1, sheet.LastRowNum, n, True, False)
                For Each m In moved
                    sheet.AddMergedRegion(New CellRangeAddress(m.FirstRow + n, m.LastRow + n, m.FirstColumn, m.LastColumn))
                Next
            End If
            Dim above = If(Row1 > 0, sheet.GetRow(Row1 - 1), Nothing)
            For r = Row1 To Row2
                Dim row = sheet.CreateRow(r)
                If above IsNot Nothing Then
                    row.Height = above.Height
                    If above.IsFormatted Then row.RowStyle = above.RowStyle
                    For Each c In above
                        row.CreateCell(c.ColumnIndex).CellStyle = c.CellStyle
                    Next
                End If
            Next
        End Sub

        Friend Iterator Function EachCell() As IEnumerable(Of ICell)
            For r = Row1 To Row2
                Dim row = If(ws.Sheet.GetRow(r), ws.Sheet.CreateRow(r))
                For c = Col1 To Col2
                    Yield If(row.GetCell(c), row.CreateCell(c))
                Next
            Next
        End Function

        ' Gives every cell a copy of its style changed by change (copies shared through the workbook).
        Friend Sub Restyle(ByVal key As String, ByVal change As Action(Of ICellStyle))
            For Each c In EachCell()
                c.CellStyle = ws.Book.StyleWith(c.CellStyle, key, change)
            Next
        End Sub

        Friend ReadOnly Property Book As Workbook
            Get
                Return ws.Book
            End Get
        End Property
    End Class

    Public Class Font
        Private ReadOnly range As Range

        Friend Sub New(ByVal range As Range)
            Me.range = range
        End Sub

        Public WriteOnly Property Size As Object
            Set(ByVal v As Object)
                range.Restyle("size=" & CStr(v), Sub(s) range.Book.NewFont(s).FontHeightInPoints = CDbl(v))
            End Set
        End Property

        Public WriteOnly Property Bold As Object
            Set(ByVal v As Object)
                range.Restyle("bold=" & CStr(CBool(v)), Sub(s) range.Book.NewFont(s).IsBold = CBool(v))
            End Set
        End Property
    End Class

End Namespace
