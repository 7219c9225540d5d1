Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Xml
Imports beldaVan.Transport
Imports System.IO
Imports Microsoft.Web.Services2
Imports Microsoft.Web.Services2.Messaging
Imports System


Namespace PortalWS
    ''' <summary>
    ''' Client proxy for the portal service over SOAP. It inherits WebServicesClientProtocol, so
    ''' each request passes through the WSE 2.0 pipeline and its RequestSoapContext. Every web
    ''' method appears three times: a blocking call, a Begin call that returns at once with an
    ''' IAsyncResult, and an End call that collects the result. The XmlInclude entries let the XML
    ''' serializer read and write beldaVan.Transport.Base and MarshalByRefObject instances where a
    ''' base type is declared. Stepping into any member here goes straight past it in the debugger.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Web.Services.WebServiceBindingAttribute(Name:="PortalSoap", [Namespace]:="http://tempuri.org/services/portal"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(beldaVan.Transport.Base)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(System.MarshalByRefObject))> _
    Public Class PortalWse
        Inherits WebServicesClientProtocol

        ''' <summary>
        ''' The endpoint defaults to the local machine. Set Url after construction to reach another
        ''' host. Each call reads Url when it is made, so changing it affects only later calls.
        ''' Timeout keeps its inherited default of 100000 ms, so a synchronous call can block for up
        ''' to 100 s before failing.
        ''' </summary>
        Public Sub New()
            ' WebServicesClientProtocol's constructor runs here, before Url is assigned, so the
            ' base type is fully set up when the endpoint is chosen on the next line. VB requires
            ' an explicit MyBase.New to be the first statement of a constructor.
            MyBase.New()
            ' The two-argument If returns the appSettings value whenever that lookup is not
            ' Nothing. It falls back to the local Portal.asmx address only when the key is missing
            ' from configuration. A key that is present but holds an empty String is not Nothing,
            ' so that value is kept and assigned to Url as it is. The setting is read once per
            ' instance, so editing configuration afterwards does not move a proxy that already
            ' exists.
            Me.Url = If(System.Configuration.ConfigurationManager.AppSettings("PortalWS.PortalWse"), "http://localhost/services/Portal.asmx")
        End Sub

        ''' <summary>
        ''' The SOAPAction is the request namespace followed by the operation name. With literal use
        ''' and the wrapped style, the arguments travel as child elements of one element named after
        ''' the operation. Each child is named after its parameter. Renaming IDPortal in the
        ''' signature therefore changes the XML the service receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/DeletePortal", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeletePortal(ByVal IDPortal As Integer) As Boolean
            ' Invoke finds this method by the name in the string to read its SOAP attribute and
            ' parameters. The string must stay equal to the function name. A fault returned by the
            ' service surfaces as a SoapException, and a failure to reach the host as a
            ' WebException.
            Dim results() As Object = Me.Invoke("DeletePortal", New Object() {IDPortal})
            ' Invoke returns one Object per output: the return value first, then any ByRef values.
            ' DeletePortal has no ByRef parameter, so results holds only the Boolean. CType from
            ' Object to Boolean turns a Nothing into False instead of throwing.
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Begin methods carry no SOAP attribute of their own. BeginInvoke looks up the synchronous
        ''' DeletePortal by the name in the string and uses its attribute and parameter list.
        ''' Renaming or removing the synchronous method therefore breaks this one as well. The
        ''' callback runs when the reply arrives, which may be on a thread other than the caller's.
        ''' asyncState comes back unchanged as IAsyncResult.AsyncState.
        ''' </summary>
        Public Function BeginDeletePortal(ByVal IDPortal As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument array is built at the moment of this call, so the IDPortal sent is the
            ' value passed here. The IAsyncResult returned is the only handle EndDeletePortal
            ' accepts for this request, whether the caller uses it in the callback or on its own
            ' thread.
            Return Me.BeginInvoke("DeletePortal", New Object() {IDPortal}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pass only the IAsyncResult that BeginDeletePortal returned. EndInvoke blocks until the
        ''' call has finished if it has not yet. It rethrows any exception the call raised, so
        ''' faults and transport errors surface here, not in the callback.
        ''' </summary>
        Public Function EndDeletePortal(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' EndInvoke hands back the same results layout Invoke would have produced for
            ' DeletePortal, with the Boolean at index 0 and nothing after it.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Takes 22 positional values and returns the Integer the service sends back.
        ''' AlwaysShowEditButton and DefaultPortal are Boolean. Release, IsProtect, IsSkinable and
        ''' IsFacable are Integer, so any value an Integer can hold is passed on unchecked.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/AddPortal", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AddPortal(ByVal PortalAlias As String, ByVal PortalName As String, ByVal AlwaysShowEditButton As Boolean, ByVal MainURL As String, ByVal PortalShort As String, ByVal DefaultPortal As Boolean, ByVal Description As String, ByVal Terms As String, ByVal Release As Integer, ByVal IsProtect As Integer, ByVal AuthorizedViewRoles As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal IsSkinable As Integer, ByVal IsFacable As Integer, ByVal LanguageID As Integer, ByVal FaceGroupsID As Integer, ByVal ptGUID As String, ByVal pMajor As Integer, ByVal pMinor As Integer, ByVal pRev As Integer, ByVal iconPortal As String) As Integer
            ' The serializer maps element i of this array to parameter i of AddPortal, so the
            ' order here must match the signature exactly. Many neighbours share a type.
            ' PortalAlias, PortalName, MainURL and PortalShort are all String, and pMajor, pMinor
            ' and pRev are all Integer. A swap in a call therefore compiles and sends the wrong
            ' data. A Nothing String is left out of the request, while an empty String is sent as
            ' an empty element.
            Dim results() As Object = Me.Invoke("AddPortal", New Object() {PortalAlias, PortalName, AlwaysShowEditButton, MainURL, PortalShort, DefaultPortal, Description, Terms, Release, IsProtect, AuthorizedViewRoles, SkinsID, FacesID, IsSkinable, IsFacable, LanguageID, FaceGroupsID, ptGUID, pMajor, pMinor, pRev, iconPortal})
            ' results(0) carries the Integer the service returned. A Nothing there would convert
            ' to 0 rather than raise an error, because CType from Object to Integer treats Nothing
            ' as the default value. Nothing on the client checks or interprets the number.
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Same 22 values in the same order as AddPortal, followed by callback and asyncState. The
        ''' array literal here duplicates the one in AddPortal, and any change to one must be made
        ''' to the other.
        ''' </summary>
        Public Function BeginAddPortal(ByVal PortalAlias As String, ByVal PortalName As String, ByVal AlwaysShowEditButton As Boolean, ByVal MainURL As String, ByVal PortalShort As String, ByVal DefaultPortal As Boolean, ByVal Description As String, ByVal Terms As String, ByVal Release As Integer, ByVal IsProtect As Integer, ByVal AuthorizedViewRoles As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal IsSkinable As Integer, ByVal IsFacable As Integer, ByVal LanguageID As Integer, ByVal FaceGroupsID As Integer, ByVal ptGUID As String, ByVal pMajor As Integer, ByVal pMinor As Integer, ByVal pRev As Integer, ByVal iconPortal As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This literal is the second copy of the 22-element order. The AddPortal signature is
            ' the third place that must agree, because BeginInvoke takes parameter names and types
            ' from that synchronous method. Two neighbours of different type swapped in this array
            ' still compile, but the serializer fails at run time when it meets, for example, a
            ' Boolean where a String is declared.
            Return Me.BeginInvoke("AddPortal", New Object() {PortalAlias, PortalName, AlwaysShowEditButton, MainURL, PortalShort, DefaultPortal, Description, Terms, Release, IsProtect, AuthorizedViewRoles, SkinsID, FacesID, IsSkinable, IsFacable, LanguageID, FaceGroupsID, ptGUID, pMajor, pMinor, pRev, iconPortal}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pairs only with BeginAddPortal. The results follow the AddPortal layout, a single
        ''' Integer at index 0, so the conversion below mirrors the synchronous form.
        ''' </summary>
        Public Function EndAddPortal(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' objPortal is an in-out parameter. The whole array is serialized into the request, and
        ''' the response carries a second element holding the array as the service returns it. Both
        ''' this method and EndSaveAllPortal read that second element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/SaveAllPortal", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveAllPortal(ByRef objPortal() As beldaVan.Transport.Portal) As Integer
            ' objPortal goes into the argument array as a reference, so the request is written
            ' from the array's contents at this moment. A Nothing array is left out of the
            ' request, while a zero-length array is sent as an empty element. If Invoke throws,
            ' the assignment below never runs and the caller's variable keeps the array it passed.
            Dim results() As Object = Me.Invoke("SaveAllPortal", New Object() {objPortal})
            ' results(0) is the Integer return value and results(1) is the out value of objPortal.
            ' The caller's variable is replaced by a newly deserialized array, not updated in
            ' place. Any other reference to the array passed in keeps seeing the old contents. A
            ' Nothing in results(1) is passed straight through and leaves the caller's variable
            ' Nothing.
            objPortal = CType(results(1), beldaVan.Transport.Portal())
            ' The return value sits ahead of the out value in results, so index 0 is the Integer
            ' and index 1 the array. Swapping the two indexes would fail at run time with
            ' InvalidCastException, because a boxed Integer cannot be cast to a Portal array or
            ' the reverse.
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' objPortal is ByVal here, so the array is only sent. The array the service returns
        ''' reaches the caller only through the ByRef argument of EndSaveAllPortal. Until then the
        ''' caller's variable still refers to the array it passed.
        ''' </summary>
        Public Function BeginSaveAllPortal(ByVal objPortal() As beldaVan.Transport.Portal, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only the reference to the array goes into the argument array. BeginSaveAllPortal has
            ' no ByRef slot, so the array as the service returns it can be obtained only by
            ' passing a variable to EndSaveAllPortal.
            Return Me.BeginInvoke("SaveAllPortal", New Object() {objPortal}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Must receive the IAsyncResult from BeginSaveAllPortal. objPortal is overwritten with the
        ''' array from the response, so what the caller passes in is discarded.
        ''' </summary>
        Public Function EndSaveAllPortal(ByVal asyncResult As System.IAsyncResult, ByRef objPortal() As beldaVan.Transport.Portal) As Integer
            ' results has two elements here, exactly as in SaveAllPortal: the Integer return value
            ' and the returned array.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The CType is a reference cast. It succeeds for a Portal array or for Nothing, and
            ' throws InvalidCastException for anything else.
            objPortal = CType(results(1), beldaVan.Transport.Portal())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' A Nothing Portal is sent as an empty element marked xsi:nil rather than left out,
        ''' because of the IsNullable marking on the parameter. After the call, Portal holds
        ''' whatever object the service sent back, which may be Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/SavePortal", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SavePortal(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef Portal As beldaVan.Transport.Portal) As Integer
            ' The argument array holds the caller's current reference. The service receives the
            ' serialized state of that object as it is now, and later changes to the object do not
            ' reach the service. If Invoke throws, the reassignment below is skipped and the
            ' caller keeps its original object.
            Dim results() As Object = Me.Invoke("SavePortal", New Object() {Portal})
            ' results(1) is the Portal as returned. The caller's reference now points at a new
            ' object, and the one passed in is not modified.
            Portal = CType(results(1), beldaVan.Transport.Portal)
            ' Both values come from the same results array already received, so reading the
            ' Integer after reassigning Portal has no ordering effect.
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Portal is only sent here. The returned object reaches the caller only through the ByRef
        ''' argument of EndSavePortal.
        ''' </summary>
        Public Function BeginSavePortal(ByVal Portal As beldaVan.Transport.Portal, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same one-element argument array as SavePortal. BeginInvoke reads the IsNullable
            ' marking from SavePortal's parameter, so a Nothing passed here is also sent as
            ' xsi:nil.
            Return Me.BeginInvoke("SavePortal", New Object() {Portal}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Portal is overwritten from the response regardless of its value on entry. Pass only the
        ''' IAsyncResult from BeginSavePortal.
        ''' </summary>
        Public Function EndSavePortal(ByVal asyncResult As System.IAsyncResult, ByRef Portal As beldaVan.Transport.Portal) As Integer
            ' Index 1 corresponds to the ByRef Portal of SavePortal, not to any parameter of this
            ' method, because the mapping of results comes from the synchronous signature.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Portal = CType(results(1), beldaVan.Transport.Portal)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Takes the AddPortal list with IDPortal in front, 23 values in all. Each array is mapped
        ''' by position to its own signature. Adding a field to AddPortal without adding it here, or
        ''' the reverse, sends a shifted list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/UpdatePortal", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdatePortal(ByVal IDPortal As Integer, ByVal PortalAlias As String, ByVal PortalName As String, ByVal AlwaysShowEditButton As Boolean, ByVal MainURL As String, ByVal PortalShort As String, ByVal DefaultPortal As Boolean, ByVal Description As String, ByVal Terms As String, ByVal Release As Integer, ByVal IsProtect As Integer, ByVal AuthorizedViewRoles As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal IsSkinable As Integer, ByVal IsFacable As Integer, ByVal LanguageID As Integer, ByVal FaceGroupsID As Integer, ByVal ptGUID As String, ByVal pMajor As Integer, ByVal pMinor As Integer, ByVal pRev As Integer, ByVal iconPortal As String) As Boolean
            ' IDPortal is element 0, so every value shared with AddPortal sits one position later
            ' here: PortalAlias is element 1 and iconPortal is element 22. Copying the AddPortal
            ' array without inserting IDPortal at the front would shift every value by one.
            Dim results() As Object = Me.Invoke("UpdatePortal", New Object() {IDPortal, PortalAlias, PortalName, AlwaysShowEditButton, MainURL, PortalShort, DefaultPortal, Description, Terms, Release, IsProtect, AuthorizedViewRoles, SkinsID, FacesID, IsSkinable, IsFacable, LanguageID, FaceGroupsID, ptGUID, pMajor, pMinor, pRev, iconPortal})
            ' The service's Boolean is returned as a plain value. A False answer does not raise an
            ' error, so callers have to test it themselves.
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Same 23 values as UpdatePortal plus callback and asyncState. The array must stay
        ''' identical to the one in UpdatePortal.
        ''' </summary>
        Public Function BeginUpdatePortal(ByVal IDPortal As Integer, ByVal PortalAlias As String, ByVal PortalName As String, ByVal AlwaysShowEditButton As Boolean, ByVal MainURL As String, ByVal PortalShort As String, ByVal DefaultPortal As Boolean, ByVal Description As String, ByVal Terms As String, ByVal Release As Integer, ByVal IsProtect As Integer, ByVal AuthorizedViewRoles As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal IsSkinable As Integer, ByVal IsFacable As Integer, ByVal LanguageID As Integer, ByVal FaceGroupsID As Integer, ByVal ptGUID As String, ByVal pMajor As Integer, ByVal pMinor As Integer, ByVal pRev As Integer, ByVal iconPortal As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The third copy of the 23-value order. BeginInvoke maps it by position onto
            ' UpdatePortal's parameters, so a difference between this array and that signature
            ' sends values under the wrong element names.
            Return Me.BeginInvoke("UpdatePortal", New Object() {IDPortal, PortalAlias, PortalName, AlwaysShowEditButton, MainURL, PortalShort, DefaultPortal, Description, Terms, Release, IsProtect, AuthorizedViewRoles, SkinsID, FacesID, IsSkinable, IsFacable, LanguageID, FaceGroupsID, ptGUID, pMajor, pMinor, pRev, iconPortal}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Takes only the IAsyncResult from BeginUpdatePortal and returns the Boolean found at
        ''' index 0 of the results.
        ''' </summary>
        Public Function EndUpdatePortal(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Only IDPortal is sent. The Integer result is passed back without any client-side
        ''' interpretation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/FlipPortalRelease", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function FlipPortalRelease(ByVal IDPortal As Integer) As Integer
            ' One Integer goes out and one Integer comes back. The proxy keeps no record of the
            ' returned value, so calling it twice sends two independent requests.
            Dim results() As Object = Me.Invoke("FlipPortalRelease", New Object() {IDPortal})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Asynchronous form of FlipPortalRelease. Its Integer reaches the caller only through
        ''' EndFlipPortalRelease, never through the callback argument itself.
        ''' </summary>
        Public Function BeginFlipPortalRelease(ByVal IDPortal As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipPortalRelease", New Object() {IDPortal}, callback, asyncState)
        End Function

        ''' <summary>
        ''' With no ByRef parameters, results holds just the Integer at index 0.
        ''' </summary>
        Public Function EndFlipPortalRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Only IDPortal is sent. The Integer result comes from the service as is.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/CopyPortal", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopyPortal(ByVal IDPortal As Integer) As Integer
            ' Builds a one-element argument array and blocks the calling thread until the
            ' service's Integer arrives or Invoke throws.
            Dim results() As Object = Me.Invoke("CopyPortal", New Object() {IDPortal})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Returns at once. asyncState is handed back untouched on the IAsyncResult, which lets a
        ''' shared callback tell several copy requests apart.
        ''' </summary>
        Public Function BeginCopyPortal(ByVal IDPortal As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyPortal", New Object() {IDPortal}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Blocks until the copy request finishes and then unboxes the Integer at index 0.
        ''' </summary>
        Public Function EndCopyPortal(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' The DataSet is rebuilt on the client from the schema and data in the response.
        ''' GetPortalOBJ takes the same argument but returns typed Portal objects instead.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetPortalDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetPortalDS(ByVal IncludeDefault As Boolean) As System.Data.DataSet
            ' IncludeDefault is sent as a Boolean element. How it filters is decided by the
            ' service, not by this proxy.
            Dim results() As Object = Me.Invoke("GetPortalDS", New Object() {IncludeDefault})
            ' A reference cast to DataSet. The object is created on the client while the response
            ' is read, and this proxy sends none of the changes made to it anywhere.
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Starts the same request as GetPortalDS without blocking. The DataSet becomes available
        ''' from EndGetPortalDS.
        ''' </summary>
        Public Function BeginGetPortalDS(ByVal IncludeDefault As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPortalDS", New Object() {IncludeDefault}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Rebuilds nothing itself: EndInvoke has already deserialized the DataSet, and this only
        ''' casts index 0.
        ''' </summary>
        Public Function EndGetPortalDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' An empty result may arrive as an empty array or as Nothing, depending on what the
        ''' service writes. Callers should handle both before reading Length.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetPortalOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetPortalOBJ(ByVal IncludeDefault As Boolean) As beldaVan.Transport.Portal()
            ' Same request element as GetPortalDS. Only the response shape differs, an array of
            ' Portal objects read element by element.
            Dim results() As Object = Me.Invoke("GetPortalOBJ", New Object() {IncludeDefault})
            ' A reference cast, so a Nothing in results(0) reaches the caller as Nothing rather
            ' than as an exception.
            Return CType(results(0), beldaVan.Transport.Portal())
        End Function

        ''' <summary>
        ''' Asynchronous counterpart of GetPortalOBJ, taking the same single Boolean.
        ''' </summary>
        Public Function BeginGetPortalOBJ(ByVal IncludeDefault As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPortalOBJ", New Object() {IncludeDefault}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the Portal array from index 0. It may be Nothing for the same reason as in
        ''' GetPortalOBJ.
        ''' </summary>
        Public Function EndGetPortalOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Portal()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.Portal())
        End Function

        ''' <summary>
        ''' Sends one IDPortal and receives a DataSet. Unlike GetSinglePortalOBJ, the return has no
        ''' IsNullable marking.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetSinglePortalDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSinglePortalDS(ByVal IDPortal As Integer) As System.Data.DataSet
            ' The one-element argument array matches the single Integer parameter of this method.
            Dim results() As Object = Me.Invoke("GetSinglePortalDS", New Object() {IDPortal})
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Starts GetSinglePortalDS without blocking. The ID sent is the one passed to this call.
        ''' </summary>
        Public Function BeginGetSinglePortalDS(ByVal IDPortal As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSinglePortalDS", New Object() {IDPortal}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pairs with BeginGetSinglePortalDS and returns the DataSet at index 0.
        ''' </summary>
        Public Function EndGetSinglePortalDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The return element is named Portal and may arrive as xsi:nil. In that case this returns
        ''' Nothing, so check the result before using it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetSinglePortalOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSinglePortalOBJ(ByVal IDPortal As Integer) As <System.Xml.Serialization.XmlElementAttribute("Portal", IsNullable:=True)> beldaVan.Transport.Portal
            ' The nullable return marking makes the deserializer turn an xsi:nil Portal element
            ' into Nothing. The CType below passes that Nothing through.
            Dim results() As Object = Me.Invoke("GetSinglePortalOBJ", New Object() {IDPortal})
            Return CType(results(0), beldaVan.Transport.Portal)
        End Function

        ''' <summary>
        ''' BeginInvoke takes the nullable return marking from GetSinglePortalOBJ. The object, or
        ''' Nothing, is collected by EndGetSinglePortalOBJ.
        ''' </summary>
        Public Function BeginGetSinglePortalOBJ(ByVal IDPortal As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSinglePortalOBJ", New Object() {IDPortal}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Can return Nothing for the same reason as GetSinglePortalOBJ.
        ''' </summary>
        Public Function EndGetSinglePortalOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Portal
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.Portal)
        End Function

        ''' <summary>
        ''' Same shape as DeletePortal, with an IDLanguage instead: one Integer goes out and one
        ''' Boolean comes back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/DeleteLanguage", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteLanguage(ByVal IDLanguage As Integer) As Boolean
            ' The single element is IDLanguage. No other state of this proxy is sent with it.
            Dim results() As Object = Me.Invoke("DeleteLanguage", New Object() {IDLanguage})
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Returns at once. The Boolean is read later from EndDeleteLanguage.
        ''' </summary>
        Public Function BeginDeleteLanguage(ByVal IDLanguage As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteLanguage", New Object() {IDLanguage}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Converts index 0 to Boolean. A Nothing there would become False instead of throwing.
        ''' </summary>
        Public Function EndDeleteLanguage(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Takes PortalID followed by six adjacent Strings (Title through fontAdd) and then
        ''' Release. Swapping any two of the Strings compiles and sends the wrong values.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/AddLanguage", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AddLanguage(ByVal PortalID As Integer, ByVal Title As String, ByVal CharSet As String, ByVal ContentType As String, ByVal ContentCode As String, ByVal fontDefault As String, ByVal fontAdd As String, ByVal Release As Integer) As Integer
            ' Eight elements in signature order: PortalID at 0, the six Strings at 1 through 6,
            ' and Release at 7. A Nothing among the Strings drops that element from the request,
            ' while an empty String is sent as an empty element.
            Dim results() As Object = Me.Invoke("AddLanguage", New Object() {PortalID, Title, CharSet, ContentType, ContentCode, fontDefault, fontAdd, Release})
            ' The Integer comes back unchecked. Its meaning is set by the service.
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Repeats the eight-value array of AddLanguage. The two arrays and the AddLanguage
        ''' signature must change together.
        ''' </summary>
        Public Function BeginAddLanguage(ByVal PortalID As Integer, ByVal Title As String, ByVal CharSet As String, ByVal ContentType As String, ByVal ContentCode As String, ByVal fontDefault As String, ByVal fontAdd As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddLanguage", New Object() {PortalID, Title, CharSet, ContentType, ContentCode, fontDefault, fontAdd, Release}, callback, asyncState)
        End Function

        ''' <summary>
        ''' The results layout is that of AddLanguage, with one Integer at index 0.
        ''' </summary>
        Public Function EndAddLanguage(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' objLanguage is in-out. The caller's array is replaced by the one in results(1), and a
        ''' Nothing there leaves the caller with Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/SaveAllLanguage", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveAllLanguage(ByRef objLanguage() As beldaVan.Transport.Language) As Integer
            ' objLanguage is sent as it stands when Invoke is called. The assignment on the next
            ' line replaces the caller's variable only after the whole response has been read, and
            ' not at all if Invoke throws.
            Dim results() As Object = Me.Invoke("SaveAllLanguage", New Object() {objLanguage})
            ' Index 1 holds the out array, because index 0 is taken by the Integer return value.
            objLanguage = CType(results(1), beldaVan.Transport.Language())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Send-only form. The array goes into the request, and the updated array is available only
        ''' through the ByRef argument of EndSaveAllLanguage.
        ''' </summary>
        Public Function BeginSaveAllLanguage(ByVal objLanguage() As beldaVan.Transport.Language, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllLanguage", New Object() {objLanguage}, callback, asyncState)
        End Function

        ''' <summary>
        ''' objLanguage is overwritten from results(1) regardless of what was passed.
        ''' </summary>
        Public Function EndSaveAllLanguage(ByVal asyncResult As System.IAsyncResult, ByRef objLanguage() As beldaVan.Transport.Language) As Integer
            ' results has two elements here, the Integer and the returned Language array.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            objLanguage = CType(results(1), beldaVan.Transport.Language())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' A Nothing Language is sent as xsi:nil. The caller's reference is replaced by results(1)
        ''' after the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/SaveLanguage", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveLanguage(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef Language As beldaVan.Transport.Language) As Integer
            ' If Invoke throws, the reassignment below never runs, so the caller's Language keeps
            ' the reference it had before the call.
            Dim results() As Object = Me.Invoke("SaveLanguage", New Object() {Language})
            Language = CType(results(1), beldaVan.Transport.Language)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' BeginInvoke takes the IsNullable marking from SaveLanguage, so a Nothing Language is
        ''' sent the same way here as in the synchronous call.
        ''' </summary>
        Public Function BeginSaveLanguage(ByVal Language As beldaVan.Transport.Language, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveLanguage", New Object() {Language}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Language is overwritten from results(1). Pass only the IAsyncResult from
        ''' BeginSaveLanguage.
        ''' </summary>
        Public Function EndSaveLanguage(ByVal asyncResult As System.IAsyncResult, ByRef Language As beldaVan.Transport.Language) As Integer
            ' The two-element results layout of SaveLanguage applies here as well: the Integer at
            ' 0 and the Language at 1.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Language = CType(results(1), beldaVan.Transport.Language)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Takes the AddLanguage list with IDLanguage in front, 9 values. It must stay in step with
        ''' AddLanguage.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/UpdateLanguage", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateLanguage(ByVal IDLanguage As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal CharSet As String, ByVal ContentType As String, ByVal ContentCode As String, ByVal fontDefault As String, ByVal fontAdd As String, ByVal Release As Integer) As Boolean
            ' IDLanguage comes first, then PortalID. These are two adjacent Integers, so reversing
            ' them in a call compiles and sends each under the other's element name.
            Dim results() As Object = Me.Invoke("UpdateLanguage", New Object() {IDLanguage, PortalID, Title, CharSet, ContentType, ContentCode, fontDefault, fontAdd, Release})
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Third copy of the nine-value order, after the UpdateLanguage array and its signature.
        ''' </summary>
        Public Function BeginUpdateLanguage(ByVal IDLanguage As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal CharSet As String, ByVal ContentType As String, ByVal ContentCode As String, ByVal fontDefault As String, ByVal fontAdd As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateLanguage", New Object() {IDLanguage, PortalID, Title, CharSet, ContentType, ContentCode, fontDefault, fontAdd, Release}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the Boolean from UpdateLanguage's results layout at index 0.
        ''' </summary>
        Public Function EndUpdateLanguage(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/FlipLanguageRelease", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function FlipLanguageRelease(ByVal IDLanguage As Integer) As Integer
            ' One IDLanguage goes out and the service's Integer comes back. It is converted, not
            ' checked.
            Dim results() As Object = Me.Invoke("FlipLanguageRelease", New Object() {IDLanguage})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Asynchronous form of FlipLanguageRelease. The Integer is read in EndFlipLanguageRelease.
        ''' </summary>
        Public Function BeginFlipLanguageRelease(ByVal IDLanguage As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipLanguageRelease", New Object() {IDLanguage}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Unboxes index 0. A Nothing there would read as 0.
        ''' </summary>
        Public Function EndFlipLanguageRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/CopyLanguage", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopyLanguage(ByVal IDLanguage As Integer) As Integer
            ' Same request shape as CopyPortal, keyed by IDLanguage instead of IDPortal.
            Dim results() As Object = Me.Invoke("CopyLanguage", New Object() {IDLanguage})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Returns immediately with the handle to pass to EndCopyLanguage.
        ''' </summary>
        Public Function BeginCopyLanguage(ByVal IDLanguage As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyLanguage", New Object() {IDLanguage}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Blocks until the copy request completes if it has not already, then returns its Integer.
        ''' </summary>
        Public Function EndCopyLanguage(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' PortalID goes first and ShowAll second. Both are sent as given, with no check on the
        ''' client.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetLanguageDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetLanguageDS(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet
            ' PortalID is element 0 and ShowAll element 1. Because the array is typed Object, a
            ' reversal here still compiles, but serialization then fails at run time when a
            ' Boolean sits where an Integer is declared.
            Dim results() As Object = Me.Invoke("GetLanguageDS", New Object() {PortalID, ShowAll})
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Same two-element array as GetLanguageDS, followed by the callback and the state object.
        ''' </summary>
        Public Function BeginGetLanguageDS(ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLanguageDS", New Object() {PortalID, ShowAll}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the DataSet from index 0 of the GetLanguageDS results layout.
        ''' </summary>
        Public Function EndGetLanguageDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Same arguments as GetLanguageDS. An empty result may be an empty array or Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetLanguageOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetLanguageOBJ(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As beldaVan.Transport.Language()
            ' Same request as GetLanguageDS. The response is read as an array of Language objects
            ' instead of a DataSet.
            Dim results() As Object = Me.Invoke("GetLanguageOBJ", New Object() {PortalID, ShowAll})
            Return CType(results(0), beldaVan.Transport.Language())
        End Function

        ''' <summary>
        ''' Asynchronous form of GetLanguageOBJ, taking the same two values in the same order.
        ''' </summary>
        Public Function BeginGetLanguageOBJ(ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLanguageOBJ", New Object() {PortalID, ShowAll}, callback, asyncState)
        End Function

        ''' <summary>
        ''' A reference cast, so an absent array reaches the caller as Nothing.
        ''' </summary>
        Public Function EndGetLanguageOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Language()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.Language())
        End Function

        ''' <summary>
        ''' Sends one IDLanguage and receives a DataSet. The return is not marked nullable, unlike
        ''' GetSingleLanguageOBJ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetSingleLanguageDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleLanguageDS(ByVal IDLanguage As Integer) As System.Data.DataSet
            ' The single argument is IDLanguage. Nothing else from the proxy's state travels in
            ' the body.
            Dim results() As Object = Me.Invoke("GetSingleLanguageDS", New Object() {IDLanguage})
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Returns at once. The DataSet comes from EndGetSingleLanguageDS.
        ''' </summary>
        Public Function BeginGetSingleLanguageDS(ByVal IDLanguage As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleLanguageDS", New Object() {IDLanguage}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Casts index 0 to DataSet. A Nothing there passes through unchanged.
        ''' </summary>
        Public Function EndGetSingleLanguageDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The return element is named Language and may be xsi:nil. This then returns Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetSingleLanguageOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleLanguageOBJ(ByVal IDLanguage As Integer) As <System.Xml.Serialization.XmlElementAttribute("Language", IsNullable:=True)> beldaVan.Transport.Language
            ' An xsi:nil Language element in the response becomes Nothing here, and the cast below
            ' returns it as is.
            Dim results() As Object = Me.Invoke("GetSingleLanguageOBJ", New Object() {IDLanguage})
            Return CType(results(0), beldaVan.Transport.Language)
        End Function

        ''' <summary>
        ''' The nullable return marking comes from GetSingleLanguageOBJ, since BeginInvoke looks
        ''' that method up by name.
        ''' </summary>
        Public Function BeginGetSingleLanguageOBJ(ByVal IDLanguage As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleLanguageOBJ", New Object() {IDLanguage}, callback, asyncState)
        End Function

        ''' <summary>
        ''' May return Nothing for the same reason as GetSingleLanguageOBJ, so check the result
        ''' before using it.
        ''' </summary>
        Public Function EndGetSingleLanguageOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Language
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.Language)
        End Function

        ''' <summary>
        ''' Same shape as the other Delete operations: IDFailures out, one Boolean back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/DeleteFailures", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteFailures(ByVal IDFailures As Integer) As Boolean
            ' The one-element array holds only IDFailures.
            Dim results() As Object = Me.Invoke("DeleteFailures", New Object() {IDFailures})
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Starts DeleteFailures without blocking. asyncState travels back on the IAsyncResult.
        ''' </summary>
        Public Function BeginDeleteFailures(ByVal IDFailures As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteFailures", New Object() {IDFailures}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the Boolean at index 0. EndInvoke has already rethrown any failure of the
        ''' request by this point.
        ''' </summary>
        Public Function EndDeleteFailures(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Takes 24 positional values. StackTrace, dllName and the Error strings before them are
        ''' adjacent Strings, and dllMajor through dllBuild are four adjacent Integers. A swap among
        ''' them compiles silently. Date is a value type, so an unset CreatedDate or ErrorDate is
        ''' sent as Date.MinValue rather than omitted. The 1.1 XmlSerializer writes each Date as
        ''' local time with the machine's offset.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/AddFailures", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AddFailures(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal FailureType As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModuleDefID As Integer, ByVal ModulesID As Integer, ByVal ErrorDate As Date, ByVal ErrorType As String, ByVal ErrorTitle As String, ByVal ErrorFilename As String, ByVal ErrorTarget As String, ByVal ErrorSource As String, ByVal StackTrace As String, ByVal dllName As String, ByVal dllMajor As Integer, ByVal dllMinor As Integer, ByVal dllRev As Integer, ByVal dllBuild As Integer, ByVal articleGUID As String, ByVal Resolved As Integer, ByVal Release As Integer) As Integer
            ' The order here must match AddFailures exactly, including both Date positions:
            ' CreatedDate second and ErrorDate tenth.
            Dim results() As Object = Me.Invoke("AddFailures", New Object() {CreatedByUsersID, CreatedDate, PortalID, FailureType, CustomersID, UsersID, ElementsID, ModuleDefID, ModulesID, ErrorDate, ErrorType, ErrorTitle, ErrorFilename, ErrorTarget, ErrorSource, StackTrace, dllName, dllMajor, dllMinor, dllRev, dllBuild, articleGUID, Resolved, Release})
            ' The Integer is taken from index 0 with no check. Which values mean success is
            ' decided by the service.
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Same 24 values as AddFailures plus callback and asyncState. Keep the array identical to
        ''' the synchronous one.
        ''' </summary>
        Public Function BeginAddFailures(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal FailureType As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModuleDefID As Integer, ByVal ModulesID As Integer, ByVal ErrorDate As Date, ByVal ErrorType As String, ByVal ErrorTitle As String, ByVal ErrorFilename As String, ByVal ErrorTarget As String, ByVal ErrorSource As String, ByVal StackTrace As String, ByVal dllName As String, ByVal dllMajor As Integer, ByVal dllMinor As Integer, ByVal dllRev As Integer, ByVal dllBuild As Integer, ByVal articleGUID As String, ByVal Resolved As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Second copy of the 24-value order. A mismatch between this array and the AddFailures
            ' signature sends values under the wrong element names, because BeginInvoke reads the
            ' parameter list from AddFailures.
            Return Me.BeginInvoke("AddFailures", New Object() {CreatedByUsersID, CreatedDate, PortalID, FailureType, CustomersID, UsersID, ElementsID, ModuleDefID, ModulesID, ErrorDate, ErrorType, ErrorTitle, ErrorFilename, ErrorTarget, ErrorSource, StackTrace, dllName, dllMajor, dllMinor, dllRev, dllBuild, articleGUID, Resolved, Release}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pairs with BeginAddFailures and returns the single Integer of the AddFailures layout.
        ''' </summary>
        Public Function EndAddFailures(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' objFailures is in-out. The returned array replaces the caller's in results(1), as in
        ''' SaveAllPortal.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/SaveAllFailures", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveAllFailures(ByRef objFailures() As beldaVan.Transport.Failures) As Integer
            ' objFailures is written into the request from its current contents. A Nothing array
            ' is left out, while an empty array is sent as an empty element.
            Dim results() As Object = Me.Invoke("SaveAllFailures", New Object() {objFailures})
            ' Index 1 holds the returned Failures array. A Nothing there leaves the caller's
            ' variable Nothing after the call.
            objFailures = CType(results(1), beldaVan.Transport.Failures())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Only sends the array. The caller's variable keeps pointing at this array until it is
        ''' passed ByRef to EndSaveAllFailures.
        ''' </summary>
        Public Function BeginSaveAllFailures(ByVal objFailures() As beldaVan.Transport.Failures, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllFailures", New Object() {objFailures}, callback, asyncState)
        End Function

        ''' <summary>
        ''' objFailures is overwritten with the returned array. The array passed in is ignored.
        ''' </summary>
        Public Function EndSaveAllFailures(ByVal asyncResult As System.IAsyncResult, ByRef objFailures() As beldaVan.Transport.Failures) As Integer
            ' results follows the SaveAllFailures layout: the Integer at 0 and the array at 1.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            objFailures = CType(results(1), beldaVan.Transport.Failures())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' A Nothing Failures is sent as xsi:nil. On return, the caller's reference is replaced by
        ''' the object in results(1).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/SaveFailures", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveFailures(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef Failures As beldaVan.Transport.Failures) As Integer
            ' Failures is sent with IsNullable set. If Invoke throws, the reassignment below is
            ' skipped and the caller's reference is unchanged.
            Dim results() As Object = Me.Invoke("SaveFailures", New Object() {Failures})
            ' A reference cast. The object placed in the caller's variable is newly deserialized
            ' and separate from the one that was sent.
            Failures = CType(results(1), beldaVan.Transport.Failures)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' A Nothing Failures is sent as xsi:nil here too, because BeginInvoke uses SaveFailures'
        ''' parameter marking.
        ''' </summary>
        Public Function BeginSaveFailures(ByVal Failures As beldaVan.Transport.Failures, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveFailures", New Object() {Failures}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Failures is overwritten from results(1). Pass only the IAsyncResult from
        ''' BeginSaveFailures.
        ''' </summary>
        Public Function EndSaveFailures(ByVal asyncResult As System.IAsyncResult, ByRef Failures As beldaVan.Transport.Failures) As Integer
            ' Index 1 is the Failures object from the response and index 0 the Integer, as in
            ' SaveFailures.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Failures = CType(results(1), beldaVan.Transport.Failures)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Takes the AddFailures list with IDFailures in front, 25 values. It must change together
        ''' with AddFailures.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/UpdateFailures", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateFailures(ByVal IDFailures As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal FailureType As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModuleDefID As Integer, ByVal ModulesID As Integer, ByVal ErrorDate As Date, ByVal ErrorType As String, ByVal ErrorTitle As String, ByVal ErrorFilename As String, ByVal ErrorTarget As String, ByVal ErrorSource As String, ByVal StackTrace As String, ByVal dllName As String, ByVal dllMajor As Integer, ByVal dllMinor As Integer, ByVal dllRev As Integer, ByVal dllBuild As Integer, ByVal articleGUID As String, ByVal Resolved As Integer, ByVal Release As Integer) As Boolean
            ' IDFailures at 0 shifts every AddFailures value by one place: CreatedDate moves to 2
            ' and ErrorDate to 10. Both Date positions must keep that offset.
            Dim results() As Object = Me.Invoke("UpdateFailures", New Object() {IDFailures, CreatedByUsersID, CreatedDate, PortalID, FailureType, CustomersID, UsersID, ElementsID, ModuleDefID, ModulesID, ErrorDate, ErrorType, ErrorTitle, ErrorFilename, ErrorTarget, ErrorSource, StackTrace, dllName, dllMajor, dllMinor, dllRev, dllBuild, articleGUID, Resolved, Release})
            ' The Boolean is returned as received. False is a value here, not an error.
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Same 25 values as UpdateFailures plus callback and asyncState.
        ''' </summary>
        Public Function BeginUpdateFailures(ByVal IDFailures As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal FailureType As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModuleDefID As Integer, ByVal ModulesID As Integer, ByVal ErrorDate As Date, ByVal ErrorType As String, ByVal ErrorTitle As String, ByVal ErrorFilename As String, ByVal ErrorTarget As String, ByVal ErrorSource As String, ByVal StackTrace As String, ByVal dllName As String, ByVal dllMajor As Integer, ByVal dllMinor As Integer, ByVal dllRev As Integer, ByVal dllBuild As Integer, ByVal articleGUID As String, ByVal Resolved As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Third copy of the 25-value order. A change to UpdateFailures has to be repeated in
            ' this array.
            Return Me.BeginInvoke("UpdateFailures", New Object() {IDFailures, CreatedByUsersID, CreatedDate, PortalID, FailureType, CustomersID, UsersID, ElementsID, ModuleDefID, ModulesID, ErrorDate, ErrorType, ErrorTitle, ErrorFilename, ErrorTarget, ErrorSource, StackTrace, dllName, dllMajor, dllMinor, dllRev, dllBuild, articleGUID, Resolved, Release}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the Boolean at index 0 of the UpdateFailures layout.
        ''' </summary>
        Public Function EndUpdateFailures(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/FlipFailuresRelease", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function FlipFailuresRelease(ByVal IDFailures As Integer) As Integer
            ' One IDFailures goes out and one Integer comes back unchanged.
            Dim results() As Object = Me.Invoke("FlipFailuresRelease", New Object() {IDFailures})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Asynchronous form of FlipFailuresRelease, collected by EndFlipFailuresRelease.
        ''' </summary>
        Public Function BeginFlipFailuresRelease(ByVal IDFailures As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipFailuresRelease", New Object() {IDFailures}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Unboxes index 0. A Nothing there reads as 0.
        ''' </summary>
        Public Function EndFlipFailuresRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/CopyFailures", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopyFailures(ByVal IDFailures As Integer) As Integer
            ' Same request shape as CopyPortal and CopyLanguage, keyed by IDFailures.
            Dim results() As Object = Me.Invoke("CopyFailures", New Object() {IDFailures})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Returns the handle for EndCopyFailures without waiting for the service.
        ''' </summary>
        Public Function BeginCopyFailures(ByVal IDFailures As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyFailures", New Object() {IDFailures}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Blocks until the copy request completes, then returns its Integer.
        ''' </summary>
        Public Function EndCopyFailures(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Sends only PortalID. There is no ShowAll or IncludeDefault flag here, unlike the Portal
        ''' and Language lists.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetFailuresDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetFailuresDS(ByVal PortalID As Integer) As System.Data.DataSet
            ' The one-element array matches the single Integer parameter.
            Dim results() As Object = Me.Invoke("GetFailuresDS", New Object() {PortalID})
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Starts GetFailuresDS with the same PortalID element and returns at once.
        ''' </summary>
        Public Function BeginGetFailuresDS(ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFailuresDS", New Object() {PortalID}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the DataSet deserialized by EndInvoke from index 0.
        ''' </summary>
        Public Function EndGetFailuresDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetFailuresOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetFailuresOBJ(ByVal PortalID As Integer) As beldaVan.Transport.Failures()
            ' Same PortalID request as GetFailuresDS. The response is read as a Failures array.
            Dim results() As Object = Me.Invoke("GetFailuresOBJ", New Object() {PortalID})
            Return CType(results(0), beldaVan.Transport.Failures())
        End Function

        ''' <summary>
        ''' Asynchronous form of GetFailuresOBJ.
        ''' </summary>
        Public Function BeginGetFailuresOBJ(ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFailuresOBJ", New Object() {PortalID}, callback, asyncState)
        End Function

        ''' <summary>
        ''' A reference cast. An absent array is returned as Nothing, not as an empty array.
        ''' </summary>
        Public Function EndGetFailuresOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Failures()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.Failures())
        End Function

        ''' <summary>
        ''' CreateDate comes before PortalID, the reverse of the usual PortalID-first order in this
        ''' class. The Date is written as local time with the machine's offset, so the service sees
        ''' the caller's wall-clock time.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetFailuresByTimeDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetFailuresByTimeDS(ByVal CreateDate As Date, ByVal PortalID As Integer) As System.Data.DataSet
            ' CreateDate at 0 and PortalID at 1, the reverse of the usual order. Date is a value
            ' type, so a caller that never assigns CreateDate sends Date.MinValue rather than
            ' leaving the element out.
            Dim results() As Object = Me.Invoke("GetFailuresByTimeDS", New Object() {CreateDate, PortalID})
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Keeps the same Date-first order as GetFailuresByTimeDS. Callers must not pass PortalID
        ''' first.
        ''' </summary>
        Public Function BeginGetFailuresByTimeDS(ByVal CreateDate As Date, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFailuresByTimeDS", New Object() {CreateDate, PortalID}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the DataSet at index 0 of the GetFailuresByTimeDS results.
        ''' </summary>
        Public Function EndGetFailuresByTimeDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Same argument order as GetFailuresByTimeDS. An empty result may be an empty array or
        ''' Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetFailuresByTimeOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetFailuresByTimeOBJ(ByVal CreateDate As Date, ByVal PortalID As Integer) As beldaVan.Transport.Failures()
            ' Same two request elements as GetFailuresByTimeDS. The response is read as a Failures
            ' array.
            Dim results() As Object = Me.Invoke("GetFailuresByTimeOBJ", New Object() {CreateDate, PortalID})
            Return CType(results(0), beldaVan.Transport.Failures())
        End Function

        ''' <summary>
        ''' Asynchronous form of GetFailuresByTimeOBJ, with the Date first.
        ''' </summary>
        Public Function BeginGetFailuresByTimeOBJ(ByVal CreateDate As Date, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFailuresByTimeOBJ", New Object() {CreateDate, PortalID}, callback, asyncState)
        End Function

        ''' <summary>
        ''' A reference cast, so an absent array reaches the caller as Nothing.
        ''' </summary>
        Public Function EndGetFailuresByTimeOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Failures()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.Failures())
        End Function

        ''' <summary>
        ''' Sends one IDFailures and receives a DataSet. The return is not marked nullable, unlike
        ''' GetSingleFailuresOBJ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetSingleFailuresDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleFailuresDS(ByVal IDFailures As Integer) As System.Data.DataSet
            ' The argument array holds only IDFailures.
            Dim results() As Object = Me.Invoke("GetSingleFailuresDS", New Object() {IDFailures})
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Returns at once. The DataSet is read in EndGetSingleFailuresDS.
        ''' </summary>
        Public Function BeginGetSingleFailuresDS(ByVal IDFailures As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleFailuresDS", New Object() {IDFailures}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Casts index 0 to DataSet. A Nothing there passes through.
        ''' </summary>
        Public Function EndGetSingleFailuresDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The return element is named Failures and may be xsi:nil. This then returns Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetSingleFailuresOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleFailuresOBJ(ByVal IDFailures As Integer) As <System.Xml.Serialization.XmlElementAttribute("Failures", IsNullable:=True)> beldaVan.Transport.Failures
            ' An xsi:nil Failures element in the response is read as Nothing, and the cast passes
            ' it through.
            Dim results() As Object = Me.Invoke("GetSingleFailuresOBJ", New Object() {IDFailures})
            Return CType(results(0), beldaVan.Transport.Failures)
        End Function

        ''' <summary>
        ''' BeginInvoke applies GetSingleFailuresOBJ's nullable return marking to this request too.
        ''' </summary>
        Public Function BeginGetSingleFailuresOBJ(ByVal IDFailures As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleFailuresOBJ", New Object() {IDFailures}, callback, asyncState)
        End Function

        ''' <summary>
        ''' May return Nothing, so callers should check before use.
        ''' </summary>
        Public Function EndGetSingleFailuresOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Failures
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.Failures)
        End Function

        ''' <summary>
        ''' Same Delete shape as the other groups: IDTasks out, one Boolean back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/DeleteTasks", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteTasks(ByVal IDTasks As Integer) As Boolean
            ' The one-element array holds only IDTasks.
            Dim results() As Object = Me.Invoke("DeleteTasks", New Object() {IDTasks})
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Starts DeleteTasks without blocking. The callback may run on another thread.
        ''' </summary>
        Public Function BeginDeleteTasks(ByVal IDTasks As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteTasks", New Object() {IDTasks}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the Boolean at index 0 after EndInvoke has rethrown any failure.
        ''' </summary>
        Public Function EndDeleteTasks(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Takes 15 positional values. Scope, ScopeID, UsersID, TaskType, TaskItemID and TaskCode
        ''' are six adjacent Integers, and Priority, Status and Release three more. Order mistakes
        ''' among them are not caught by the compiler. An unset CreatedDate is sent as
        ''' Date.MinValue.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/AddTasks", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AddTasks(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal TaskType As Integer, ByVal TaskItemID As Integer, ByVal TaskCode As Integer, ByVal AppName As String, ByVal Message As String, ByVal ExtendedInfo As String, ByVal Priority As Integer, ByVal Status As Integer, ByVal Release As Integer) As Integer
            ' Fifteen elements in signature order. CreatedDate is element 1, and AppName, Message
            ' and ExtendedInfo are elements 9 to 11, the only Strings, so a Nothing among them
            ' drops that element from the request.
            Dim results() As Object = Me.Invoke("AddTasks", New Object() {CreatedByUsersID, CreatedDate, PortalID, Scope, ScopeID, UsersID, TaskType, TaskItemID, TaskCode, AppName, Message, ExtendedInfo, Priority, Status, Release})
            ' The Integer is returned unchecked. Its meaning is set by the service.
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Second copy of the 15-value order, which must match both AddTasks and its array.
        ''' </summary>
        Public Function BeginAddTasks(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal TaskType As Integer, ByVal TaskItemID As Integer, ByVal TaskCode As Integer, ByVal AppName As String, ByVal Message As String, ByVal ExtendedInfo As String, ByVal Priority As Integer, ByVal Status As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddTasks", New Object() {CreatedByUsersID, CreatedDate, PortalID, Scope, ScopeID, UsersID, TaskType, TaskItemID, TaskCode, AppName, Message, ExtendedInfo, Priority, Status, Release}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pairs with BeginAddTasks and reads the Integer from index 0.
        ''' </summary>
        Public Function EndAddTasks(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' objTasks is in-out. results(1) replaces the caller's array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/SaveAllTasks", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveAllTasks(ByRef objTasks() As beldaVan.Transport.Tasks) As Integer
            ' objTasks is sent from its current contents. If Invoke throws, the reassignment below
            ' is skipped and the caller keeps its array.
            Dim results() As Object = Me.Invoke("SaveAllTasks", New Object() {objTasks})
            ' Index 1 is the returned array. A Nothing there leaves the caller's variable Nothing.
            objTasks = CType(results(1), beldaVan.Transport.Tasks())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Send-only form. The returned array arrives only through EndSaveAllTasks' ByRef argument.
        ''' </summary>
        Public Function BeginSaveAllTasks(ByVal objTasks() As beldaVan.Transport.Tasks, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllTasks", New Object() {objTasks}, callback, asyncState)
        End Function

        ''' <summary>
        ''' objTasks is overwritten from index 1 whatever it held on entry. Index 0 is the Integer.
        ''' </summary>
        Public Function EndSaveAllTasks(ByVal asyncResult As System.IAsyncResult, ByRef objTasks() As beldaVan.Transport.Tasks) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            objTasks = CType(results(1), beldaVan.Transport.Tasks())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' A Nothing Tasks is sent as xsi:nil. The caller's reference is replaced by results(1).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/SaveTasks", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveTasks(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef Tasks As beldaVan.Transport.Tasks) As Integer
            ' Tasks is sent with IsNullable set. The reference passed in is not modified, and the
            ' variable is reassigned below only if Invoke returns.
            Dim results() As Object = Me.Invoke("SaveTasks", New Object() {Tasks})
            ' The new object comes from the response and is separate from the one sent.
            Tasks = CType(results(1), beldaVan.Transport.Tasks)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' BeginInvoke uses SaveTasks' IsNullable marking, so a Nothing Tasks is sent as xsi:nil
        ''' here too.
        ''' </summary>
        Public Function BeginSaveTasks(ByVal Tasks As beldaVan.Transport.Tasks, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveTasks", New Object() {Tasks}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Overwrites Tasks from index 1 and returns the Integer from index 0, the layout of
        ''' SaveTasks.
        ''' </summary>
        Public Function EndSaveTasks(ByVal asyncResult As System.IAsyncResult, ByRef Tasks As beldaVan.Transport.Tasks) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Tasks = CType(results(1), beldaVan.Transport.Tasks)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Takes the AddTasks list with IDTasks in front, 16 values. It must change together with
        ''' AddTasks.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/UpdateTasks", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateTasks(ByVal IDTasks As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal TaskType As Integer, ByVal TaskItemID As Integer, ByVal TaskCode As Integer, ByVal AppName As String, ByVal Message As String, ByVal ExtendedInfo As String, ByVal Priority As Integer, ByVal Status As Integer, ByVal Release As Integer) As Boolean
            ' IDTasks at 0 shifts every AddTasks value by one: CreatedDate becomes element 2 and
            ' Release element 15.
            Dim results() As Object = Me.Invoke("UpdateTasks", New Object() {IDTasks, CreatedByUsersID, CreatedDate, PortalID, Scope, ScopeID, UsersID, TaskType, TaskItemID, TaskCode, AppName, Message, ExtendedInfo, Priority, Status, Release})
            ' The Boolean is returned as received, with no client-side check.
            Return CType(results(0), Boolean)
        End Function

        Public Function BeginUpdateTasks(ByVal IDTasks As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal TaskType As Integer, ByVal TaskItemID As Integer, ByVal TaskCode As Integer, ByVal AppName As String, ByVal Message As String, ByVal ExtendedInfo As String, ByVal Priority As Integer, ByVal Status As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Third copy of the 16-value order. Any change to UpdateTasks must be mirrored here.
            Return Me.BeginInvoke("UpdateTasks", New Object() {IDTasks, CreatedByUsersID, CreatedDate, PortalID, Scope, ScopeID, UsersID, TaskType, TaskItemID, TaskCode, AppName, Message, ExtendedInfo, Priority, Status, Release}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the Boolean at index 0 of the UpdateTasks layout.
        ''' </summary>
        Public Function EndUpdateTasks(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/FlipTasksRelease", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function FlipTasksRelease(ByVal IDTasks As Integer) As Integer
            ' One IDTasks goes out and one Integer comes back unchanged.
            Dim results() As Object = Me.Invoke("FlipTasksRelease", New Object() {IDTasks})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Asynchronous form of FlipTasksRelease.
        ''' </summary>
        Public Function BeginFlipTasksRelease(ByVal IDTasks As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipTasksRelease", New Object() {IDTasks}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Unboxes index 0. A Nothing there reads as 0.
        ''' </summary>
        Public Function EndFlipTasksRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/CopyTasks", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopyTasks(ByVal IDTasks As Integer) As Integer
            ' Same copy request shape as the other groups, keyed by IDTasks.
            Dim results() As Object = Me.Invoke("CopyTasks", New Object() {IDTasks})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Returns the handle for EndCopyTasks at once.
        ''' </summary>
        Public Function BeginCopyTasks(ByVal IDTasks As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyTasks", New Object() {IDTasks}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Blocks until the request finishes, then returns its Integer.
        ''' </summary>
        Public Function EndCopyTasks(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Takes no parameters, so the request element named after the operation is sent with no
        ''' children.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetTasksDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetTasksDS() As System.Data.DataSet
            ' New Object(-1) {} is a zero-length array. The operation takes no parameters, and
            ' Invoke is handed an empty array rather than Nothing.
            Dim results() As Object = Me.Invoke("GetTasksDS", New Object(-1) {})
            ' A reference cast of the deserialized DataSet at index 0.
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Takes only the callback and the state object, because the operation has no parameters.
        ''' </summary>
        Public Function BeginGetTasksDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same empty argument array as GetTasksDS. Only callback and asyncState are passed on.
            Return Me.BeginInvoke("GetTasksDS", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the DataSet from the GetTasksDS layout at index 0.
        ''' </summary>
        Public Function EndGetTasksDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Unlike the Portal, Language and Failures lists, this takes no argument and no filter. An
        ''' empty result may come back as an empty array or as Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetTasksOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetTasksOBJ() As beldaVan.Transport.Tasks()
            ' The zero-length argument array matches GetTasksOBJ's empty parameter list.
            Dim results() As Object = Me.Invoke("GetTasksOBJ", New Object(-1) {})
            ' A reference cast. An absent array comes back as Nothing.
            Return CType(results(0), beldaVan.Transport.Tasks())
        End Function

        ''' <summary>
        ''' Same empty argument array as GetTasksOBJ, with only the callback and the state object
        ''' passed on.
        ''' </summary>
        Public Function BeginGetTasksOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetTasksOBJ", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the Tasks array at index 0, possibly Nothing.
        ''' </summary>
        Public Function EndGetTasksOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Tasks()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.Tasks())
        End Function

        ''' <summary>
        ''' Sends one IDTasks and receives a DataSet. The return is not marked nullable.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetSingleTasksDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleTasksDS(ByVal IDTasks As Integer) As System.Data.DataSet
            ' The argument array holds only IDTasks.
            Dim results() As Object = Me.Invoke("GetSingleTasksDS", New Object() {IDTasks})
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Starts GetSingleTasksDS without blocking.
        ''' </summary>
        Public Function BeginGetSingleTasksDS(ByVal IDTasks As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleTasksDS", New Object() {IDTasks}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Casts index 0 to DataSet. A Nothing there passes through.
        ''' </summary>
        Public Function EndGetSingleTasksDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The return element is named Tasks and may be xsi:nil. This then returns Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetSingleTasksOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleTasksOBJ(ByVal IDTasks As Integer) As <System.Xml.Serialization.XmlElementAttribute("Tasks", IsNullable:=True)> beldaVan.Transport.Tasks
            ' An xsi:nil Tasks element in the response is read as Nothing.
            Dim results() As Object = Me.Invoke("GetSingleTasksOBJ", New Object() {IDTasks})
            Return CType(results(0), beldaVan.Transport.Tasks)
        End Function

        ''' <summary>
        ''' The nullable return marking comes from GetSingleTasksOBJ through the method name.
        ''' </summary>
        Public Function BeginGetSingleTasksOBJ(ByVal IDTasks As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleTasksOBJ", New Object() {IDTasks}, callback, asyncState)
        End Function

        ''' <summary>
        ''' May return Nothing, so check before use.
        ''' </summary>
        Public Function EndGetSingleTasksOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Tasks
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.Tasks)
        End Function

        ''' <summary>
        ''' Same Delete shape: IDTaskState out, one Boolean back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/DeleteTaskState", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteTaskState(ByVal IDTaskState As Integer) As Boolean
            ' The one-element array holds only IDTaskState.
            Dim results() As Object = Me.Invoke("DeleteTaskState", New Object() {IDTaskState})
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Returns at once. The Boolean is read in EndDeleteTaskState.
        ''' </summary>
        Public Function BeginDeleteTaskState(ByVal IDTaskState As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteTaskState", New Object() {IDTaskState}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns index 0 as Boolean. A Nothing there would become False.
        ''' </summary>
        Public Function EndDeleteTaskState(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Takes 8 positional values: five Integers around CreatedDate, then Message and Release.
        ''' CreatedDate is written as local time with the machine's offset.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/AddTaskState", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AddTaskState(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal Message As String, ByVal Release As Integer) As Integer
            ' Elements in order: CreatedByUsersID 0, CreatedDate 1, PortalID 2, Scope 3, ScopeID
            ' 4, UsersID 5, Message 6, Release 7. A Nothing Message is left out of the request.
            Dim results() As Object = Me.Invoke("AddTaskState", New Object() {CreatedByUsersID, CreatedDate, PortalID, Scope, ScopeID, UsersID, Message, Release})
            ' The Integer is returned without interpretation.
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Repeats the eight-value array of AddTaskState, and the two must change together.
        ''' </summary>
        Public Function BeginAddTaskState(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal Message As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddTaskState", New Object() {CreatedByUsersID, CreatedDate, PortalID, Scope, ScopeID, UsersID, Message, Release}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pairs with BeginAddTaskState and returns the Integer at index 0.
        ''' </summary>
        Public Function EndAddTaskState(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' objTaskState is in-out. results(1) replaces the caller's array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/SaveAllTaskState", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveAllTaskState(ByRef objTaskState() As beldaVan.Transport.TaskState) As Integer
            ' objTaskState is sent from its current contents. If Invoke throws, the caller's array
            ' is left as it was.
            Dim results() As Object = Me.Invoke("SaveAllTaskState", New Object() {objTaskState})
            ' Index 1 holds the returned TaskState array. A Nothing there replaces the caller's
            ' array with Nothing.
            objTaskState = CType(results(1), beldaVan.Transport.TaskState())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Send-only form. The updated array comes back only through EndSaveAllTaskState.
        ''' </summary>
        Public Function BeginSaveAllTaskState(ByVal objTaskState() As beldaVan.Transport.TaskState, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllTaskState", New Object() {objTaskState}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Overwrites objTaskState from index 1, ignoring the array passed in, and returns the
        ''' Integer at index 0.
        ''' </summary>
        Public Function EndSaveAllTaskState(ByVal asyncResult As System.IAsyncResult, ByRef objTaskState() As beldaVan.Transport.TaskState) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            objTaskState = CType(results(1), beldaVan.Transport.TaskState())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' A Nothing TaskState is sent as xsi:nil. The caller's reference is replaced by
        ''' results(1).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/SaveTaskState", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveTaskState(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef TaskState As beldaVan.Transport.TaskState) As Integer
            ' TaskState is sent with IsNullable set. The reassignment below happens only if Invoke
            ' returns normally.
            Dim results() As Object = Me.Invoke("SaveTaskState", New Object() {TaskState})
            ' A newly deserialized object replaces the caller's reference. The object sent is not
            ' modified.
            TaskState = CType(results(1), beldaVan.Transport.TaskState)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' BeginInvoke applies SaveTaskState's IsNullable marking, so a Nothing is sent as xsi:nil.
        ''' </summary>
        Public Function BeginSaveTaskState(ByVal TaskState As beldaVan.Transport.TaskState, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveTaskState", New Object() {TaskState}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Uses SaveTaskState's layout: TaskState from index 1, the Integer from index 0.
        ''' </summary>
        Public Function EndSaveTaskState(ByVal asyncResult As System.IAsyncResult, ByRef TaskState As beldaVan.Transport.TaskState) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            TaskState = CType(results(1), beldaVan.Transport.TaskState)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Takes the AddTaskState list with IDTaskState in front, 9 values.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/UpdateTaskState", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateTaskState(ByVal IDTaskState As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal Message As String, ByVal Release As Integer) As Boolean
            ' IDTaskState at 0 pushes every AddTaskState value back one place, so CreatedDate
            ' becomes element 2 and Release element 8.
            Dim results() As Object = Me.Invoke("UpdateTaskState", New Object() {IDTaskState, CreatedByUsersID, CreatedDate, PortalID, Scope, ScopeID, UsersID, Message, Release})
            ' The Boolean is returned as received. False is not turned into an error.
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Third copy of the nine-value order. It has to stay identical to UpdateTaskState's array.
        ''' </summary>
        Public Function BeginUpdateTaskState(ByVal IDTaskState As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal Scope As Integer, ByVal ScopeID As Integer, ByVal UsersID As Integer, ByVal Message As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateTaskState", New Object() {IDTaskState, CreatedByUsersID, CreatedDate, PortalID, Scope, ScopeID, UsersID, Message, Release}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the Boolean at index 0.
        ''' </summary>
        Public Function EndUpdateTaskState(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/FlipTaskStateRelease", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function FlipTaskStateRelease(ByVal IDTaskState As Integer) As Integer
            ' One IDTaskState goes out and one Integer comes back unchanged.
            Dim results() As Object = Me.Invoke("FlipTaskStateRelease", New Object() {IDTaskState})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Asynchronous form of FlipTaskStateRelease.
        ''' </summary>
        Public Function BeginFlipTaskStateRelease(ByVal IDTaskState As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipTaskStateRelease", New Object() {IDTaskState}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Unboxes index 0. A Nothing there reads as 0.
        ''' </summary>
        Public Function EndFlipTaskStateRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/CopyTaskState", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopyTaskState(ByVal IDTaskState As Integer) As Integer
            ' Copy request keyed by IDTaskState. The Integer comes from the service.
            Dim results() As Object = Me.Invoke("CopyTaskState", New Object() {IDTaskState})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Returns the handle for EndCopyTaskState at once.
        ''' </summary>
        Public Function BeginCopyTaskState(ByVal IDTaskState As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyTaskState", New Object() {IDTaskState}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Blocks until the request finishes, then returns its Integer.
        ''' </summary>
        Public Function EndCopyTaskState(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' No parameters, so the argument array is empty.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetTaskStateDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetTaskStateDS() As System.Data.DataSet
            ' The zero-length argument array matches the empty parameter list.
            Dim results() As Object = Me.Invoke("GetTaskStateDS", New Object(-1) {})
            ' A reference cast of the deserialized DataSet.
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Only the callback and the state object follow the empty argument array.
        ''' </summary>
        Public Function BeginGetTaskStateDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetTaskStateDS", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the DataSet at index 0 of the GetTaskStateDS layout.
        ''' </summary>
        Public Function EndGetTaskStateDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' No argument or filter. An empty result may be an empty array or Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetTaskStateOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetTaskStateOBJ() As beldaVan.Transport.TaskState()
            ' Sends an empty argument array and reads the response as a TaskState array.
            Dim results() As Object = Me.Invoke("GetTaskStateOBJ", New Object(-1) {})
            ' A reference cast, so an absent array reaches the caller as Nothing.
            Return CType(results(0), beldaVan.Transport.TaskState())
        End Function

        ''' <summary>
        ''' Asynchronous form of GetTaskStateOBJ.
        ''' </summary>
        Public Function BeginGetTaskStateOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetTaskStateOBJ", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the TaskState array at index 0, possibly Nothing.
        ''' </summary>
        Public Function EndGetTaskStateOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.TaskState()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.TaskState())
        End Function

        ''' <summary>
        ''' Sends one IDTaskState and receives a DataSet. The return has no nullable marking.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetSingleTaskStateDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleTaskStateDS(ByVal IDTaskState As Integer) As System.Data.DataSet
            ' The argument array holds only IDTaskState.
            Dim results() As Object = Me.Invoke("GetSingleTaskStateDS", New Object() {IDTaskState})
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Starts GetSingleTaskStateDS without blocking.
        ''' </summary>
        Public Function BeginGetSingleTaskStateDS(ByVal IDTaskState As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleTaskStateDS", New Object() {IDTaskState}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Casts index 0 to DataSet. A Nothing there passes through.
        ''' </summary>
        Public Function EndGetSingleTaskStateDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The return element is named TaskState and may be xsi:nil. This then returns Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetSingleTaskStateOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleTaskStateOBJ(ByVal IDTaskState As Integer) As <System.Xml.Serialization.XmlElementAttribute("TaskState", IsNullable:=True)> beldaVan.Transport.TaskState
            ' An xsi:nil TaskState element in the response is read as Nothing.
            Dim results() As Object = Me.Invoke("GetSingleTaskStateOBJ", New Object() {IDTaskState})
            Return CType(results(0), beldaVan.Transport.TaskState)
        End Function

        ''' <summary>
        ''' The nullable return marking comes from GetSingleTaskStateOBJ.
        ''' </summary>
        Public Function BeginGetSingleTaskStateOBJ(ByVal IDTaskState As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleTaskStateOBJ", New Object() {IDTaskState}, callback, asyncState)
        End Function

        ''' <summary>
        ''' May return Nothing, so check before use.
        ''' </summary>
        Public Function EndGetSingleTaskStateOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.TaskState
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.TaskState)
        End Function

        ''' <summary>
        ''' Same Delete shape: IDUpdateLog out, one Boolean back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/DeleteUpdateLog", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteUpdateLog(ByVal IDUpdateLog As Integer) As Boolean
            ' The one-element array holds only IDUpdateLog.
            Dim results() As Object = Me.Invoke("DeleteUpdateLog", New Object() {IDUpdateLog})
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Returns at once. The Boolean is read in EndDeleteUpdateLog.
        ''' </summary>
        Public Function BeginDeleteUpdateLog(ByVal IDUpdateLog As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteUpdateLog", New Object() {IDUpdateLog}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns index 0 as Boolean, after EndInvoke has rethrown any failure.
        ''' </summary>
        Public Function EndDeleteUpdateLog(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Takes 5 positional values. ConfigTablesID and IDValue are adjacent Integers, so swapping
        ''' them compiles silently.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/AddUpdateLog", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AddUpdateLog(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal ConfigTablesID As Integer, ByVal IDValue As Integer, ByVal Release As Integer) As Integer
            ' Elements in order: CreatedByUsersID 0, CreatedDate 1, ConfigTablesID 2, IDValue 3,
            ' Release 4. CreatedDate is a value type, so it is always sent, as Date.MinValue when
            ' unset.
            Dim results() As Object = Me.Invoke("AddUpdateLog", New Object() {CreatedByUsersID, CreatedDate, ConfigTablesID, IDValue, Release})
            ' The Integer is returned without interpretation.
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Repeats the five-value array of AddUpdateLog, and the two must change together.
        ''' </summary>
        Public Function BeginAddUpdateLog(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal ConfigTablesID As Integer, ByVal IDValue As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddUpdateLog", New Object() {CreatedByUsersID, CreatedDate, ConfigTablesID, IDValue, Release}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pairs with BeginAddUpdateLog and reads the Integer at index 0.
        ''' </summary>
        Public Function EndAddUpdateLog(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' objUpdateLog is in-out. results(1) replaces the caller's array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/SaveAllUpdateLog", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveAllUpdateLog(ByRef objUpdateLog() As beldaVan.Transport.UpdateLog) As Integer
            ' objUpdateLog is sent from its current contents. If Invoke throws, the caller's array
            ' is unchanged.
            Dim results() As Object = Me.Invoke("SaveAllUpdateLog", New Object() {objUpdateLog})
            ' Index 1 holds the returned array. A Nothing there leaves the caller with Nothing.
            objUpdateLog = CType(results(1), beldaVan.Transport.UpdateLog())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Send-only form. The returned array comes back only through EndSaveAllUpdateLog.
        ''' </summary>
        Public Function BeginSaveAllUpdateLog(ByVal objUpdateLog() As beldaVan.Transport.UpdateLog, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllUpdateLog", New Object() {objUpdateLog}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Overwrites objUpdateLog from index 1 and returns the Integer at index 0.
        ''' </summary>
        Public Function EndSaveAllUpdateLog(ByVal asyncResult As System.IAsyncResult, ByRef objUpdateLog() As beldaVan.Transport.UpdateLog) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            objUpdateLog = CType(results(1), beldaVan.Transport.UpdateLog())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' A Nothing UpdateLog is sent as xsi:nil. The caller's reference is replaced by
        ''' results(1).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/SaveUpdateLog", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveUpdateLog(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef UpdateLog As beldaVan.Transport.UpdateLog) As Integer
            ' UpdateLog is sent with IsNullable set. It is reassigned below only if Invoke returns
            ' normally.
            Dim results() As Object = Me.Invoke("SaveUpdateLog", New Object() {UpdateLog})
            ' The caller receives a newly deserialized object. The one sent is not modified.
            UpdateLog = CType(results(1), beldaVan.Transport.UpdateLog)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' BeginInvoke takes SaveUpdateLog's IsNullable marking, so a Nothing is sent as xsi:nil.
        ''' </summary>
        Public Function BeginSaveUpdateLog(ByVal UpdateLog As beldaVan.Transport.UpdateLog, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveUpdateLog", New Object() {UpdateLog}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Uses SaveUpdateLog's layout: UpdateLog from index 1, the Integer from index 0.
        ''' </summary>
        Public Function EndSaveUpdateLog(ByVal asyncResult As System.IAsyncResult, ByRef UpdateLog As beldaVan.Transport.UpdateLog) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            UpdateLog = CType(results(1), beldaVan.Transport.UpdateLog)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Takes the AddUpdateLog list with IDUpdateLog in front, 6 values.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/UpdateUpdateLog", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateUpdateLog(ByVal IDUpdateLog As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal ConfigTablesID As Integer, ByVal IDValue As Integer, ByVal Release As Integer) As Boolean
            ' IDUpdateLog at 0 shifts every AddUpdateLog value by one. IDUpdateLog and
            ' CreatedByUsersID are adjacent Integers, so swapping them compiles silently.
            Dim results() As Object = Me.Invoke("UpdateUpdateLog", New Object() {IDUpdateLog, CreatedByUsersID, CreatedDate, ConfigTablesID, IDValue, Release})
            ' The Boolean is returned as received.
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Third copy of the six-value order. It must match UpdateUpdateLog's array.
        ''' </summary>
        Public Function BeginUpdateUpdateLog(ByVal IDUpdateLog As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal ConfigTablesID As Integer, ByVal IDValue As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateUpdateLog", New Object() {IDUpdateLog, CreatedByUsersID, CreatedDate, ConfigTablesID, IDValue, Release}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the Boolean at index 0.
        ''' </summary>
        Public Function EndUpdateUpdateLog(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/FlipUpdateLogRelease", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function FlipUpdateLogRelease(ByVal IDUpdateLog As Integer) As Integer
            ' One IDUpdateLog goes out and one Integer comes back unchanged.
            Dim results() As Object = Me.Invoke("FlipUpdateLogRelease", New Object() {IDUpdateLog})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Asynchronous form of FlipUpdateLogRelease.
        ''' </summary>
        Public Function BeginFlipUpdateLogRelease(ByVal IDUpdateLog As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipUpdateLogRelease", New Object() {IDUpdateLog}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Unboxes index 0. A Nothing there reads as 0.
        ''' </summary>
        Public Function EndFlipUpdateLogRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/CopyUpdateLog", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopyUpdateLog(ByVal IDUpdateLog As Integer) As Integer
            ' Copy request keyed by IDUpdateLog. The Integer comes from the service.
            Dim results() As Object = Me.Invoke("CopyUpdateLog", New Object() {IDUpdateLog})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Returns the handle for EndCopyUpdateLog at once.
        ''' </summary>
        Public Function BeginCopyUpdateLog(ByVal IDUpdateLog As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyUpdateLog", New Object() {IDUpdateLog}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Blocks until the request finishes, then returns its Integer.
        ''' </summary>
        Public Function EndCopyUpdateLog(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetUpdateLogDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetUpdateLogDS() As System.Data.DataSet
            ' The zero-length argument array matches the empty parameter list.
            Dim results() As Object = Me.Invoke("GetUpdateLogDS", New Object(-1) {})
            ' A reference cast of the deserialized DataSet.
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Only the callback and the state object follow the empty argument array.
        ''' </summary>
        Public Function BeginGetUpdateLogDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetUpdateLogDS", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the DataSet at index 0 of the GetUpdateLogDS layout.
        ''' </summary>
        Public Function EndGetUpdateLogDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' No argument or filter. An empty result may be an empty array or Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetUpdateLogOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetUpdateLogOBJ() As beldaVan.Transport.UpdateLog()
            ' Sends an empty argument array and reads the response as an UpdateLog array.
            Dim results() As Object = Me.Invoke("GetUpdateLogOBJ", New Object(-1) {})
            ' A reference cast, so an absent array reaches the caller as Nothing.
            Return CType(results(0), beldaVan.Transport.UpdateLog())
        End Function

        ''' <summary>
        ''' Asynchronous form of GetUpdateLogOBJ.
        ''' </summary>
        Public Function BeginGetUpdateLogOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetUpdateLogOBJ", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the UpdateLog array at index 0, possibly Nothing.
        ''' </summary>
        Public Function EndGetUpdateLogOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.UpdateLog()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.UpdateLog())
        End Function

        ''' <summary>
        ''' Sends one IDUpdateLog and receives a DataSet. The return has no nullable marking.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetSingleUpdateLogDS", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleUpdateLogDS(ByVal IDUpdateLog As Integer) As System.Data.DataSet
            ' The argument array holds only IDUpdateLog.
            Dim results() As Object = Me.Invoke("GetSingleUpdateLogDS", New Object() {IDUpdateLog})
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Starts GetSingleUpdateLogDS without blocking.
        ''' </summary>
        Public Function BeginGetSingleUpdateLogDS(ByVal IDUpdateLog As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleUpdateLogDS", New Object() {IDUpdateLog}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Casts index 0 to DataSet. A Nothing there passes through.
        ''' </summary>
        Public Function EndGetSingleUpdateLogDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The return element is named UpdateLog and may be xsi:nil. This then returns Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetSingleUpdateLogOBJ", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleUpdateLogOBJ(ByVal IDUpdateLog As Integer) As <System.Xml.Serialization.XmlElementAttribute("UpdateLog", IsNullable:=True)> beldaVan.Transport.UpdateLog
            ' An xsi:nil UpdateLog element in the response is read as Nothing.
            Dim results() As Object = Me.Invoke("GetSingleUpdateLogOBJ", New Object() {IDUpdateLog})
            Return CType(results(0), beldaVan.Transport.UpdateLog)
        End Function

        ''' <summary>
        ''' The nullable return marking comes from GetSingleUpdateLogOBJ.
        ''' </summary>
        Public Function BeginGetSingleUpdateLogOBJ(ByVal IDUpdateLog As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleUpdateLogOBJ", New Object() {IDUpdateLog}, callback, asyncState)
        End Function

        ''' <summary>
        ''' May return Nothing, so check before use.
        ''' </summary>
        Public Function EndGetSingleUpdateLogOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.UpdateLog
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.UpdateLog)
        End Function

        ''' <summary>
        ''' key is passed through unchecked. A Nothing key is left out of the request, while an
        ''' empty key is sent as an empty element. The result is whatever String the service
        ''' returns, possibly Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetDirectories", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetDirectories(ByVal key As String) As String
            ' The one-element array carries key as given. No trimming or validation happens on the
            ' client.
            Dim results() As Object = Me.Invoke("GetDirectories", New Object() {key})
            ' CType from Object to String passes a Nothing through, so an absent return element
            ' reaches the caller as Nothing.
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' key is captured in the argument array now. The String result comes from
        ''' EndGetDirectories.
        ''' </summary>
        Public Function BeginGetDirectories(ByVal key As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDirectories", New Object() {key}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns index 0 as String, possibly Nothing.
        ''' </summary>
        Public Function EndGetDirectories(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' key comes before path, and both are Strings. Reversing them in a call compiles and sends
        ''' each value under the other's element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetDirectory", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetDirectory(ByVal key As String, ByVal path As String) As String
            ' key is element 0 and path element 1. A Nothing in either drops that element from the
            ' request, and an empty String is sent as an empty element.
            Dim results() As Object = Me.Invoke("GetDirectory", New Object() {key, path})
            ' The result is the service's String, possibly Nothing.
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' Keeps the key-then-path order of GetDirectory, followed by the callback and the state
        ''' object.
        ''' </summary>
        Public Function BeginGetDirectory(ByVal key As String, ByVal path As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDirectory", New Object() {key, path}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the String at index 0 of the GetDirectory layout.
        ''' </summary>
        Public Function EndGetDirectory(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' No parameters. The DataSet is rebuilt from the schema and data in the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/GetCompletePortals", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetCompletePortals() As System.Data.DataSet
            ' The zero-length argument array matches the empty parameter list.
            Dim results() As Object = Me.Invoke("GetCompletePortals", New Object(-1) {})
            ' A reference cast of the deserialized DataSet.
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Only the callback and the state object follow the empty argument array.
        ''' </summary>
        Public Function BeginGetCompletePortals(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetCompletePortals", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the DataSet at index 0.
        ''' </summary>
        Public Function EndGetCompletePortals(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Returns a Boolean plus two out Strings. The Strings are read only after the Boolean, in
        ''' signature order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/ReturnPortalInfo", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ReturnPortalInfo(ByVal PortalID As Integer, ByRef Title As String, ByRef URL As String) As Boolean
            ' Title and URL are in-out values. Their current contents go out with PortalID as
            ' request elements, and the response sends back both. A caller that passes Nothing for
            ' either sends nothing for it, because a Nothing String with no IsNullable marking is
            ' left out of the request. An empty String is sent as an empty element instead.
            Dim results() As Object = Me.Invoke("ReturnPortalInfo", New Object() {PortalID, Title, URL})
            ' results(1) and results(2) follow the order of the ByRef parameters in the signature:
            ' Title first, then URL. If those two parameters are reordered in the signature and
            ' these indexes are not, the returned values cross over silently, since both are
            ' String and the cast cannot catch it.
            Title = CType(results(1), String)
            ' CType to String passes Nothing through, so a missing URL in the response leaves URL
            ' Nothing after the call, even if it held a value before.
            URL = CType(results(2), String)
            ' The Boolean return value is always results(0), ahead of every out value. Only then
            ' do the ByRef parameters follow in declaration order.
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Here Title and URL are ByVal. They are sent to the service but cannot receive its
        ''' answer. The returned Title and URL reach the caller only through the ByRef arguments of
        ''' EndReturnPortalInfo.
        ''' </summary>
        Public Function BeginReturnPortalInfo(ByVal PortalID As Integer, ByVal Title As String, ByVal URL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Title and URL go into the request as they are now, in the order PortalID, Title,
            ' URL, even though this method cannot hand back their new values.
            Return Me.BeginInvoke("ReturnPortalInfo", New Object() {PortalID, Title, URL}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pass only the IAsyncResult that BeginReturnPortalInfo returned. Title and URL are
        ''' overwritten with the response values whatever they held on entry. Their old contents are
        ''' never read here.
        ''' </summary>
        Public Function EndReturnPortalInfo(ByVal asyncResult As System.IAsyncResult, ByRef Title As String, ByRef URL As String) As Boolean
            ' results keeps the synchronous layout of three elements: the Boolean at 0, Title at 1
            ' and URL at 2.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same index rule as the synchronous form: 1 is Title and 2 is URL. Both must stay in
            ' step with ReturnPortalInfo.
            Title = CType(results(1), String)
            URL = CType(results(2), String)
            ' Read last, after both ByRef assignments. If either cast above throws, no value is
            ' returned and any later assignment is skipped.
            Return CType(results(0), Boolean)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/ReadTerms", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ReadTerms(ByVal PortalID As Integer) As String
            ' Only PortalID is sent. The String comes back as the service wrote it.
            Dim results() As Object = Me.Invoke("ReadTerms", New Object() {PortalID})
            ' A Nothing return passes through the String cast unchanged.
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' Starts ReadTerms without blocking. The String is read in EndReadTerms.
        ''' </summary>
        Public Function BeginReadTerms(ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ReadTerms", New Object() {PortalID}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns index 0 as String, possibly Nothing.
        ''' </summary>
        Public Function EndReadTerms(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' Returns the service's Integer unchanged. When the host cannot be reached or the service
        ''' faults, Invoke throws instead of returning. A caller testing availability must catch the
        ''' exception rather than test the value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/Ping", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function Ping() As Integer
            ' The zero-length argument array means the request body carries only the Ping element.
            Dim results() As Object = Me.Invoke("Ping", New Object(-1) {})
            ' A Nothing in results(0) would convert to 0 instead of throwing.
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Returns at once. Failure to reach the host surfaces only when EndPing is called.
        ''' </summary>
        Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Ping", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Any exception from the ping call is rethrown here, not in BeginPing.
        ''' </summary>
        Public Function EndPing(ByVal asyncResult As System.IAsyncResult) As Integer
            ' EndInvoke blocks until the ping completes, so calling EndPing right after BeginPing
            ' waits as long as a synchronous Ping would.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' No parameters. The String is returned as the service sent it, possibly Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/portal/RootDirectory", RequestNamespace:="http://tempuri.org/services/portal", ResponseNamespace:="http://tempuri.org/services/portal", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function RootDirectory() As String
            ' The zero-length argument array matches the empty parameter list.
            Dim results() As Object = Me.Invoke("RootDirectory", New Object(-1) {})
            ' A reference cast to String. A Nothing return passes through.
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' Only the callback and the state object are passed on.
        ''' </summary>
        Public Function BeginRootDirectory(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RootDirectory", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the String at index 0, possibly Nothing.
        ''' </summary>
        Public Function EndRootDirectory(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function
    End Class
End Namespace
