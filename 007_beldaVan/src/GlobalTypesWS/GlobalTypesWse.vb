' Acts as a client-side SOAP proxy for a global-types web service, giving each remote operation a
' blocking method plus a Begin/End pair for asynchronous use. Each method packs its arguments into
' an object array, in the exact order of the blocking method's parameters, and passes it to the
' inherited Invoke or BeginInvoke. These serialize a document/literal wrapped request and send it
' to the Url chosen in the constructor. The reply comes back as an object array: slot 0 holds the
' return value and later slots hold ByRef parameters in declaration order. The instance state the
' calls share is the settings inherited from the WSE client base class, Url above all.
Option Strict Off
Option Explicit On 
Imports System.Web.Services.Protocols
Imports System.Web.Services
Imports beldaVan.Transport
Imports System.Web
Namespace GlobalTypesWS


    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these plumbing methods, and the binding
    ''' attribute fixes the SOAP binding name and namespace the methods below refer to. The
    ''' XmlInclude entries register Base and MarshalByRefObject with the serializer, so values of
    ''' those types can be written and read inside the payloads.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Web.Services.WebServiceBindingAttribute(Name:="GlobalTypesSoap", [Namespace]:="http://tempuri.org/services/globaltypes"), _
     System.Xml.Serialization.XmlInclude(GetType(beldaVan.Transport.Base)), _
    System.Xml.Serialization.XmlInclude(GetType(System.MarshalByRefObject))> _
    Public Class GlobalTypesWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol


        ''' <summary>
        ''' Picks the endpoint once at construction. Url is read again on every call, so callers may
        ''' still reassign it afterwards to point one instance at another server.
        ''' </summary>
        Public Sub New()
            ' The WSE base constructor runs before Url is touched, so the endpoint assignment
            ' below lands on a fully built client.
            MyBase.New()
            ' The address is the appSettings key named after this class, or the local machine.
            Me.Url = If(System.Configuration.ConfigurationManager.AppSettings("GlobalTypesWS.GlobalTypesWse"), "http://localhost/services/GlobalTypes.asmx")
        End Sub


        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/DeleteGlobalTypes", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteGlobalTypes(ByVal IDGlobalTypes As Integer) As Boolean
            ' Invoke looks up the SOAP attribute by the name in this string, so it must match this
            ' method's name exactly. If the method is renamed and the string is not, the call
            ' fails at run time, not at compile time.
            Dim results() As Object = Me.Invoke("DeleteGlobalTypes", New Object() {IDGlobalTypes})
            ' The server's answer arrives boxed in slot 0. CType turns a Nothing slot into False,
            ' so a missing value reads as False rather than raising an error.
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        Public Function BeginDeleteGlobalTypes(ByVal IDGlobalTypes As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This method has no SOAP attribute of its own. Passing the name "DeleteGlobalTypes"
            ' makes BeginInvoke reuse the attribute and parameter list of the blocking method, and
            ' it returns at once with a handle for EndDeleteGlobalTypes.
            Return Me.BeginInvoke("DeleteGlobalTypes", New Object() {IDGlobalTypes}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndDeleteGlobalTypes(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' EndInvoke waits if the reply has not arrived yet. Any fault or transport error from
            ' the exchange is raised here, not in the Begin call, so error handling belongs around
            ' the End method.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/AddGlobalTypes", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AddGlobalTypes(ByVal Title As String, ByVal AuthorizedRoles As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal aValue As String, ByVal aNumber As Integer, ByVal PortalID As Integer, ByVal Description As String, ByVal DisplayStats As Integer, ByVal GroupType As Integer, ByVal imgIcon As String, ByVal Extended As Integer, ByVal MasterTypeID As Integer, ByVal imgMedIcon As String, ByVal RatingType As Integer, ByVal SubGlobalType As Integer, ByVal baseValue As Decimal) As Integer
            ' The seventeen values are matched to the blocking method's parameters by position
            ' only. Swapping Sort and Release in this array, for example, still compiles because
            ' both are Integer, but sends the Sort value in the Release element.
            Dim results() As Object = Me.Invoke("AddGlobalTypes", New Object() {Title, AuthorizedRoles, Sort, Release, aValue, aNumber, PortalID, Description, DisplayStats, GroupType, imgIcon, Extended, MasterTypeID, imgMedIcon, RatingType, SubGlobalType, baseValue})
            ' The integer the server returns is unboxed from slot 0, and a Nothing slot becomes 0
            ' under CType.
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginAddGlobalTypes(ByVal Title As String, ByVal AuthorizedRoles As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal aValue As String, ByVal aNumber As Integer, ByVal PortalID As Integer, ByVal Description As String, ByVal DisplayStats As Integer, ByVal GroupType As Integer, ByVal imgIcon As String, ByVal Extended As Integer, ByVal MasterTypeID As Integer, ByVal imgMedIcon As String, ByVal RatingType As Integer, ByVal SubGlobalType As Integer, ByVal baseValue As Decimal, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This array repeats the one in AddGlobalTypes by hand. Adding or reordering a
            ' parameter means changing the blocking signature, this signature and both arrays
            ' together, or the async path sends shifted values.
            Return Me.BeginInvoke("AddGlobalTypes", New Object() {Title, AuthorizedRoles, Sort, Release, aValue, aNumber, PortalID, Description, DisplayStats, GroupType, imgIcon, Extended, MasterTypeID, imgMedIcon, RatingType, SubGlobalType, baseValue}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndAddGlobalTypes(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Pairs with BeginAddGlobalTypes; the IAsyncResult must be the one that call returned,
            ' or EndInvoke cannot match the reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/SaveAllGlobalTypes", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveAllGlobalTypes(ByRef objGlobalTypes() As GlobalTypes) As Integer
            ' Because the parameter is ByRef, the wrapped response carries the array back as an
            ' out value after the return value.
            Dim results() As Object = Me.Invoke("SaveAllGlobalTypes", New Object() {objGlobalTypes})
            ' Slot 1 holds the array as deserialized from the reply, and the caller's variable is
            ' rebound to it. Other references to the array that was sent still see the old values,
            ' not the server's changes.
            objGlobalTypes = CType(results(1), GlobalTypes())
            ' The integer result is read only after the out value has been stored, and both come
            ' from the same reply array.
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginSaveAllGlobalTypes(ByVal objGlobalTypes() As GlobalTypes, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Takes the array ByVal because nothing can be written back at start time. The
            ' server's version of the array is only available through the ByRef argument of
            ' EndSaveAllGlobalTypes.
            Return Me.BeginInvoke("SaveAllGlobalTypes", New Object() {objGlobalTypes}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSaveAllGlobalTypes(ByVal asyncResult As System.IAsyncResult, ByRef objGlobalTypes() As GlobalTypes) As Integer
            ' Pass the variable that should receive the server's version of the array, usually the
            ' same one given to BeginSaveAllGlobalTypes. Its previous contents are replaced.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same slot layout as the blocking version: the out array in slot 1, the integer
            ' result in slot 0.
            objGlobalTypes = CType(results(1), GlobalTypes())
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/SaveGlobalTypes", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveGlobalTypes(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef GlobalTypes As GlobalTypes) As Integer
            ' The parameter is marked nullable, so passing Nothing sends an explicit nil element
            ' rather than leaving the element out of the request.
            Dim results() As Object = Me.Invoke("SaveGlobalTypes", New Object() {GlobalTypes})
            ' The caller's object is replaced by the instance deserialized from slot 1. Changes
            ' the server made are visible only through the caller's variable, not through other
            ' references to the original object.
            GlobalTypes = CType(results(1), GlobalTypes)
            ' The integer reply is unboxed from slot 0 after the object has been swapped in.
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginSaveGlobalTypes(ByVal GlobalTypes As GlobalTypes, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends the object as it stands now. The server's updated copy can only be collected
            ' by passing a variable ByRef to EndSaveGlobalTypes.
            Return Me.BeginInvoke("SaveGlobalTypes", New Object() {GlobalTypes}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSaveGlobalTypes(ByVal asyncResult As System.IAsyncResult, ByRef GlobalTypes As GlobalTypes) As Integer
            ' The reply is fetched once, and both the out object and the integer result are taken
            ' from that one array.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Overwrites the caller's variable even if the server sent back nil, in which case the
            ' variable becomes Nothing.
            GlobalTypes = CType(results(1), GlobalTypes)
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/UpdateGlobalTypes", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateGlobalTypes(ByVal IDGlobalTypes As Integer, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal aValue As String, ByVal aNumber As Integer, ByVal PortalID As Integer, ByVal Description As String, ByVal DisplayStats As Integer, ByVal GroupType As Integer, ByVal imgIcon As String, ByVal Extended As Integer, ByVal MasterTypeID As Integer, ByVal imgMedIcon As String, ByVal RatingType As Integer, ByVal SubGlobalType As Integer, ByVal baseValue As Decimal) As Boolean
            ' Same field list as AddGlobalTypes, with IDGlobalTypes put in front. Every other
            ' value therefore sits one position later than in the Add array, and the two arrays
            ' cannot be shared.
            Dim results() As Object = Me.Invoke("UpdateGlobalTypes", New Object() {IDGlobalTypes, Title, AuthorizedRoles, Sort, Release, aValue, aNumber, PortalID, Description, DisplayStats, GroupType, imgIcon, Extended, MasterTypeID, imgMedIcon, RatingType, SubGlobalType, baseValue})
            ' Returns the server's Boolean from slot 0, and a Nothing slot becomes False.
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        Public Function BeginUpdateGlobalTypes(ByVal IDGlobalTypes As Integer, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal aValue As String, ByVal aNumber As Integer, ByVal PortalID As Integer, ByVal Description As String, ByVal DisplayStats As Integer, ByVal GroupType As Integer, ByVal imgIcon As String, ByVal Extended As Integer, ByVal MasterTypeID As Integer, ByVal imgMedIcon As String, ByVal RatingType As Integer, ByVal SubGlobalType As Integer, ByVal baseValue As Decimal, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must list the eighteen values in the same order as UpdateGlobalTypes, starting with
            ' IDGlobalTypes, or the async path sends shifted fields.
            Return Me.BeginInvoke("UpdateGlobalTypes", New Object() {IDGlobalTypes, Title, AuthorizedRoles, Sort, Release, aValue, aNumber, PortalID, Description, DisplayStats, GroupType, imgIcon, Extended, MasterTypeID, imgMedIcon, RatingType, SubGlobalType, baseValue}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndUpdateGlobalTypes(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Any fault from the update is raised here rather than in BeginUpdateGlobalTypes.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/FlipGlobalTypesRelease", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function FlipGlobalTypesRelease(ByVal IDGlobalTypes As Integer) As Integer
            ' Sends only the id. The integer reported by the server is returned unchanged, so its
            ' meaning is set by the service, not by this proxy.
            Dim results() As Object = Me.Invoke("FlipGlobalTypesRelease", New Object() {IDGlobalTypes})
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginFlipGlobalTypesRelease(ByVal IDGlobalTypes As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same single-argument call without blocking; collect the integer with
            ' EndFlipGlobalTypesRelease.
            Return Me.BeginInvoke("FlipGlobalTypesRelease", New Object() {IDGlobalTypes}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndFlipGlobalTypesRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Unboxes slot 0 as Integer, just as the blocking version does.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/GetGlobalTypesDS", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetGlobalTypesDS(ByVal GroupType As Integer, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean) As System.Data.DataSet
            ' The four filters go out in the order GroupType, PortalId, IsSort, ReleaseOnly. The
            ' DataSet that comes back is rebuilt from the schema and rows in the reply, so its
            ' tables and columns are whatever the server defined.
            Dim results() As Object = Me.Invoke("GetGlobalTypesDS", New Object() {GroupType, PortalId, IsSort, ReleaseOnly})
            ' A Nothing slot converts to a Nothing DataSet, so callers should check for it before
            ' reading Tables.
            Return CType(results(0), System.Data.DataSet)
        End Function

        '''<remarks/>
        Public Function BeginGetGlobalTypesDS(ByVal GroupType As Integer, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must keep the same four-element order as GetGlobalTypesDS, since the values are
            ' matched to parameters by position.
            Return Me.BeginInvoke("GetGlobalTypesDS", New Object() {GroupType, PortalId, IsSort, ReleaseOnly}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetGlobalTypesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Returns the DataSet built from the asynchronous reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/GetGlobalTypesOBJ", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetGlobalTypesOBJ(ByVal GroupType As Integer, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean) As GlobalTypes()
            ' Takes the same four filters in the same order as GetGlobalTypesDS but calls a
            ' separate server operation that returns typed GlobalTypes objects instead of a
            ' DataSet.
            Dim results() As Object = Me.Invoke("GetGlobalTypesOBJ", New Object() {GroupType, PortalId, IsSort, ReleaseOnly})
            ' CType on a Nothing slot gives a Nothing array, so callers should check it before
            ' reading Length or looping over it.
            Return CType(results(0), GlobalTypes())
        End Function

        '''<remarks/>
        Public Function BeginGetGlobalTypesOBJ(ByVal GroupType As Integer, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Async form of GetGlobalTypesOBJ; the result array is only available from
            ' EndGetGlobalTypesOBJ.
            Return Me.BeginInvoke("GetGlobalTypesOBJ", New Object() {GroupType, PortalId, IsSort, ReleaseOnly}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetGlobalTypesOBJ(ByVal asyncResult As System.IAsyncResult) As GlobalTypes()
            ' Converts slot 0 to a GlobalTypes array, which may be Nothing as in the blocking
            ' version.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), GlobalTypes())
        End Function


        ''' <summary>
        ''' Fetches one record by id as a DataSet; it uses the same Invoke pattern with a
        ''' single-element argument array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/GetSingleGlobalTypesDS", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleGlobalTypesDS(ByVal IDGlobalTypes As Integer) As System.Data.DataSet
            ' The id is the only element, so the request wrapper holds exactly one child.
            Dim results() As Object = Me.Invoke("GetSingleGlobalTypesDS", New Object() {IDGlobalTypes})
            Return CType(results(0), System.Data.DataSet)
        End Function

        '''<remarks/>
        Public Function BeginGetSingleGlobalTypesDS(ByVal IDGlobalTypes As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the single-record DataSet fetch without blocking.
            Return Me.BeginInvoke("GetSingleGlobalTypesDS", New Object() {IDGlobalTypes}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetSingleGlobalTypesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Returns the DataSet from the asynchronous reply; a Nothing slot gives a Nothing
            ' DataSet.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/GetSingleGlobalTypesOBJ", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleGlobalTypesOBJ(ByVal IDGlobalTypes As Integer) As <System.Xml.Serialization.XmlElementAttribute("GlobalTypes", IsNullable:=True)> GlobalTypes
            ' The return value is declared as a nullable element named GlobalTypes, so a nil reply
            ' deserializes to Nothing instead of failing.
            Dim results() As Object = Me.Invoke("GetSingleGlobalTypesOBJ", New Object() {IDGlobalTypes})
            ' Callers must handle Nothing here before using the object's members.
            Return CType(results(0), GlobalTypes)
        End Function

        '''<remarks/>
        Public Function BeginGetSingleGlobalTypesOBJ(ByVal IDGlobalTypes As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Async form of GetSingleGlobalTypesOBJ; pass the returned handle to
            ' EndGetSingleGlobalTypesOBJ.
            Return Me.BeginInvoke("GetSingleGlobalTypesOBJ", New Object() {IDGlobalTypes}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetSingleGlobalTypesOBJ(ByVal asyncResult As System.IAsyncResult) As GlobalTypes
            ' Unboxes slot 0 as a single GlobalTypes, which may be Nothing.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), GlobalTypes)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/GetGlobalTypesNextNumber", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetGlobalTypesNextNumber(ByVal GroupType As Integer) As Integer
            ' Sends only the group number and returns the server's integer as is; the proxy does
            ' no numbering of its own.
            Dim results() As Object = Me.Invoke("GetGlobalTypesNextNumber", New Object() {GroupType})
            ' A Nothing slot would become 0 under CType.
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginGetGlobalTypesNextNumber(ByVal GroupType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the number request without blocking.
            Return Me.BeginInvoke("GetGlobalTypesNextNumber", New Object() {GroupType}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetGlobalTypesNextNumber(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Collects the integer from the asynchronous reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/GetChildGlobalTypesByGroupDS", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetChildGlobalTypesByGroupDS(ByVal GroupType As Integer, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean) As System.Data.DataSet
            ' Same four-filter layout as GetGlobalTypesDS, sent to a different server operation.
            Dim results() As Object = Me.Invoke("GetChildGlobalTypesByGroupDS", New Object() {GroupType, PortalId, IsSort, ReleaseOnly})
            Return CType(results(0), System.Data.DataSet)
        End Function

        '''<remarks/>
        Public Function BeginGetChildGlobalTypesByGroupDS(ByVal GroupType As Integer, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Keep the array order in step with GetChildGlobalTypesByGroupDS.
            Return Me.BeginInvoke("GetChildGlobalTypesByGroupDS", New Object() {GroupType, PortalId, IsSort, ReleaseOnly}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetChildGlobalTypesByGroupDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Returns the child DataSet from the asynchronous reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/GetChildGlobalTypesBySectionDS", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetChildGlobalTypesBySectionDS(ByVal SectionName As String, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean) As System.Data.DataSet
            ' Same shape as the by-group call except that the first value is the string
            ' SectionName, not an integer group.
            Dim results() As Object = Me.Invoke("GetChildGlobalTypesBySectionDS", New Object() {SectionName, PortalId, IsSort, ReleaseOnly})
            Return CType(results(0), System.Data.DataSet)
        End Function

        '''<remarks/>
        Public Function BeginGetChildGlobalTypesBySectionDS(ByVal SectionName As String, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Async form; SectionName stays in the first position.
            Return Me.BeginInvoke("GetChildGlobalTypesBySectionDS", New Object() {SectionName, PortalId, IsSort, ReleaseOnly}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetChildGlobalTypesBySectionDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Returns the DataSet from slot 0 of the asynchronous reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/GetGlobalTypeByNumber", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetGlobalTypeByNumber(ByVal aNumber As Integer, ByVal GroupType As Integer, ByVal PortalId As Integer) As Integer
            ' Three integers go out in the order aNumber, GroupType, PortalId. Since all three
            ' share one type, a swap would compile without warning.
            Dim results() As Object = Me.Invoke("GetGlobalTypeByNumber", New Object() {aNumber, GroupType, PortalId})
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginGetGlobalTypeByNumber(ByVal aNumber As Integer, ByVal GroupType As Integer, ByVal PortalId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Keep the same three-value order as GetGlobalTypeByNumber.
            Return Me.BeginInvoke("GetGlobalTypeByNumber", New Object() {aNumber, GroupType, PortalId}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetGlobalTypeByNumber(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Unboxes the integer from slot 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/GetGlobalListByNumber", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetGlobalListByNumber(ByVal aNumber As Integer, ByVal PortalId As Integer) As Integer
            ' Unlike GetGlobalTypeByNumber, this call sends no GroupType, only aNumber and
            ' PortalId in that order.
            Dim results() As Object = Me.Invoke("GetGlobalListByNumber", New Object() {aNumber, PortalId})
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginGetGlobalListByNumber(ByVal aNumber As Integer, ByVal PortalId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Async form with the same two-value order.
            Return Me.BeginInvoke("GetGlobalListByNumber", New Object() {aNumber, PortalId}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetGlobalListByNumber(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Returns the integer from the asynchronous reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/GetGlobalTypesByID", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetGlobalTypesByID(ByVal IDGlobalTypes As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean) As System.Data.DataSet
            ' Sends the id plus the two Boolean flags, in the same order as the parameters.
            Dim results() As Object = Me.Invoke("GetGlobalTypesByID", New Object() {IDGlobalTypes, IsSort, ReleaseOnly})
            Return CType(results(0), System.Data.DataSet)
        End Function

        '''<remarks/>
        Public Function BeginGetGlobalTypesByID(ByVal IDGlobalTypes As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Async form; keep the id first and the flags in the same order.
            Return Me.BeginInvoke("GetGlobalTypesByID", New Object() {IDGlobalTypes, IsSort, ReleaseOnly}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetGlobalTypesByID(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Returns the DataSet from slot 0 of the asynchronous reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/GetGlobalTitleByNumber", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetGlobalTitleByNumber(ByVal aNumber As Integer, ByVal GroupType As Integer, ByVal PortalId As Integer, ByRef Value As String) As String
            ' Value is sent in the request and also returned, so one call yields two strings: the
            ' title in slot 0 and the new Value in slot 1.
            Dim results() As Object = Me.Invoke("GetGlobalTitleByNumber", New Object() {aNumber, GroupType, PortalId, Value})
            ' Overwrites the caller's Value with the server's string, which may be Nothing, before
            ' the title is returned.
            Value = CType(results(1), String)
            Return CType(results(0), String)
        End Function

        '''<remarks/>
        Public Function BeginGetGlobalTitleByNumber(ByVal aNumber As Integer, ByVal GroupType As Integer, ByVal PortalId As Integer, ByVal Value As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends the current Value, but the server's replacement can only be read through the
            ' ByRef argument of EndGetGlobalTitleByNumber.
            Return Me.BeginInvoke("GetGlobalTitleByNumber", New Object() {aNumber, GroupType, PortalId, Value}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetGlobalTitleByNumber(ByVal asyncResult As System.IAsyncResult, ByRef Value As String) As String
            ' Reads both strings from the one reply array, with the same slot layout as the
            ' blocking method.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Value = CType(results(1), String)
            Return CType(results(0), String)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/GetGlobalTypesCompleteDS", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetGlobalTypesCompleteDS(ByVal PortalId As Integer) As System.Data.DataSet
            ' Takes only the portal id and returns the DataSet built from the reply.
            Dim results() As Object = Me.Invoke("GetGlobalTypesCompleteDS", New Object() {PortalId})
            Return CType(results(0), System.Data.DataSet)
        End Function

        '''<remarks/>
        Public Function BeginGetGlobalTypesCompleteDS(ByVal PortalId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the full-list fetch without blocking.
            Return Me.BeginInvoke("GetGlobalTypesCompleteDS", New Object() {PortalId}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetGlobalTypesCompleteDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Returns the DataSet from the asynchronous reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/Ping", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function Ping() As Integer
            ' New Object(-1) {} has an upper bound of -1, which means zero elements, so the
            ' request wrapper is sent with no children.
            Dim results() As Object = Me.Invoke("Ping", New Object(-1) {})
            ' Unboxes the integer from slot 0 of the reply.
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Passes the same empty argument array as Ping.
            Return Me.BeginInvoke("Ping", New Object(-1) {}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndPing(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Returns the integer from the asynchronous reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/services/globaltypes/RootDirectory", RequestNamespace:="http://tempuri.org/services/globaltypes", ResponseNamespace:="http://tempuri.org/services/globaltypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function RootDirectory() As String
            ' Takes no arguments, like Ping; the returned string is whatever the server reports.
            Dim results() As Object = Me.Invoke("RootDirectory", New Object(-1) {})
            Return CType(results(0), String)
        End Function

        '''<remarks/>
        Public Function BeginRootDirectory(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the argument-less call without blocking.
            Return Me.BeginInvoke("RootDirectory", New Object(-1) {}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndRootDirectory(ByVal asyncResult As System.IAsyncResult) As String
            ' Converts slot 0 to String, which gives Nothing if the slot is Nothing.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

    End Class
End Namespace
