' Gives client code typed calls to a remote SOAP service that lists, reads, adds, updates, copies
' and deletes page links, page chains and user chains. Every blocking method packs its arguments
' into an object array in declared order and passes it, with the operation's name, to the
' inherited Invoke. It then casts slot 0 of the returned array to the result type. Begin methods
' start the same request without waiting, and the matching End method unpacks the result. Where a
' parameter is ByRef, slot 1 holds the value the service sends back, and it overwrites the
' caller's variable.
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
        ''' The attribute fixes the SOAPAction header and the namespaces of the request and response
        ''' wrapper elements. With Literal use and Wrapped style, the body is one element named
        ''' after the operation, and its children are named after the parameters. The service must
        ''' declare the same values, or it will not recognise the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetPageLinkDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPageLinkDS() As System.Data.DataSet
            ' New Object(-1) {} is an empty array, so the request wrapper has no children. The
            ' base class looks up the call's metadata by this string, so the string must stay
            ' equal to the method's own name. Invoke blocks until the response arrives and throws
            ' a SoapException if the service returns a fault.
            Dim results() As Object = Me.Invoke("GetPageLinkDS", New Object(-1) {})
            ' Slot 0 of the result array is the operation's return value, already deserialized. If
            ' the response holds no result, CType on Nothing gives Nothing for a DataSet.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Returns at once. The callback runs when the response is in, and asyncState comes back
        ''' through the IAsyncResult so one callback can tell concurrent calls apart.
        ''' </summary>
        Public Function BeginGetPageLinkDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPageLinkDS", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Needs the IAsyncResult from BeginGetPageLinkDS. EndInvoke waits if the call is still
        ''' running and rethrows any fault raised during it. The result is then unpacked as in the
        ''' blocking form.
        ''' </summary>
        Public Function EndGetPageLinkDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetPageLinkOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPageLinkOBJ() As beldaVan.Transport.PageLink()
            ' Same operation shape as GetPageLinkDS, but the serializer builds transport objects
            ' instead of a DataSet.
            Dim results() As Object = Me.Invoke("GetPageLinkOBJ", New Object(-1) {})
            ' CType does not convert elements one by one. It only succeeds because the serializer
            ' already produced an array typed as PageLink.
            Return CType(results(0),beldaVan.Transport.PageLink())
        End Function
        
        Public Function BeginGetPageLinkOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPageLinkOBJ", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetPageLinkOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.PageLink()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Returns the same array type as GetPageLinkOBJ, so either path can feed the same
            ' caller code.
            Return CType(results(0),beldaVan.Transport.PageLink())
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSinglePageLinkDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSinglePageLinkDS(ByVal IDPageLink As Integer) As System.Data.DataSet
            ' The ID is boxed into a one-element array. Invoke maps array slots to the declared
            ' parameters by position, and the parameter name IDPageLink becomes the child element
            ' name on the wire. Renaming the parameter therefore changes the request the service
            ' sees.
            Dim results() As Object = Me.Invoke("GetSinglePageLinkDS", New Object() {IDPageLink})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetSinglePageLinkDS(ByVal IDPageLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Arguments go before callback and asyncState. Only the first group is sent to the
            ' service.
            Return Me.BeginInvoke("GetSinglePageLinkDS", New Object() {IDPageLink}, callback, asyncState)
        End Function
        
        Public Function EndGetSinglePageLinkDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSinglePageLinkOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSinglePageLinkOBJ(ByVal IDPageLink As Integer) As <System.Xml.Serialization.XmlElementAttribute("PageLink", IsNullable:=true)> beldaVan.Transport.PageLink
            ' The return element is marked IsNullable, so the service may answer with a nil
            ' element. That arrives here as Nothing, so callers must test the result before using
            ' it.
            Dim results() As Object = Me.Invoke("GetSinglePageLinkOBJ", New Object() {IDPageLink})
            Return CType(results(0),beldaVan.Transport.PageLink)
        End Function
        
        Public Function BeginGetSinglePageLinkOBJ(ByVal IDPageLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSinglePageLinkOBJ", New Object() {IDPageLink}, callback, asyncState)
        End Function
        
        Public Function EndGetSinglePageLinkOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.PageLink
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Like the blocking form, this may return Nothing when the response element is nil.
            Return CType(results(0),beldaVan.Transport.PageLink)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/DeletePageChains", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeletePageChains(ByVal IDPageChains As Integer) As Boolean
            ' The Boolean in slot 0 is the service's only report of the outcome. A fault still
            ' surfaces as an exception from Invoke, not as False.
            Dim results() As Object = Me.Invoke("DeletePageChains", New Object() {IDPageChains})
            ' Under Option Strict Off, CType on a Nothing slot would give False rather than
            ' throwing. A missing result and a refused delete then look the same here.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginDeletePageChains(ByVal IDPageChains As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeletePageChains", New Object() {IDPageChains}, callback, asyncState)
        End Function
        
        Public Function EndDeletePageChains(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/AddPageChains", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddPageChains(ByVal CreatedByUserID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal IsAuto As Integer, ByVal Release As Integer, ByVal PortalID As Integer) As Integer
            ' Seven values go out in exactly this order, matching the parameter list. The Date
            ' travels as an XML dateTime. IsAuto and Release are plain integers whose meaning is
            ' left to the service.
            Dim results() As Object = Me.Invoke("AddPageChains", New Object() {CreatedByUserID, CreatedDate, Title, AuthorizedRoles, IsAuto, Release, PortalID})
            ' The Integer in slot 0 is passed on unchanged. Nothing here checks it, so the caller
            ' must interpret it.
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginAddPageChains(ByVal CreatedByUserID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal IsAuto As Integer, ByVal Release As Integer, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must list the same seven values in the same order as AddPageChains, or the service
            ' would receive fields swapped.
            Return Me.BeginInvoke("AddPageChains", New Object() {CreatedByUserID, CreatedDate, Title, AuthorizedRoles, IsAuto, Release, PortalID}, callback, asyncState)
        End Function
        
        Public Function EndAddPageChains(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveAllPageChains", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllPageChains(ByRef objPageChains() As beldaVan.Transport.PageChains) As Integer
            ' The whole array is one argument. Because the parameter is ByRef, the response
            ' carries it back as an out value after the return value.
            Dim results() As Object = Me.Invoke("SaveAllPageChains", New Object() {objPageChains})
            ' Slot 1 holds the returned array, which replaces the caller's variable. The variable
            ' then refers to newly deserialized objects. Any reference the caller kept to an old
            ' element no longer reflects what the service returned.
            objPageChains = CType(results(1),beldaVan.Transport.PageChains())
            ' Slot 0 stays the Integer return value. The out value comes after it and never shifts
            ' its position.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Begin takes the array ByVal, because the updated array only exists once the response
        ''' arrives. It is read back through EndSaveAllPageChains.
        ''' </summary>
        Public Function BeginSaveAllPageChains(ByVal objPageChains() As beldaVan.Transport.PageChains, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllPageChains", New Object() {objPageChains}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pass the variable that should receive the returned array. It is overwritten even if the
        ''' caller passed a different array to the Begin call.
        ''' </summary>
        Public Function EndSaveAllPageChains(ByVal asyncResult As System.IAsyncResult, ByRef objPageChains() As beldaVan.Transport.PageChains) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            objPageChains = CType(results(1),beldaVan.Transport.PageChains())
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SavePageChains", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SavePageChains(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef PageChains As beldaVan.Transport.PageChains) As Integer
            ' The parameter's IsNullable setting sends Nothing as an element marked nil rather
            ' than leaving it out, so the service still sees the parameter. The echoed object in
            ' slot 1 then replaces the caller's reference, and that object may itself be Nothing.
            Dim results() As Object = Me.Invoke("SavePageChains", New Object() {PageChains})
            PageChains = CType(results(1),beldaVan.Transport.PageChains)
            ' Example: a caller holding object A gets back object B in its variable and the
            ' Integer from slot 0. A is left as it was before the call.
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginSavePageChains(ByVal PageChains As beldaVan.Transport.PageChains, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The object is sent as it is now. Changes made to it after Begin returns are not part
            ' of the request.
            Return Me.BeginInvoke("SavePageChains", New Object() {PageChains}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Reads slot 1 before slot 0, but the two reads are independent, so their order has no
        ''' effect.
        ''' </summary>
        Public Function EndSavePageChains(ByVal asyncResult As System.IAsyncResult, ByRef PageChains As beldaVan.Transport.PageChains) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            PageChains = CType(results(1),beldaVan.Transport.PageChains)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/UpdatePageChains", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdatePageChains(ByVal IDPageChains As Integer, ByVal CreatedByUserID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal IsAuto As Integer, ByVal Release As Integer, ByVal PortalID As Integer) As Boolean
            ' Same fields as AddPageChains with IDPageChains prefixed. The ID must stay first
            ' because array slots map to parameters by position.
            Dim results() As Object = Me.Invoke("UpdatePageChains", New Object() {IDPageChains, CreatedByUserID, CreatedDate, Title, AuthorizedRoles, IsAuto, Release, PortalID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginUpdatePageChains(ByVal IDPageChains As Integer, ByVal CreatedByUserID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal IsAuto As Integer, ByVal Release As Integer, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument array here must keep the same eight-value order as UpdatePageChains.
            Return Me.BeginInvoke("UpdatePageChains", New Object() {IDPageChains, CreatedByUserID, CreatedDate, Title, AuthorizedRoles, IsAuto, Release, PortalID}, callback, asyncState)
        End Function
        
        Public Function EndUpdatePageChains(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/FlipPageChainsRelease", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FlipPageChainsRelease(ByVal IDPageChains As Integer) As Integer
            ' Only the ID is sent. The Integer that comes back is whatever the service computes,
            ' and this code passes it on unchanged.
            Dim results() As Object = Me.Invoke("FlipPageChainsRelease", New Object() {IDPageChains})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginFlipPageChainsRelease(ByVal IDPageChains As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipPageChainsRelease", New Object() {IDPageChains}, callback, asyncState)
        End Function
        
        Public Function EndFlipPageChainsRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/CopyPageChains", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyPageChains(ByVal IDPageChains As Integer) As Integer
            ' Sends a single ID and returns the service's Integer answer as it is. No check on the
            ' value happens on this side.
            Dim results() As Object = Me.Invoke("CopyPageChains", New Object() {IDPageChains})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginCopyPageChains(ByVal IDPageChains As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of CopyPageChains. The Integer is read later through
            ' EndCopyPageChains.
            Return Me.BeginInvoke("CopyPageChains", New Object() {IDPageChains}, callback, asyncState)
        End Function
        
        Public Function EndCopyPageChains(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetPageChainsDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPageChainsDS() As System.Data.DataSet
            ' Empty argument array again, so the request wrapper for this list operation has no
            ' children.
            Dim results() As Object = Me.Invoke("GetPageChainsDS", New Object(-1) {})
            ' Cast from slot 0. A nil or missing result gives Nothing, so callers should check
            ' before reading tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetPageChainsDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPageChainsDS", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetPageChainsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetPageChainsOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPageChainsOBJ() As beldaVan.Transport.PageChains()
            ' Returns transport objects instead of a DataSet, built by the serializer from the
            ' response elements.
            Dim results() As Object = Me.Invoke("GetPageChainsOBJ", New Object(-1) {})
            Return CType(results(0),beldaVan.Transport.PageChains())
        End Function
        
        Public Function BeginGetPageChainsOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPageChainsOBJ", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetPageChainsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.PageChains()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Unpacks the same array type as GetPageChainsOBJ once EndInvoke has the response.
            Return CType(results(0),beldaVan.Transport.PageChains())
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSinglePageChainsDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSinglePageChainsDS(ByVal IDPageChains As Integer) As System.Data.DataSet
            ' The ID is the single positional argument. Its element name on the wire comes from
            ' the parameter name IDPageChains.
            Dim results() As Object = Me.Invoke("GetSinglePageChainsDS", New Object() {IDPageChains})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetSinglePageChainsDS(ByVal IDPageChains As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSinglePageChainsDS", New Object() {IDPageChains}, callback, asyncState)
        End Function
        
        Public Function EndGetSinglePageChainsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSinglePageChainsOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSinglePageChainsOBJ(ByVal IDPageChains As Integer) As <System.Xml.Serialization.XmlElementAttribute("PageChains", IsNullable:=true)> beldaVan.Transport.PageChains
            ' The return element is marked IsNullable, so a nil answer from the service reaches
            ' the caller as Nothing.
            Dim results() As Object = Me.Invoke("GetSinglePageChainsOBJ", New Object() {IDPageChains})
            Return CType(results(0),beldaVan.Transport.PageChains)
        End Function
        
        Public Function BeginGetSinglePageChainsOBJ(ByVal IDPageChains As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSinglePageChainsOBJ", New Object() {IDPageChains}, callback, asyncState)
        End Function
        
        Public Function EndGetSinglePageChainsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.PageChains
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' May return Nothing, as the blocking GetSinglePageChainsOBJ can.
            Return CType(results(0),beldaVan.Transport.PageChains)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/DeleteUserChains", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteUserChains(ByVal IDUserChains As Integer) As Boolean
            ' The Boolean in slot 0 is the outcome the service reports. A fault comes through as
            ' an exception from Invoke instead.
            Dim results() As Object = Me.Invoke("DeleteUserChains", New Object() {IDUserChains})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginDeleteUserChains(ByVal IDUserChains As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteUserChains", New Object() {IDUserChains}, callback, asyncState)
        End Function
        
        Public Function EndDeleteUserChains(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/AddUserChains", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddUserChains(ByVal PageChainsID As Integer, ByVal UsersID As Integer, ByVal TotalTime As Integer, ByVal Release As Integer) As Integer
            ' Four integers go out in this order. PageChainsID and UsersID are sent as given, and
            ' any check that they exist happens on the service side, not here.
            Dim results() As Object = Me.Invoke("AddUserChains", New Object() {PageChainsID, UsersID, TotalTime, Release})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginAddUserChains(ByVal PageChainsID As Integer, ByVal UsersID As Integer, ByVal TotalTime As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must keep the same four-value order as AddUserChains.
            Return Me.BeginInvoke("AddUserChains", New Object() {PageChainsID, UsersID, TotalTime, Release}, callback, asyncState)
        End Function
        
        Public Function EndAddUserChains(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveAllUserChains", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllUserChains(ByRef objUserChains() As beldaVan.Transport.UserChains) As Integer
            ' The array travels out and comes back as the out value in slot 1, mirroring
            ' SaveAllPageChains.
            Dim results() As Object = Me.Invoke("SaveAllUserChains", New Object() {objUserChains})
            ' The caller's variable is replaced with the deserialized array from the response, so
            ' earlier references to its elements go stale.
            objUserChains = CType(results(1),beldaVan.Transport.UserChains())
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginSaveAllUserChains(ByVal objUserChains() As beldaVan.Transport.UserChains, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' ByVal here, because the returned array is only available after completion, through
            ' EndSaveAllUserChains.
            Return Me.BeginInvoke("SaveAllUserChains", New Object() {objUserChains}, callback, asyncState)
        End Function
        
        Public Function EndSaveAllUserChains(ByVal asyncResult As System.IAsyncResult, ByRef objUserChains() As beldaVan.Transport.UserChains) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Writes the array from slot 1 into the caller's variable before returning the Integer
            ' from slot 0.
            objUserChains = CType(results(1),beldaVan.Transport.UserChains())
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveUserChains", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveUserChains(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef UserChains As beldaVan.Transport.UserChains) As Integer
            ' A Nothing object is still sent, as an element marked nil. The object returned in
            ' slot 1 then replaces the caller's reference.
            Dim results() As Object = Me.Invoke("SaveUserChains", New Object() {UserChains})
            UserChains = CType(results(1),beldaVan.Transport.UserChains)
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginSaveUserChains(ByVal UserChains As beldaVan.Transport.UserChains, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The object is sent ByVal. The response holds the Integer in slot 0 and the echoed
            ' object in slot 1, as in SaveUserChains, and both are read through EndInvoke with the
            ' returned IAsyncResult.
            Return Me.BeginInvoke("SaveUserChains", New Object() {UserChains}, callback, asyncState)
        End Function
        
    End Class
    
End Namespace
