' One short example a library, each creating the real class and setting it going:
'   mono examples/bin/Debug/Examples.exe formcontrols|easysearch|rowcontainer|dornelor|countries|webservice
Module Examples
    Sub Main(ByVal args As String())
        ' With no argument the selector is the empty string, which falls to Case Else and prints
        ' the list of choices.
        Select Case If(args.Length > 0, args(0), "")
            Case "formcontrols"
                Dim Host As New Form With {.Text = "FormControls"}
                ' The combo is kept in its own variable so that LoadData can be called on it after
                ' it has been added to the host.
                Dim Combo As New FormControls.FormControls.MySelfLoadingCombo With {.Location = New Point(10, 100), .TableName = "Contacts", .DisplayName = "LastName", .ValueName = "ContactID"}
                Host.Controls.AddRange(New Control() {
                    New FormControls.FormControls.MyLabel With {.Text = "Name", .Location = New Point(10, 10)},
                    New FormControls.FormControls.MyText With {.Location = New Point(10, 30), .Enabled = True},
                    New FormControls.FormControls.MyEdit With {.Location = New Point(10, 55), .Height = 40, .Enabled = True},
                    Combo,
                    New FormControls.FormControls.MyCheck With {.Text = "Check", .Location = New Point(10, 130)},
                    New FormControls.FormControls.MyRadio With {.Text = "Radio", .Location = New Point(10, 155)}})
                Combo.LoadData()
                Application.Run(Host)
            Case "easysearch"
                Dim Search As New ContactSearch
                ' ShowDialog blocks until the search dialog closes, so KeyValue is read only after
                ' the user has chosen or cancelled.
                Search.ShowDialog()
                Console.WriteLine("KeyValue: " & Search.KeyValue)
            Case "rowcontainer"
                Dim Host As New Form With {.Text = "RowContainer", .ClientSize = New Size(719, 359)}
                ' UserControl1.LoadRecord reads Table and KeyField late bound from the
                ' RowContainer it sits in, so these two settings decide what every row shows.
                Host.Controls.Add(New MultiLineGridContainer.RowContainer With {.Table = "Customers", .KeyField = "CustomerID"})
                Application.Run(Host)
            Case "dornelor"
                Dim Host As New Form With {.Text = "DorneLor", .ClientSize = New Size(340, 200)}
                ' The MyText is kept in a variable so that its text can be printed once the window
                ' has been closed.
                Dim Text As New DorneLor.MyText With {.Location = New Point(5, 5), .Text = "Set in code"}
                Host.Controls.AddRange(New Control() {Text,
                    New DorneLor.MyCheck With {.Location = New Point(5, 35)}, New DorneLor.MyCombo With {.Location = New Point(5, 65)},
                    New DorneLor.MyLabel With {.Location = New Point(5, 95)}, New DorneLor.MyRadio With {.Location = New Point(5, 125)},
                    New DorneLor.MySpin With {.Location = New Point(5, 155)}})
                Application.Run(Host)
                ' Application.Run returns only when the host form closes, so this shows the text
                ' the user left in the box.
                Console.WriteLine("MyText.Text: " & Text.Text)
            Case "countries"
                Dim Data As New SimpleFilter.dsCountries
                For Each Name As String In New String() {"France", "Finland", "Spain"}
                    Data.Countries.AddCountriesRow(Name)
                Next
                ' The filter keeps names that begin with F and the sort orders them by Country, so
                ' France, Finland, Spain prints Finland and then France, and Spain is dropped.
                Dim View As New DataView(Data.Countries, "Country LIKE 'F*'", "Country", DataViewRowState.CurrentRows)
                For Each Row As DataRowView In View
                    ' Row.Row is the DataRow behind the view row, and the cast to the typed row
                    ' gives access to its Country property.
                    Console.WriteLine(CType(Row.Row, SimpleFilter.dsCountries.CountriesRow).Country)
                Next
            Case "webservice"
                Dim Service As New UseWS.localhost.Chapter5WebService
                For Each Row As DataRow In Service.GetAllCustomers().Tables("Customers").Rows
                    Console.WriteLine(Row("CustomerID") & "  " & Row("CompanyName"))
                Next
                ' GetOneCustomer returns the typed dsOneCustomer, and UpdateCustomers is sent that
                ' same DataSet after its City has been changed.
                Dim One As UseWS.localhost.dsOneCustomer = Service.GetOneCustomer("BRAVO")
                One.Tables("Customers").Rows(0)("City") = "Ripon"
                Console.WriteLine("Updated: " & Service.UpdateCustomers(One).Tables("Customers").Rows(0)("City"))
            Case Else
                Console.WriteLine("Examples: formcontrols, easysearch, rowcontainer, dornelor, countries, webservice")
        End Select
    End Sub

    ' The host's part of EasySearch: a form that inherits it, with one SEARCH box a field, first in
    ' the tab order (Mono's DataGrid throws when it loses the focus before it shows any data).
    Class ContactSearch
        Inherits EasySearch.EasySearch
        Sub New()
            TableName = "Contacts" : KeyField = "ContactID" : OrderBy = "LastName"
            ' Each box is named SEARCH followed by a Contacts column, LastName here and City
            ' below.
            Controls.Add(New TextBox With {.Name = "SEARCHLastName", .Location = New Point(6, 24), .Enabled = False, .TabIndex = 0})
            Controls.Add(New TextBox With {.Name = "SEARCHCity", .Location = New Point(120, 24), .Enabled = False, .TabIndex = 0})
        End Sub
    End Class
End Module
