''' <summary>
''' xUnit tests that drive ContactForm the way a user would, pressing its buttons and typing into
''' its txt boxes through the Modal helpers, and then check the controls' state and the rows in the
''' SampleData Contacts table. Each test opens a fresh form with Started and usually loads a record
''' first with Find, which works the search dialog that the form's Find button opens. Stored reads a
''' row straight from the database, without the form, so a test can see what a Save or Delete
''' actually wrote. Several tests change stored rows (C05, C03, a new C10, C06 deleted), so their
''' expected values depend on what the table held when the run began.
''' </summary>
Public Class AppTests
    ''' <summary>
    ''' ContactForm names each field's box "txt" plus the field name, so Field("City") returns
    ''' txtCity, or Nothing when no control has that name.
    ''' </summary>
    Private Shared Function Field(ByVal Form As ContactForm, ByVal Name As String) As Control
        Return Form.Controls("txt" & Name)
    End Function

    ''' <summary>
    ''' The string ends with a semicolon so that Find can append its pool settings to it directly.
    ''' </summary>
    Const Database As String = "Server=(local);database=SampleData;UID=sa;PWD=;"

    ''' <summary>
    ''' The row is read straight from the database rather than from the form, and the collection is
    ''' empty when no contact has the key, which the delete test relies on.
    ''' </summary>
    Private Shared Function Stored(ByVal Key As String) As DataRowCollection
        Dim Table As New DataTable
        Dim Adapter As New SqlClient.SqlDataAdapter("SELECT * FROM Contacts WHERE ContactID = @Key", Database)
        Adapter.SelectCommand.Parameters.AddWithValue("@Key", Key)
        Adapter.Fill(Table)
        Return Table.Rows
    End Function

    ' Find through the search dialog: types Text, shows the matches and selects row Row, or
    ' cancels when Row is -1; returns the last names that the grid listed. The dialog gets a pool of
    ' one connection, so each Find needs the connection of the one before back.
    Private Shared Function Find(ByVal Form As ContactForm, ByVal Text As String, ByVal Row As Integer) As List(Of String)
        Dim Listed As New List(Of String)
        Modal.Drive(Sub() Form.cmdFind.PerformClick(),
                    Sub(Dialog)
                        Dim Search As SearchFormTemplate.SearchForm = CType(Dialog, SearchFormTemplate.SearchForm)
                        ' The text is typed before cmdShowMatches is clicked, and ConnStr is set
                        ' then as well, so the search runs over the one-connection pool.
                        Search.MyText1.Text = Text
                        Search.ConnStr = Database & "Max Pool Size=1;Connect Timeout=1"
                        Modal.Click(Search, "cmdShowMatches")
                        ' The names are collected before the dialog closes, so a cancelled Find
                        ' still reports what was listed, and a search with no matches returns an
                        ' empty list.
                        Listed.AddRange(From View As DataRowView In Search.dv Select CStr(View("LastName")))
                        If Row < 0 Then
                            Search.cmdCancel.PerformClick()
                        Else
                            Dim Grid As DataGrid = CType(Search.Controls("DataGrid1"), DataGrid)
                            Grid.Focus() ' as a click on a row does
                            ' The row number picks a row in the grid's listed order, so with
                            ' Abbott and Abel listed, Row 1 selects Abel.
                            Grid.CurrentRowIndex = Row
                            Search.cmdSelect.PerformClick()
                        End If
                    End Sub)
        Return Listed
    End Function

    Private Shared Function Started() As ContactForm
        Dim Form As New ContactForm
        ' Show returns at once, unlike ShowDialog, so the test goes on working the open form.
        Form.Show()
        Return Form
    End Function

    <Fact>
    Public Sub StartShowsTheButtonsWithFieldsAndEditingDisabled()
        Using Form As ContactForm = Started()
            ' The & in each caption marks the button's access key, so the expected captions
            ' include it.
            Assert.Equal({"&Add", "&Edit", "&Delete", "&Save", "&Cancel", "&Find", "Cl&ose"},
                         {Form.cmdAdd.Text, Form.cmdEdit.Text, Form.cmdDelete.Text, Form.cmdSave.Text, Form.cmdCancel.Text, Form.cmdFind.Text, Form.cmdClose.Text})
            Assert.False(Field(Form, "LastName").Enabled)
            ' At start only Add and Find are usable, because there is no record yet to edit or
            ' delete.
            Assert.Equal({False, False, False, False, True, True}, {Form.cmdEdit.Enabled, Form.cmdDelete.Enabled, Form.cmdSave.Enabled, Form.cmdCancel.Enabled, Form.cmdAdd.Enabled, Form.cmdFind.Enabled})
        End Using
    End Sub

    <Fact>
    Public Sub FindListsPrefixMatchesAndShowsTheSelectedRecord()
        Using Form As ContactForm = Started()
            ' The search text has spaces around it, and it still lists Abbott and Abel.
            Find(Form, " ab ", 0)
            Assert.Equal("Abbott", Field(Form, "LastName").Text)
            ' The dialog is kept, so the second Find fills the same grid again.
            Assert.Equal({"Abbott", "Abel"}, Find(Form, " ab ", 1))
            Assert.Equal("Abel", Field(Form, "LastName").Text)
            Assert.Equal("C02", Field(Form, "ContactID").Text)
            Assert.True(Form.cmdEdit.Enabled And Form.cmdDelete.Enabled)
            ' Nothing matches "xyz", so the dialog is cancelled (Row -1) and the list comes back
            ' empty.
            Assert.Empty(Find(Form, "xyz", -1))
            Assert.False(Form.SearchForm.cmdSelect.Enabled) ' no row to select
            Assert.False(Form.cmdEdit.Enabled Or Form.cmdDelete.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub EditThenSaveWritesTheChange()
        Using Form As ContactForm = Started()
            ' The first match for "du" is contact C05, which is why Stored reads C05 after the
            ' Save.
            Find(Form, "du", 0)
            Modal.Press(Form.cmdEdit)
            Assert.True(Field(Form, "City").Enabled)
            Modal.Type(Field(Form, "City"), "Hull")
            Modal.Press(Form.cmdSave)
            Assert.Equal("Hull", Stored("C05")(0)("City"))
            Assert.False(Field(Form, "City").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub EditThenCancelRestoresTheStoredValues()
        Using Form As ContactForm = Started()
            ' Baker is contact C03, whose stored City is London before this test changes it.
            Find(Form, "baker", 0)
            Modal.Press(Form.cmdEdit)
            Modal.Type(Field(Form, "City"), "Paris")
            Modal.Press(Form.cmdCancel)
            Assert.Equal("London", Field(Form, "City").Text)
            Assert.False(Field(Form, "City").Enabled)
            ' After a Save, and after a Cancel, the next Cancel restores too.
            Modal.Press(Form.cmdEdit)
            Modal.Type(Field(Form, "City"), "Wells")
            Modal.Press(Form.cmdSave)
            For Each Typed As String In {"Rome", "Oslo"}
                Modal.Press(Form.cmdEdit)
                Modal.Type(Field(Form, "City"), Typed)
                Modal.Press(Form.cmdCancel)
                Assert.Equal("Wells", Field(Form, "City").Text)
            Next
            ' Edit followed straight by Save, with nothing typed, must leave Wells, and Stored
            ' confirms it is in the table.
            Modal.Press(Form.cmdEdit)
            Modal.Press(Form.cmdSave)
            Assert.Equal("Wells", Stored("C03")(0)("City"))
        End Using
    End Sub

    <Fact>
    Public Sub AddThenSaveInsertsTheTypedRecord()
        Using Form As ContactForm = Started()
            ' A record is loaded before Add, so the empty LastName shows that Add cleared fields
            ' that held a record.
            Find(Form, "cab", 0)
            Modal.Press(Form.cmdAdd)
            Assert.Equal("", Field(Form, "LastName").Text)
            For Each Value As String() In {({"ContactID", "C10"}), ({"LastName", "Zed"}), ({"FirstName", "Zoe"}), ({"City", "Oslo"})}
                Modal.Type(Field(Form, Value(0)), Value(1))
            Next
            Modal.Press(Form.cmdSave)
            Assert.Equal("Zed", Stored("C10")(0)("LastName"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheShownRecordAndSaysSo()
        Using Form As ContactForm = Started()
            Find(Form, "evans", 0)
            Dim Said As String = ""
            ' Delete opens a message box; the handler saves its caption and closes it so that the
            ' click can return.
            Modal.Drive(Sub() Form.cmdDelete.PerformClick(), Sub(Box)
                                                                 Said = Box.Text
                                                                 Box.Close()
                                                             End Sub)
            Assert.Equal("My app", Said)
            Assert.Equal(0, Stored("C06").Count)
        End Using
    End Sub

    <Fact>
    Public Sub EscapeCancelsInEditModeAndClosesOtherwise()
        ' No Using block here, because the second Escape is expected to close and dispose the form
        ' itself.
        Dim Form As ContactForm = Started()
        Find(Form, "abbott", 0)
        Modal.Press(Form.cmdEdit)
        Modal.Type(Field(Form, "City"), "Rome")
        ' In edit mode the form's CancelButton (the Escape key) acts as Cancel, so the City goes
        ' back to the stored Leeds and the form stays open.
        Modal.Press(CType(Form.CancelButton, Button))
        Assert.Equal("Leeds", Field(Form, "City").Text)
        Assert.True(Form.Visible)
        ' BaseForm's private connection field cn is read by reflection before the form closes, so
        ' that its state can still be checked after the form has been disposed.
        Dim Connection As SqlClient.SqlConnection = GetType(BaseForm).GetField("cn", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Form)
        Modal.Press(CType(Form.CancelButton, Button))
        Assert.True(Form.IsDisposed)
        Assert.Equal(ConnectionState.Closed, Connection.State) ' the connection that Find opened
    End Sub
End Class
