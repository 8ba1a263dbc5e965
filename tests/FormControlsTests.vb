Public Class FormControlsTests
    <Fact>
    Public Sub SelfLoadingComboListsTheTableSortedByDisplayName()
        Using Host As New Form
            Dim Combo As New FormControls.FormControls.MySelfLoadingCombo With {.TableName = "Contacts", .DisplayName = "City", .ValueName = "ContactID"}
            Host.Controls.Add(Combo)
            Combo.LoadData()
            Dim Cities As New List(Of String)
            For Each Item As Object In Combo.Items
                Cities.Add(Combo.GetItemText(Item))
            Next
            Assert.Equal(New String() {"Bath", "Leeds", "Leeds", "London", "York"}, Cities.Take(5))
            Assert.Equal("C04", Combo.SelectedValue)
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
