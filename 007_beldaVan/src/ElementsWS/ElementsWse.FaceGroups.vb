' Client-side calls to a SOAP web service for elements, face groups and a face layout. Each remote
' operation appears as a blocking method plus a Begin/End pair for asynchronous use. Every method
' packs its arguments, in declaration order, into an object array and passes it to the inherited
' Invoke or BeginInvoke. That call sends it as a wrapped, literal document request described by
' the attribute on the blocking method. The reply comes back as an object array: slot 0 holds the
' return value and later slots hold ByRef parameters, which the methods cast back to typed
' results. An End method must receive the IAsyncResult returned by its matching Begin call.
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
        
        '''<remarks/>
        Public Function EndFlipElementsRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            ' EndInvoke blocks until the request started by the matching Begin call has finished,
            ' then returns the reply array; a SOAP fault or transport error raised during the call
            ' is thrown here rather than from the Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Slot 0 holds the operation's return value; CType converts it to Integer, and under
            ' Visual Basic conversion rules a Nothing in that slot becomes 0 instead of throwing.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/CopyElements", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyElements(ByVal IDElements As Integer) As Integer
            ' The string passed to Invoke must match this method's own name, because the base
            ' class looks the method up by that name to read its SOAP attribute and parameter
            ' list; renaming one without the other makes the call fail at run time.
            Dim results() As Object = Me.Invoke("CopyElements", New Object() {IDElements})
            ' The integer from the reply is handed back unchanged; this proxy gives it no meaning
            ' of its own.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginCopyElements(ByVal IDElements As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke returns at once without waiting for the reply; the callback, if not
            ' Nothing, runs when the reply arrives, and asyncState is carried on the returned
            ' IAsyncResult so the caller can tell replies apart.
            Return Me.BeginInvoke("CopyElements", New Object() {IDElements}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCopyElements(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Blocks if the reply has not arrived yet, so calling this from the callback passed to
            ' BeginCopyElements avoids waiting.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same conversion as the blocking CopyElements, so both paths give the caller the same
            ' value for the same reply.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetElementsDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetElementsDS(ByVal TabID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal ShowTabName As Boolean) As System.Data.DataSet
            ' The four arguments must stay in this order, because the wrapped request maps array
            ' positions, not names, onto the parameters declared on GetElementsDS.
            Dim results() As Object = Me.Invoke("GetElementsDS", New Object() {TabID, PortalID, ShowAll, ShowTabName})
            ' CType here is a reference cast: if slot 0 is Nothing the caller receives Nothing,
            ' and a value of another type throws InvalidCastException.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetElementsDS(ByVal TabID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal ShowTabName As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only the blocking method carries the SOAP attribute; this Begin form reaches the
            ' same description through the shared operation name, so the argument order must match
            ' GetElementsDS exactly.
            Return Me.BeginInvoke("GetElementsDS", New Object() {TabID, PortalID, ShowAll, ShowTabName}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetElementsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Must be given the IAsyncResult from BeginGetElementsDS; one from a different Begin
            ' call would be read against the wrong operation.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same reference cast as the blocking form, with the same Nothing result when slot 0
            ' is empty.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetElementsOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetElementsOBJ(ByVal TabID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal ShowTabName As Boolean) As beldaVan.Transport.Elements()
            ' Takes the same four arguments as GetElementsDS, but the reply is deserialized into
            ' an array of transport objects rather than a DataSet, so callers can choose typed
            ' objects or tabular data.
            Dim results() As Object = Me.Invoke("GetElementsOBJ", New Object() {TabID, PortalID, ShowAll, ShowTabName})
            ' The cast targets the array type, so it succeeds only if the serializer produced that
            ' array type for this reply.
            Return CType(results(0),beldaVan.Transport.Elements())
        End Function
        
        '''<remarks/>
        Public Function BeginGetElementsOBJ(ByVal TabID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal ShowTabName As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument order matches GetElementsOBJ; the reply is read later through
            ' EndGetElementsOBJ.
            Return Me.BeginInvoke("GetElementsOBJ", New Object() {TabID, PortalID, ShowAll, ShowTabName}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetElementsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Elements()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Returns the same array type as the blocking call, so switching a caller from
            ' synchronous to asynchronous use does not change its result handling.
            Return CType(results(0),beldaVan.Transport.Elements())
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleElementsDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleElementsDS(ByVal IDElements As Integer) As System.Data.DataSet
            ' A single integer key is the only argument; the reply is a DataSet rather than one
            ' object.
            Dim results() As Object = Me.Invoke("GetSingleElementsDS", New Object() {IDElements})
            ' A reply with no DataSet in slot 0 reaches the caller as Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetSingleElementsDS(ByVal IDElements As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Paired with EndGetSingleElementsDS, which must receive this IAsyncResult.
            Return Me.BeginInvoke("GetSingleElementsDS", New Object() {IDElements}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetSingleElementsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Reference cast on slot 0, as in the blocking form.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleElementsOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleElementsOBJ(ByVal IDElements As Integer) As <System.Xml.Serialization.XmlElementAttribute("Elements", IsNullable:=true)> beldaVan.Transport.Elements
            ' The return element is declared nullable, so a nil element in the reply deserializes
            ' to Nothing; callers must check for Nothing before using the result.
            Dim results() As Object = Me.Invoke("GetSingleElementsOBJ", New Object() {IDElements})
            ' CType passes a Nothing reply through, giving the caller Nothing when no object was
            ' returned.
            Return CType(results(0),beldaVan.Transport.Elements)
        End Function
        
        '''<remarks/>
        Public Function BeginGetSingleElementsOBJ(ByVal IDElements As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same single-object fetch without blocking; the nullable return applies to
            ' the End call as well.
            Return Me.BeginInvoke("GetSingleElementsOBJ", New Object() {IDElements}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetSingleElementsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Elements
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' May also yield Nothing when the reply element is nil.
            Return CType(results(0),beldaVan.Transport.Elements)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/DeleteFaceGroups", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteFaceGroups(ByVal IDFaceGroups As Integer) As Boolean
            ' The key is the only argument sent; the Boolean comes entirely from the service's
            ' reply.
            Dim results() As Object = Me.Invoke("DeleteFaceGroups", New Object() {IDFaceGroups})
            ' Converting Nothing to Boolean gives False, so an empty slot would read the same as a
            ' False reply.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginDeleteFaceGroups(ByVal IDFaceGroups As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same single-key request as DeleteFaceGroups, started without waiting.
            Return Me.BeginInvoke("DeleteFaceGroups", New Object() {IDFaceGroups}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndDeleteFaceGroups(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same Boolean conversion as the blocking form.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/AddFaceGroups", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddFaceGroups(ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal iName As String, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal FilePath As String, ByVal Release As Integer, ByVal imgFile As String, ByVal fgGUID As String, ByVal SkinsID As Integer) As Integer
            ' Eleven values are sent in declaration order; if Title and Description were swapped
            ' in this array, each value would be sent under the other's element name, because
            ' position alone decides the mapping.
            Dim results() As Object = Me.Invoke("AddFaceGroups", New Object() {CreatedByUserID, CreateDate, iName, Title, Description, PortalID, FilePath, Release, imgFile, fgGUID, SkinsID})
            ' The integer from the reply is returned as is.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginAddFaceGroups(ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal iName As String, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal FilePath As String, ByVal Release As Integer, ByVal imgFile As String, ByVal fgGUID As String, ByVal SkinsID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must list the same eleven values in the same order as AddFaceGroups, because both
            ' forms share one operation description.
            Return Me.BeginInvoke("AddFaceGroups", New Object() {CreatedByUserID, CreateDate, iName, Title, Description, PortalID, FilePath, Release, imgFile, fgGUID, SkinsID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndAddFaceGroups(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Integer conversion as in the blocking form; a Nothing slot becomes 0.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveAllFaceGroups", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllFaceGroups(ByRef objFaceGroups() As beldaVan.Transport.FaceGroups) As Integer
            ' The array is the only argument and is declared ByRef, so the service sends it back
            ' in the reply as an extra value after the return value.
            Dim results() As Object = Me.Invoke("SaveAllFaceGroups", New Object() {objFaceGroups})
            ' Slot 1 holds the array returned by the service, and assigning it replaces the
            ' caller's variable; for a reply of {5, newArray} the caller's objFaceGroups becomes
            ' newArray and 5 is returned.
            objFaceGroups = CType(results(1),beldaVan.Transport.FaceGroups())
            ' The return value is read after the ByRef update, so the caller receives both the
            ' count-like integer and the replaced array.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginSaveAllFaceGroups(ByVal objFaceGroups() As beldaVan.Transport.FaceGroups, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Takes the array ByVal because no reply exists yet; the updated array can only be
            ' collected through EndSaveAllFaceGroups.
            Return Me.BeginInvoke("SaveAllFaceGroups", New Object() {objFaceGroups}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSaveAllFaceGroups(ByVal asyncResult As System.IAsyncResult, ByRef objFaceGroups() As beldaVan.Transport.FaceGroups) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The returned array is written to the ByRef argument given to this End call, not to
            ' any variable originally passed to BeginSaveAllFaceGroups.
            objFaceGroups = CType(results(1),beldaVan.Transport.FaceGroups())
            ' Slot 0 still carries the return value, read after slot 1 as in the blocking form.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveFaceGroups", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveFaceGroups(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef FaceGroups As beldaVan.Transport.FaceGroups) As Integer
            ' IsNullable on the parameter sends Nothing as a nil element rather than omitting it,
            ' so the service always receives the element.
            Dim results() As Object = Me.Invoke("SaveFaceGroups", New Object() {FaceGroups})
            ' The object returned in slot 1 replaces the caller's reference, so changes the
            ' service made to it are visible to the caller afterwards.
            FaceGroups = CType(results(1),beldaVan.Transport.FaceGroups)
            ' Slot 0 holds the integer result, separate from the object written back above.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginSaveFaceGroups(ByVal FaceGroups As beldaVan.Transport.FaceGroups, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' ByVal here; the object sent back by the service is delivered only through the ByRef
            ' argument of EndSaveFaceGroups.
            Return Me.BeginInvoke("SaveFaceGroups", New Object() {FaceGroups}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSaveFaceGroups(ByVal asyncResult As System.IAsyncResult, ByRef FaceGroups As beldaVan.Transport.FaceGroups) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Overwrites the variable passed to this End call with the object from slot 1.
            FaceGroups = CType(results(1),beldaVan.Transport.FaceGroups)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/UpdateFaceGroups", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateFaceGroups(ByVal IDFaceGroups As Integer, ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal iName As String, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal FilePath As String, ByVal Release As Integer, ByVal imgFile As String, ByVal fgGUID As String, ByVal SkinsID As Integer) As Boolean
            ' Twelve values are sent: the key first, then the same eleven fields in the same order
            ' as AddFaceGroups, so the two argument lists must be kept in step.
            Dim results() As Object = Me.Invoke("UpdateFaceGroups", New Object() {IDFaceGroups, CreatedByUserID, CreateDate, iName, Title, Description, PortalID, FilePath, Release, imgFile, fgGUID, SkinsID})
            ' A Nothing in slot 0 would convert to False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginUpdateFaceGroups(ByVal IDFaceGroups As Integer, ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal iName As String, ByVal Title As String, ByVal Description As String, ByVal PortalID As Integer, ByVal FilePath As String, ByVal Release As Integer, ByVal imgFile As String, ByVal fgGUID As String, ByVal SkinsID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same twelve values in the same order as UpdateFaceGroups.
            Return Me.BeginInvoke("UpdateFaceGroups", New Object() {IDFaceGroups, CreatedByUserID, CreateDate, iName, Title, Description, PortalID, FilePath, Release, imgFile, fgGUID, SkinsID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUpdateFaceGroups(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Boolean conversion as in the blocking form.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/FlipFaceGroupsRelease", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FlipFaceGroupsRelease(ByVal IDFaceGroups As Integer) As Integer
            ' Only the key is sent; the returned integer is passed to the caller without
            ' interpretation.
            Dim results() As Object = Me.Invoke("FlipFaceGroupsRelease", New Object() {IDFaceGroups})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginFlipFaceGroupsRelease(ByVal IDFaceGroups As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking; read the integer through
            ' EndFlipFaceGroupsRelease.
            Return Me.BeginInvoke("FlipFaceGroupsRelease", New Object() {IDFaceGroups}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFlipFaceGroupsRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Integer conversion as in the blocking form.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/CopyFaceGroups", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyFaceGroups(ByVal IDFaceGroups As Integer) As Integer
            ' One key in, one integer out; no ByRef value comes back.
            Dim results() As Object = Me.Invoke("CopyFaceGroups", New Object() {IDFaceGroups})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginCopyFaceGroups(ByVal IDFaceGroups As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Paired with EndCopyFaceGroups, which must receive this IAsyncResult.
            Return Me.BeginInvoke("CopyFaceGroups", New Object() {IDFaceGroups}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCopyFaceGroups(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' A Nothing in slot 0 becomes 0.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetFaceGroupsDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFaceGroupsDS(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet
            ' Two values in this order: the portal identifier, then the Boolean flag.
            Dim results() As Object = Me.Invoke("GetFaceGroupsDS", New Object() {PortalID, ShowAll})
            ' Reference cast to DataSet; Nothing passes through.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetFaceGroupsDS(ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same two values, same order, as GetFaceGroupsDS.
            Return Me.BeginInvoke("GetFaceGroupsDS", New Object() {PortalID, ShowAll}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetFaceGroupsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same cast as the blocking form.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetFaceGroupsOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFaceGroupsOBJ(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As beldaVan.Transport.FaceGroups()
            ' The same two inputs as GetFaceGroupsDS, but the reply is read as an array of
            ' transport objects instead of tabular data.
            Dim results() As Object = Me.Invoke("GetFaceGroupsOBJ", New Object() {PortalID, ShowAll})
            ' Succeeds only if the serializer produced that array type for slot 0.
            Return CType(results(0),beldaVan.Transport.FaceGroups())
        End Function
        
        '''<remarks/>
        Public Function BeginGetFaceGroupsOBJ(ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Paired with EndGetFaceGroupsOBJ.
            Return Me.BeginInvoke("GetFaceGroupsOBJ", New Object() {PortalID, ShowAll}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetFaceGroupsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.FaceGroups()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Gives the same array type as the blocking form.
            Return CType(results(0),beldaVan.Transport.FaceGroups())
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleFaceGroupsDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleFaceGroupsDS(ByVal IDFaceGroups As Integer) As System.Data.DataSet
            ' Fetches by a single key and returns the reply as a DataSet.
            Dim results() As Object = Me.Invoke("GetSingleFaceGroupsDS", New Object() {IDFaceGroups})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetSingleFaceGroupsDS(ByVal IDFaceGroups As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Paired with EndGetSingleFaceGroupsDS.
            Return Me.BeginInvoke("GetSingleFaceGroupsDS", New Object() {IDFaceGroups}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetSingleFaceGroupsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Nothing in slot 0 reaches the caller as Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleFaceGroupsOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleFaceGroupsOBJ(ByVal IDFaceGroups As Integer) As <System.Xml.Serialization.XmlElementAttribute("FaceGroups", IsNullable:=true)> beldaVan.Transport.FaceGroups
            ' The return element is nullable, so a nil reply comes back as Nothing and callers
            ' must check before use.
            Dim results() As Object = Me.Invoke("GetSingleFaceGroupsOBJ", New Object() {IDFaceGroups})
            ' CType lets a Nothing reply through unchanged.
            Return CType(results(0),beldaVan.Transport.FaceGroups)
        End Function
        
        '''<remarks/>
        Public Function BeginGetSingleFaceGroupsOBJ(ByVal IDFaceGroups As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same single-object fetch started without blocking; the End call can also return
            ' Nothing.
            Return Me.BeginInvoke("GetSingleFaceGroupsOBJ", New Object() {IDFaceGroups}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetSingleFaceGroupsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.FaceGroups
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same nullable result as the blocking form.
            Return CType(results(0),beldaVan.Transport.FaceGroups)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/DeleteFaceLayout", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteFaceLayout(ByVal IDFaceLayout As Integer) As Boolean
            ' Only the layout key is sent; the Boolean comes from the reply.
            Dim results() As Object = Me.Invoke("DeleteFaceLayout", New Object() {IDFaceLayout})
            ' A Nothing in slot 0 would convert to False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginDeleteFaceLayout(ByVal IDFaceLayout As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Paired with EndDeleteFaceLayout, which must receive this IAsyncResult.
            Return Me.BeginInvoke("DeleteFaceLayout", New Object() {IDFaceLayout}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndDeleteFaceLayout(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Boolean conversion as in the blocking form, so both paths report the same value.
            Return CType(results(0),Boolean)
        End Function
        
    End Class
    
End Namespace
