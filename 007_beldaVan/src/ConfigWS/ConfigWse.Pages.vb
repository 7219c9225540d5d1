' Provides a client proxy for SOAP operations on configuration menus, pages and roles, with a
' blocking method and a Begin/End pair for asynchronous use for each operation. Every method packs
' its arguments into an Object array in declaration order. It hands that array and the operation
' name, as a string, to the inherited Invoke or BeginInvoke, which serialize a document/literal
' wrapped request and deserialize the reply. The reply comes back as an Object array whose first
' slot is the return value and whose later slots hold ByRef parameters in order, and each method
' casts those slots back to typed values. The asynchronous variants share no state beyond the base
' client; the only required order is one End call per Begin call, using the same IAsyncResult.
Option Strict Off
Option Explicit On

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
        ''' The DataSet returned here is rebuilt from the response XML, so changes made to it stay
        ''' local to the caller and are not sent anywhere by this class.
        ''' </summary>
        Public Function EndGetSingleConfigMenuDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' EndInvoke blocks until the call completes and rethrows any failure from it. Call it
            ' once for each Begin call, passing the IAsyncResult that call returned.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Slot 0 holds the deserialized return element; CType to a reference type is a cast,
            ' so a value of any other type raises InvalidCastException rather than being
            ' converted.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The first attribute argument is the SOAPAction header value. Wrapped style places the
        ''' parameters inside an element named after the operation in the request namespace, and
        ''' Literal means plain XML with no SOAP encoding, so element names come straight from
        ''' parameter names. Renaming IDConfigMenu, or any parameter in this class, changes the XML
        ''' that is sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigMenuOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleConfigMenuOBJ(ByVal IDConfigMenu As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigMenu", IsNullable:=true)> beldaVan.Transport.ConfigMenu
            ' Invoke finds the SOAP metadata by looking up a method of this class by the name
            ' string, so the string must match a method that carries the attribute above; a typo
            ' compiles but fails at run time.
            Dim results() As Object = Me.Invoke("GetSingleConfigMenuOBJ", New Object() {IDConfigMenu})
            ' The return attribute names the response element ConfigMenu and allows xsi:nil, in
            ' which case slot 0 is Nothing and this cast passes Nothing through, so callers must
            ' check for it.
            Return CType(results(0),beldaVan.Transport.ConfigMenu)
        End Function
        
        ''' <summary>
        ''' Starts the same operation without blocking. The callback, if given, runs once the reply
        ''' or a failure arrives, possibly on another thread. asyncState is carried unchanged on the
        ''' IAsyncResult for the caller's own use.
        ''' </summary>
        Public Function BeginGetSingleConfigMenuOBJ(ByVal IDConfigMenu As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin and End methods carry no attribute: BeginInvoke reuses the metadata of the
            ' synchronous method whose name is passed, so that name and that method's signature
            ' must stay in step with this argument list.
            Return Me.BeginInvoke("GetSingleConfigMenuOBJ", New Object() {IDConfigMenu}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' To avoid blocking, call this from the callback or after the IAsyncResult reports
        ''' IsCompleted; the same Nothing rule as the synchronous call applies to the result.
        ''' </summary>
        Public Function EndGetSingleConfigMenuOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigMenu
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.ConfigMenu)
        End Function
        
        ''' <summary>
        ''' Outcome is only the Boolean the service returns; the proxy itself makes no check on
        ''' IDConfigPages before sending it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigPages", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteConfigPages(ByVal IDConfigPages As Integer) As Boolean
            ' CType from Object to Boolean is a conversion, so a Nothing slot would give False
            ' rather than throw.
            Dim results() As Object = Me.Invoke("DeleteConfigPages", New Object() {IDConfigPages})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' IDConfigPages is boxed into the argument array at this point, so changing the caller's
        ''' variable afterwards does not alter the request in flight.
        ''' </summary>
        Public Function BeginDeleteConfigPages(ByVal IDConfigPages As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteConfigPages", New Object() {IDConfigPages}, callback, asyncState)
        End Function
        
        Public Function EndDeleteConfigPages(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' String arguments passed as Nothing are left out of the request, because these parameters
        ''' are not marked nullable, rather than being sent as empty elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigPages", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddConfigPages(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal IsValid As Integer) As Integer
            ' The serializer pairs array slots with signature parameters by position. Swapping
            ' tabIndex and tabid in this array would still compile but would send each value under
            ' the other's element name.
            Dim results() As Object = Me.Invoke("AddConfigPages", New Object() {ConfigID, Title, Name, Description, tabIndex, tabid, elid, ModuleDefID, Release, IsValid})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Carries the same ten values as AddConfigPages plus callback and asyncState. Keep both
        ''' lists identical when the contract changes, since only the synchronous signature drives
        ''' serialization.
        ''' </summary>
        Public Function BeginAddConfigPages(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal IsValid As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddConfigPages", New Object() {ConfigID, Title, Name, Description, tabIndex, tabid, elid, ModuleDefID, Release, IsValid}, callback, asyncState)
        End Function
        
        Public Function EndAddConfigPages(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Integer conversion from slot 0; a Nothing slot would give 0.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' objConfigPages is ByRef because the operation returns the array as an out value
        ''' alongside the Integer; after the call the caller's variable holds the array deserialized
        ''' from the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigPages", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllConfigPages(ByRef objConfigPages() As beldaVan.Transport.ConfigPages) As Integer
            ' The array becomes the single element of the argument array, so the whole set travels
            ' as one parameter instead of being spread across several.
            Dim results() As Object = Me.Invoke("SaveAllConfigPages", New Object() {objConfigPages})
            ' results(1) is the first ByRef value in the reply. Both it and slot 0 come from one
            ' round trip, so the Integer and the array always match. Other references to the array
            ' passed in are not updated.
            objConfigPages = CType(results(1),beldaVan.Transport.ConfigPages())
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' ByVal here because nothing can be written back until the reply arrives; the returned
        ''' array is delivered through the ByRef parameter of EndSaveAllConfigPages.
        ''' </summary>
        Public Function BeginSaveAllConfigPages(ByVal objConfigPages() As beldaVan.Transport.ConfigPages, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllConfigPages", New Object() {objConfigPages}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pass a variable to objConfigPages to receive the returned array; whatever it held before
        ''' is overwritten.
        ''' </summary>
        Public Function EndSaveAllConfigPages(ByVal asyncResult As System.IAsyncResult, ByRef objConfigPages() As beldaVan.Transport.ConfigPages) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            objConfigPages = CType(results(1),beldaVan.Transport.ConfigPages())
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' IsNullable:=true on the parameter lets Nothing go out as an explicit nil element rather
        ''' than being omitted, and lets the reply set ConfigPages to Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigPages", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveConfigPages(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef ConfigPages As beldaVan.Transport.ConfigPages) As Integer
            Dim results() As Object = Me.Invoke("SaveConfigPages", New Object() {ConfigPages})
            ' The caller's ConfigPages is overwritten with the object from the reply, so a
            ' reference the caller kept from before the call no longer refers to the same object
            ' as the variable.
            ConfigPages = CType(results(1),beldaVan.Transport.ConfigPages)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The value sent is fixed at this call; the reply's object is handed back only through the
        ''' ByRef argument of EndSaveConfigPages.
        ''' </summary>
        Public Function BeginSaveConfigPages(ByVal ConfigPages As beldaVan.Transport.ConfigPages, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveConfigPages", New Object() {ConfigPages}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' If the reply carries nil, ConfigPages is set to Nothing here, just as in the synchronous
        ''' call.
        ''' </summary>
        Public Function EndSaveConfigPages(ByVal asyncResult As System.IAsyncResult, ByRef ConfigPages As beldaVan.Transport.ConfigPages) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ConfigPages = CType(results(1),beldaVan.Transport.ConfigPages)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Takes every field of AddConfigPages, led by IDConfigPages as the key. There are no
        ''' optional parameters, so changing one field still means supplying values for all the
        ''' others.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigPages", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateConfigPages(ByVal IDConfigPages As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal IsValid As Integer) As Boolean
            ' Eleven values in signature order, the key first; keep this array aligned with the
            ' parameter list.
            Dim results() As Object = Me.Invoke("UpdateConfigPages", New Object() {IDConfigPages, ConfigID, Title, Name, Description, tabIndex, tabid, elid, ModuleDefID, Release, IsValid})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Mirrors UpdateConfigPages argument for argument, followed by callback and asyncState.
        ''' </summary>
        Public Function BeginUpdateConfigPages(ByVal IDConfigPages As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal IsValid As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateConfigPages", New Object() {IDConfigPages, ConfigID, Title, Name, Description, tabIndex, tabid, elid, ModuleDefID, Release, IsValid}, callback, asyncState)
        End Function
        
        Public Function EndUpdateConfigPages(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Only the key is sent; the Integer in the reply is returned as is, and a Nothing slot
        ''' would convert to 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/FlipConfigPagesRelease", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FlipConfigPagesRelease(ByVal IDConfigPages As Integer) As Integer
            Dim results() As Object = Me.Invoke("FlipConfigPagesRelease", New Object() {IDConfigPages})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Pairs with EndFlipConfigPagesRelease, which blocks until the reply arrives and returns
        ''' the same Integer.
        ''' </summary>
        Public Function BeginFlipConfigPagesRelease(ByVal IDConfigPages As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipConfigPagesRelease", New Object() {IDConfigPages}, callback, asyncState)
        End Function
        
        Public Function EndFlipConfigPagesRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Sends only the key and returns the Integer from slot 0 unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigPages", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyConfigPages(ByVal IDConfigPages As Integer) As Integer
            Dim results() As Object = Me.Invoke("CopyConfigPages", New Object() {IDConfigPages})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Non-blocking form of CopyConfigPages; complete it with EndCopyConfigPages.
        ''' </summary>
        Public Function BeginCopyConfigPages(ByVal IDConfigPages As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyConfigPages", New Object() {IDConfigPages}, callback, asyncState)
        End Function
        
        Public Function EndCopyConfigPages(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Returns a DataSet rebuilt by the serializer from the schema and rows in the reply. It is
        ''' a local, disconnected object, not a live view of the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigPagesDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigPagesDS(ByVal ConfigID As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetConfigPagesDS", New Object() {ConfigID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetConfigPagesDS(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigPagesDS", New Object() {ConfigID}, callback, asyncState)
        End Function
        
        Public Function EndGetConfigPagesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Same key as GetConfigPagesDS but typed results. A missing reply element deserializes to
        ''' Nothing and an empty one to a zero-length array, so callers should handle both.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigPagesOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigPagesOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigPages()
            Dim results() As Object = Me.Invoke("GetConfigPagesOBJ", New Object() {ConfigID})
            ' Cast to a ConfigPages array; an array of any other element type fails here with
            ' InvalidCastException.
            Return CType(results(0),beldaVan.Transport.ConfigPages())
        End Function
        
        Public Function BeginGetConfigPagesOBJ(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigPagesOBJ", New Object() {ConfigID}, callback, asyncState)
        End Function
        
        Public Function EndGetConfigPagesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigPages()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.ConfigPages())
        End Function
        
        ''' <summary>
        ''' Single-record DataSet form, keyed by IDConfigPages instead of ConfigID.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigPagesDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleConfigPagesDS(ByVal IDConfigPages As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetSingleConfigPagesDS", New Object() {IDConfigPages})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetSingleConfigPagesDS(ByVal IDConfigPages As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigPagesDS", New Object() {IDConfigPages}, callback, asyncState)
        End Function
        
        Public Function EndGetSingleConfigPagesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The return attribute names the response element ConfigPages and allows nil, so an
        ''' unknown key can come back as Nothing rather than as a fault.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigPagesOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleConfigPagesOBJ(ByVal IDConfigPages As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigPages", IsNullable:=true)> beldaVan.Transport.ConfigPages
            Dim results() As Object = Me.Invoke("GetSingleConfigPagesOBJ", New Object() {IDConfigPages})
            ' Nothing passes through this cast unchanged; check for it before use.
            Return CType(results(0),beldaVan.Transport.ConfigPages)
        End Function
        
        Public Function BeginGetSingleConfigPagesOBJ(ByVal IDConfigPages As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigPagesOBJ", New Object() {IDConfigPages}, callback, asyncState)
        End Function
        
        Public Function EndGetSingleConfigPagesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigPages
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.ConfigPages)
        End Function
        
        ''' <summary>
        ''' Same shape as DeleteConfigPages, keyed by IDConfigRoles.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigRoles", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteConfigRoles(ByVal IDConfigRoles As Integer) As Boolean
            Dim results() As Object = Me.Invoke("DeleteConfigRoles", New Object() {IDConfigRoles})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginDeleteConfigRoles(ByVal IDConfigRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteConfigRoles", New Object() {IDConfigRoles}, callback, asyncState)
        End Function
        
        Public Function EndDeleteConfigRoles(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Five values are sent as wrapped elements; RoleCode, RoleName and Description left as
        ''' Nothing are omitted from the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigRoles", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddConfigRoles(ByVal ConfigID As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal Description As String, ByVal Release As Integer) As Integer
            ' Array order must follow the signature: ConfigID, RoleCode, RoleName, Description,
            ' Release.
            Dim results() As Object = Me.Invoke("AddConfigRoles", New Object() {ConfigID, RoleCode, RoleName, Description, Release})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginAddConfigRoles(ByVal ConfigID As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal Description As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddConfigRoles", New Object() {ConfigID, RoleCode, RoleName, Description, Release}, callback, asyncState)
        End Function
        
        Public Function EndAddConfigRoles(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Same ByRef pattern as SaveAllConfigPages: the array goes out as one parameter and is
        ''' replaced by the one in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigRoles", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllConfigRoles(ByRef objConfigRoles() As beldaVan.Transport.ConfigRoles) As Integer
            Dim results() As Object = Me.Invoke("SaveAllConfigRoles", New Object() {objConfigRoles})
            ' Slot 1 holds the returned role array; it is assigned before the Integer in slot 0 is
            ' returned.
            objConfigRoles = CType(results(1),beldaVan.Transport.ConfigRoles())
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' ByVal, because the returned array only becomes available through EndSaveAllConfigRoles.
        ''' </summary>
        Public Function BeginSaveAllConfigRoles(ByVal objConfigRoles() As beldaVan.Transport.ConfigRoles, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllConfigRoles", New Object() {objConfigRoles}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pass a variable to objConfigRoles to receive the returned array.
        ''' </summary>
        Public Function EndSaveAllConfigRoles(ByVal asyncResult As System.IAsyncResult, ByRef objConfigRoles() As beldaVan.Transport.ConfigRoles) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            objConfigRoles = CType(results(1),beldaVan.Transport.ConfigRoles())
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Nullable in both directions: Nothing is sent as nil, and a nil reply sets ConfigRoles to
        ''' Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigRoles", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveConfigRoles(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef ConfigRoles As beldaVan.Transport.ConfigRoles) As Integer
            Dim results() As Object = Me.Invoke("SaveConfigRoles", New Object() {ConfigRoles})
            ' Overwrites the caller's ConfigRoles with the deserialized reply object.
            ConfigRoles = CType(results(1),beldaVan.Transport.ConfigRoles)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Pairs with EndSaveConfigRoles, whose ByRef argument receives the returned object.
        ''' </summary>
        Public Function BeginSaveConfigRoles(ByVal ConfigRoles As beldaVan.Transport.ConfigRoles, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveConfigRoles", New Object() {ConfigRoles}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The value held in ConfigRoles before this call is discarded.
        ''' </summary>
        Public Function EndSaveConfigRoles(ByVal asyncResult As System.IAsyncResult, ByRef ConfigRoles As beldaVan.Transport.ConfigRoles) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ConfigRoles = CType(results(1),beldaVan.Transport.ConfigRoles)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Key first, then every role field; no field can be left out, so an update sends the full
        ''' record.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigRoles", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateConfigRoles(ByVal IDConfigRoles As Integer, ByVal ConfigID As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal Description As String, ByVal Release As Integer) As Boolean
            ' Six values in signature order; keep this array aligned with the parameter list
            ' above.
            Dim results() As Object = Me.Invoke("UpdateConfigRoles", New Object() {IDConfigRoles, ConfigID, RoleCode, RoleName, Description, Release})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Mirrors UpdateConfigRoles argument for argument, followed by callback and asyncState.
        ''' </summary>
        Public Function BeginUpdateConfigRoles(ByVal IDConfigRoles As Integer, ByVal ConfigID As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal Description As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateConfigRoles", New Object() {IDConfigRoles, ConfigID, RoleCode, RoleName, Description, Release}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Boolean from the reply; a Nothing slot would convert to False.
        ''' </summary>
        Public Function EndUpdateConfigRoles(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
    End Class
    
End Namespace
