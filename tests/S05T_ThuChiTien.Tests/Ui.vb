Imports System.Reflection

''' <summary>Drives the module's windows as a user does, on the test's one thread.</summary>
Public Module Ui
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>The texts of the message boxes answered, in order.</summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>
    ''' Runs act; each modal window it opens goes, in order, to the next answer. A window with no answer
    ''' left is recorded as "unexpected: ..." and closed, so no test hangs.
    ''' </summary>
    Public Sub Modal(ByVal act As Action, ByVal ParamArray answers() As Action(Of Form))
        Dim queue As New Queue(Of Action(Of Form))(answers)
        Dim busy As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 40}
        AddHandler t.Tick, Sub()
                               Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                               busy.RemoveWhere(Function(f) Not f.Visible)
                               If top Is Nothing OrElse busy.Contains(top) Then Return
                               busy.Add(top)
                               If queue.Count > 0 Then
                                   queue.Dequeue()(top)
                               Else
                                   Messages.Add("unexpected: " & If(MessageText(top), top.Text))
                                   top.DialogResult = DialogResult.Cancel
                               End If
                           End Sub
        t.Start()
        Try
            act()
            Wait()
        Finally
            t.Dispose()
        End Try
        Assert.Empty(queue)
    End Sub

    ''' <summary>Answers a message box with the button of that result, keeping its text in Messages.</summary>
    Public Function Answer(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f)
                   Messages.Add(MessageText(f))
                   f.DialogResult = result
               End Sub
    End Function

    Private Function MessageText(ByVal f As Form) As String
        Dim field As FieldInfo = f.GetType().GetField("msgbox_text", Hidden)     ' Mono's message box
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(f)))
    End Function

    ''' <summary>Clicks the button of that name in the window (e.g. btnNhan of a filter dialog).</summary>
    Public Function Click(ByVal button As String) As Action(Of Form)
        Return Sub(f) CType(f.Controls.Find(button, True)(0), Button).PerformClick()
    End Function

    ''' <summary>In a look-up dialog: types the search text and presses Enter (picks the first row) or Esc.</summary>
    Public Function Search(ByVal text As String, Optional ByVal pick As Boolean = True) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of TextBox)().Single().Text = text
                   Press(f, If(pick, Keys.Enter, Keys.Escape))
               End Sub
    End Function

    ''' <summary>A key as the user presses it on a grid, a look-up dialog or a form (the form's KeyDown).</summary>
    Public Sub Press(ByVal c As Control, ByVal key As Keys)
        If TypeOf c Is DataGridView Then
            GetType(DataGridView).GetMethod("ProcessDataGridViewKey", Hidden).Invoke(c, {New KeyEventArgs(key)})
        ElseIf TypeOf c Is sys_Utility.FormSearch Then
            c.GetType().GetMethod("ProcessDialogKey", Hidden).Invoke(c, {key})
        Else
            GetType(Control).GetMethod("OnKeyDown", Hidden).Invoke(c, {New KeyEventArgs(key)})
        End If
        Wait()
    End Sub

    ''' <summary>The user picks the row with this code in a code/name combo.</summary>
    Public Sub Pick(ByVal c As sg_Controls.sg_ComboTwoCol, ByVal code As String)
        Dim cbo As ComboBox = c.Controls.OfType(Of ComboBox)().Single()
        cbo.SelectedIndex = cbo.Items.Cast(Of Object)().ToList().FindIndex(Function(i) CStr(i) = code)
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Hidden).Invoke(cbo, {EventArgs.Empty})
        Wait()
    End Sub

    ''' <summary>Types text into a grid cell (the editor stays open, as before an Enter).</summary>
    Public Sub Type(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal row As Integer, ByVal col As String, ByVal text As String)
        g.StartEditing(row, g.Cols(col).Index)
        g.Editor.Text = text
    End Sub

    ''' <summary>A form's own field or control (a WithEvents control is a property), e.g. its data table dtTM.</summary>
    Public Function Field(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim p As PropertyInfo = owner.GetType().GetProperty(name, Hidden Or BindingFlags.Public)
        If p IsNot Nothing Then Return CType(p.GetValue(owner, Nothing), T)
        Return CType(owner.GetType().GetField(name, Hidden Or BindingFlags.Public).GetValue(owner), T)
    End Function

    Public Sub Wait(Optional ByVal ms As Integer = 100)
        Dim until As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
        Loop While Now < until
    End Sub
End Module
