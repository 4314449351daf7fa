Imports System.Reflection
Imports sg_Controls

Public Class sgControlsTests

    <Fact>
    Public Sub NumberBoxGivesBackItsValueAndZeroWhenEmptied()
        ' With aaOnlyNumber and aaDecimalPoint set, a decimal with a fractional part must survive
        ' the trip into aaText and back through CDec unchanged.
        Using t As New sg_TextBox With {.aaOnlyNumber = True, .aaDecimalPoint = True}
            t.aaText = CStr(1234567.5D)
            Assert.Equal(1234567.5D, CDec(t.aaText))
            ' Clearing the inner TextBox directly, bypassing aaText, must make aaText report "0"
            ' rather than an empty string.
            t.Controls.OfType(Of TextBox)().Single().Text = ""
            Assert.Equal("0", t.aaText)
            t.aaText = ""
            Assert.Equal(0D, CDec(t.aaText))
        End Using
    End Sub

    <Fact>
    Public Sub ComboValuesFollowTheChosenRow()
        ' Before any value is set, codes read as empty and the index as -1.
        Using c As New sg_ComboTwoCol With {.aaDataSource = Payments()}
            Assert.Equal({"", "", "-1"}, {c.aaValueCode, c.aaValueName, CStr(c.aaSelectIndex)})
            c.aaValueCode = "NH"
            Assert.Equal({"NH", "Ngân hàng"}, {c.aaValueCode, c.aaValueName})
            c.aaSelectIndex = 0
            Assert.Equal({"TM", "Tiền mặt"}, {c.aaValueCode, c.aaValueName})
            ' A code missing from the table resets both values and the index to their unselected
            ' state.
            c.aaValueCode = "XX"
            Assert.Equal({"", "", "-1"}, {c.aaValueCode, c.aaValueName, CStr(c.aaSelectIndex)})
        End Using
    End Sub

    <Fact>
    Public Sub ComboTellsAUserPickFromACodeAssignment()
        Using c As New sg_ComboTwoCol With {.aaDataSource = Payments()}
            Dim selected = 0, changed = 0
            AddHandler c.aaItemSelected, Sub() selected += 1
            AddHandler c.aaItemChanged, Sub() changed += 1
            ' A code assignment raises aaItemChanged only, not aaItemSelected.
            c.aaValueCode = "NH"
            Assert.Equal({0, 1}, {selected, changed})
            ' A user pick: the inner combo's selection, then its SelectionChangeCommitted.
            Dim cbo = c.Controls.OfType(Of ComboBox)().Single()
            cbo.SelectedIndex = 0
            ' The method is protected, so reflection raises it to mimic a user commit, which then
            ' fires both events.
            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cbo, {EventArgs.Empty})
            Assert.Equal({1, 2}, {selected, changed})
            Assert.Equal("TM", c.aaValueCode)
        End Using
    End Sub

    ''' <summary>
    ''' Rows are Code then Name, with TM at index 0 and NH at index 1.
    ''' </summary>
    Private Shared Function Payments() As DataTable
        Dim t As New DataTable
        t.Columns.Add("Code") : t.Columns.Add("Name")
        t.Rows.Add("TM", "Tiền mặt") : t.Rows.Add("NH", "Ngân hàng")
        Return t
    End Function
End Class
