''' <summary>
''' Checks MySelfLoadingCombo. With TableName, DisplayName and ValueName set, LoadData fills the
''' combo from that table sorted by the display column, and the selected value becomes C01. Without
''' a TableName, LoadData leaves the existing items untouched.
''' </summary>
Public Class FormControlsTests
    <Fact>
    Public Sub SelfLoadingComboListsTheTableSortedByDisplayName()
        Using Host As New Form
            Dim Combo As New FormControls.FormControls.MySelfLoadingCombo With {.TableName = "Contacts", .DisplayName = "LastName", .ValueName = "ContactID"}
            Host.Controls.Add(Combo)
            Combo.LoadData()
            Dim Names As New List(Of String)
            For Each Item As Object In Combo.Items
                Names.Add(Combo.GetItemText(Item))
            Next
            Assert.Equal(New String() {"Abbott", "Abel", "Baker", "Cabot"}, Names.Take(4))
            Assert.Equal("C01", Combo.SelectedValue)
        End Using
    End Sub

    <Fact>
    Public Sub SelfLoadingComboWithoutTableNameKeepsItsItems()
        Dim Combo As New FormControls.FormControls.MySelfLoadingCombo
        Combo.Items.Add("kept")
        Combo.LoadData()
        Assert.Equal(1, Combo.Items.Count)
    End Sub
End Class
