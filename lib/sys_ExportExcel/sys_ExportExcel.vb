Imports System.IO
Imports Microsoft.Office.Interop

Namespace sys_ExportExcel

    ' Fills an Excel template through the Excel object model. Rows and columns are 0-based here
    ' (1-based in Excel); sheets are 1-based.
    Public Class sys_ExportExcel
        Private ReadOnly formatNum As String
        Private ReadOnly formatDate As String
        Private ReadOnly showResult As Boolean

        ' showResult: CreateTemplate_Destroy shows the finished workbook to the user, else closes Excel.
        Public Sub New(ByVal formatNum As String, ByVal formatDate As String, ByVal showResult As Boolean)
            Me.formatNum = formatNum
            Me.formatDate = formatDate
            Me.showResult = showResult
        End Sub

        ' Copies the template to fileName (replacing an old file) and opens the copy in app.
        Public Sub CreateTemplate(ByVal fileName As String, ByVal templateName As String, ByRef app As Excel.Application,
                                  ByRef wb As Excel.Workbook, ByRef sh As Excel.Sheets, Optional sheet As Integer = 1)
            Directory.CreateDirectory(Path.GetDirectoryName(fileName))
            File.Copy(templateName, fileName, True)
            wb = app.Workbooks.Open(fileName)
            sh = wb.Worksheets
            CType(sh(sheet), Excel.Worksheet).Activate()
        End Sub

        ' Inserts count rows at atRow, formatted like the row above.
        Public Sub InsertRow(ByVal app As Excel.Application, ByVal wb As Excel.Workbook, ByVal sh As Excel.Sheets,
                             atRow As Integer, count As Integer, sheet As Integer)
            Dim ws As Excel.Worksheet = sh(sheet)
            ws.Rows((atRow + 1) & ":" & (atRow + count)).Insert()
        End Sub

        ' Writes value (or a DataRow across the columns from col) at row, col. toRow/toCol merge the cell
        ' through to that row/col (either one alone keeps the other). hAlign takes Excel's XlHAlign values
        ' or the short codes 2 = left, 3 = center. fontName, fontColor and vAlign hold their positions
        ' only: no caller passes them and they are not applied.
        Public Sub XuatDuLieu(ByVal app As Excel.Application, ByVal wb As Excel.Workbook, ByVal sh As Excel.Sheets,
                              value As Object, row As Integer, col As Integer,
                              Optional toRow As Integer = -1, Optional toCol As Integer = -1,
                              Optional fontName As String = "", Optional fontColor As Integer = 0,
                              Optional fontSize As Integer = 0, Optional hAlign As Integer = 0,
                              Optional vAlign As Integer = 0, Optional bold As Boolean = False,
                              Optional sheet As Integer = 1)
            Dim ws As Excel.Worksheet = sh(sheet)
            Dim first As Excel.Range = ws.Cells(row + 1, col + 1)
            Dim area As Excel.Range = first
            If TypeOf value Is DataRow Then
                Dim items = CType(value, DataRow).ItemArray
                For i = 0 To items.Length - 1
                    WriteCell(ws.Cells(row + 1, col + 1 + i), items(i))
                Next
                area = ws.Range(first, ws.Cells(row + 1, col + items.Length))
            Else
                WriteCell(first, value)
                If toRow >= 0 OrElse toCol >= 0 Then
                    area = ws.Range(first, ws.Cells(If(toRow >= 0, toRow, row) + 1, If(toCol >= 0, toCol, col) + 1))
                    area.Merge()
                End If
            End If
            If fontSize > 0 Then area.Font.Size = fontSize
            If bold Then area.Font.Bold = True
            Select Case hAlign
                Case 0
                Case 2 : area.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                Case 3 : area.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                Case Else : area.HorizontalAlignment = hAlign
            End Select
        End Sub

        Private Sub WriteCell(ByVal cell As Excel.Range, ByVal v As Object)
            Select Case If(v Is Nothing, TypeCode.Empty, Type.GetTypeCode(v.GetType()))
                Case TypeCode.DateTime
                    cell.Value = v
                    cell.NumberFormat = formatDate
                Case TypeCode.SByte To TypeCode.Decimal
                    cell.Value = v
                    cell.NumberFormat = formatNum
                Case TypeCode.Empty, TypeCode.DBNull
                    cell.Value = Nothing
                Case Else
                    cell.Value = v.ToString()
            End Select
        End Sub

        ' Saves the workbook, shows it (or closes Excel) and lets go of the Excel objects; any may be Nothing.
        Public Sub CreateTemplate_Destroy(ByRef app As Excel.Application, ByRef wb As Excel.Workbook, ByRef sh As Excel.Sheets)
            If wb IsNot Nothing Then wb.Save()
            If app IsNot Nothing Then
                If showResult AndAlso wb IsNot Nothing Then app.Visible = True Else app.Quit()
            End If
            sh = Nothing
            wb = Nothing
            app = Nothing
        End Sub

        Public Sub DeleteAllFileExcel(ByVal folder As String)
            For Each f In Directory.GetFiles(folder)
                File.Delete(f)
            Next
        End Sub
    End Class

End Namespace
