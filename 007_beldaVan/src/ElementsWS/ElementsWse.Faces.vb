' Client-side proxy calls for a remote SOAP service covering face links, faces and skins, built on
' the WSE 2 client protocol base class. Each operation comes as three methods: a blocking call
' that goes through Invoke, and a Begin/End pair that goes through BeginInvoke and EndInvoke. In
' both paths the arguments travel as an object array in declared parameter order, and the reply
' comes back as an object array. Slot 0 holds the return value, and slot 1 holds any ByRef value
' that the server sends back. A Begin call must be finished by its matching End call with the same
' IAsyncResult, and only the End call yields the result or raises the failure.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ElementsWS
    
    Partial Public Class ElementsWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol
        
        ''' <summary>
        ''' The SOAP action and namespaces in this attribute must match the service contract.
        ''' Literal use with wrapped parameters makes the request element carry one child element
        ''' per parameter, named after the parameters below, so renaming a parameter changes the
        ''' message that is sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/CopyFaceLink", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyFaceLink(ByVal IDFaceLink As Integer) As Integer
            ' Invoke finds this method's serialization metadata by the name string, so the string
            ' must stay identical to the method name. A SOAP fault from the server comes back as a
            ' SoapException and not as a return value.
            Dim results() As Object = Me.Invoke("CopyFaceLink", New Object() {IDFaceLink})
            ' Slot 0 holds the deserialized return value. CType of Nothing to Integer yields 0, so
            ' an empty reply reads as 0 and does not fail here.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The call returns at once without a result. The callback runs when the reply arrives, and
        ''' asyncState comes back through the AsyncState property of the returned IAsyncResult.
        ''' </summary>
        Public Function BeginCopyFaceLink(ByVal IDFaceLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyFaceLink", New Object() {IDFaceLink}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke blocks until the call started by BeginCopyFaceLink completes, and any
        ''' transport error or SOAP fault is thrown here. Passing an IAsyncResult from a different
        ''' Begin call mixes up the replies.
        ''' </summary>
        Public Function EndCopyFaceLink(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The DataSet variant of the face-link query. ShowAll is sent as a plain Boolean flag, and
        ''' the server alone decides how it filters the rows.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetFaceLinkDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFaceLinkDS(ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet
            ' The order in this array must follow the declared parameters, FaceLayoutID,
            ' ElementsID, then ShowAll. Invoke pairs the values with the parameters by position,
            ' so swapping the two integers would still compile but query the wrong thing.
            Dim results() As Object = Me.Invoke("GetFaceLinkDS", New Object() {FaceLayoutID, ElementsID, ShowAll})
            ' CType of a reference type passes Nothing through, so callers must be ready for a
            ' null DataSet if the reply omits it.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetFaceLinkDS(ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFaceLinkDS", New Object() {FaceLayoutID, ElementsID, ShowAll}, callback, asyncState)
        End Function
        
        Public Function EndGetFaceLinkDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Takes the same arguments as GetFaceLinkDS but returns a typed array of transport objects
        ''' in place of a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetFaceLinkOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFaceLinkOBJ(ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal ShowAll As Boolean) As beldaVan.Transport.FaceLink()
            Dim results() As Object = Me.Invoke("GetFaceLinkOBJ", New Object() {FaceLayoutID, ElementsID, ShowAll})
            ' The cast is to an array type. A reply with no elements may come back as Nothing or
            ' as an empty array depending on the serializer, so callers should check for both
            ' before indexing.
            Return CType(results(0),beldaVan.Transport.FaceLink())
        End Function
        
        Public Function BeginGetFaceLinkOBJ(ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFaceLinkOBJ", New Object() {FaceLayoutID, ElementsID, ShowAll}, callback, asyncState)
        End Function
        
        Public Function EndGetFaceLinkOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.FaceLink()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.FaceLink())
        End Function
        
        ''' <summary>
        ''' Fetches one face link by its id as a DataSet and uses the same sync and async pattern as
        ''' the calls above.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleFaceLinkDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleFaceLinkDS(ByVal IDFaceLink As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetSingleFaceLinkDS", New Object() {IDFaceLink})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetSingleFaceLinkDS(ByVal IDFaceLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleFaceLinkDS", New Object() {IDFaceLink}, callback, asyncState)
        End Function
        
        Public Function EndGetSingleFaceLinkDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The return element is named FaceLink and is marked nullable. The server can therefore
        ''' send an explicit nil when no row matches the id.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleFaceLinkOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleFaceLinkOBJ(ByVal IDFaceLink As Integer) As <System.Xml.Serialization.XmlElementAttribute("FaceLink", IsNullable:=true)> beldaVan.Transport.FaceLink
            Dim results() As Object = Me.Invoke("GetSingleFaceLinkOBJ", New Object() {IDFaceLink})
            ' When the reply carries a nil element, this cast yields Nothing, so a missing record
            ' shows up as a null object and not as an exception.
            Return CType(results(0),beldaVan.Transport.FaceLink)
        End Function
        
        Public Function BeginGetSingleFaceLinkOBJ(ByVal IDFaceLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleFaceLinkOBJ", New Object() {IDFaceLink}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The asynchronous form keeps the nil rule, so a missing record also comes back here as
        ''' Nothing.
        ''' </summary>
        Public Function EndGetSingleFaceLinkOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.FaceLink
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.FaceLink)
        End Function
        
        ''' <summary>
        ''' The parameter here is the id of a single face even though the name is plural. The
        ''' Boolean result reports the outcome the server gives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/DeleteFaces", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteFaces(ByVal IDFaces As Integer) As Boolean
            Dim results() As Object = Me.Invoke("DeleteFaces", New Object() {IDFaces})
            ' Nothing converted to Boolean is False, so an empty reply looks the same as a
            ' reported failure.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginDeleteFaces(ByVal IDFaces As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteFaces", New Object() {IDFaces}, callback, asyncState)
        End Function
        
        Public Function EndDeleteFaces(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Creates a face record from fifteen separate fields and returns the Integer the server
        ''' sends back. The server alone decides what that Integer means.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/AddFaces", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddFaces(ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal DeskTopStart As String, ByVal MobileStart As String, ByVal DefaultSkinsID As Integer, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal LayoutSrc As String, ByVal fGUID As String, ByVal imgFile As String) As Integer
            ' The fifteen values must stay in exactly the declared order, because several
            ' neighbours share a type. For example, Title and Description are both String, and
            ' PortalID and Release are both Integer, so a swap would not be caught by the
            ' compiler.
            Dim results() As Object = Me.Invoke("AddFaces", New Object() {CreatedByUserID, CreateDate, Title, Description, PortalID, Release, DeskTopStart, MobileStart, DefaultSkinsID, PageTop, PageOnLoad, PageOnRefresh, LayoutSrc, fGUID, imgFile})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The asynchronous form repeats the same fifteen fields in the same order, followed by the
        ''' callback and the state object. Any change to AddFaces must be copied here and into the
        ''' array below.
        ''' </summary>
        Public Function BeginAddFaces(ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal DeskTopStart As String, ByVal MobileStart As String, ByVal DefaultSkinsID As Integer, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal LayoutSrc As String, ByVal fGUID As String, ByVal imgFile As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddFaces", New Object() {CreatedByUserID, CreateDate, Title, Description, PortalID, Release, DeskTopStart, MobileStart, DefaultSkinsID, PageTop, PageOnLoad, PageOnRefresh, LayoutSrc, fGUID, imgFile}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke returns the reply array for the AddFaces call, and slot 0 holds the Integer
        ''' result.
        ''' </summary>
        Public Function EndAddFaces(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' objFaces is ByRef because the service returns the array a second time as an output
        ''' parameter, and this method overwrites the caller's variable with it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveAllFaces", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllFaces(ByRef objFaces() As beldaVan.Transport.Faces) As Integer
            ' The whole array is serialized into one request, so the message size grows with the
            ' number of elements.
            Dim results() As Object = Me.Invoke("SaveAllFaces", New Object() {objFaces})
            ' Slot 1 holds the returned array. It replaces the caller's reference even when the
            ' server sends Nothing, so the caller can lose its only copy of the array.
            objFaces = CType(results(1),beldaVan.Transport.Faces())
            ' Slot 0 is still the method's Integer result. For example, a reply of {3, arr}
            ' returns 3 and sets objFaces to arr.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Here objFaces is ByVal because no output exists yet when the call starts. The returned
        ''' array is delivered only through EndSaveAllFaces.
        ''' </summary>
        Public Function BeginSaveAllFaces(ByVal objFaces() As beldaVan.Transport.Faces, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllFaces", New Object() {objFaces}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The caller passes its variable ByRef, and it receives the array from slot 1 once the
        ''' call completes.
        ''' </summary>
        Public Function EndSaveAllFaces(ByVal asyncResult As System.IAsyncResult, ByRef objFaces() As beldaVan.Transport.Faces) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' As in the blocking form, the caller's variable is replaced unconditionally by what
            ' the server returned.
            objFaces = CType(results(1),beldaVan.Transport.Faces())
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' This is the single-object version of SaveAllFaces. The parameter is marked nullable so
        ''' that a null object is sent as an explicit nil element rather than left out.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveFaces", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveFaces(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef Faces As beldaVan.Transport.Faces) As Integer
            ' The object goes out in the request, and the server's copy comes back in the reply.
            Dim results() As Object = Me.Invoke("SaveFaces", New Object() {Faces})
            ' Replaces the caller's object with the server's copy. Any state on the old object
            ' that is not serialized does not carry over to the new one.
            Faces = CType(results(1),beldaVan.Transport.Faces)
            ' Returns the Integer result from slot 0, after the output parameter has already been
            ' written back.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Faces is ByVal here, and the updated copy arrives only through EndSaveFaces.
        ''' </summary>
        Public Function BeginSaveFaces(ByVal Faces As beldaVan.Transport.Faces, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveFaces", New Object() {Faces}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The reply array has the same shape as in SaveFaces. Slot 0 is the Integer result and
        ''' slot 1 is the returned object written into Faces.
        ''' </summary>
        Public Function EndSaveFaces(ByVal asyncResult As System.IAsyncResult, ByRef Faces As beldaVan.Transport.Faces) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Faces = CType(results(1),beldaVan.Transport.Faces)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Takes the same fields as AddFaces with IDFaces added in front, sixteen values in all,
        ''' and returns a Boolean result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/UpdateFaces", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateFaces(ByVal IDFaces As Integer, ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal DeskTopStart As String, ByVal MobileStart As String, ByVal DefaultSkinsID As Integer, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal LayoutSrc As String, ByVal fGUID As String, ByVal imgFile As String) As Boolean
            ' IDFaces must stay first and the remaining fields must keep the AddFaces order. Any
            ' reordering silently sends values into the wrong fields.
            Dim results() As Object = Me.Invoke("UpdateFaces", New Object() {IDFaces, CreatedByUserID, CreateDate, Title, Description, PortalID, Release, DeskTopStart, MobileStart, DefaultSkinsID, PageTop, PageOnLoad, PageOnRefresh, LayoutSrc, fGUID, imgFile})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginUpdateFaces(ByVal IDFaces As Integer, ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal DeskTopStart As String, ByVal MobileStart As String, ByVal DefaultSkinsID As Integer, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal LayoutSrc As String, ByVal fGUID As String, ByVal imgFile As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateFaces", New Object() {IDFaces, CreatedByUserID, CreateDate, Title, Description, PortalID, Release, DeskTopStart, MobileStart, DefaultSkinsID, PageTop, PageOnLoad, PageOnRefresh, LayoutSrc, fGUID, imgFile}, callback, asyncState)
        End Function
        
        Public Function EndUpdateFaces(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Sends only the id. The server decides how the release value changes, and the Integer it
        ''' returns is passed through unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/FlipFacesRelease", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FlipFacesRelease(ByVal IDFaces As Integer) As Integer
            Dim results() As Object = Me.Invoke("FlipFacesRelease", New Object() {IDFaces})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginFlipFacesRelease(ByVal IDFaces As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipFacesRelease", New Object() {IDFaces}, callback, asyncState)
        End Function
        
        Public Function EndFlipFacesRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Asks the server to copy one face by its id and returns the Integer the server replies
        ''' with. CopyFaceLink does the same for face links.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/CopyFaces", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyFaces(ByVal IDFaces As Integer) As Integer
            Dim results() As Object = Me.Invoke("CopyFaces", New Object() {IDFaces})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginCopyFaces(ByVal IDFaces As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyFaces", New Object() {IDFaces}, callback, asyncState)
        End Function
        
        Public Function EndCopyFaces(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Lists faces for one portal as a DataSet. The ShowAll flag is sent as given, and its
        ''' meaning is decided on the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetFacesDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFacesDS(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetFacesDS", New Object() {PortalID, ShowAll})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetFacesDS(ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFacesDS", New Object() {PortalID, ShowAll}, callback, asyncState)
        End Function
        
        Public Function EndGetFacesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Returns the same query as GetFacesOBJ but as an array of typed transport objects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetFacesOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFacesOBJ(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As beldaVan.Transport.Faces()
            Dim results() As Object = Me.Invoke("GetFacesOBJ", New Object() {PortalID, ShowAll})
            ' An empty result may arrive as Nothing rather than as a zero-length array, so guard
            ' before looping over it.
            Return CType(results(0),beldaVan.Transport.Faces())
        End Function
        
        Public Function BeginGetFacesOBJ(ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFacesOBJ", New Object() {PortalID, ShowAll}, callback, asyncState)
        End Function
        
        Public Function EndGetFacesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Faces()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.Faces())
        End Function
        
        ''' <summary>
        ''' Reads a single face by id as a DataSet, a loosely typed partner to GetSingleFacesOBJ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleFacesDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleFacesDS(ByVal IDFaces As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetSingleFacesDS", New Object() {IDFaces})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetSingleFacesDS(ByVal IDFaces As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleFacesDS", New Object() {IDFaces}, callback, asyncState)
        End Function
        
        Public Function EndGetSingleFacesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The return element is named Faces and is marked nullable, so an id with no matching
        ''' record comes back as nil.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleFacesOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleFacesOBJ(ByVal IDFaces As Integer) As <System.Xml.Serialization.XmlElementAttribute("Faces", IsNullable:=true)> beldaVan.Transport.Faces
            Dim results() As Object = Me.Invoke("GetSingleFacesOBJ", New Object() {IDFaces})
            ' A nil reply becomes Nothing through this cast. Test for it before reading any
            ' members.
            Return CType(results(0),beldaVan.Transport.Faces)
        End Function
        
        Public Function BeginGetSingleFacesOBJ(ByVal IDFaces As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleFacesOBJ", New Object() {IDFaces}, callback, asyncState)
        End Function
        
        Public Function EndGetSingleFacesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Faces
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.Faces)
        End Function
        
        ''' <summary>
        ''' Deletes a skin by id and follows the same Boolean pattern as DeleteFaces, where an empty
        ''' reply converts to False.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/DeleteSkins", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteSkins(ByVal IDSkins As Integer) As Boolean
            Dim results() As Object = Me.Invoke("DeleteSkins", New Object() {IDSkins})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginDeleteSkins(ByVal IDSkins As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteSkins", New Object() {IDSkins}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a BeginDeleteSkins call. Any fault raised on the server surfaces here and not
        ''' at the point where the call began.
        ''' </summary>
        Public Function EndDeleteSkins(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
    End Class
    
End Namespace
