' Client-side proxy for a SOAP web service that copies, reads, saves, updates, deletes and flips
' the release of skin-style and element records, built on the WSE 2 client protocol base class.
' Each operation has up to three shapes: a synchronous method with a SoapDocumentMethod attribute
' that calls Invoke, a Begin method that starts the same request through BeginInvoke, and an End
' method that hands the IAsyncResult to EndInvoke. In every shape the reply arrives as an object
' array whose slot zero is the return value, and for the save operations slot one is the updated
' ByRef argument. Begin and End methods carry no attribute; the operation name string they pass
' must match an attributed synchronous method, which supplies the SOAP metadata.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Xml.Serialization
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports Microsoft.Web.Services2


Namespace ElementsWS

    Partial Public Class ElementsWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol

        ''' <summary>
        ''' Completes an asynchronous FlipSkinStylesRelease call; the IAsyncResult must come from
        ''' starting that same operation, because slot zero is converted to Integer and a reply of
        ''' another shape would fail that conversion.
        ''' </summary>
        Public Function EndFlipSkinStylesRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            ' EndInvoke waits for the reply if it has not yet arrived, and raises the server's
            ' fault as an exception instead of returning results.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' The attribute fixes the SOAP action and the request and response namespaces; with
        ''' literal use and wrapped parameters the request body is one element named after the
        ''' operation whose children are named after the VB parameters, so renaming IDSkinStyles
        ''' changes the element the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/CopySkinStyles", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopySkinStyles(ByVal IDSkinStyles As Integer) As Integer
            ' The argument array is positional and must follow the parameter list; the server's
            ' integer answer comes back in slot zero.
            Dim results() As Object = Me.Invoke("CopySkinStyles", New Object() {IDSkinStyles})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Starts the same CopySkinStyles request without waiting; the callback, if given, runs
        ''' when the reply is ready, and asyncState travels inside the IAsyncResult so a callback
        ''' can tell concurrent calls apart.
        ''' </summary>
        Public Function BeginCopySkinStyles(ByVal IDSkinStyles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopySkinStyles", New Object() {IDSkinStyles}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Must be given the IAsyncResult from BeginCopySkinStyles; calling it before completion
        ''' blocks until the reply arrives.
        ''' </summary>
        Public Function EndCopySkinStyles(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Parameterless operation that returns the server's skin-style data as a DataSet rebuilt
        ''' from the XML reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSkinStylesDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSkinStylesDS() As System.Data.DataSet
            ' New Object(-1) {} is an array with upper bound -1, that is zero elements, matching
            ' the empty parameter list.
            Dim results() As Object = Me.Invoke("GetSkinStylesDS", New Object(-1) {})
            ' If the reply carries no DataSet, slot zero is Nothing and CType to a reference type
            ' yields Nothing rather than throwing, so callers should test for it.
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Asynchronous start of GetSkinStylesDS; it passes the same empty argument array as the
        ''' synchronous form, plus the callback and state.
        ''' </summary>
        Public Function BeginGetSkinStylesDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSkinStylesDS", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Collects the DataSet for a call started by BeginGetSkinStylesDS, with the same Nothing
        ''' behaviour as the synchronous form.
        ''' </summary>
        Public Function EndGetSkinStylesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Returns the skin-style records as an array of transport objects rather than a DataSet;
        ''' the XML serializer builds the array from the repeated elements in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSkinStylesOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSkinStylesOBJ() As beldaVan.Transport.SkinStyles()
            Dim results() As Object = Me.Invoke("GetSkinStylesOBJ", New Object(-1) {})
            ' CType here only checks that slot zero already holds a SkinStyles array; no elements
            ' are copied, and callers should allow for Nothing as well as an empty array.
            Return CType(results(0), beldaVan.Transport.SkinStyles())
        End Function

        ''' <summary>
        ''' Asynchronous start of GetSkinStylesOBJ with no operation arguments.
        ''' </summary>
        Public Function BeginGetSkinStylesOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSkinStylesOBJ", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes GetSkinStylesOBJ; the cast assumes the IAsyncResult belongs to that operation.
        ''' </summary>
        Public Function EndGetSkinStylesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.SkinStyles()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.SkinStyles())
        End Function

        ''' <summary>
        ''' Fetches the record for one IDSkinStyles value and returns it wrapped in a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleSkinStylesDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleSkinStylesDS(ByVal IDSkinStyles As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetSingleSkinStylesDS", New Object() {IDSkinStyles})
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The id goes in the argument array exactly as in the synchronous form, ahead of the
        ''' callback and state.
        ''' </summary>
        Public Function BeginGetSingleSkinStylesDS(ByVal IDSkinStyles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleSkinStylesDS", New Object() {IDSkinStyles}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Collects the DataSet for a call started by BeginGetSingleSkinStylesDS.
        ''' </summary>
        Public Function EndGetSingleSkinStylesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The XmlElement attribute on the return value names the response element SkinStyles and
        ''' marks it nullable, so the server can answer with an element flagged nil, which
        ''' deserializes to Nothing instead of an empty object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleSkinStylesOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleSkinStylesOBJ(ByVal IDSkinStyles As Integer) As <System.Xml.Serialization.XmlElementAttribute("SkinStyles", IsNullable:=True)> beldaVan.Transport.SkinStyles
            ' Same request shape as GetSingleSkinStylesDS, but the reply is read as a single typed
            ' object.
            Dim results() As Object = Me.Invoke("GetSingleSkinStylesOBJ", New Object() {IDSkinStyles})
            Return CType(results(0), beldaVan.Transport.SkinStyles)
        End Function

        ''' <summary>
        ''' Asynchronous start of GetSingleSkinStylesOBJ for one id.
        ''' </summary>
        Public Function BeginGetSingleSkinStylesOBJ(ByVal IDSkinStyles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleSkinStylesOBJ", New Object() {IDSkinStyles}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes GetSingleSkinStylesOBJ; a nil reply element arrives here as Nothing.
        ''' </summary>
        Public Function EndGetSingleSkinStylesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.SkinStyles
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.SkinStyles)
        End Function

        ''' <summary>
        ''' Sends one element id and returns the Boolean the server replies with.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/DeleteElements", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteElements(ByVal IDElements As Integer) As Boolean
            Dim results() As Object = Me.Invoke("DeleteElements", New Object() {IDElements})
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Asynchronous start of DeleteElements; the Boolean answer is read by EndDeleteElements.
        ''' </summary>
        Public Function BeginDeleteElements(ByVal IDElements As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteElements", New Object() {IDElements}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Converts slot zero to Boolean; it must receive the IAsyncResult from
        ''' BeginDeleteElements.
        ''' </summary>
        Public Function EndDeleteElements(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Sends every field of a new element as a separate argument and returns the integer the
        ''' server replies with; each VB parameter name becomes a child element name on the wire, so
        ''' names and order here must stay in step with the service contract.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/AddElements", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AddElements(ByVal ElOrder As Integer, ByVal TabID As Integer, ByVal ElName As String, ByVal MobileElName As String, ByVal AuthorizedRoles As String, ByVal ShowMobile As Boolean, ByVal ElImgOff As String, ByVal ElImgOn As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal ElColLeft As String, ByVal ElColRight As String, ByVal ElColCenter As String, ByVal ElCSSLeft As String, ByVal ElCSSRight As String, ByVal ElCSSCenter As String, ByVal ElCSSHeader As String, ByVal ElCSSFooter As String, ByVal ElURL As String, ByVal TitleBarID As Integer, ByVal ElType As Integer, ByVal ElItemID As Integer, ByVal RequireLogin As Integer, ByVal ReturnTo As Integer, ByVal ElStatus As Integer, ByVal Title As String, ByVal Description As String, ByVal TabListID As Integer, ByVal StatusBarID As Integer, ByVal MenuBarID As Integer, ByVal IsSecure As Boolean, ByVal LinkInternal As Boolean, ByVal LinkTabID As Integer, ByVal LinkelID As Integer, ByVal LinkPortalID As Integer, ByVal SearchText As String, ByVal MetaDesc As String, ByVal MetaKeyword As String, ByVal MetaAbstract As String, ByVal MetaAuthor As String, ByVal MetaRevisit As Integer, ByVal MetaRobots As Integer, ByVal MetaCopyright As String, ByVal MetaExpire As Integer, ByVal IsStart As Boolean, ByVal MetaRefresh As Integer, ByVal MetaLocation As String, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal PageTypeID As Integer, ByVal ElColHeader As String, ByVal ElColFooter As String, ByVal ElColALeft As Integer, ByVal ElColARight As Integer, ByVal ElColACenter As Integer, ByVal ElColAHeader As Integer, ByVal ElColAFooter As Integer, ByVal ElColVLeft As Integer, ByVal ElColVCenter As Integer, ByVal ElColVRight As Integer, ByVal ElColVHeader As Integer, ByVal ElColVFooter As Integer, ByVal lockFormat As Integer, ByVal AutoKeyword As Integer, ByVal PopupBarID As Integer) As Integer
            ' Values are matched to parameters by position, so swapping two arguments of the same
            ' type, for example two Integer ids, still serializes without error but stores each
            ' value under the other field's name.
            Dim results() As Object = Me.Invoke("AddElements", New Object() {ElOrder, TabID, ElName, MobileElName, AuthorizedRoles, ShowMobile, ElImgOff, ElImgOn, PortalID, Release, ElColLeft, ElColRight, ElColCenter, ElCSSLeft, ElCSSRight, ElCSSCenter, ElCSSHeader, ElCSSFooter, ElURL, TitleBarID, ElType, ElItemID, RequireLogin, ReturnTo, ElStatus, Title, Description, TabListID, StatusBarID, MenuBarID, IsSecure, LinkInternal, LinkTabID, LinkelID, LinkPortalID, SearchText, MetaDesc, MetaKeyword, MetaAbstract, MetaAuthor, MetaRevisit, MetaRobots, MetaCopyright, MetaExpire, IsStart, MetaRefresh, MetaLocation, PageTop, PageOnLoad, PageOnRefresh, SkinsID, FacesID, PageTypeID, ElColHeader, ElColFooter, ElColALeft, ElColARight, ElColACenter, ElColAHeader, ElColAFooter, ElColVLeft, ElColVCenter, ElColVRight, ElColVHeader, ElColVFooter, lockFormat, AutoKeyword, PopupBarID})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Same argument list and order as AddElements with callback and state appended; keep the
        ''' two lists identical when either changes.
        ''' </summary>
        Public Function BeginAddElements(ByVal ElOrder As Integer, ByVal TabID As Integer, ByVal ElName As String, ByVal MobileElName As String, ByVal AuthorizedRoles As String, ByVal ShowMobile As Boolean, ByVal ElImgOff As String, ByVal ElImgOn As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal ElColLeft As String, ByVal ElColRight As String, ByVal ElColCenter As String, ByVal ElCSSLeft As String, ByVal ElCSSRight As String, ByVal ElCSSCenter As String, ByVal ElCSSHeader As String, ByVal ElCSSFooter As String, ByVal ElURL As String, ByVal TitleBarID As Integer, ByVal ElType As Integer, ByVal ElItemID As Integer, ByVal RequireLogin As Integer, ByVal ReturnTo As Integer, ByVal ElStatus As Integer, ByVal Title As String, ByVal Description As String, ByVal TabListID As Integer, ByVal StatusBarID As Integer, ByVal MenuBarID As Integer, ByVal IsSecure As Boolean, ByVal LinkInternal As Boolean, ByVal LinkTabID As Integer, ByVal LinkelID As Integer, ByVal LinkPortalID As Integer, ByVal SearchText As String, ByVal MetaDesc As String, ByVal MetaKeyword As String, ByVal MetaAbstract As String, ByVal MetaAuthor As String, ByVal MetaRevisit As Integer, ByVal MetaRobots As Integer, ByVal MetaCopyright As String, ByVal MetaExpire As Integer, ByVal IsStart As Boolean, ByVal MetaRefresh As Integer, ByVal MetaLocation As String, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal PageTypeID As Integer, ByVal ElColHeader As String, ByVal ElColFooter As String, ByVal ElColALeft As Integer, ByVal ElColARight As Integer, ByVal ElColACenter As Integer, ByVal ElColAHeader As Integer, ByVal ElColAFooter As Integer, ByVal ElColVLeft As Integer, ByVal ElColVCenter As Integer, ByVal ElColVRight As Integer, ByVal ElColVHeader As Integer, ByVal ElColVFooter As Integer, ByVal lockFormat As Integer, ByVal AutoKeyword As Integer, ByVal PopupBarID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddElements", New Object() {ElOrder, TabID, ElName, MobileElName, AuthorizedRoles, ShowMobile, ElImgOff, ElImgOn, PortalID, Release, ElColLeft, ElColRight, ElColCenter, ElCSSLeft, ElCSSRight, ElCSSCenter, ElCSSHeader, ElCSSFooter, ElURL, TitleBarID, ElType, ElItemID, RequireLogin, ReturnTo, ElStatus, Title, Description, TabListID, StatusBarID, MenuBarID, IsSecure, LinkInternal, LinkTabID, LinkelID, LinkPortalID, SearchText, MetaDesc, MetaKeyword, MetaAbstract, MetaAuthor, MetaRevisit, MetaRobots, MetaCopyright, MetaExpire, IsStart, MetaRefresh, MetaLocation, PageTop, PageOnLoad, PageOnRefresh, SkinsID, FacesID, PageTypeID, ElColHeader, ElColFooter, ElColALeft, ElColARight, ElColACenter, ElColAHeader, ElColAFooter, ElColVLeft, ElColVCenter, ElColVRight, ElColVHeader, ElColVFooter, lockFormat, AutoKeyword, PopupBarID}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Collects the integer reply for a call started by BeginAddElements.
        ''' </summary>
        Public Function EndAddElements(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Sends an array of element objects and receives both an integer result and the array as
        ''' the server hands it back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveAllElements", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveAllElements(ByRef objElements As beldaVan.Transport.Elements()) As Integer
            ' The array is passed as a single argument; the serializer writes each element of it
            ' inside the wrapped request.
            Dim results() As Object = Me.Invoke("SaveAllElements", New Object() {objElements})
            ' Slot one holds the server's version of the ByRef argument; assigning it replaces the
            ' caller's array reference with a newly deserialized array, so other references to the
            ' original array do not see the server's changes.
            objElements = CType(results(1), beldaVan.Transport.Elements())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Takes the array ByVal because the updated array is only available once the reply
        ''' arrives, in EndSaveAllElements.
        ''' </summary>
        Public Function BeginSaveAllElements(ByVal objElements As beldaVan.Transport.Elements(), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllElements", New Object() {objElements}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes SaveAllElements and writes the server's returned array back through its ByRef
        ''' parameter, mirroring the synchronous form.
        ''' </summary>
        Public Function EndSaveAllElements(ByVal asyncResult As System.IAsyncResult, ByRef objElements As beldaVan.Transport.Elements()) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Both slots come from the same reply; the ByRef array is updated before the integer
            ' result is returned.
            objElements = CType(results(1), beldaVan.Transport.Elements())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Saves one element object; the XmlElement attribute marks the parameter nullable, so
        ''' passing Nothing sends an element flagged nil rather than omitting it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveElements", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveElements(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef Elements As beldaVan.Transport.Elements) As Integer
            ' The object is serialized into the wrapped request, and the reply carries both an
            ' integer result and the object as the server returns it.
            Dim results() As Object = Me.Invoke("SaveElements", New Object() {Elements})
            ' Slot one replaces the caller's variable with a newly deserialized object; the
            ' instance originally passed in is not modified.
            Elements = CType(results(1), beldaVan.Transport.Elements)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' ByVal here because the returned object is only delivered through EndSaveElements.
        ''' </summary>
        Public Function BeginSaveElements(ByVal Elements As beldaVan.Transport.Elements, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveElements", New Object() {Elements}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes SaveElements, updating the ByRef argument from slot one before returning slot
        ''' zero as Integer.
        ''' </summary>
        Public Function EndSaveElements(ByVal asyncResult As System.IAsyncResult, ByRef Elements As beldaVan.Transport.Elements) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Elements = CType(results(1), beldaVan.Transport.Elements)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Takes the same element fields as AddElements with IDElements placed first, and returns
        ''' the Boolean the server replies with.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/UpdateElements", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateElements(ByVal IDElements As Integer, ByVal ElOrder As Integer, ByVal TabID As Integer, ByVal ElName As String, ByVal MobileElName As String, ByVal AuthorizedRoles As String, ByVal ShowMobile As Boolean, ByVal ElImgOff As String, ByVal ElImgOn As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal ElColLeft As String, ByVal ElColRight As String, ByVal ElColCenter As String, ByVal ElCSSLeft As String, ByVal ElCSSRight As String, ByVal ElCSSCenter As String, ByVal ElCSSHeader As String, ByVal ElCSSFooter As String, ByVal ElURL As String, ByVal TitleBarID As Integer, ByVal ElType As Integer, ByVal ElItemID As Integer, ByVal RequireLogin As Integer, ByVal ReturnTo As Integer, ByVal ElStatus As Integer, ByVal Title As String, ByVal Description As String, ByVal TabListID As Integer, ByVal StatusBarID As Integer, ByVal MenuBarID As Integer, ByVal IsSecure As Boolean, ByVal LinkInternal As Boolean, ByVal LinkTabID As Integer, ByVal LinkelID As Integer, ByVal LinkPortalID As Integer, ByVal SearchText As String, ByVal MetaDesc As String, ByVal MetaKeyword As String, ByVal MetaAbstract As String, ByVal MetaAuthor As String, ByVal MetaRevisit As Integer, ByVal MetaRobots As Integer, ByVal MetaCopyright As String, ByVal MetaExpire As Integer, ByVal IsStart As Boolean, ByVal MetaRefresh As Integer, ByVal MetaLocation As String, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal PageTypeID As Integer, ByVal ElColHeader As String, ByVal ElColFooter As String, ByVal ElColALeft As Integer, ByVal ElColARight As Integer, ByVal ElColACenter As Integer, ByVal ElColAHeader As Integer, ByVal ElColAFooter As Integer, ByVal ElColVLeft As Integer, ByVal ElColVCenter As Integer, ByVal ElColVRight As Integer, ByVal ElColVHeader As Integer, ByVal ElColVFooter As Integer, ByVal lockFormat As Integer, ByVal AutoKeyword As Integer, ByVal PopupBarID As Integer) As Boolean
            ' IDElements leads this array, so every other argument sits one position later than in
            ' AddElements; copying an argument list between the two without adding the id shifts
            ' every field.
            Dim results() As Object = Me.Invoke("UpdateElements", New Object() {IDElements, ElOrder, TabID, ElName, MobileElName, AuthorizedRoles, ShowMobile, ElImgOff, ElImgOn, PortalID, Release, ElColLeft, ElColRight, ElColCenter, ElCSSLeft, ElCSSRight, ElCSSCenter, ElCSSHeader, ElCSSFooter, ElURL, TitleBarID, ElType, ElItemID, RequireLogin, ReturnTo, ElStatus, Title, Description, TabListID, StatusBarID, MenuBarID, IsSecure, LinkInternal, LinkTabID, LinkelID, LinkPortalID, SearchText, MetaDesc, MetaKeyword, MetaAbstract, MetaAuthor, MetaRevisit, MetaRobots, MetaCopyright, MetaExpire, IsStart, MetaRefresh, MetaLocation, PageTop, PageOnLoad, PageOnRefresh, SkinsID, FacesID, PageTypeID, ElColHeader, ElColFooter, ElColALeft, ElColARight, ElColACenter, ElColAHeader, ElColAFooter, ElColVLeft, ElColVCenter, ElColVRight, ElColVHeader, ElColVFooter, lockFormat, AutoKeyword, PopupBarID})
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Same argument list as UpdateElements with callback and state appended; the two must
        ''' change together.
        ''' </summary>
        Public Function BeginUpdateElements(ByVal IDElements As Integer, ByVal ElOrder As Integer, ByVal TabID As Integer, ByVal ElName As String, ByVal MobileElName As String, ByVal AuthorizedRoles As String, ByVal ShowMobile As Boolean, ByVal ElImgOff As String, ByVal ElImgOn As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal ElColLeft As String, ByVal ElColRight As String, ByVal ElColCenter As String, ByVal ElCSSLeft As String, ByVal ElCSSRight As String, ByVal ElCSSCenter As String, ByVal ElCSSHeader As String, ByVal ElCSSFooter As String, ByVal ElURL As String, ByVal TitleBarID As Integer, ByVal ElType As Integer, ByVal ElItemID As Integer, ByVal RequireLogin As Integer, ByVal ReturnTo As Integer, ByVal ElStatus As Integer, ByVal Title As String, ByVal Description As String, ByVal TabListID As Integer, ByVal StatusBarID As Integer, ByVal MenuBarID As Integer, ByVal IsSecure As Boolean, ByVal LinkInternal As Boolean, ByVal LinkTabID As Integer, ByVal LinkelID As Integer, ByVal LinkPortalID As Integer, ByVal SearchText As String, ByVal MetaDesc As String, ByVal MetaKeyword As String, ByVal MetaAbstract As String, ByVal MetaAuthor As String, ByVal MetaRevisit As Integer, ByVal MetaRobots As Integer, ByVal MetaCopyright As String, ByVal MetaExpire As Integer, ByVal IsStart As Boolean, ByVal MetaRefresh As Integer, ByVal MetaLocation As String, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal PageTypeID As Integer, ByVal ElColHeader As String, ByVal ElColFooter As String, ByVal ElColALeft As Integer, ByVal ElColARight As Integer, ByVal ElColACenter As Integer, ByVal ElColAHeader As Integer, ByVal ElColAFooter As Integer, ByVal ElColVLeft As Integer, ByVal ElColVCenter As Integer, ByVal ElColVRight As Integer, ByVal ElColVHeader As Integer, ByVal ElColVFooter As Integer, ByVal lockFormat As Integer, ByVal AutoKeyword As Integer, ByVal PopupBarID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateElements", New Object() {IDElements, ElOrder, TabID, ElName, MobileElName, AuthorizedRoles, ShowMobile, ElImgOff, ElImgOn, PortalID, Release, ElColLeft, ElColRight, ElColCenter, ElCSSLeft, ElCSSRight, ElCSSCenter, ElCSSHeader, ElCSSFooter, ElURL, TitleBarID, ElType, ElItemID, RequireLogin, ReturnTo, ElStatus, Title, Description, TabListID, StatusBarID, MenuBarID, IsSecure, LinkInternal, LinkTabID, LinkelID, LinkPortalID, SearchText, MetaDesc, MetaKeyword, MetaAbstract, MetaAuthor, MetaRevisit, MetaRobots, MetaCopyright, MetaExpire, IsStart, MetaRefresh, MetaLocation, PageTop, PageOnLoad, PageOnRefresh, SkinsID, FacesID, PageTypeID, ElColHeader, ElColFooter, ElColALeft, ElColARight, ElColACenter, ElColAHeader, ElColAFooter, ElColVLeft, ElColVCenter, ElColVRight, ElColVHeader, ElColVFooter, lockFormat, AutoKeyword, PopupBarID}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Converts slot zero to Boolean for a call started by BeginUpdateElements.
        ''' </summary>
        Public Function EndUpdateElements(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Sends one element id and returns the integer the server replies with.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/FlipElementsRelease", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function FlipElementsRelease(ByVal IDElements As Integer) As Integer
            Dim results() As Object = Me.Invoke("FlipElementsRelease", New Object() {IDElements})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Starts FlipElementsRelease asynchronously; the returned IAsyncResult is what EndInvoke
        ''' needs to collect the integer reply.
        ''' </summary>
        Public Function BeginFlipElementsRelease(ByVal IDElements As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipElementsRelease", New Object() {IDElements}, callback, asyncState)
        End Function


    End Class


End Namespace
