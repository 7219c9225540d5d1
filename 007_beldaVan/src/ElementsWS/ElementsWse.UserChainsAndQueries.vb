' Client-side SOAP proxy calls for an elements web service, covering user chains, element ordering
' and lookups, element queries by page type or configuration, and two parameterless probes. Each
' remote operation has a blocking method that calls Invoke and a Begin/End pair that calls
' BeginInvoke and EndInvoke on the inherited client protocol class. Arguments travel as an object
' array whose order must match the method's parameter list. The reply comes back as an object
' array: slot 0 holds the return value and later slots hold ByRef parameters. The string passed to
' Invoke or BeginInvoke names the attributed synchronous method on this class, so it must stay
' equal to that method's name.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports Microsoft.Web.Services2
Imports beldaVan.Transport

Namespace ElementsWS
    
    Partial Public Class ElementsWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol
        
        ''' <summary>
        ''' Completes an asynchronous save begun by the matching Begin call on this proxy instance.
        ''' EndInvoke blocks until the reply is in and rethrows any SOAP fault or transport error
        ''' raised during the call.
        ''' </summary>
        Public Function EndSaveUserChains(ByVal asyncResult As System.IAsyncResult, ByRef UserChains As beldaVan.Transport.UserChains) As Integer
            ' The reply array holds the return value first and then the ByRef arguments in
            ' declaration order.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            ' Slot 1 carries the service's copy of the ByRef UserChains. Assigning it replaces the
            ' caller's reference, so after this returns the caller holds the deserialized object
            ' rather than the one it passed in.
            UserChains = CType(results(1),beldaVan.Transport.UserChains)
            ' Slot 0 is the Integer result. Under VB conversion rules a Nothing here converts to
            ' 0, not an exception.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/UpdateUserChains", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateUserChains(ByVal IDUserChains As Integer, ByVal PageChainsID As Integer, ByVal UsersID As Integer, ByVal TotalTime As Integer, ByVal Release As Integer) As Boolean
            ' Blocking call: Invoke serializes the five integers by position into the wrapped
            ' request element and waits for the reply. A fault surfaces as an exception rather
            ' than as a False result.
            Dim results() As Object = Me.Invoke("UpdateUserChains", New Object() {IDUserChains, PageChainsID, UsersID, TotalTime, Release})
            ' The Boolean reply is the only slot read, because this operation has no ByRef
            ' parameters.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginUpdateUserChains(ByVal IDUserChains As Integer, ByVal PageChainsID As Integer, ByVal UsersID As Integer, ByVal TotalTime As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The first argument names the synchronous method, not this Begin method, because
            ' BeginInvoke reads the SOAP action and namespaces from the attribute on the method it
            ' names. Renaming UpdateUserChains without changing this string breaks the
            ' asynchronous path as well.
            Return Me.BeginInvoke("UpdateUserChains", New Object() {IDUserChains, PageChainsID, UsersID, TotalTime, Release}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUpdateUserChains(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Must receive the IAsyncResult returned by BeginUpdateUserChains. If the call is
            ' still running, EndInvoke waits for it before the result is read.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            ' A nil Boolean reply would convert to False, which callers cannot tell apart from a
            ' real False answer.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/FlipUserChainsRelease", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FlipUserChainsRelease(ByVal IDUserChains As Integer) As Integer
            ' The single id is wrapped in a one-element array. The Integer the service returns is
            ' passed through unchanged, and this proxy does not interpret it.
            Dim results() As Object = Me.Invoke("FlipUserChainsRelease", New Object() {IDUserChains})
            ' No range check is applied, so zero or negative values reach the caller as sent.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginFlipUserChainsRelease(ByVal IDUserChains As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The callback runs once the reply has arrived. asyncState comes back as AsyncState on
            ' the IAsyncResult so the caller can tell overlapping requests apart.
            Return Me.BeginInvoke("FlipUserChainsRelease", New Object() {IDUserChains}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFlipUserChainsRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Finishes the call started by BeginFlipUserChainsRelease and rethrows any error from
            ' it.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/CopyUserChains", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyUserChains(ByVal IDUserChains As Integer) As Integer
            ' Same shape as FlipUserChainsRelease: one id out and one Integer back, handed to the
            ' caller without checks.
            Dim results() As Object = Me.Invoke("CopyUserChains", New Object() {IDUserChains})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginCopyUserChains(ByVal IDUserChains As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Again passes the synchronous name, so the attribute on CopyUserChains governs this
            ' asynchronous request too.
            Return Me.BeginInvoke("CopyUserChains", New Object() {IDUserChains}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCopyUserChains(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Calling this with an IAsyncResult from a different Begin method mixes up the reply
            ' types and can fail at the cast below.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetUserChainsDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUserChainsDS() As System.Data.DataSet
            ' New Object(-1) {} is a zero-length array, since an upper bound of -1 means no
            ' elements. It matches the empty parameter list of this operation.
            Dim results() As Object = Me.Invoke("GetUserChainsDS", New Object(-1) {})
            ' The XML serializer rebuilds the response as a DataSet. A nil reply gives Nothing,
            ' and only a value of another type would make the cast throw.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetUserChainsDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same empty argument array as the blocking form; only the completion path
            ' differs.
            Return Me.BeginInvoke("GetUserChainsDS", New Object(-1) {}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetUserChainsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Returns the DataSet from the finished asynchronous call, or rethrows the error that
            ' ended it.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetUserChainsOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUserChainsOBJ() As beldaVan.Transport.UserChains()
            ' Parameterless like GetUserChainsDS, but the reply is deserialized into a typed array
            ' of UserChains instead of a DataSet.
            Dim results() As Object = Me.Invoke("GetUserChainsOBJ", New Object(-1) {})
            ' The array may be empty or Nothing depending on the reply, so callers should check
            ' before iterating.
            Return CType(results(0),beldaVan.Transport.UserChains())
        End Function
        
        '''<remarks/>
        Public Function BeginGetUserChainsOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The callback receives the IAsyncResult that must then be passed to
            ' EndGetUserChainsOBJ to obtain the array.
            Return Me.BeginInvoke("GetUserChainsOBJ", New Object(-1) {}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetUserChainsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.UserChains()
            ' Casts to the same array type as the blocking form, so both paths give callers an
            ' identical result type.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.UserChains())
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleUserChainsDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleUserChainsDS(ByVal IDUserChains As Integer) As System.Data.DataSet
            ' Looks up one record by id and returns it wrapped in a DataSet. An id with no match
            ' still yields whatever DataSet the service sends, possibly with empty tables.
            Dim results() As Object = Me.Invoke("GetSingleUserChainsDS", New Object() {IDUserChains})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetSingleUserChainsDS(ByVal IDUserChains As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The id is the only argument, so the array has one element in the same position as in
            ' the blocking call.
            Return Me.BeginInvoke("GetSingleUserChainsDS", New Object() {IDUserChains}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetSingleUserChainsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Rethrows any fault from the lookup here rather than in the Begin call, which returns
            ' as soon as the request is sent.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleUserChainsOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleUserChainsOBJ(ByVal IDUserChains As Integer) As <System.Xml.Serialization.XmlElementAttribute("UserChains", IsNullable:=true)> beldaVan.Transport.UserChains
            ' The return attribute names the response element UserChains and allows xsi:nil. A
            ' missing record can therefore arrive as Nothing, and callers must test for it.
            Dim results() As Object = Me.Invoke("GetSingleUserChainsOBJ", New Object() {IDUserChains})
            ' The cast of a nil element yields Nothing rather than an exception.
            Return CType(results(0),beldaVan.Transport.UserChains)
        End Function
        
        '''<remarks/>
        Public Function BeginGetSingleUserChainsOBJ(ByVal IDUserChains As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same single-id request as the blocking form; the XML element name for the result
            ' comes from the attribute on GetSingleUserChainsOBJ.
            Return Me.BeginInvoke("GetSingleUserChainsOBJ", New Object() {IDUserChains}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetSingleUserChainsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.UserChains
            ' Completes the asynchronous fetch; the result can be Nothing for the same reason as
            ' in the blocking call.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.UserChains)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/UpdateElOrder", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub UpdateElOrder(ByVal ElementId As Integer, ByVal ElOrder As Integer)
            ' The result array is discarded because the operation returns nothing. The call still
            ' blocks until the reply arrives and still raises faults.
            Me.Invoke("UpdateElOrder", New Object() {ElementId, ElOrder})
        End Sub
        
        '''<remarks/>
        Public Function BeginUpdateElOrder(ByVal ElementId As Integer, ByVal ElOrder As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' ElementId comes before ElOrder in the array. Swapping them would send each value
            ' under the other parameter's element name.
            Return Me.BeginInvoke("UpdateElOrder", New Object() {ElementId, ElOrder}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Sub EndUpdateElOrder(ByVal asyncResult As System.IAsyncResult)
            ' EndInvoke is called only to complete the call and rethrow any error from it. Never
            ' calling it lets a failure go unnoticed.
            MyBase.EndInvoke(asyncResult)
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetTabByElementsID", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTabByElementsID(ByVal IDElements As Integer) As Integer
            ' Maps an element id to an Integer chosen by the service; the proxy only converts the
            ' reply.
            Dim results() As Object = Me.Invoke("GetTabByElementsID", New Object() {IDElements})
            ' A nil reply converts to 0, so a 0 here may mean either that value or no value.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginGetTabByElementsID(ByVal IDElements As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form of GetTabByElementsID with the same single-element argument array.
            Return Me.BeginInvoke("GetTabByElementsID", New Object() {IDElements}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetTabByElementsID(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Reads slot 0 of the finished call; errors from the request are raised at this point.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/CountElementsByConfig", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CountElementsByConfig(ByVal IDConfig As Integer, ByVal RequirePack As Integer) As Integer
            ' RequirePack is sent as an Integer, not a Boolean, so the service decides which
            ' values it accepts. The result is whatever count it returns.
            Dim results() As Object = Me.Invoke("CountElementsByConfig", New Object() {IDConfig, RequirePack})
            ' The count is passed through unchecked.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginCountElementsByConfig(ByVal IDConfig As Integer, ByVal RequirePack As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' IDConfig and RequirePack keep the same order as in the blocking call.
            Return Me.BeginInvoke("CountElementsByConfig", New Object() {IDConfig, RequirePack}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCountElementsByConfig(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Finishes the asynchronous count and returns slot 0 as an Integer.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetElementsByTypeDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetElementsByTypeDS(ByVal PageTypeID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal ShowTabName As Boolean) As System.Data.DataSet
            ' Two ids are followed by two Boolean flags. Arguments are matched to element names by
            ' position, so the order here must follow the declared parameters.
            Dim results() As Object = Me.Invoke("GetElementsByTypeDS", New Object() {PageTypeID, PortalID, ShowAll, ShowTabName})
            ' The filtered rows come back as a DataSet, or Nothing if the reply is nil.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetElementsByTypeDS(ByVal PageTypeID As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal ShowTabName As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same four arguments in the same order, plus the callback and state used only on the
            ' client side.
            Return Me.BeginInvoke("GetElementsByTypeDS", New Object() {PageTypeID, PortalID, ShowAll, ShowTabName}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetElementsByTypeDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Returns the DataSet once the asynchronous query completes, or rethrows its error.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetElementsByConfigIDDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetElementsByConfigIDDS(ByVal ConfigID As Integer, ByVal RequirePack As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet
            ' Like CountElementsByConfig it sends ConfigID and an Integer RequirePack, adding
            ' ShowAll as a third positional argument; it returns a DataSet rather than a count.
            Dim results() As Object = Me.Invoke("GetElementsByConfigIDDS", New Object() {ConfigID, RequirePack, ShowAll})
            ' A nil reply yields Nothing rather than an empty DataSet.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetElementsByConfigIDDS(ByVal ConfigID As Integer, ByVal RequirePack As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The three filter values go in the same positions as in GetElementsByConfigIDDS.
            Return Me.BeginInvoke("GetElementsByConfigIDDS", New Object() {ConfigID, RequirePack, ShowAll}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetElementsByConfigIDDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Completes the query and casts slot 0 to DataSet.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetFaceByModule", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFaceByModule(ByVal IDModules As Integer) As Integer
            ' Sends one module id and returns the Integer reply unchanged.
            Dim results() As Object = Me.Invoke("GetFaceByModule", New Object() {IDModules})
            ' A nil reply converts to 0.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginGetFaceByModule(ByVal IDModules As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form with the same single-element argument array.
            Return Me.BeginInvoke("GetFaceByModule", New Object() {IDModules}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetFaceByModule(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Must be paired with the IAsyncResult from BeginGetFaceByModule.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/Ping", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Ping() As Integer
            ' Takes no arguments. Reaching the cast means the endpoint answered, because
            ' connection failures and faults throw inside Invoke first.
            Dim results() As Object = Me.Invoke("Ping", New Object(-1) {})
            ' The Integer value itself is returned without interpretation.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Useful for checking the endpoint without blocking the calling thread; the answer is
            ' read in EndPing.
            Return Me.BeginInvoke("Ping", New Object(-1) {}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndPing(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Any network or fault error from the probe surfaces here.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/RootDirectory", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RootDirectory() As String
            ' Parameterless request whose reply is a single string.
            Dim results() As Object = Me.Invoke("RootDirectory", New Object(-1) {})
            ' A nil string reply stays Nothing rather than becoming an empty string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginRootDirectory(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same empty argument array as the blocking form.
            Return Me.BeginInvoke("RootDirectory", New Object(-1) {}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndRootDirectory(ByVal asyncResult As System.IAsyncResult) As String
            ' Completes the asynchronous request and rethrows any error from it.
            Dim results() As Object = MyBase.EndInvoke(asyncResult)
            ' Returns the string, or Nothing if the reply was nil.
            Return CType(results(0),String)
        End Function
    End Class
    
End Namespace
