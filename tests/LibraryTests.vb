''' <summary>
''' Covers the shared field controls, the EasySearch dialog, the multi-line RowContainer and the
''' DorneLor text control. Each control is hosted on a form that is shown, so focus, layout and
''' events behave as they do at run time. The search tests subclass EasySearch with two search boxes
''' and drive the modal dialog through Modal.Drive, collecting the keys it lists, any message boxes
''' and the key it returns.
''' </summary>
Public Class LibraryTests
    <Fact>
    Public Sub FieldsStartDisabledGreyAndColourOnFocus()
        Using Host As New Form
            Dim Text As New FormControls.FormControls.MyText
            Dim Combo As New FormControls.FormControls.MyCombo With {.Top = 30}
            Dim Check As New FormControls.FormControls.MyCheck With {.Top = 60}
            Host.Controls.AddRange(New Control() {Text, Combo, Check, New FormControls.FormControls.MyEdit With {.Top = 90}})
            Host.Show()
            ' Fields start disabled and grey. Enabling them turns the text box and the combo
            ' white.
            Assert.Equal({False, False}, {Text.Enabled, Combo.Enabled})
            Assert.Equal(200, Text.Width)
            Assert.Equal(SystemColors.ControlLight, Text.BackColor)
            Text.Enabled = True : Combo.Enabled = True : Check.Enabled = True
            Assert.Equal({Color.White, Color.White}, {Text.BackColor, Combo.BackColor})
            ' The focused field shows white text on blue. When focus moves on, the field it left
            ' returns to black on white, and the check box keeps the standard control colour.
            Text.Focus()
            Assert.Equal({Color.White, Color.Blue}, {Text.ForeColor, Text.BackColor})
            Combo.Focus()
            Assert.Equal({Color.Black, Color.White}, {Text.ForeColor, Text.BackColor})
            Assert.Equal(Color.Blue, Combo.BackColor)
            Check.Focus()
            Assert.Equal(Color.White, Combo.BackColor)
            Assert.Equal(SystemColors.Control, Check.BackColor)
        End Using
    End Sub

    Private Class ContactSearch
        Inherits EasySearch.EasySearch
        Sub New()
            ' OrderBy sorts matches by LastName descending, which is why the expected keys below
            ' come in reverse order.
            TableName = "Contacts" : KeyField = "ContactID" : OrderBy = "LastName DESC"
            Controls.Add(New TextBox With {.Name = "SEARCHLastName", .Enabled = False, .TabIndex = 0})
            Controls.Add(New TextBox With {.Name = "SEARCHCity", .Enabled = False, .TabIndex = 0})
        End Sub
    End Class

    ' Opens the search, fills the boxes, shows the matches twice (on a pool of one connection), sorts
    ' the grid by Sort as a header click does, and selects the first row, or cancels when Pick is
    ' False; returns the keys listed, and what each message box said, with KeyValue.
    Private Shared Function Search(ByVal LastName As String, ByVal City As String, ByVal Fuzzy As Boolean, ByVal Pick As Boolean, ByRef KeyValue As String, Optional ByVal Sort As String = "") As List(Of String)
        Dim Listed As New List(Of String)
        Dim Dialog As New ContactSearch
        ' Handle runs for the dialog and also for each message box. A message box is recorded by
        ' its caption and closed, so ShowDialog can carry on.
        Modal.Drive(Sub() Dialog.ShowDialog(),
                    Sub(Shown)
                        If Shown IsNot Dialog Then
                            Listed.Add("Message " & Shown.Text)
                            Shown.Close()
                            Return
                        End If
                        Dialog.Controls("SEARCHLastName").Text = LastName
                        Dialog.Controls("SEARCHCity").Text = City
                        Dialog.chkFuzzy.Checked = Fuzzy
                        ' Limiting the pool to one connection with a one-second timeout means the
                        ' second click can only succeed if the first search gave its connection
                        ' back.
                        Dialog.ConnStr &= "Max Pool Size=1;Connect Timeout=1"
                        Dialog.cmdShowMatches.PerformClick()
                        Dialog.cmdShowMatches.PerformClick()
                        ' Sorting the DataView behind the binding's currency manager does what a
                        ' header click does. Select then takes the first row of that view, so
                        ' sorting by ContactID turns the key from C02 into C01.
                        If Sort <> "" Then CType(CType(Dialog.BindingContext(Dialog.ds, "Contacts"), CurrencyManager).List, DataView).Sort = Sort
                        Listed.AddRange(From Row As DataRow In Dialog.ds.Tables(0).Rows Select CStr(Row("ContactID")))
                        Listed.Add("Select " & Dialog.cmdSelect.Enabled)
                        If Pick Then Dialog.cmdSelect.PerformClick() Else Dialog.cmdCancel.PerformClick()
                    End Sub)
        KeyValue = Dialog.KeyValue
        Return Listed
    End Function

    <Fact>
    Public Sub EasySearchFiltersEveryFilledBoxAndGivesTheKey()
        Dim Key As String = Nothing
        ' With "ab" and fuzzy off, two contacts match, listed by LastName descending as C02 then
        ' C01, and Select returns the first one's key.
        Assert.Equal({"C02", "C01", "Select True"}, Search("ab", "", False, True, Key))
        Assert.Equal("C02", Key)
        Assert.Equal({"C01", "Select True"}, Search("a", "lee", False, True, Key))
        ' With fuzzy on, "b" matches all four contacts. Cancelling leaves KeyValue empty.
        Assert.Equal({"C04", "C03", "C02", "C01", "Select True"}, Search("b", "", True, False, Key))
        Assert.Equal("", Key)
        Search("ab", "", False, True, Key, "ContactID")
        Assert.Equal("C01", Key)
    End Sub

    <Fact>
    Public Sub EasySearchWithoutMatchSaysSoAndKeepsSelectDisabled()
        Dim Key As String = Nothing
        ' City "ee" matches nothing. Each of the two searches shows a message box captioned with
        ' the product name, and Select stays disabled.
        Dim Listed As List(Of String) = Search("", "ee", False, False, Key)
        Assert.Equal({"Message " & Application.ProductName, "Message " & Application.ProductName, "Select False"}, Listed)
    End Sub

    <Fact>
    Public Sub RowContainerFillsWithRecordsAndScrollsToThePosition()
        Using Host As New Form With {.ClientSize = New Size(719, 400)}
            Dim Container As New MultiLineGridContainer.RowContainer With {.Table = "Customers", .KeyField = "CustomerID"}
            Host.Controls.Add(Container)
            Host.Show()
            ' A 719 by 400 client area holds three rows, filled from the highest key downwards.
            Assert.Equal(3, Container.NumRows)
            Dim Shows = Function(Row As Integer) Container.Controls("Row" & Row).Controls(0).Text
            Assert.Equal({"CustomerID: FOXTR", "CompanyName: Foxtrot Market"}, Shows(1).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Take(2))
            Assert.Contains("CustomerID: ECHOS", Shows(2))
            Dim Bar As Control = Container.Controls("VScrollBar1")
            ' OnScroll is not public, so it is invoked by reflection to raise a ThumbPosition
            ' scroll, as dragging the thumb would.
            Dim Scroll = Sub(Position As Integer) GetType(ScrollBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Bar, {New ScrollEventArgs(ScrollEventType.ThumbPosition, Position)})
            Scroll(2)
            ' Substring(12, 5) skips the 12-character "CustomerID: " prefix. Position 2 starts the
            ' rows at the third-highest key, and position 1 starts them at the second.
            Assert.Equal({"DELTA", "BRAVO", "ALPHA"}, {1, 2, 3}.Select(Function(Row) Shows(Row).Substring(12, 5)))
            Scroll(1)
            Assert.Equal({"ECHOS", "DELTA", "BRAVO"}, {1, 2, 3}.Select(Function(Row) Shows(Row).Substring(12, 5)))
        End Using
    End Sub

    <Fact>
    Public Sub DorneLorMyTextReadsAndWritesItsTextBox()
        Using Host As New Form
            Dim Text As New DorneLor.MyText
            Host.Controls.AddRange(New Control() {Text, New DorneLor.MyCheck, New DorneLor.MyCombo, New DorneLor.MyLabel, New DorneLor.MyRadio, New DorneLor.MySpin})
            Host.Show()
            ' The Text property forwards to the inner TextBox1 in both directions.
            Text.Text = "from code"
            Assert.Equal("from code", Text.TextBox1.Text)
            Text.TextBox1.Text = "typed"
            Assert.Equal("typed", Text.Text)
        End Using
    End Sub
End Class
