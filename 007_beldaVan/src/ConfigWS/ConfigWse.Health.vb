' Health-check operations of the Config service client: Ping returns an integer and RootDirectory
' returns a string. Each is offered as a blocking call and as a Begin/End asynchronous pair. All
' calls go through the WSE client protocol's Invoke family with an empty argument array and take
' the result from the first returned element, using this instance's Url and protocol settings.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports Microsoft.Web.Services2
Imports beldaVan.Core.Support

Namespace ConfigWS

    Partial Public Class ConfigWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol

        ''' <summary>
        ''' The SOAP action and namespaces belong to the Config service, not CommonUtils, so copying
        ''' a method between the two proxies means changing all three values.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/Ping", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Ping() As Integer
            Dim results() As Object = Me.Invoke("Ping", New Object(-1) {})
            Return CType(results(0),Integer)
        End Function

        Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Callers must later pass the returned IAsyncResult to EndPing to collect the integer
            ' or the error.
            Return Me.BeginInvoke("Ping", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndPing(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/RootDirectory", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RootDirectory() As String
            ' Zero-length argument array since the operation takes no parameters; results(0) is
            ' cast to String.
            Dim results() As Object = Me.Invoke("RootDirectory", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        Public Function BeginRootDirectory(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RootDirectory", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndRootDirectory(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class

End Namespace
