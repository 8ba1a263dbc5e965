' STAND-IN for the Chapter5WebService SOAP service at
' http://localhost/Chapter5WebService/Chapter5WebService.asmx, which can't be had here (Debian's XSP
' does not start under this Mono). A small HttpListener that reads the SOAP 1.1 requests of the four
' operations and answers them in the same document/literal form, keeping the customers in the
' Northwind Customers table of the SQL Server stand-in, reached through SqlClient. The first
' argument, if any, is the port (default 80).
Module Chapter5WebService
    Const Ns As String = "http://tempuri.org/Chapter5WebService/Service1"
    Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Const ConnStr As String = "Server=localhost;Database=Northwind;UID=sa;PWD=;"

    Sub Main(ByVal args As String())
        Dim Listener As New Net.HttpListener
        Listener.Prefixes.Add("http://localhost:" & If(args.Length > 0, args(0), "80") & "/Chapter5WebService/")
        Listener.Start()
        Console.WriteLine("Chapter5WebService stand-in listening on " & Listener.Prefixes.First())
        Do
            Dim Context As Net.HttpListenerContext = Listener.GetContext()
            Try
                Answer(Context)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            Finally
                Context.Response.Close()
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal Context As Net.HttpListenerContext)
        Dim Request As New XmlDocument
        Request.Load(Context.Request.InputStream)
        Dim Call_ As XmlElement = CType(Request.GetElementsByTagName("Body", SoapNs)(0).FirstChild, XmlElement)
        Dim Argument = Function(Name As String) Call_(Name, Ns)
        Dim Result As DataSet = Nothing, Fault As String = Nothing
        Try
            Select Case Call_.LocalName
                Case "GetAllCustomers"
                    Result = Customers(New SqlCommand("SELECT * FROM Customers"))
                Case "GetOneCustomer"
                    Result = Customers(Keyed("SELECT * FROM Customers WHERE CustomerID = @RecordKey", Argument("RecordKey")))
                Case "UpdateCustomers"
                    Result = CType(New XmlSerializer(GetType(DataSet), New XmlRootAttribute("customerChanges") With {.Namespace = Ns}).Deserialize(New XmlNodeReader(Argument("customerChanges"))), DataSet)
                    Dim Adapter As New SqlDataAdapter("SELECT * FROM Customers", ConnStr)
                    Dim Builder As New SqlCommandBuilder(Adapter)
                    Adapter.Update(Result, "Customers")
                Case "DeleteOneCustomer"
                    Dim Cmd As SqlCommand = Keyed("DELETE FROM Customers WHERE CustomerID = @RecordKey", Argument("RecordKey"))
                    Cmd.Connection.Open()
                    Cmd.ExecuteNonQuery()
                    Cmd.Connection.Close()
                Case Else
                    Fault = "Unknown operation " & Call_.LocalName
            End Select
        Catch ex As Exception
            Fault = ex.Message
        End Try
        Context.Response.ContentType = "text/xml; charset=utf-8"
        If Fault IsNot Nothing Then Context.Response.StatusCode = 500
        Using W As XmlWriter = XmlWriter.Create(Context.Response.OutputStream, New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
            W.WriteStartElement("soap", "Envelope", SoapNs)
            W.WriteStartElement("Body", SoapNs)
            If Fault IsNot Nothing Then
                W.WriteStartElement("Fault", SoapNs)
                W.WriteElementString("faultcode", "soap:Server")
                W.WriteElementString("faultstring", Fault)
            Else
                W.WriteStartElement(Call_.LocalName & "Response", Ns)
                If Result IsNot Nothing Then Call New XmlSerializer(GetType(DataSet), New XmlRootAttribute(Call_.LocalName & "Result") With {.Namespace = Ns}).Serialize(W, Result)
            End If
        End Using
    End Sub

    Private Function Keyed(ByVal Sql As String, ByVal Key As XmlElement) As SqlCommand
        Dim Cmd As New SqlCommand(Sql, New SqlConnection(ConnStr))
        Cmd.Parameters.AddWithValue("@RecordKey", If(Key Is Nothing, "", Key.InnerText))
        Return Cmd
    End Function

    Private Function Customers(ByVal Cmd As SqlCommand) As DataSet
        Cmd.Connection = New SqlConnection(ConnStr)
        Dim Data As New DataSet
        Call New SqlDataAdapter(Cmd).Fill(Data, "Customers")
        Return Data
    End Function
End Module
