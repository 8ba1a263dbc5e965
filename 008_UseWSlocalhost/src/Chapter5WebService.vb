' Client proxy for a SOAP web service that reads, updates and deletes customer records as typed
' datasets. It offers four operations, each in three forms: a blocking call through Invoke, and a
' Begin/End pair through BeginInvoke and EndInvoke. The End method must get the IAsyncResult
' returned by its matching Begin call. Every call returns an Object array, and its first element
' holds the reply, cast to the dataset type.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' The binding namespace here is repeated in each method's SOAP action, request namespace and
''' response namespace, so changing it means changing all of them together.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="Chapter5WebServiceSoap", [Namespace]:="http://tempuri.org/Chapter5WebService/Service1")>  _
Public Class Chapter5WebService
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    Public Sub New()
        MyBase.New
        ' This default endpoint is set once per instance, and a caller can assign Url before any
        ' call to reach another server.
        Me.Url = "http://localhost/Chapter5WebService/Chapter5WebService.asmx"
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Chapter5WebService/Service1/GetAllCustomers", RequestNamespace:="http://tempuri.org/Chapter5WebService/Service1", ResponseNamespace:="http://tempuri.org/Chapter5WebService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetAllCustomers() As dsAllCustomers
        ' New Object(-1) {} is an empty argument array because this operation takes no parameters,
        ' and index 0 of the results is its return value.
        Dim results() As Object = Me.Invoke("GetAllCustomers", New Object(-1) {})
        Return CType(results(0),dsAllCustomers)
    End Function
    
    Public Function BeginGetAllCustomers(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Returns at once without waiting for the reply, and asyncState comes back through the
        ' IAsyncResult passed to callback.
        Return Me.BeginInvoke("GetAllCustomers", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndGetAllCustomers(ByVal asyncResult As System.IAsyncResult) As dsAllCustomers
        ' Waits until the call has finished, then throws here any SOAP fault or transport error
        ' from the asynchronous request.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),dsAllCustomers)
    End Function
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Chapter5WebService/Service1/GetOneCustomer", RequestNamespace:="http://tempuri.org/Chapter5WebService/Service1", ResponseNamespace:="http://tempuri.org/Chapter5WebService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetOneCustomer(ByVal RecordKey As String) As dsOneCustomer
        ' The array holds the arguments in the order the operation declares them, and RecordKey is
        ' its only one.
        Dim results() As Object = Me.Invoke("GetOneCustomer", New Object() {RecordKey})
        Return CType(results(0),dsOneCustomer)
    End Function
    
    Public Function BeginGetOneCustomer(ByVal RecordKey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetOneCustomer", New Object() {RecordKey}, callback, asyncState)
    End Function
    
    Public Function EndGetOneCustomer(ByVal asyncResult As System.IAsyncResult) As dsOneCustomer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),dsOneCustomer)
    End Function
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Chapter5WebService/Service1/UpdateCustomers", RequestNamespace:="http://tempuri.org/Chapter5WebService/Service1", ResponseNamespace:="http://tempuri.org/Chapter5WebService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function UpdateCustomers(ByVal customerChanges As dsOneCustomer) As dsOneCustomer
        ' The dataset is serialized as XML, so the returned dataset is a new object built from the
        ' service's reply, not customerChanges itself.
        Dim results() As Object = Me.Invoke("UpdateCustomers", New Object() {customerChanges})
        Return CType(results(0),dsOneCustomer)
    End Function
    
    Public Function BeginUpdateCustomers(ByVal customerChanges As dsOneCustomer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdateCustomers", New Object() {customerChanges}, callback, asyncState)
    End Function
    
    Public Function EndUpdateCustomers(ByVal asyncResult As System.IAsyncResult) As dsOneCustomer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),dsOneCustomer)
    End Function
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Chapter5WebService/Service1/DeleteOneCustomer", RequestNamespace:="http://tempuri.org/Chapter5WebService/Service1", ResponseNamespace:="http://tempuri.org/Chapter5WebService/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Sub DeleteOneCustomer(ByVal RecordKey As String)
        ' The results array is dropped because the operation has no return value, but a fault
        ' still surfaces as an exception.
        Me.Invoke("DeleteOneCustomer", New Object() {RecordKey})
    End Sub
    
    Public Function BeginDeleteOneCustomer(ByVal RecordKey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DeleteOneCustomer", New Object() {RecordKey}, callback, asyncState)
    End Function
    
    Public Sub EndDeleteOneCustomer(ByVal asyncResult As System.IAsyncResult)
        ' This call is still needed to finish the request, and it throws any error the
        ' asynchronous call raised.
        Me.EndInvoke(asyncResult)
    End Sub
End Class
