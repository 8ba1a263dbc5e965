Imports UseWS.localhost

Public Class WebServiceTests
    ''' <summary>
    ''' Lists the CustomerID values in row order, so each comparison below also checks ordering.
    ''' </summary>
    Private Shared Function Keys(ByVal Data As DataSet) As String()
        Return (From Row As DataRow In Data.Tables("Customers").Rows Select CStr(Row("CustomerID"))).ToArray()
    End Function

    <Fact>
    Public Sub GetAllAndGetOneReadTheCustomers()
        Dim Service As New Chapter5WebService
        Dim Stored As New DataSet
        ' Reads the keys straight from the database, not through the service, so GetAllCustomers
        ' is compared with what is actually stored.
        Call New SqlClient.SqlDataAdapter("SELECT CustomerID FROM Customers", "Server=localhost;Database=Northwind;UID=sa;PWD=;").Fill(Stored, "Customers")
        Dim All As dsAllCustomers = Service.GetAllCustomers()
        Assert.Equal(Keys(Stored), Keys(All))
        Dim One As dsOneCustomer = Service.GetOneCustomer("DELTA")
        Assert.Equal({"DELTA"}, Keys(One))
        Assert.Equal("Delta Goods", One.Tables("Customers").Rows(0)("CompanyName"))
        ' An unknown key yields an empty Customers table rather than an error.
        Assert.Empty(Keys(Service.GetOneCustomer("NOONE")))
    End Sub

    <Fact>
    Public Sub UpdateStoresChangesAndAdditionsAndDeleteRemoves()
        Dim Service As New Chapter5WebService
        Dim One As dsOneCustomer = Service.GetOneCustomer("ECHOS")
        One.Tables("Customers").Rows(0)("ContactTitle") = "Director"
        ' Rows.Add with two values fills the first two columns. A single UpdateCustomers call must
        ' then store both the changed row and the added one.
        One.Tables("Customers").Rows.Add("AARON", "Aaron Antiques")
        Service.UpdateCustomers(One)
        Assert.Equal("Director", Service.GetOneCustomer("ECHOS").Tables("Customers").Rows(0)("ContactTitle"))
        Assert.Contains("AARON", Keys(Service.GetAllCustomers()))
        Service.DeleteOneCustomer("AARON")
        Assert.DoesNotContain("AARON", Keys(Service.GetAllCustomers()))
    End Sub

    <Fact>
    Public Sub BeginEndGiveTheSameAnswerAsThePlainCall()
        Dim Service As New Chapter5WebService
        Dim Pending As IAsyncResult = Service.BeginGetOneCustomer("BRAVO", Nothing, Nothing)
        ' Waits up to ten seconds for the asynchronous call. Its result is then compared as XML
        ' with the plain call's answer.
        Pending.AsyncWaitHandle.WaitOne(10000)
        Assert.Equal(Service.GetOneCustomer("BRAVO").GetXml(), Service.EndGetOneCustomer(Pending).GetXml())
    End Sub
End Class
