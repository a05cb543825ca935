' Stand-in for the WSE 3.0 client base (Microsoft.Web.Services3, not available here) and for the
' generated proxy ServiceFileTransfer30Wse of the maker's file-transfer web service: a plain SOAP
' client over System.Web.Services that calls the service at Url; only the methods the program calls.
Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace Microsoft.Web.Services3
    ''' <summary>Base of WSE proxies: a SOAP HTTP client.</summary>
    Public Class WebServicesClientProtocol
        Inherits SoapHttpClientProtocol
    End Class
End Namespace

Namespace ComFun.ServiceFileTransfer30
    <WebServiceBinding(Name:="ServiceFileTransfer30Soap", [Namespace]:="http://tempuri.org/")> _
    Public Class ServiceFileTransfer30Wse
        Inherits Microsoft.Web.Services3.WebServicesClientProtocol

        <SoapDocumentMethod("http://tempuri.org/DatabaseServerName")> _
        Public Function DatabaseServerName() As String
            Return CStr(Invoke("DatabaseServerName", New Object() {})(0))
        End Function

        <SoapDocumentMethod("http://tempuri.org/DatabaseName")> _
        Public Function DatabaseName() As String
            Return CStr(Invoke("DatabaseName", New Object() {})(0))
        End Function

        <SoapDocumentMethod("http://tempuri.org/DatabaseLoginUserName")> _
        Public Function DatabaseLoginUserName() As String
            Return CStr(Invoke("DatabaseLoginUserName", New Object() {})(0))
        End Function

        <SoapDocumentMethod("http://tempuri.org/DatabaseLoginPassword")> _
        Public Function DatabaseLoginPassword() As String
            Return CStr(Invoke("DatabaseLoginPassword", New Object() {})(0))
        End Function
    End Class
End Namespace
