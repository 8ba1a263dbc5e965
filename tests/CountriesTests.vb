Imports SimpleFilter

Public Class CountriesTests
    ''' <summary>
    ''' Builds a typed set with three rows in a known order: France, Spain, then Finland. The tests
    ''' below index rows by that order.
    ''' </summary>
    Private Shared Function Filled() As dsCountries
        Dim Data As New dsCountries
        For Each Name As String In {"France", "Spain", "Finland"}
            Data.Countries.AddCountriesRow(Name)
        Next
        Return Data
    End Function

    <Fact>
    Public Sub RowsAreAddedReadFilteredAndRemoved()
        Dim Data As dsCountries = Filled()
        Assert.Equal(3, Data.Countries.Count)
        ' Index 1 is the second row added, so the typed indexer follows insertion order.
        Assert.Equal("Spain", Data.Countries(1).Country)
        ' The filter keeps only names starting with F, and the sort argument orders them by
        ' Country, so the view yields Finland before France whatever the insertion order.
        Dim View As New DataView(Data.Countries, "Country LIKE 'F*'", "Country", DataViewRowState.CurrentRows)
        Assert.Equal({"Finland", "France"}, From Row As DataRowView In View Select CType(Row.Row, dsCountries.CountriesRow).Country)
        ' Removing the row at index 0 (France) shifts the other rows down, which leaves Spain and
        ' then Finland.
        Data.Countries.RemoveCountriesRow(Data.Countries(0))
        Assert.Equal({"Spain", "Finland"}, From Row As dsCountries.CountriesRow In Data.Countries Select Row.Country)
    End Sub

    <Fact>
    Public Sub RowWithoutCountryIsRefused()
        Dim Data As New dsCountries
        ' A new row from NewCountriesRow has no Country value, and adding it must throw, so the
        ' column refuses nulls.
        Assert.Throws(Of NoNullAllowedException)(Sub() Data.Countries.AddCountriesRow(Data.Countries.NewCountriesRow()))
    End Sub

    <Fact>
    Public Sub TypedRowEventsFire()
        Dim Data As New dsCountries
        Dim Seen As New List(Of String)
        ' The handlers record the typed events in the order they fire. The Deleted handler reads
        ' no field, because the deleted row's values are no longer readable.
        AddHandler Data.Countries.CountriesRowChanging, Sub(s, e) Seen.Add("Changing " & e.Action.ToString())
        AddHandler Data.Countries.CountriesRowChanged, Sub(s, e) Seen.Add("Changed " & e.Row.Country)
        AddHandler Data.Countries.CountriesRowDeleting, Sub(s, e) Seen.Add("Deleting " & e.Row.Country)
        AddHandler Data.Countries.CountriesRowDeleted, Sub(s, e) Seen.Add("Deleted")
        Data.Countries.AddCountriesRow("Peru").Delete()
        Assert.Equal({"Changing Add", "Changed Peru", "Deleting Peru", "Deleted"}, Seen)
    End Sub

    <Fact>
    Public Sub CloneXmlAndSerializationKeepTheTypedTable()
        Dim Data As dsCountries = Filled()
        ' Clone copies the schema but not the rows, so Chile becomes the copy's first row. The
        ' cast succeeds only because Clone returns the typed class.
        Dim Copy As dsCountries = CType(Data.Clone(), dsCountries)
        Copy.Countries.AddCountriesRow("Chile")
        Assert.Equal("Chile", Copy.Countries(0).Country)
        Dim Xml As New StringWriter
        Data.WriteXml(Xml)
        Dim Read As New dsCountries
        ' Reading the written XML into a fresh typed set must keep all three rows in their
        ' original order.
        Read.ReadXml(New StringReader(Xml.ToString()))
        Assert.Equal({"France", "Spain", "Finland"}, From Row As dsCountries.CountriesRow In Read.Countries Select Row.Country)
        Dim Stream As New MemoryStream
        Dim Formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Formatter.Serialize(Stream, Data)
        ' The stream is rewound after writing; otherwise Deserialize would start reading at the
        ' end.
        Stream.Position = 0
        Dim Back As dsCountries = CType(Formatter.Deserialize(Stream), dsCountries)
        Assert.Equal("Finland", Back.Countries(2).Country)
    End Sub
End Class
