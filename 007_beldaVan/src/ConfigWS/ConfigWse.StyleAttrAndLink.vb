' Client-side proxy methods that call the remote Config SOAP service for style attribute and style
' link records, turning each call into a SOAP request and the reply back into .NET values. Each
' operation comes as a blocking method plus a Begin/End pair. The pair shares the blocking
' method's name string, so both paths use the same SOAP metadata. The base class's Invoke,
' BeginInvoke and EndInvoke do the serialization and transport. Results come back in an object
' array whose first slot holds the return value and whose later slots hold updated ByRef
' arguments, which the methods cast to their declared types.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ConfigWS
    
    Partial Public Class ConfigWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol
        
        ''' <summary>
        ''' The first attribute argument is the SOAPAction header value sent with the request. Bare
        ''' parameter style places each argument directly under the SOAP Body instead of inside a
        ''' wrapper element named after the operation. The split ResponseNamespace string joins to
        ''' the same text as RequestNamespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigStyleAttr", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function UpdateConfigStyleAttr(ByVal IDConfigStyleAttr As Integer, ByVal ConfigStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Boolean
            ' Invoke finds this method by the name string to read its attribute and parameter
            ' list, so the string must match the method name exactly. The array order must follow
            ' the declared parameters: IDConfigStyleAttr first and Release last.
            Dim results() As Object = Me.Invoke("UpdateConfigStyleAttr", New Object() {IDConfigStyleAttr, ConfigStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release})
            ' Slot 0 holds the deserialized return value. If the reply carries no value, CType of
            ' Nothing to Boolean yields False, so a missing result looks the same as a False
            ' result.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking and passes the sync method's name so the same
        ''' SOAP metadata applies. The callback runs when the reply arrives, and asyncState is
        ''' handed back through the IAsyncResult.
        ''' </summary>
        Public Function BeginUpdateConfigStyleAttr(ByVal IDConfigStyleAttr As Integer, ByVal ConfigStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateConfigStyleAttr", New Object() {IDConfigStyleAttr, ConfigStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult returned by the matching Begin call. EndInvoke waits if
        ''' the call is still running and rethrows any SOAP fault or transport error here rather
        ''' than in Begin.
        ''' </summary>
        Public Function EndUpdateConfigStyleAttr(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Sends only the record id. What the Integer result means is defined by the service, and
        ''' this proxy passes it through unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/FlipConfigStyleAttrRelease", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function FlipConfigStyleAttrRelease(ByVal IDConfigStyleAttr As Integer) As Integer
            ' With one argument, the object array has a single element. A reply without a value
            ' converts to 0 through CType, the default for Integer.
            Dim results() As Object = Me.Invoke("FlipConfigStyleAttrRelease", New Object() {IDConfigStyleAttr})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Async form of the flip call. Pair it with EndFlipConfigStyleAttrRelease to get the
        ''' Integer result and to surface any fault.
        ''' </summary>
        Public Function BeginFlipConfigStyleAttrRelease(ByVal IDConfigStyleAttr As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipConfigStyleAttrRelease", New Object() {IDConfigStyleAttr}, callback, asyncState)
        End Function
        
        Public Function EndFlipConfigStyleAttrRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Takes the id of an existing attribute record and returns an Integer produced by the
        ''' service. The proxy does no checking of the id before sending it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigStyleAttr", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CopyConfigStyleAttr(ByVal IDConfigStyleAttr As Integer) As Integer
            Dim results() As Object = Me.Invoke("CopyConfigStyleAttr", New Object() {IDConfigStyleAttr})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The callback and asyncState are not sent to the service. They stay local and are
        ''' returned through the IAsyncResult that EndCopyConfigStyleAttr consumes.
        ''' </summary>
        Public Function BeginCopyConfigStyleAttr(ByVal IDConfigStyleAttr As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyConfigStyleAttr", New Object() {IDConfigStyleAttr}, callback, asyncState)
        End Function
        
        Public Function EndCopyConfigStyleAttr(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Reads all attribute records as a DataSet. DataSet is XML-serializable, so the tables and
        ''' rows travel inside the SOAP body and are rebuilt on this side.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigStyleAttrDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetConfigStyleAttrDS() As System.Data.DataSet
            ' New Object(-1) {} is an empty array, the form Invoke expects for an operation that
            ' takes no arguments.
            Dim results() As Object = Me.Invoke("GetConfigStyleAttrDS", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Also sends an empty argument array. Call EndGetConfigStyleAttrDS later to get the
        ''' DataSet.
        ''' </summary>
        Public Function BeginGetConfigStyleAttrDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigStyleAttrDS", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetConfigStyleAttrDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Returns the same data as typed transport objects instead of a DataSet. XmlSerializer
        ''' maps the reply elements onto beldaVan.Transport.ConfigStyleAttr by its public members.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigStyleAttrOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetConfigStyleAttrOBJ() As beldaVan.Transport.ConfigStyleAttr()
            Dim results() As Object = Me.Invoke("GetConfigStyleAttrOBJ", New Object(-1) {})
            ' The cast is to an array type. If the reply has no elements, the result is Nothing or
            ' an empty array, depending on the serializer, so callers should handle both before
            ' looping.
            Return CType(results(0),beldaVan.Transport.ConfigStyleAttr())
        End Function
        
        Public Function BeginGetConfigStyleAttrOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigStyleAttrOBJ", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the async list call with the same array cast as the blocking version. Faults
        ''' raised by the service surface from this call.
        ''' </summary>
        Public Function EndGetConfigStyleAttrOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigStyleAttr()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.ConfigStyleAttr())
        End Function
        
        ''' <summary>
        ''' Fetches one attribute record by id as a DataSet. The DataSet is built on the service
        ''' side, so its table and column names come from there.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigStyleAttrDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetSingleConfigStyleAttrDS(ByVal IDConfigStyleAttr As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetSingleConfigStyleAttrDS", New Object() {IDConfigStyleAttr})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Sends the id through the same path as GetSingleConfigStyleAttrDS. The result is only
        ''' available from the matching End call.
        ''' </summary>
        Public Function BeginGetSingleConfigStyleAttrDS(ByVal IDConfigStyleAttr As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigStyleAttrDS", New Object() {IDConfigStyleAttr}, callback, asyncState)
        End Function
        
        Public Function EndGetSingleConfigStyleAttrDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The XmlElementAttribute on the return type names the reply element ConfigStyleAttr and
        ''' allows xsi:nil, so the service can signal "no such record" with a nil element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigStyleAttrOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetSingleConfigStyleAttrOBJ(ByVal IDConfigStyleAttr As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigStyleAttr", IsNullable:=true)> beldaVan.Transport.ConfigStyleAttr
            ' When the reply element is nil, results(0) is Nothing, and CType to a reference type
            ' passes Nothing through. Callers must check for Nothing before using the object.
            Dim results() As Object = Me.Invoke("GetSingleConfigStyleAttrOBJ", New Object() {IDConfigStyleAttr})
            Return CType(results(0),beldaVan.Transport.ConfigStyleAttr)
        End Function
        
        ''' <summary>
        ''' Async form of the single-record fetch. Pair it with EndGetSingleConfigStyleAttrOBJ,
        ''' which may also return Nothing.
        ''' </summary>
        Public Function BeginGetSingleConfigStyleAttrOBJ(ByVal IDConfigStyleAttr As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigStyleAttrOBJ", New Object() {IDConfigStyleAttr}, callback, asyncState)
        End Function
        
        Public Function EndGetSingleConfigStyleAttrOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigStyleAttr
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.ConfigStyleAttr)
        End Function
        
        ''' <summary>
        ''' Link operations start here. They target the same service namespace and use the same SOAP
        ''' settings as the attribute operations above.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigStyleLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function DeleteConfigStyleLink(ByVal IDConfigStyleLink As Integer) As Boolean
            ' The Boolean in slot 0 is taken as given. Both False and a missing value turn into
            ' False after the cast.
            Dim results() As Object = Me.Invoke("DeleteConfigStyleLink", New Object() {IDConfigStyleLink})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Starts the delete without blocking. Nothing is known about the outcome until
        ''' EndDeleteConfigStyleLink returns.
        ''' </summary>
        Public Function BeginDeleteConfigStyleLink(ByVal IDConfigStyleLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteConfigStyleLink", New Object() {IDConfigStyleLink}, callback, asyncState)
        End Function
        
        Public Function EndDeleteConfigStyleLink(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Creates a link from three integers and returns an Integer produced by the service. Only
        ''' the argument order ties each value to its meaning on the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigStyleLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function AddConfigStyleLink(ByVal ConfigStylesID As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer) As Integer
            ' For AddConfigStyleLink(3, 7, 1) the array sent is {3, 7, 1}, read as
            ' ConfigStylesID=3, ModuleDefID=7, Release=1. Swapping elements would silently send
            ' the wrong fields.
            Dim results() As Object = Me.Invoke("AddConfigStyleLink", New Object() {ConfigStylesID, ModuleDefID, Release})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginAddConfigStyleLink(ByVal ConfigStylesID As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same argument order as the blocking call. A mismatch between the two paths
            ' would make the Begin path send different fields.
            Return Me.BeginInvoke("AddConfigStyleLink", New Object() {ConfigStylesID, ModuleDefID, Release}, callback, asyncState)
        End Function
        
        Public Function EndAddConfigStyleLink(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The array is passed ByRef, so it is sent to the service and the service's version of it
        ''' comes back to the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigStyleLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function SaveAllConfigStyleLink(ByRef objConfigStyleLink() As beldaVan.Transport.ConfigStyleLink) As Integer
            ' The array is sent as a single element of the argument array, not spread out. Invoke
            ' treats it as one parameter matching objConfigStyleLink.
            Dim results() As Object = Me.Invoke("SaveAllConfigStyleLink", New Object() {objConfigStyleLink})
            ' Invoke puts out and ByRef values after the return value, so slot 1 holds the array
            ' the service returned. Assigning it replaces the caller's variable, possibly with a
            ' different array instance.
            objConfigStyleLink = CType(results(1),beldaVan.Transport.ConfigStyleLink())
            ' Slot 0 still holds the Integer return value. It is read after the ByRef update, but
            ' the order does not matter because both come from the same results array.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Begin methods cannot use ByRef, so the array goes out ByVal here. The updated copy is
        ''' only available through the ByRef parameter of EndSaveAllConfigStyleLink.
        ''' </summary>
        Public Function BeginSaveAllConfigStyleLink(ByVal objConfigStyleLink() As beldaVan.Transport.ConfigStyleLink, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllConfigStyleLink", New Object() {objConfigStyleLink}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pass the variable that should receive the service's updated array. Without this call,
        ''' the async path never brings back the changes.
        ''' </summary>
        Public Function EndSaveAllConfigStyleLink(ByVal asyncResult As System.IAsyncResult, ByRef objConfigStyleLink() As beldaVan.Transport.ConfigStyleLink) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The slot layout is the same as in the blocking version: index 1 holds the returned
            ' array and index 0 holds the Integer.
            objConfigStyleLink = CType(results(1),beldaVan.Transport.ConfigStyleLink())
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' IsNullable on the parameter lets a Nothing link be sent as an xsi:nil element instead of
        ''' being left out. Because the parameter is ByRef, the service's version of the link
        ''' replaces the caller's.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigStyleLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function SaveConfigStyleLink(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef ConfigStyleLink As beldaVan.Transport.ConfigStyleLink) As Integer
            ' A single object argument wrapped in an array of one. Invoke serializes it as the
            ' only child of the SOAP Body because of the Bare style.
            Dim results() As Object = Me.Invoke("SaveConfigStyleLink", New Object() {ConfigStyleLink})
            ' Overwrites the caller's reference with the object deserialized from slot 1.
            ' References to the old object held elsewhere do not see the changes.
            ConfigStyleLink = CType(results(1),beldaVan.Transport.ConfigStyleLink)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The link goes out ByVal. The updated link only comes back through
        ''' EndSaveConfigStyleLink's ByRef parameter.
        ''' </summary>
        Public Function BeginSaveConfigStyleLink(ByVal ConfigStyleLink As beldaVan.Transport.ConfigStyleLink, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveConfigStyleLink", New Object() {ConfigStyleLink}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Fills ConfigStyleLink from slot 1 and returns slot 0, the same as the blocking
        ''' SaveConfigStyleLink.
        ''' </summary>
        Public Function EndSaveConfigStyleLink(ByVal asyncResult As System.IAsyncResult, ByRef ConfigStyleLink As beldaVan.Transport.ConfigStyleLink) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ConfigStyleLink = CType(results(1),beldaVan.Transport.ConfigStyleLink)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Sends all four fields of a link by value and returns the service's Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigStyleLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function UpdateConfigStyleLink(ByVal IDConfigStyleLink As Integer, ByVal ConfigStylesID As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer) As Boolean
            ' For UpdateConfigStyleLink(5, 2, 9, 1) the array is {5, 2, 9, 1}: the id first, then
            ' ConfigStylesID, ModuleDefID and Release, in declared order.
            Dim results() As Object = Me.Invoke("UpdateConfigStyleLink", New Object() {IDConfigStyleLink, ConfigStylesID, ModuleDefID, Release})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The argument order must match the blocking version, because both are serialized against
        ''' the UpdateConfigStyleLink method's parameter list.
        ''' </summary>
        Public Function BeginUpdateConfigStyleLink(ByVal IDConfigStyleLink As Integer, ByVal ConfigStylesID As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateConfigStyleLink", New Object() {IDConfigStyleLink, ConfigStylesID, ModuleDefID, Release}, callback, asyncState)
        End Function
        
        Public Function EndUpdateConfigStyleLink(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The link version of the release flip. It takes the link id and passes the service's
        ''' Integer back unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/FlipConfigStyleLinkRelease", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function FlipConfigStyleLinkRelease(ByVal IDConfigStyleLink As Integer) As Integer
            ' A missing return value converts to 0 through CType, so 0 cannot be told apart from
            ' an empty reply.
            Dim results() As Object = Me.Invoke("FlipConfigStyleLinkRelease", New Object() {IDConfigStyleLink})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginFlipConfigStyleLinkRelease(ByVal IDConfigStyleLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipConfigStyleLinkRelease", New Object() {IDConfigStyleLink}, callback, asyncState)
        End Function
        
        Public Function EndFlipConfigStyleLinkRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Copies a link by id. The Integer result comes from the service and is not checked here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigStyleLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CopyConfigStyleLink(ByVal IDConfigStyleLink As Integer) As Integer
            Dim results() As Object = Me.Invoke("CopyConfigStyleLink", New Object() {IDConfigStyleLink})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Async copy. The result is read with EndCopyConfigStyleLink, which also rethrows any
        ''' fault.
        ''' </summary>
        Public Function BeginCopyConfigStyleLink(ByVal IDConfigStyleLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyConfigStyleLink", New Object() {IDConfigStyleLink}, callback, asyncState)
        End Function
        
        Public Function EndCopyConfigStyleLink(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Returns every link record as a DataSet rebuilt from the SOAP body. It takes no
        ''' arguments, so an empty array is sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigStyleLinkDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetConfigStyleLinkDS() As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetConfigStyleLinkDS", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Starts the DataSet read without blocking. Call EndGetConfigStyleLinkDS with the returned
        ''' IAsyncResult to get the data.
        ''' </summary>
        Public Function BeginGetConfigStyleLinkDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigStyleLinkDS", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetConfigStyleLinkDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Typed-array counterpart of GetConfigStyleLinkDS. It returns
        ''' beldaVan.Transport.ConfigStyleLink objects, the same type used by the save methods.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigStyleLinkOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetConfigStyleLinkOBJ() As beldaVan.Transport.ConfigStyleLink()
            ' The element type must stay beldaVan.Transport.ConfigStyleLink so that the cast of
            ' results(0) matches what the serializer builds for this method's return type.
            Dim results() As Object = Me.Invoke("GetConfigStyleLinkOBJ", New Object(-1) {})
            ' An empty reply can give Nothing rather than a zero-length array, so check for
            ' Nothing before using Length or For Each.
            Return CType(results(0),beldaVan.Transport.ConfigStyleLink())
        End Function
        
        ''' <summary>
        ''' Sends the same empty argument array as the blocking call. The array result is read with
        ''' EndGetConfigStyleLinkOBJ.
        ''' </summary>
        Public Function BeginGetConfigStyleLinkOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigStyleLinkOBJ", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Uses the same array cast as the blocking version. Any cast failure or SOAP fault appears
        ''' here, not in Begin.
        ''' </summary>
        Public Function EndGetConfigStyleLinkOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigStyleLink()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.ConfigStyleLink())
        End Function
        
        ''' <summary>
        ''' Fetches one link by id as a DataSet. It is built on the service side, so its table and
        ''' column names come from there.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigStyleLinkDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetSingleConfigStyleLinkDS(ByVal IDConfigStyleLink As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetSingleConfigStyleLinkDS", New Object() {IDConfigStyleLink})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Async form of the single-link DataSet fetch, sending the id as a one-element array.
        ''' </summary>
        Public Function BeginGetSingleConfigStyleLinkDS(ByVal IDConfigStyleLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigStyleLinkDS", New Object() {IDConfigStyleLink}, callback, asyncState)
        End Function
        
        Public Function EndGetSingleConfigStyleLinkDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The return element is named ConfigStyleLink and may be nil, so a missing record can come
        ''' back as Nothing instead of a fault.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigStyleLinkOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Confi"& _ 
            "g", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetSingleConfigStyleLinkOBJ(ByVal IDConfigStyleLink As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigStyleLink", IsNullable:=true)> beldaVan.Transport.ConfigStyleLink
            ' The id goes out as the only Body element. The reply's single element is deserialized
            ' into slot 0.
            Dim results() As Object = Me.Invoke("GetSingleConfigStyleLinkOBJ", New Object() {IDConfigStyleLink})
            Return CType(results(0),beldaVan.Transport.ConfigStyleLink)
        End Function
        
        ''' <summary>
        ''' Async single-link fetch. Pair it with EndGetSingleConfigStyleLinkOBJ.
        ''' </summary>
        Public Function BeginGetSingleConfigStyleLinkOBJ(ByVal IDConfigStyleLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigStyleLinkOBJ", New Object() {IDConfigStyleLink}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Like the blocking form, this can return Nothing when the service sends a nil element, so
        ''' callers must check before dereferencing.
        ''' </summary>
        Public Function EndGetSingleConfigStyleLinkOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigStyleLink
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.ConfigStyleLink)
        End Function
    End Class
    
End Namespace
