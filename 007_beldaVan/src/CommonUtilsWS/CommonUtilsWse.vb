' Client proxy for the CommonUtils SOAP service, built on the WSE client protocol base. The
' constructor picks the endpoint once. Each remote operation then comes in three forms: a blocking
' call through Invoke, and a Begin/End pair through BeginInvoke and EndInvoke. Every form packs
' its arguments into an object array in declared order and takes the result from the first
' returned value. An End call must receive the IAsyncResult produced by the matching Begin call.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports Microsoft.Web.Services2
Imports beldaVan.Core.Support

Namespace CommonUtilsWS

    ''' <summary>
    ''' The binding name and namespace must agree with the service's description, since request and
    ''' response elements are written and read in that namespace.
    ''' </summary>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(System.MarshalByRefObject)),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="CommonUtilsSoap", [Namespace]:="http://tempuri.org/Services/CommonUtils")>  _
    Public Class CommonUtilsWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol

        Public Sub New()
            MyBase.New
            ' The address is the appSettings key named after this class, or the local machine.
            Me.Url = If(System.Configuration.ConfigurationManager.AppSettings("CommonUtilsWS.CommonUtilsWse"), "http://localhost/services/commonutils.asmx")
        End Sub

        ''' <summary>
        ''' Wrapped literal style sends each parameter as a child element named after the VB
        ''' parameter, so renaming SelectedFace, portalID, NoText or AllText changes the message the
        ''' service receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/CommonUtils/FaceDropdown", RequestNamespace:="http://tempuri.org/Services/CommonUtils", ResponseNamespace:="http://tempuri.org/Services/CommonUtils", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FaceDropdown(ByVal SelectedFace As Integer, ByVal portalID As Integer, ByVal NoText As String, ByVal AllText As String) As beldaVan.Core.Support.SerialEntry()
            ' The array order must follow the parameter list of the web method; results(0) holds
            ' the return value, an array of SerialEntry read from the response.
            Dim results() As Object = Me.Invoke("FaceDropdown", New Object() {SelectedFace, portalID, NoText, AllText})
            Return CType(results(0),beldaVan.Core.Support.SerialEntry())
        End Function

        Public Function BeginFaceDropdown(ByVal SelectedFace As Integer, ByVal portalID As Integer, ByVal NoText As String, ByVal AllText As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns at once; callback runs when the reply arrives, and asyncState is handed back
            ' through the IAsyncResult.
            Return Me.BeginInvoke("FaceDropdown", New Object() {SelectedFace, portalID, NoText, AllText}, callback, asyncState)
        End Function

        Public Function EndFaceDropdown(ByVal asyncResult As System.IAsyncResult) As beldaVan.Core.Support.SerialEntry()
            ' EndInvoke blocks until the call finishes and rethrows any error the call raised.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Core.Support.SerialEntry())
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/CommonUtils/Ping", RequestNamespace:="http://tempuri.org/Services/CommonUtils", ResponseNamespace:="http://tempuri.org/Services/CommonUtils", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Ping() As Integer
            ' New Object(-1) {} is a zero-length array, so the request carries no parameters; the
            ' integer reply is unboxed from results(0).
            Dim results() As Object = Me.Invoke("Ping", New Object(-1) {})
            Return CType(results(0),Integer)
        End Function

        Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Ping", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndPing(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/CommonUtils/RootDirectory", RequestNamespace:="http://tempuri.org/Services/CommonUtils", ResponseNamespace:="http://tempuri.org/Services/CommonUtils", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RootDirectory() As String
            ' Uses the same empty-argument call as Ping and casts results(0) to String.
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
