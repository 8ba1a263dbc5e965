''' <summary>
''' Exercises DataAccessClass against a Customers table with known keys. GetRecord fetches one row
''' by key. GetKeys, given a count of 2, returns a three-slot array of keys at or below the start
''' key in descending order, or the highest keys when the start is empty, with unused slots left as
''' Nothing. SaveRecord runs a statement and answers "Ok" or "Update failed", and a saved change is
''' visible through GetRecord.
''' </summary>
Public Class DataAccessTests
    <Fact>
    Public Sub GetRecordReturnsThatRecord()
        Dim ds As DataSet = New DataAccess.DataAccessClass().GetRecord("Customers", "CustomerID", "BRAVO")
        Assert.Equal(1, ds.Tables(0).Rows.Count)
        Assert.Equal("Bravo Foods", ds.Tables(0).Rows(0)("CompanyName"))
    End Sub

    <Fact>
    Public Sub GetKeysReturnsTheHighestKeysDescendingFromTopRecordDown()
        Dim Access As New DataAccess.DataAccessClass
        Dim Highest As Array = Access.GetKeys("", "Customers", "CustomerID", 2)
        Assert.Equal(New String() {"FOXTR", "ECHOS", Nothing}, Highest)
        Assert.Equal(New String() {"DELTA", "BRAVO", Nothing}, Access.GetKeys("DELTA", "Customers", "CustomerID", 2))
        Assert.Equal(New String() {"ABBEY", Nothing, Nothing}, Access.GetKeys("AL", "Customers", "CustomerID", 2))
    End Sub

    <Fact>
    Public Sub SaveRecordRunsTheStatementOrReportsFailure()
        Dim Access As New DataAccess.DataAccessClass
        Assert.Equal("Ok", Access.SaveRecord("UPDATE Customers SET Phone = '0113 999999' WHERE CustomerID = 'ALPHA'"))
        Assert.Equal("0113 999999", Access.GetRecord("Customers", "CustomerID", "ALPHA").Tables(0).Rows(0)("Phone"))
        Assert.Equal("Update failed", Access.SaveRecord("UPDATE NoSuchTable SET Phone = ''"))
    End Sub
End Class
