''' <summary>
''' The program's data-entry form for SampleData's Contacts table: one FormControls.MyText per
''' field, named txt&lt;Field&gt; so that BaseForm binds and enables it, each with its Label.
''' </summary>
Public Class ContactForm
    Inherits BaseForm

    Public Sub New()
        MyBase.New()
        Text = "Contacts"
        TableName = "Contacts"
        KeyField = "ContactID"
        Delim = ""
        Dim Top As Integer = 10
        For Each Field As String In New String() {"ContactID", "LastName", "FirstName", "City"}
            Controls.Add(New Label With {.Name = "Label" & Field, .Text = Field, .Location = New Point(10, Top + 3), .Width = 80})
            Controls.Add(New FormControls.FormControls.MyText With {.Name = "txt" & Field, .Location = New Point(100, Top)})
            Top += 30
        Next
        SearchForm = New SearchFormTemplate.SearchForm With {.TableName = TableName, .KeyField = KeyField, .SearchField = "LastName"}
    End Sub
End Class

Module Program
    Sub Main()
        Application.Run(New ContactForm)
    End Sub
End Module
