' Client proxy through which the program calls a SOAP service that manages module links, module
' lists, modules and module definitions, plus a ping and a root-directory query. Each operation
' packs its arguments into an Object array in signature order and passes it, with the operation's
' name, to the inherited Invoke or BeginInvoke. The first element of the returned array is then
' cast to the declared result type. The Save operations also round-trip their argument: the
' service's copy comes back as the second array element and replaces the caller's reference. The
' class declares no fields, so calls share only the Url and other settings held by the inherited
' protocol object, and an End call needs the IAsyncResult from the matching Begin call.
Namespace ModulesWS
''' <summary>
''' Proxy for the modules service. Each operation comes in three forms: a blocking call, a Begin
''' method that starts the same request without waiting, and an End method that collects its result.
''' The XmlInclude attributes register MarshalByRefObject and beldaVan.Transport.Base with the XML
''' serializer. Without them, a value of one of these types placed where a more general type is
''' declared fails to serialize at run time.
''' </summary>
<System.Web.Services.WebServiceBindingAttribute(Name:="ModulesSoap", [Namespace]:="http://tempuri.org/services/modules"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlInclude(GetType(System.MarshalByRefObject)), _
 System.Xml.Serialization.XmlInclude(GetType(beldaVan.Transport.Base))> _
Public Class ModulesWse
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    Public Sub New()
        MyBase.New()
        ' The endpoint comes from the appSettings key "ModulesWS.ModulesWse". The If operator
        ' falls back to the localhost address only when AppSettings returns Nothing, which happens
        ' when the key is absent; a key that is present is used exactly as written. Because Url is
        ' assigned only here, every later call on this instance goes to that endpoint unless a
        ' caller changes Url first.
        Me.Url = If(System.Configuration.ConfigurationManager.AppSettings("ModulesWS.ModulesWse"), "http://localhost/services/Modules.asmx")
    End Sub

    ''' <summary>
    ''' Invoke finds this attribute through the method name it is given, so the string
    ''' "DeleteModuleLink" in the body must stay equal to this method's name. The SOAPAction and the
    ''' request and response namespaces must match what the service expects. With Literal use and
    ''' Wrapped style, the arguments travel inside one element named after the operation, each as a
    ''' child element named after its parameter.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/DeleteModuleLink", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function DeleteModuleLink(ByVal IDModuleLink As Integer) As Boolean
        ' The serializer pairs array positions with the parameters declared above, so the array
        ' must list the values in signature order.
        Dim results() As Object = Me.Invoke("DeleteModuleLink", New Object() {IDModuleLink})
        ' For this Boolean result, results(0) holds the deserialized return element. If it were
        ' Nothing, CType would give False instead of throwing, because VB converts Nothing to a
        ' value type's default.
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Has no SOAP attribute of its own: BeginInvoke looks up the metadata on the blocking
    ''' DeleteModuleLink by the same name string. The callback, if given, runs when the response
    ''' arrives, and asyncState comes back through the returned IAsyncResult.
    ''' </summary>
    Public Function BeginDeleteModuleLink(ByVal IDModuleLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DeleteModuleLink", New Object() {IDModuleLink}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Must receive the IAsyncResult that BeginDeleteModuleLink returned on this same proxy.
    ''' EndInvoke waits if the request is still running and rethrows any failure of the call here,
    ''' not in the callback.
    ''' </summary>
    Public Function EndDeleteModuleLink(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Six positional arguments, where AltTitle is the only String. The Integer that comes back is
    ''' whatever the service returns for the add; nothing on the client interprets it.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/AddModuleLink", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function AddModuleLink(ByVal ModulesID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal ModuleListID As Integer) As Integer
        ' Sort and Release are both Integer, so swapping them in this array would still compile.
        ' Each value would then go out under the other's element name, for example Sort=5 and
        ' Release=1 would reach the service as Sort=1 and Release=5.
        Dim results() As Object = Me.Invoke("AddModuleLink", New Object() {ModulesID, TreeItemID, AltTitle, Sort, Release, ModuleListID})
        ' The Integer return value is the only entry read from results.
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Takes the same six values as AddModuleLink, followed by the callback and state; the array
    ''' must keep the same order as in the blocking form.
    ''' </summary>
    Public Function BeginAddModuleLink(ByVal ModulesID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal ModuleListID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddModuleLink", New Object() {ModulesID, TreeItemID, AltTitle, Sort, Release, ModuleListID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the same Integer the blocking AddModuleLink would have returned for identical
    ''' arguments.
    ''' </summary>
    Public Function EndAddModuleLink(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The array is declared ByRef, so the response carries an out element next to the return
    ''' value, and Invoke therefore returns two entries.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/SaveAllModuleLink", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function SaveAllModuleLink(ByRef objModuleLink() As beldaVan.Transport.ModuleLink) As Integer
        Dim results() As Object = Me.Invoke("SaveAllModuleLink", New Object() {objModuleLink})
        ' results(1) is the array sent back by the service. Assigning it through the ByRef
        ' parameter rebinds the caller's variable, so a caller that passed arr with three items
        ' afterwards holds whatever array came back, and other references to the old array still
        ' see the old contents.
        objModuleLink = CType(results(1), beldaVan.Transport.ModuleLink())
        ' The return value stays at index 0, and the out array follows it at index 1.
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The array goes ByVal here because nothing can be written back before the response arrives.
    ''' The updated array is delivered later through the ByRef parameter of EndSaveAllModuleLink.
    ''' </summary>
    Public Function BeginSaveAllModuleLink(ByVal objModuleLink() As beldaVan.Transport.ModuleLink, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveAllModuleLink", New Object() {objModuleLink}, callback, asyncState)
    End Function

    ''' <summary>
    ''' To receive the service's copy, pass a variable ByRef. The array handed to
    ''' BeginSaveAllModuleLink is not replaced, so a caller that skips this parameter keeps only its
    ''' pre-save data.
    ''' </summary>
    Public Function EndSaveAllModuleLink(ByVal asyncResult As System.IAsyncResult, ByRef objModuleLink() As beldaVan.Transport.ModuleLink) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        objModuleLink = CType(results(1), beldaVan.Transport.ModuleLink())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' IsNullable:=True makes a Nothing argument travel as an explicit nil element instead of being
    ''' left out of the request. The ByRef parameter is both sent and received, as in
    ''' SaveAllModuleLink but for a single object.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/SaveModuleLink", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function SaveModuleLink(<System.Xml.Serialization.XmlElement(IsNullable:=True)> ByRef ModuleLink As beldaVan.Transport.ModuleLink) As Integer
        Dim results() As Object = Me.Invoke("SaveModuleLink", New Object() {ModuleLink})
        ' Replaces the caller's ModuleLink with the object deserialized from the response. Fields
        ' set by the service are visible only through this new reference, not through the object
        ' that was passed in.
        ModuleLink = CType(results(1), beldaVan.Transport.ModuleLink)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The single object is passed ByVal; its updated copy arrives through EndSaveModuleLink.
    ''' </summary>
    Public Function BeginSaveModuleLink(ByVal ModuleLink As beldaVan.Transport.ModuleLink, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveModuleLink", New Object() {ModuleLink}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Reads the out value at index 1 and the Integer at index 0, in the same way as the blocking
    ''' SaveModuleLink.
    ''' </summary>
    Public Function EndSaveModuleLink(ByVal asyncResult As System.IAsyncResult, ByRef ModuleLink As beldaVan.Transport.ModuleLink) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ModuleLink = CType(results(1), beldaVan.Transport.ModuleLink)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Seven arguments: IDModuleLink first, then the same six that AddModuleLink takes, in the same
    ''' order. A Boolean is read back instead of an Integer.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/UpdateModuleLink", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function UpdateModuleLink(ByVal IDModuleLink As Integer, ByVal ModulesID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal ModuleListID As Integer) As Boolean
        ' IDModuleLink must stay at position 0. Every later value is shifted one place compared
        ' with the AddModuleLink array, so copying that array line here without the extra ID would
        ' misalign all seven elements.
        Dim results() As Object = Me.Invoke("UpdateModuleLink", New Object() {IDModuleLink, ModulesID, TreeItemID, AltTitle, Sort, Release, ModuleListID})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Argument order matches UpdateModuleLink exactly, followed by the callback and state.
    ''' </summary>
    Public Function BeginUpdateModuleLink(ByVal IDModuleLink As Integer, ByVal ModulesID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal ModuleListID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdateModuleLink", New Object() {IDModuleLink, ModulesID, TreeItemID, AltTitle, Sort, Release, ModuleListID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' The result is cast to Boolean in the same way as in UpdateModuleLink; a Nothing result would
    ''' likewise become False.
    ''' </summary>
    Public Function EndUpdateModuleLink(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Sends only the link id and reads back an Integer, which the client passes on without
    ''' checking it.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/FlipModuleLinkRelease", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function FlipModuleLinkRelease(ByVal IDModuleLink As Integer) As Integer
        ' A one-element array carrying the id; there are no other arguments to keep in order.
        Dim results() As Object = Me.Invoke("FlipModuleLinkRelease", New Object() {IDModuleLink})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Asynchronous start of FlipModuleLinkRelease; the metadata is found through the name string,
    ''' so both must stay spelled alike.
    ''' </summary>
    Public Function BeginFlipModuleLinkRelease(ByVal IDModuleLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("FlipModuleLinkRelease", New Object() {IDModuleLink}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer from index 0 of the completed call's results.
    ''' </summary>
    Public Function EndFlipModuleLinkRelease(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Takes a single id and reads back an Integer; what that number means is decided by the
    ''' service, not by this proxy.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/CopyModuleLink", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function CopyModuleLink(ByVal IDModuleLink As Integer) As Integer
        ' Same one-element array shape as the delete and flip calls for links; only the operation
        ' name differs.
        Dim results() As Object = Me.Invoke("CopyModuleLink", New Object() {IDModuleLink})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Starts CopyModuleLink without blocking; pair it with EndCopyModuleLink.
    ''' </summary>
    Public Function BeginCopyModuleLink(ByVal IDModuleLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CopyModuleLink", New Object() {IDModuleLink}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Collects the Integer that CopyModuleLink would have returned.
    ''' </summary>
    Public Function EndCopyModuleLink(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Takes no arguments and returns a whole DataSet.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetModuleLinkDS", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetModuleLinkDS() As System.Data.DataSet
        ' New Object(-1) {} is an empty array with upper bound -1 and zero elements, so the
        ' wrapped request element carries no children.
        Dim results() As Object = Me.Invoke("GetModuleLinkDS", New Object(-1) {})
        ' The DataSet is rebuilt on the client from the response. For a reference type, CType lets
        ' Nothing through unchanged, so callers must check for it before touching Tables.
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' The empty argument array is built again here, so both forms send the same request shape.
    ''' </summary>
    Public Function BeginGetModuleLinkDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetModuleLinkDS", New Object(-1) {}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet from the finished call, with the same Nothing handling as the blocking
    ''' form.
    ''' </summary>
    Public Function EndGetModuleLinkDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Typed counterpart of GetModuleLinkDS with the same empty argument list, returning an array
    ''' of beldaVan.Transport.ModuleLink instead of a DataSet.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetModuleLinkOBJ", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetModuleLinkOBJ() As beldaVan.Transport.ModuleLink()
        Dim results() As Object = Me.Invoke("GetModuleLinkOBJ", New Object(-1) {})
        ' CType on an array is a reference cast with no per-element conversion. If results(0) is
        ' not a ModuleLink array it throws InvalidCastException, and Nothing passes through as
        ' Nothing.
        Return CType(results(0), beldaVan.Transport.ModuleLink())
    End Function

    ''' <summary>
    ''' Begins GetModuleLinkOBJ; the typed array is available only after EndGetModuleLinkOBJ.
    ''' </summary>
    Public Function BeginGetModuleLinkOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetModuleLinkOBJ", New Object(-1) {}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Casts the completed result to the ModuleLink array type in the same way as the blocking
    ''' call.
    ''' </summary>
    Public Function EndGetModuleLinkOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ModuleLink()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.ModuleLink())
    End Function

    ''' <summary>
    ''' Takes one link id and returns a DataSet, unlike GetModuleLinkDS, which takes nothing.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetSingleModuleLinkDS", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetSingleModuleLinkDS(ByVal IDModuleLink As Integer) As System.Data.DataSet
        ' The id is the only argument sent.
        Dim results() As Object = Me.Invoke("GetSingleModuleLinkDS", New Object() {IDModuleLink})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Starts GetSingleModuleLinkDS with the given id.
    ''' </summary>
    Public Function BeginGetSingleModuleLinkDS(ByVal IDModuleLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleModuleLinkDS", New Object() {IDModuleLink}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet from the finished request, possibly Nothing.
    ''' </summary>
    Public Function EndGetSingleModuleLinkDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' The return attribute names the response element "ModuleLink" and marks it nullable, so a nil
    ''' element from the service comes back as Nothing rather than an empty object.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetSingleModuleLinkOBJ", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetSingleModuleLinkOBJ(ByVal IDModuleLink As Integer) As <System.Xml.Serialization.XmlElementAttribute("ModuleLink", IsNullable:=True)> beldaVan.Transport.ModuleLink
        Dim results() As Object = Me.Invoke("GetSingleModuleLinkOBJ", New Object() {IDModuleLink})
        ' A nil response element yields Nothing here, so callers must test the result before
        ' reading its members.
        Return CType(results(0), beldaVan.Transport.ModuleLink)
    End Function

    ''' <summary>
    ''' Starts GetSingleModuleLinkOBJ; the nullable return mapping comes from the blocking method's
    ''' attribute, which BeginInvoke finds by name.
    ''' </summary>
    Public Function BeginGetSingleModuleLinkOBJ(ByVal IDModuleLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleModuleLinkOBJ", New Object() {IDModuleLink}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Like the blocking form, this can return Nothing when the service answers with a nil element.
    ''' </summary>
    Public Function EndGetSingleModuleLinkOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ModuleLink
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.ModuleLink)
    End Function

    ''' <summary>
    ''' First of the module-list operations, which mirror the link set: delete by id with a Boolean
    ''' result. The list set has no flip-release operation.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/DeleteModuleList", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function DeleteModuleList(ByVal IDModuleList As Integer) As Boolean
        ' The list id travels as the single wrapped child element.
        Dim results() As Object = Me.Invoke("DeleteModuleList", New Object() {IDModuleList})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Starts DeleteModuleList; collect the result with EndDeleteModuleList.
    ''' </summary>
    Public Function BeginDeleteModuleList(ByVal IDModuleList As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DeleteModuleList", New Object() {IDModuleList}, callback, asyncState)
    End Function

    ''' <summary>
    ''' A Nothing result would become False here, just as in the blocking form.
    ''' </summary>
    Public Function EndDeleteModuleList(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Fourteen arguments, with CreatedDate as a Date that the XML serializer writes as an
    ''' xs:dateTime value and ShowPaging as the only Boolean.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/AddModuleList", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function AddModuleList(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ListType As Integer, _
        ByVal ShowPaging As Boolean, ByVal KeyValue As String, ByVal StartItemID As Integer, ByVal ListTypeID As Integer, ByVal ListFocus As Integer, ByVal iName As String, ByVal igFilter As Integer) As Integer
        ' ListType is the 7th element and ListTypeID the 11th, and both are Integer. The compiler
        ' would not catch them being exchanged, and the service would simply receive each under
        ' the wrong element name.
        Dim results() As Object = Me.Invoke("AddModuleList", New Object() {CreatedByUsersID, CreatedDate, Title, PortalID, Filter, numElements, ListType, ShowPaging, KeyValue, StartItemID, ListTypeID, ListFocus, iName, igFilter})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The callback and state come after the fourteen list values; the value array must match
    ''' AddModuleList's order.
    ''' </summary>
    Public Function BeginAddModuleList(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ListType As Integer, _
        ByVal ShowPaging As Boolean, ByVal KeyValue As String, ByVal StartItemID As Integer, ByVal ListTypeID As Integer, ByVal ListFocus As Integer, ByVal iName As String, ByVal igFilter As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddModuleList", New Object() {CreatedByUsersID, CreatedDate, Title, PortalID, Filter, numElements, ListType, ShowPaging, KeyValue, StartItemID, ListTypeID, ListFocus, iName, igFilter}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer from index 0 of the completed AddModuleList call.
    ''' </summary>
    Public Function EndAddModuleList(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Sends a ModuleList array and receives the service's version back through the ByRef
    ''' parameter, as SaveAllModuleLink does for links.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/SaveAllModuleList", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function SaveAllModuleList(ByRef objModuleList() As beldaVan.Transport.ModuleList) As Integer
        ' The array is wrapped as the single argument. It goes out as one array element, not as
        ' separate arguments.
        Dim results() As Object = Me.Invoke("SaveAllModuleList", New Object() {objModuleList})
        ' Rebinds the caller's variable to the returned array from index 1, so a caller that
        ' passed arr afterwards holds whatever array came back.
        objModuleList = CType(results(1), beldaVan.Transport.ModuleList())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' ByVal here; the saved array comes back through EndSaveAllModuleList.
    ''' </summary>
    Public Function BeginSaveAllModuleList(ByVal objModuleList() As beldaVan.Transport.ModuleList, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveAllModuleList", New Object() {objModuleList}, callback, asyncState)
    End Function

    ''' <summary>
    ''' The ByRef parameter receives the array from index 1 of the completed call.
    ''' </summary>
    Public Function EndSaveAllModuleList(ByVal asyncResult As System.IAsyncResult, ByRef objModuleList() As beldaVan.Transport.ModuleList) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        objModuleList = CType(results(1), beldaVan.Transport.ModuleList())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' A Nothing ModuleList is sent as a nil element because of IsNullable:=True, and the parameter
    ''' is overwritten with the service's copy on return.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/SaveModuleList", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function SaveModuleList(<System.Xml.Serialization.XmlElement(IsNullable:=True)> ByRef ModuleList As beldaVan.Transport.ModuleList) As Integer
        ' One object wrapped as the only argument.
        Dim results() As Object = Me.Invoke("SaveModuleList", New Object() {ModuleList})
        ' After this assignment, the caller's ModuleList variable refers to the deserialized
        ' response object, not to the instance it passed.
        ModuleList = CType(results(1), beldaVan.Transport.ModuleList)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Begins SaveModuleList; the returned object is read in EndSaveModuleList.
    ''' </summary>
    Public Function BeginSaveModuleList(ByVal ModuleList As beldaVan.Transport.ModuleList, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveModuleList", New Object() {ModuleList}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Fills the ByRef ModuleList from index 1 and returns the Integer from index 0.
    ''' </summary>
    Public Function EndSaveModuleList(ByVal asyncResult As System.IAsyncResult, ByRef ModuleList As beldaVan.Transport.ModuleList) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ModuleList = CType(results(1), beldaVan.Transport.ModuleList)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Fifteen arguments: IDModuleList first, then the fourteen that AddModuleList takes, in the
    ''' same order.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/UpdateModuleList", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function UpdateModuleList(ByVal IDModuleList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ListType As Integer, _
        ByVal ShowPaging As Boolean, ByVal KeyValue As String, ByVal StartItemID As Integer, ByVal ListTypeID As Integer, ByVal ListFocus As Integer, ByVal iName As String, ByVal igFilter As Integer) As Boolean
        ' Because every position is shifted by one compared with AddModuleList, CreatedDate sits
        ' at index 2 here and at index 1 there.
        Dim results() As Object = Me.Invoke("UpdateModuleList", New Object() {IDModuleList, CreatedByUsersID, CreatedDate, Title, PortalID, Filter, numElements, ListType, ShowPaging, KeyValue, StartItemID, ListTypeID, ListFocus, iName, igFilter})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' The order matches UpdateModuleList, followed by the callback and state.
    ''' </summary>
    Public Function BeginUpdateModuleList(ByVal IDModuleList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ListType As Integer, _
        ByVal ShowPaging As Boolean, ByVal KeyValue As String, ByVal StartItemID As Integer, ByVal ListTypeID As Integer, ByVal ListFocus As Integer, ByVal iName As String, ByVal igFilter As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdateModuleList", New Object() {IDModuleList, CreatedByUsersID, CreatedDate, Title, PortalID, Filter, numElements, ListType, ShowPaging, KeyValue, StartItemID, ListTypeID, ListFocus, iName, igFilter}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Boolean result, with Nothing becoming False.
    ''' </summary>
    Public Function EndUpdateModuleList(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Single list id in, Integer out.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/CopyModuleList", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function CopyModuleList(ByVal IDModuleList As Integer) As Integer
        ' One-element array holding the list id.
        Dim results() As Object = Me.Invoke("CopyModuleList", New Object() {IDModuleList})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Starts CopyModuleList asynchronously.
    ''' </summary>
    Public Function BeginCopyModuleList(ByVal IDModuleList As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CopyModuleList", New Object() {IDModuleList}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer from the finished CopyModuleList call.
    ''' </summary>
    Public Function EndCopyModuleList(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Parameterless listing of module lists as a DataSet.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetModuleListDS", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetModuleListDS() As System.Data.DataSet
        ' Empty argument array, so the request element has no children.
        Dim results() As Object = Me.Invoke("GetModuleListDS", New Object(-1) {})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Begins GetModuleListDS with no arguments besides the callback and state.
    ''' </summary>
    Public Function BeginGetModuleListDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetModuleListDS", New Object(-1) {}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet, or Nothing if the response carried none.
    ''' </summary>
    Public Function EndGetModuleListDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Typed form of GetModuleListDS, returning ModuleList objects.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetModuleListOBJ", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetModuleListOBJ() As beldaVan.Transport.ModuleList()
        Dim results() As Object = Me.Invoke("GetModuleListOBJ", New Object(-1) {})
        ' A reference cast of the whole array; an unexpected response type surfaces here as
        ' InvalidCastException.
        Return CType(results(0), beldaVan.Transport.ModuleList())
    End Function

    ''' <summary>
    ''' Starts GetModuleListOBJ.
    ''' </summary>
    Public Function BeginGetModuleListOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetModuleListOBJ", New Object(-1) {}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Casts the completed result to ModuleList() in the same way as the blocking form.
    ''' </summary>
    Public Function EndGetModuleListOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ModuleList()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.ModuleList())
    End Function

    ''' <summary>
    ''' Fetches one module list by id as a DataSet.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetSingleModuleListDS", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetSingleModuleListDS(ByVal IDModuleList As Integer) As System.Data.DataSet
        ' The id is the only element in the argument array.
        Dim results() As Object = Me.Invoke("GetSingleModuleListDS", New Object() {IDModuleList})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Starts GetSingleModuleListDS for the given id.
    ''' </summary>
    Public Function BeginGetSingleModuleListDS(ByVal IDModuleList As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleModuleListDS", New Object() {IDModuleList}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet produced by the finished request.
    ''' </summary>
    Public Function EndGetSingleModuleListDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' The response element is named "ModuleList" and is nullable, so a nil answer becomes Nothing.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetSingleModuleListOBJ", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetSingleModuleListOBJ(ByVal IDModuleList As Integer) As <System.Xml.Serialization.XmlElementAttribute("ModuleList", IsNullable:=True)> beldaVan.Transport.ModuleList
        Dim results() As Object = Me.Invoke("GetSingleModuleListOBJ", New Object() {IDModuleList})
        ' Can return Nothing, so callers must check before dereferencing.
        Return CType(results(0), beldaVan.Transport.ModuleList)
    End Function

    ''' <summary>
    ''' Begins GetSingleModuleListOBJ; the nullable mapping again comes from the blocking method's
    ''' attributes.
    ''' </summary>
    Public Function BeginGetSingleModuleListOBJ(ByVal IDModuleList As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleModuleListOBJ", New Object() {IDModuleList}, callback, asyncState)
    End Function

    ''' <summary>
    ''' May return Nothing, like the blocking form.
    ''' </summary>
    Public Function EndGetSingleModuleListOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ModuleList
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.ModuleList)
    End Function

    ''' <summary>
    ''' Module operations start here and follow the same delete, add, save, update, flip, copy and
    ''' get pattern as links. The delete takes IDModules and returns a Boolean.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/DeleteModules", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function DeleteModules(ByVal IDModules As Integer) As Boolean
        ' Only the module id is sent.
        Dim results() As Object = Me.Invoke("DeleteModules", New Object() {IDModules})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Starts DeleteModules; pair it with EndDeleteModules.
    ''' </summary>
    Public Function BeginDeleteModules(ByVal IDModules As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DeleteModules", New Object() {IDModules}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Boolean from index 0, where Nothing becomes False.
    ''' </summary>
    Public Function EndDeleteModules(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Twenty-nine arguments. Some yes-or-no looking values are Integer (ShowMobile, Collapsible,
    ''' Movable) while others are Boolean (TitleVisible, SingleItem), and each type must match the
    ''' one the service declares for that element.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/AddModules", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function AddModules(ByVal FacesID As Integer, ByVal ModuleDefID As Integer, ByVal ModuleOrder As Integer, ByVal PaneName As String, ByVal ModuleTitle As String, ByVal AuthorizedEditRoles As String, ByVal CacheTime As Integer, _
        ByVal ShowMobile As Integer, ByVal ModuleImage As String, ByVal ElementID As Integer, ByVal AuthorizedViewRoles As String, ByVal ModuleImgTitle As String, ByVal ModuleImgBody As String, ByVal ModuleAlign As Integer, ByVal TitleVisible As Boolean, ByVal cssTitle As String, ByVal cssBody As String, ByVal hrSep As Integer, _
        ByVal ModItemID As Integer, ByVal SingleItem As Boolean, ByVal ModuleWidth As String, ByVal ModuleHeight As String, ByVal Release As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Collapsible As Integer, ByVal Movable As Integer, ByVal WrapperSrc As String, ByVal ModuleVAlign As Integer) As Integer
        ' AuthorizedEditRoles is the 6th element and AuthorizedViewRoles the 11th, and both are
        ' String. ModuleWidth and ModuleHeight sit side by side at the 21st and 22nd places.
        ' Exchanging either pair compiles but sends each value under the other's name.
        Dim results() As Object = Me.Invoke("AddModules", New Object() {FacesID, ModuleDefID, ModuleOrder, PaneName, ModuleTitle, AuthorizedEditRoles, CacheTime, ShowMobile, ModuleImage, ElementID, AuthorizedViewRoles, ModuleImgTitle, ModuleImgBody, ModuleAlign, TitleVisible, cssTitle, cssBody, hrSep, ModItemID, SingleItem, ModuleWidth, ModuleHeight, Release, CreatedByUsersID, CreatedDate, Collapsible, Movable, WrapperSrc, ModuleVAlign})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The callback and state follow the twenty-nine module values, which must stay in AddModules
    ''' order.
    ''' </summary>
    Public Function BeginAddModules(ByVal FacesID As Integer, ByVal ModuleDefID As Integer, ByVal ModuleOrder As Integer, ByVal PaneName As String, ByVal ModuleTitle As String, ByVal AuthorizedEditRoles As String, ByVal CacheTime As Integer, _
        ByVal ShowMobile As Integer, ByVal ModuleImage As String, ByVal ElementID As Integer, ByVal AuthorizedViewRoles As String, ByVal ModuleImgTitle As String, ByVal ModuleImgBody As String, ByVal ModuleAlign As Integer, ByVal TitleVisible As Boolean, ByVal cssTitle As String, ByVal cssBody As String, ByVal hrSep As Integer, _
        ByVal ModItemID As Integer, ByVal SingleItem As Boolean, ByVal ModuleWidth As String, ByVal ModuleHeight As String, ByVal Release As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Collapsible As Integer, ByVal Movable As Integer, ByVal WrapperSrc As String, ByVal ModuleVAlign As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddModules", New Object() {FacesID, ModuleDefID, ModuleOrder, PaneName, ModuleTitle, AuthorizedEditRoles, CacheTime, ShowMobile, ModuleImage, ElementID, AuthorizedViewRoles, ModuleImgTitle, ModuleImgBody, ModuleAlign, TitleVisible, cssTitle, cssBody, hrSep, ModItemID, SingleItem, ModuleWidth, ModuleHeight, Release, CreatedByUsersID, CreatedDate, Collapsible, Movable, WrapperSrc, ModuleVAlign}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer from the completed AddModules call.
    ''' </summary>
    Public Function EndAddModules(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Round-trips an array of Modules objects: sent as one argument, and replaced on return by the
    ''' array at index 1.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/SaveAllModules", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function SaveAllModules(ByRef objModules() As beldaVan.Transport.Modules) As Integer
        ' The whole array goes out as a single element of the argument array.
        Dim results() As Object = Me.Invoke("SaveAllModules", New Object() {objModules})
        ' Rebinds the caller's variable to the service's returned array.
        objModules = CType(results(1), beldaVan.Transport.Modules())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' ByVal, because the returned array can only be delivered by EndSaveAllModules.
    ''' </summary>
    Public Function BeginSaveAllModules(ByVal objModules() As beldaVan.Transport.Modules, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveAllModules", New Object() {objModules}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Writes the returned Modules array into the ByRef parameter and returns the Integer.
    ''' </summary>
    Public Function EndSaveAllModules(ByVal asyncResult As System.IAsyncResult, ByRef objModules() As beldaVan.Transport.Modules) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        objModules = CType(results(1), beldaVan.Transport.Modules())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' IsNullable:=True lets a Nothing Modules go out as a nil element. The parameter is replaced
    ''' with the response object.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/SaveModules", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function SaveModules(<System.Xml.Serialization.XmlElement(IsNullable:=True)> ByRef Modules As beldaVan.Transport.Modules) As Integer
        ' The single Modules object is the only argument.
        Dim results() As Object = Me.Invoke("SaveModules", New Object() {Modules})
        ' The caller's variable now refers to the deserialized response object, not the one it
        ' passed in.
        Modules = CType(results(1), beldaVan.Transport.Modules)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Starts SaveModules; the saved object comes back through EndSaveModules.
    ''' </summary>
    Public Function BeginSaveModules(ByVal Modules As beldaVan.Transport.Modules, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveModules", New Object() {Modules}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Reads the returned Modules at index 1 and the Integer at index 0.
    ''' </summary>
    Public Function EndSaveModules(ByVal asyncResult As System.IAsyncResult, ByRef Modules As beldaVan.Transport.Modules) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Modules = CType(results(1), beldaVan.Transport.Modules)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Thirty arguments: IDModules first, then the twenty-nine that AddModules takes, in the same
    ''' order.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/UpdateModules", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function UpdateModules(ByVal IDModules As Integer, ByVal FacesID As Integer, ByVal ModuleDefID As Integer, ByVal ModuleOrder As Integer, ByVal PaneName As String, ByVal ModuleTitle As String, ByVal AuthorizedEditRoles As String, ByVal CacheTime As Integer, _
        ByVal ShowMobile As Integer, ByVal ModuleImage As String, ByVal ElementID As Integer, ByVal AuthorizedViewRoles As String, ByVal ModuleImgTitle As String, ByVal ModuleImgBody As String, ByVal ModuleAlign As Integer, ByVal TitleVisible As Boolean, ByVal cssTitle As String, ByVal cssBody As String, ByVal hrSep As Integer, ByVal ModItemID As Integer, _
        ByVal SingleItem As Boolean, ByVal ModuleWidth As String, ByVal ModuleHeight As String, ByVal Release As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Collapsible As Integer, ByVal Movable As Integer, ByVal WrapperSrc As String, ByVal ModuleVAlign As Integer) As Boolean
        ' Every value after IDModules is one place later than in the AddModules array, so
        ' ModuleVAlign ends at index 29 here instead of 28.
        Dim results() As Object = Me.Invoke("UpdateModules", New Object() {IDModules, FacesID, ModuleDefID, ModuleOrder, PaneName, ModuleTitle, AuthorizedEditRoles, CacheTime, ShowMobile, ModuleImage, ElementID, AuthorizedViewRoles, ModuleImgTitle, ModuleImgBody, ModuleAlign, TitleVisible, cssTitle, cssBody, hrSep, ModItemID, SingleItem, ModuleWidth, ModuleHeight, Release, CreatedByUsersID, CreatedDate, Collapsible, Movable, WrapperSrc, ModuleVAlign})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Same thirty values as UpdateModules, then the callback and state.
    ''' </summary>
    Public Function BeginUpdateModules(ByVal IDModules As Integer, ByVal FacesID As Integer, ByVal ModuleDefID As Integer, ByVal ModuleOrder As Integer, ByVal PaneName As String, ByVal ModuleTitle As String, ByVal AuthorizedEditRoles As String, ByVal CacheTime As Integer, _
        ByVal ShowMobile As Integer, ByVal ModuleImage As String, ByVal ElementID As Integer, ByVal AuthorizedViewRoles As String, ByVal ModuleImgTitle As String, ByVal ModuleImgBody As String, ByVal ModuleAlign As Integer, ByVal TitleVisible As Boolean, ByVal cssTitle As String, ByVal cssBody As String, ByVal hrSep As Integer, ByVal ModItemID As Integer, _
        ByVal SingleItem As Boolean, ByVal ModuleWidth As String, ByVal ModuleHeight As String, ByVal Release As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Collapsible As Integer, ByVal Movable As Integer, ByVal WrapperSrc As String, ByVal ModuleVAlign As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdateModules", New Object() {IDModules, FacesID, ModuleDefID, ModuleOrder, PaneName, ModuleTitle, AuthorizedEditRoles, CacheTime, ShowMobile, ModuleImage, ElementID, AuthorizedViewRoles, ModuleImgTitle, ModuleImgBody, ModuleAlign, TitleVisible, cssTitle, cssBody, hrSep, ModItemID, SingleItem, ModuleWidth, ModuleHeight, Release, CreatedByUsersID, CreatedDate, Collapsible, Movable, WrapperSrc, ModuleVAlign}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Boolean from the completed UpdateModules call.
    ''' </summary>
    Public Function EndUpdateModules(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Single module id in, Integer out; the pattern matches FlipModuleLinkRelease.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/FlipModulesRelease", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function FlipModulesRelease(ByVal IDModules As Integer) As Integer
        ' One-element argument array.
        Dim results() As Object = Me.Invoke("FlipModulesRelease", New Object() {IDModules})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Starts FlipModulesRelease without waiting.
    ''' </summary>
    Public Function BeginFlipModulesRelease(ByVal IDModules As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("FlipModulesRelease", New Object() {IDModules}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer from the finished call.
    ''' </summary>
    Public Function EndFlipModulesRelease(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Copies by module id and returns an Integer chosen by the service.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/CopyModules", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function CopyModules(ByVal IDModules As Integer) As Integer
        ' Only IDModules is sent.
        Dim results() As Object = Me.Invoke("CopyModules", New Object() {IDModules})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Begins CopyModules.
    ''' </summary>
    Public Function BeginCopyModules(ByVal IDModules As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CopyModules", New Object() {IDModules}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer from index 0.
    ''' </summary>
    Public Function EndCopyModules(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Unlike the link and list listings, this one takes a ConfigID argument that is sent with the
    ''' request.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetModulesDS", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetModulesDS(ByVal ConfigID As Integer) As System.Data.DataSet
        ' ConfigID is the single argument.
        Dim results() As Object = Me.Invoke("GetModulesDS", New Object() {ConfigID})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Starts GetModulesDS with the given ConfigID.
    ''' </summary>
    Public Function BeginGetModulesDS(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetModulesDS", New Object() {ConfigID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet, possibly Nothing.
    ''' </summary>
    Public Function EndGetModulesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Typed form of GetModulesDS, taking the same ConfigID and returning Modules objects.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetModulesOBJ", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetModulesOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.Modules()
        Dim results() As Object = Me.Invoke("GetModulesOBJ", New Object() {ConfigID})
        ' An array reference cast; a mismatched response type throws InvalidCastException here.
        Return CType(results(0), beldaVan.Transport.Modules())
    End Function

    ''' <summary>
    ''' Starts GetModulesOBJ for the ConfigID.
    ''' </summary>
    Public Function BeginGetModulesOBJ(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetModulesOBJ", New Object() {ConfigID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Casts the completed result to Modules().
    ''' </summary>
    Public Function EndGetModulesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Modules()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.Modules())
    End Function

    ''' <summary>
    ''' Fetches one module by IDModules as a DataSet.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetSingleModulesDS", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetSingleModulesDS(ByVal IDModules As Integer) As System.Data.DataSet
        ' Only the id is sent.
        Dim results() As Object = Me.Invoke("GetSingleModulesDS", New Object() {IDModules})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Begins GetSingleModulesDS.
    ''' </summary>
    Public Function BeginGetSingleModulesDS(ByVal IDModules As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleModulesDS", New Object() {IDModules}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet from the finished call.
    ''' </summary>
    Public Function EndGetSingleModulesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' The response element is named "Modules" and is nullable, so a nil answer comes back as
    ''' Nothing.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetSingleModulesOBJ", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetSingleModulesOBJ(ByVal IDModules As Integer) As <System.Xml.Serialization.XmlElementAttribute("Modules", IsNullable:=True)> beldaVan.Transport.Modules
        Dim results() As Object = Me.Invoke("GetSingleModulesOBJ", New Object() {IDModules})
        ' Callers must allow for Nothing here.
        Return CType(results(0), beldaVan.Transport.Modules)
    End Function

    ''' <summary>
    ''' Starts GetSingleModulesOBJ; the nullable return mapping comes from the blocking method found
    ''' by name.
    ''' </summary>
    Public Function BeginGetSingleModulesOBJ(ByVal IDModules As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleModulesOBJ", New Object() {IDModules}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Can return Nothing in the same way as the blocking form.
    ''' </summary>
    Public Function EndGetSingleModulesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Modules
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.Modules)
    End Function

    ''' <summary>
    ''' Module-definition operations start here; the delete takes IDModuleDef and returns a Boolean.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/DeleteModuleDef", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function DeleteModuleDef(ByVal IDModuleDef As Integer) As Boolean
        ' The definition id is the only argument.
        Dim results() As Object = Me.Invoke("DeleteModuleDef", New Object() {IDModuleDef})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Starts DeleteModuleDef.
    ''' </summary>
    Public Function BeginDeleteModuleDef(ByVal IDModuleDef As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DeleteModuleDef", New Object() {IDModuleDef}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Boolean, where Nothing becomes False.
    ''' </summary>
    Public Function EndDeleteModuleDef(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Twenty-five arguments. Release (6th) and ReleaseVal (25th) are separate Integers, each sent
    ''' under its own name, and mdGUID is passed as a String, not a Guid.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/AddModuleDef", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function AddModuleDef(ByVal PortalID As Integer, ByVal FriendlyName As String, ByVal DesktopSrc As String, ByVal EditSrc As String, ByVal MobileSrc As String, ByVal Release As Integer, ByVal CreatedDate As Date, ByVal OrderBy As String, ByVal TitleField As String, _
        ByVal PortalField As String, ByVal IDField As String, ByVal ConfigID As Integer, ByVal Description As String, ByVal MasterDefID As Integer, ByVal WhereField As String, ByVal FromField As String, ByVal defInternal As Boolean, ByVal defTabID As Integer, ByVal defElementsID As Integer, _
        ByVal defPortalID As Integer, ByVal mdGUID As String, ByVal RequirePack As Integer, ByVal ConfigTablesID As Integer, ByVal defType As Integer, ByVal ReleaseVal As Integer) As Integer
        ' PortalID comes first and defPortalID 20th, both Integer. Every one of the twenty-five
        ' positions must line up with the signature for the service to receive the intended
        ' values.
        Dim results() As Object = Me.Invoke("AddModuleDef", New Object() {PortalID, FriendlyName, DesktopSrc, EditSrc, MobileSrc, Release, CreatedDate, OrderBy, TitleField, PortalField, IDField, ConfigID, Description, MasterDefID, WhereField, FromField, defInternal, defTabID, defElementsID, defPortalID, mdGUID, RequirePack, ConfigTablesID, defType, ReleaseVal})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The callback and state follow the twenty-five definition values, which keep AddModuleDef
    ''' order.
    ''' </summary>
    Public Function BeginAddModuleDef(ByVal PortalID As Integer, ByVal FriendlyName As String, ByVal DesktopSrc As String, ByVal EditSrc As String, ByVal MobileSrc As String, ByVal Release As Integer, ByVal CreatedDate As Date, ByVal OrderBy As String, ByVal TitleField As String, _
        ByVal PortalField As String, ByVal IDField As String, ByVal ConfigID As Integer, ByVal Description As String, ByVal MasterDefID As Integer, ByVal WhereField As String, ByVal FromField As String, ByVal defInternal As Boolean, ByVal defTabID As Integer, ByVal defElementsID As Integer, _
        ByVal defPortalID As Integer, ByVal mdGUID As String, ByVal RequirePack As Integer, ByVal ConfigTablesID As Integer, ByVal defType As Integer, ByVal ReleaseVal As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddModuleDef", New Object() {PortalID, FriendlyName, DesktopSrc, EditSrc, MobileSrc, Release, CreatedDate, OrderBy, TitleField, PortalField, IDField, ConfigID, Description, MasterDefID, WhereField, FromField, defInternal, defTabID, defElementsID, defPortalID, mdGUID, RequirePack, ConfigTablesID, defType, ReleaseVal}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer from the completed AddModuleDef call.
    ''' </summary>
    Public Function EndAddModuleDef(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Sends a ModuleDef array and receives the service's version back through the ByRef parameter.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/SaveAllModuleDef", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function SaveAllModuleDef(ByRef objModuleDef() As beldaVan.Transport.ModuleDef) As Integer
        ' The array is wrapped as one argument.
        Dim results() As Object = Me.Invoke("SaveAllModuleDef", New Object() {objModuleDef})
        ' Rebinds the caller's array variable to the one returned at index 1.
        objModuleDef = CType(results(1), beldaVan.Transport.ModuleDef())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' ByVal; the returned array is obtained through EndSaveAllModuleDef.
    ''' </summary>
    Public Function BeginSaveAllModuleDef(ByVal objModuleDef() As beldaVan.Transport.ModuleDef, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveAllModuleDef", New Object() {objModuleDef}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Fills the ByRef ModuleDef array from index 1 and returns the Integer.
    ''' </summary>
    Public Function EndSaveAllModuleDef(ByVal asyncResult As System.IAsyncResult, ByRef objModuleDef() As beldaVan.Transport.ModuleDef) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        objModuleDef = CType(results(1), beldaVan.Transport.ModuleDef())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' A Nothing ModuleDef travels as a nil element, and the parameter is overwritten with the
    ''' service's copy.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/SaveModuleDef", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function SaveModuleDef(<System.Xml.Serialization.XmlElement(IsNullable:=True)> ByRef ModuleDef As beldaVan.Transport.ModuleDef) As Integer
        ' One object is the only argument.
        Dim results() As Object = Me.Invoke("SaveModuleDef", New Object() {ModuleDef})
        ' The caller's ModuleDef now refers to the deserialized response, not the instance it
        ' passed.
        ModuleDef = CType(results(1), beldaVan.Transport.ModuleDef)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Starts SaveModuleDef; the saved object comes back in EndSaveModuleDef.
    ''' </summary>
    Public Function BeginSaveModuleDef(ByVal ModuleDef As beldaVan.Transport.ModuleDef, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveModuleDef", New Object() {ModuleDef}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Reads the returned ModuleDef at index 1 and the Integer at index 0.
    ''' </summary>
    Public Function EndSaveModuleDef(ByVal asyncResult As System.IAsyncResult, ByRef ModuleDef As beldaVan.Transport.ModuleDef) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ModuleDef = CType(results(1), beldaVan.Transport.ModuleDef)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Twenty-six arguments: IDModuleDef first, then the twenty-five that AddModuleDef takes, in
    ''' the same order.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/UpdateModuleDef", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function UpdateModuleDef(ByVal IDModuleDef As Integer, ByVal PortalID As Integer, ByVal FriendlyName As String, ByVal DesktopSrc As String, ByVal EditSrc As String, ByVal MobileSrc As String, ByVal Release As Integer, ByVal CreatedDate As Date, ByVal OrderBy As String, ByVal TitleField As String, _
        ByVal PortalField As String, ByVal IDField As String, ByVal ConfigID As Integer, ByVal Description As String, ByVal MasterDefID As Integer, ByVal WhereField As String, ByVal FromField As String, ByVal defInternal As Boolean, ByVal defTabID As Integer, ByVal defElementsID As Integer, _
        ByVal defPortalID As Integer, ByVal mdGUID As String, ByVal RequirePack As Integer, ByVal ConfigTablesID As Integer, ByVal defType As Integer, ByVal ReleaseVal As Integer) As Boolean
        ' Every value after IDModuleDef sits one place later than in AddModuleDef, so ReleaseVal
        ' is at index 25 here.
        Dim results() As Object = Me.Invoke("UpdateModuleDef", New Object() {IDModuleDef, PortalID, FriendlyName, DesktopSrc, EditSrc, MobileSrc, Release, CreatedDate, OrderBy, TitleField, PortalField, IDField, ConfigID, Description, MasterDefID, WhereField, FromField, defInternal, defTabID, defElementsID, defPortalID, mdGUID, RequirePack, ConfigTablesID, defType, ReleaseVal})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Same twenty-six values as UpdateModuleDef, followed by the callback and state.
    ''' </summary>
    Public Function BeginUpdateModuleDef(ByVal IDModuleDef As Integer, ByVal PortalID As Integer, ByVal FriendlyName As String, ByVal DesktopSrc As String, ByVal EditSrc As String, ByVal MobileSrc As String, ByVal Release As Integer, ByVal CreatedDate As Date, ByVal OrderBy As String, ByVal TitleField As String, _
        ByVal PortalField As String, ByVal IDField As String, ByVal ConfigID As Integer, ByVal Description As String, ByVal MasterDefID As Integer, ByVal WhereField As String, ByVal FromField As String, ByVal defInternal As Boolean, ByVal defTabID As Integer, ByVal defElementsID As Integer, _
        ByVal defPortalID As Integer, ByVal mdGUID As String, ByVal RequirePack As Integer, ByVal ConfigTablesID As Integer, ByVal defType As Integer, ByVal ReleaseVal As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdateModuleDef", New Object() {IDModuleDef, PortalID, FriendlyName, DesktopSrc, EditSrc, MobileSrc, Release, CreatedDate, OrderBy, TitleField, PortalField, IDField, ConfigID, Description, MasterDefID, WhereField, FromField, defInternal, defTabID, defElementsID, defPortalID, mdGUID, RequirePack, ConfigTablesID, defType, ReleaseVal}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Boolean from the completed UpdateModuleDef call.
    ''' </summary>
    Public Function EndUpdateModuleDef(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Single definition id in, Integer out.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/FlipModuleDefRelease", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function FlipModuleDefRelease(ByVal IDModuleDef As Integer) As Integer
        ' One-element argument array.
        Dim results() As Object = Me.Invoke("FlipModuleDefRelease", New Object() {IDModuleDef})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Starts FlipModuleDefRelease.
    ''' </summary>
    Public Function BeginFlipModuleDefRelease(ByVal IDModuleDef As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("FlipModuleDefRelease", New Object() {IDModuleDef}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer from the finished call.
    ''' </summary>
    Public Function EndFlipModuleDefRelease(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Copies by definition id; the Integer result is passed through unchanged.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/CopyModuleDef", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function CopyModuleDef(ByVal IDModuleDef As Integer) As Integer
        ' Only IDModuleDef is sent.
        Dim results() As Object = Me.Invoke("CopyModuleDef", New Object() {IDModuleDef})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Begins CopyModuleDef.
    ''' </summary>
    Public Function BeginCopyModuleDef(ByVal IDModuleDef As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CopyModuleDef", New Object() {IDModuleDef}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer from index 0.
    ''' </summary>
    Public Function EndCopyModuleDef(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Three arguments in the order ConfigID, PortalID, ShowAll. ConfigID and PortalID are both
    ''' Integer, so exchanging them would compile silently.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetModuleDefDS", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetModuleDefDS(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet
        ' The order matches the signature; ShowAll is the only Boolean.
        Dim results() As Object = Me.Invoke("GetModuleDefDS", New Object() {ConfigID, PortalID, ShowAll})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Starts GetModuleDefDS with the same three values in the same order.
    ''' </summary>
    Public Function BeginGetModuleDefDS(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetModuleDefDS", New Object() {ConfigID, PortalID, ShowAll}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet from the completed call.
    ''' </summary>
    Public Function EndGetModuleDefDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Typed form of GetModuleDefDS, taking the same three arguments and returning ModuleDef
    ''' objects.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetModuleDefOBJ", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetModuleDefOBJ(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean) As beldaVan.Transport.ModuleDef()
        ' ConfigID, PortalID and ShowAll, in signature order.
        Dim results() As Object = Me.Invoke("GetModuleDefOBJ", New Object() {ConfigID, PortalID, ShowAll})
        Return CType(results(0), beldaVan.Transport.ModuleDef())
    End Function

    ''' <summary>
    ''' Starts GetModuleDefOBJ.
    ''' </summary>
    Public Function BeginGetModuleDefOBJ(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetModuleDefOBJ", New Object() {ConfigID, PortalID, ShowAll}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Casts the completed result to ModuleDef(); a mismatched type throws InvalidCastException.
    ''' </summary>
    Public Function EndGetModuleDefOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ModuleDef()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.ModuleDef())
    End Function

    ''' <summary>
    ''' Fetches one definition by IDModuleDef as a DataSet.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetSingleModuleDefDS", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetSingleModuleDefDS(ByVal IDModuleDef As Integer) As System.Data.DataSet
        ' Only the id is sent.
        Dim results() As Object = Me.Invoke("GetSingleModuleDefDS", New Object() {IDModuleDef})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Begins GetSingleModuleDefDS.
    ''' </summary>
    Public Function BeginGetSingleModuleDefDS(ByVal IDModuleDef As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleModuleDefDS", New Object() {IDModuleDef}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet, possibly Nothing.
    ''' </summary>
    Public Function EndGetSingleModuleDefDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' The response element is named "ModuleDef" and is nullable, so a nil answer arrives as
    ''' Nothing.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetSingleModuleDefOBJ", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetSingleModuleDefOBJ(ByVal IDModuleDef As Integer) As <System.Xml.Serialization.XmlElementAttribute("ModuleDef", IsNullable:=True)> beldaVan.Transport.ModuleDef
        Dim results() As Object = Me.Invoke("GetSingleModuleDefOBJ", New Object() {IDModuleDef})
        ' Callers must check for Nothing before use.
        Return CType(results(0), beldaVan.Transport.ModuleDef)
    End Function

    ''' <summary>
    ''' Starts GetSingleModuleDefOBJ.
    ''' </summary>
    Public Function BeginGetSingleModuleDefOBJ(ByVal IDModuleDef As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleModuleDefOBJ", New Object() {IDModuleDef}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Can return Nothing, like the blocking form.
    ''' </summary>
    Public Function EndGetSingleModuleDefOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ModuleDef
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.ModuleDef)
    End Function

    ''' <summary>
    ''' Like GetModuleDefDS without the PortalID argument: ConfigID then ShowAll.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetModuleDefByConfigDS", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetModuleDefByConfigDS(ByVal ConfigID As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet
        ' Two-element array in signature order.
        Dim results() As Object = Me.Invoke("GetModuleDefByConfigDS", New Object() {ConfigID, ShowAll})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Begins GetModuleDefByConfigDS with the same two values.
    ''' </summary>
    Public Function BeginGetModuleDefByConfigDS(ByVal ConfigID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetModuleDefByConfigDS", New Object() {ConfigID, ShowAll}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet from the finished call.
    ''' </summary>
    Public Function EndGetModuleDefByConfigDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' ElementID comes before FacesID here, the reverse of their order in AddModules. Both are
    ''' Integer, so a swapped call would compile and send the wrong values.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/GetModulesByElementIDDS", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Overloads Function GetModulesByElementIDDS(ByVal ElementID As Integer, ByVal FacesID As Integer) As System.Data.DataSet
        ' ElementID at index 0 and FacesID at index 1.
        Dim results() As Object = Me.Invoke("GetModulesByElementIDDS", New Object() {ElementID, FacesID})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Starts GetModulesByElementIDDS with the same argument order.
    ''' </summary>
    Public Function BeginGetModulesByElementIDDS(ByVal ElementID As Integer, ByVal FacesID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetModulesByElementIDDS", New Object() {ElementID, FacesID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet from the completed request.
    ''' </summary>
    Public Function EndGetModulesByElementIDDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Takes no arguments and returns an Integer. Unlike the record operations, it is declared
    ''' without the Overloads modifier.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/Ping", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function Ping() As Integer
        ' Empty argument array, so the request element is empty.
        Dim results() As Object = Me.Invoke("Ping", New Object(-1) {})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Starts Ping asynchronously.
    ''' </summary>
    Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("Ping", New Object(-1) {}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer from the finished Ping.
    ''' </summary>
    Public Function EndPing(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Takes no arguments and returns a String decided by the service.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/modules/RootDirectory", RequestNamespace:="http://tempuri.org/services/modules", ResponseNamespace:="http://tempuri.org/services/modules", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function RootDirectory() As String
        Dim results() As Object = Me.Invoke("RootDirectory", New Object(-1) {})
        ' CType leaves a Nothing String as Nothing, so an absent result is not turned into an
        ' empty string.
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Begins RootDirectory.
    ''' </summary>
    Public Function BeginRootDirectory(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("RootDirectory", New Object(-1) {}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the String from the completed call, possibly Nothing.
    ''' </summary>
    Public Function EndRootDirectory(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), String)
    End Function

End Class
End Namespace
