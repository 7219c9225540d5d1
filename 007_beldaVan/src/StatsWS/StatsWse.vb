Imports System.Web.Services.Protocols
Imports System.Web.Services.Description
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Xml.Serialization
Imports System.Data
Imports System
Imports System.Web
Imports beldaVan.Transport
Imports Microsoft.Web.Services2

Namespace StatsWS

''' <summary>
''' Client proxy for the stats SOAP service. Each operation has three forms: a blocking call, a
''' Begin that starts the request, and an End that collects the result. All three use the same
''' operation name string. The XmlInclude entries let the serializer handle these two types where a
''' member is declared as a base type.
''' </summary>
<DebuggerStepThroughAttribute(), DesignerCategoryAttribute("code"), XmlInclude(GetType(MarshalByRefObject)), XmlInclude(GetType(beldaVan.Transport.Base)), WebServiceBindingAttribute(Name:="StatsSoap", [Namespace]:="http://tempuri.org/services/stats")> _
Public Class StatsWse
    Inherits WebServicesClientProtocol

    ''' <summary>
    ''' WebServicesClientProtocol runs requests and responses through the WSE 2.0 pipeline on top of
    ''' the plain SOAP client.
    ''' </summary>
    Public Sub New()
        ' The base constructor runs first so the WSE pipeline and the SOAP client settings exist
        ' before Url is assigned below. Every later call through Invoke or BeginInvoke posts to
        ' whatever Url holds at that moment, so a caller can still point one instance at another
        ' server after construction and before its first call.
        MyBase.New()
        ' The address is the appSettings key named after this class, or the local machine.
        Me.Url = If(System.Configuration.ConfigurationManager.AppSettings("StatsWS.StatsWse"), "http://localhost/services/Stats.asmx")
    End Sub

    ''' <summary>
    ''' The action URI is sent as the SOAPAction header and has to match what the server expects.
    ''' The string passed to Invoke must equal this function's own name. Invoke looks up this
    ''' attribute and the parameter list by that name, and the Begin/End pair below does the same.
    ''' Renaming the function without changing the string breaks all three.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/DeletePageCounts", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function DeletePageCounts(ByVal IDPageCounts As Integer) As Boolean
        ' Values go into the array in the same order as the declared parameters. The serializer
        ' maps slots to parameters by position, so reordering one side without the other swaps
        ' values with no compile error. A SOAP fault from the server is raised here as a
        ' SoapException, before the cast below runs.
        Dim results() As Object = Me.Invoke("DeletePageCounts", New Object() {IDPageCounts})
        ' Slot 0 of the result array always holds the return value. Any ByRef values follow it in
        ' declaration order.
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Returns as soon as the request is started. The callback runs when the call completes, and
    ''' asyncState comes back as AsyncState on the IAsyncResult.
    ''' </summary>
    Public Function BeginDeletePageCounts(ByVal IDPageCounts As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The argument array is built at this moment, so the Integer id is boxed and fixed here.
        ' The request then runs without blocking the caller. A fault or transport error is not
        ' seen here; it surfaces only when EndDeletePageCounts is called with the returned
        ' IAsyncResult.
        Return Me.BeginInvoke("DeletePageCounts", New Object() {IDPageCounts}, callback, asyncState)
    End Function

    ''' <summary>
    ''' EndInvoke waits if the call has not finished yet. It rethrows any fault or transport error
    ''' from the call. The IAsyncResult must come from BeginDeletePageCounts on this same proxy.
    ''' </summary>
    Public Function EndDeletePageCounts(ByVal asyncResult As System.IAsyncResult) As Boolean
        ' If the operation has not completed yet, this blocks the calling thread. A caller that
        ' supplied a callback normally calls this from inside that callback, where completion has
        ' already been signalled and the call returns at once.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' A boxed Boolean in slot 0 unboxes directly. A Nothing there would convert to False, so
        ' at this point a False result cannot be told apart from a missing value.
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' AddPageCounts sends one count together with its broken-down time parts for a single
    ''' ElementsID and gets an Integer back. With the wrapped literal style each parameter becomes a
    ''' child element of an AddPageCounts request element in the stated namespace. The reply is read
    ''' from the matching response wrapper.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/AddPageCounts", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function AddPageCounts(ByVal ElementsID As Integer, ByVal theCount As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, ByVal aWeek As Integer, ByVal aHour As Integer) As Integer
        ' The date parts are sent as separate Integers rather than a Date. Nothing here checks
        ' their ranges, so zero, negative or out-of-range values reach the server unchanged.
        Dim results() As Object = Me.Invoke("AddPageCounts", New Object() {ElementsID, theCount, aDay, aMonth, aYear, aWeek, aHour})
        ' The meaning of the returned Integer is set by the server.
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Only the request is started here. A Begin method can hand back nothing but the IAsyncResult,
    ''' so the Integer result arrives later through EndAddPageCounts.
    ''' </summary>
    Public Function BeginAddPageCounts(ByVal ElementsID As Integer, ByVal theCount As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, ByVal aWeek As Integer, ByVal aHour As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Arguments keep the same order as AddPageCounts, followed by callback and state.
        Return Me.BeginInvoke("AddPageCounts", New Object() {ElementsID, theCount, aDay, aMonth, aYear, aWeek, aHour}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Takes the IAsyncResult from BeginAddPageCounts and returns the same Integer that the
    ''' blocking AddPageCounts would give for the same arguments.
    ''' </summary>
    Public Function EndAddPageCounts(ByVal asyncResult As System.IAsyncResult) As Integer
        ' EndInvoke yields the same array shape as Invoke. Here it is a one-element array holding
        ' the Integer, because this operation has no ByRef parameters that would add further
        ' slots.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' SaveAllPageCounts is an in-out call: the ByRef array goes into the request and the server's
    ''' array is read back from the response. A caller that needs to keep its original items must
    ''' hold another reference to them before calling. For example, after a successful call results
    ''' has two slots: the Integer at 0 and the returned array at 1.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/SaveAllPageCounts", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function SaveAllPageCounts(ByRef objPageCounts() As beldaVan.Transport.PageCounts) As Integer
        ' The whole array travels in one request. Its size is limited only by what the server and
        ' transport accept.
        Dim results() As Object = Me.Invoke("SaveAllPageCounts", New Object() {objPageCounts})
        ' Slot 1 is the array the server sends back. It replaces the caller's variable rather than
        ' updating the old array in place. Any other reference to the old array still sees the
        ' values from before the call.
        objPageCounts = CType(results(1), beldaVan.Transport.PageCounts())
        ' This cast runs after the caller's array has already been replaced. Any failure at this
        ' step would therefore leave the variable holding the server's array, not the one that was
        ' passed in.
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The array is ByVal here. The server's returned copy is only available through the ByRef
    ''' argument of EndSaveAllPageCounts.
    ''' </summary>
    Public Function BeginSaveAllPageCounts(ByVal objPageCounts() As beldaVan.Transport.PageCounts, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Unlike the blocking form, this does not touch the caller's variable. The array reference
        ' is only placed in the request, and a replacement appears only when EndSaveAllPageCounts
        ' assigns its own ByRef argument.
        Return Me.BeginInvoke("SaveAllPageCounts", New Object() {objPageCounts}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Pass the IAsyncResult from BeginSaveAllPageCounts on this same proxy. Slot 0 is the Integer
    ''' result and slot 1 the returned array, as in the synchronous form.
    ''' </summary>
    Public Function EndSaveAllPageCounts(ByVal asyncResult As System.IAsyncResult, ByRef objPageCounts() As beldaVan.Transport.PageCounts) As Integer
        ' For a completed call, results here has two slots: the Integer result at 0 and the
        ' returned PageCounts array at 1.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' The caller may pass a different variable from the one given to the Begin call. Whichever
        ' variable is passed receives the server's array, and if slot 1 holds Nothing the variable
        ' becomes Nothing.
        objPageCounts = CType(results(1), beldaVan.Transport.PageCounts())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' SavePageCounts sends one PageCounts object and reads back the server's copy. Because the
    ''' parameter sets IsNullable, a Nothing argument is still written as an element marked nil
    ''' instead of being left out of the request.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/SavePageCounts", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function SavePageCounts(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef PageCounts As beldaVan.Transport.PageCounts) As Integer
        ' The object reference goes into the single request slot, and the serializer writes the
        ' object's members inside the SavePageCounts wrapper element.
        Dim results() As Object = Me.Invoke("SavePageCounts", New Object() {PageCounts})
        ' The caller's variable is replaced by the object the server returns, so changes the
        ' server made are picked up here.
        PageCounts = CType(results(1), beldaVan.Transport.PageCounts)
        ' The replaced object and the Integer both come from the same response. Slot 1 is written
        ' back to the caller first and slot 0 is returned afterwards.
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' PageCounts is ByVal here, so the object is sent but the caller's variable is never replaced.
    ''' Pair this with EndSavePageCounts to receive the server's copy.
    ''' </summary>
    Public Function BeginSavePageCounts(ByVal PageCounts As beldaVan.Transport.PageCounts, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SavePageCounts", New Object() {PageCounts}, callback, asyncState)
    End Function

    ''' <summary>
    ''' As in the blocking form, the ByRef PageCounts receives slot 1 before the Integer in slot 0
    ''' is returned.
    ''' </summary>
    Public Function EndSavePageCounts(ByVal asyncResult As System.IAsyncResult, ByRef PageCounts As beldaVan.Transport.PageCounts) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        PageCounts = CType(results(1), beldaVan.Transport.PageCounts)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' UpdatePageCounts returns a Boolean instead of an id. Worked mapping: with IDPageCounts 7 and
    ''' ElementsID 12, slot 0 holds 7 and slot 1 holds 12. Swapping the first two array entries
    ''' would still compile and would send 12 as IDPageCounts.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/UpdatePageCounts", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function UpdatePageCounts(ByVal IDPageCounts As Integer, ByVal ElementsID As Integer, ByVal theCount As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, ByVal aWeek As Integer, ByVal aHour As Integer) As Boolean
        ' The record id comes first, followed by the same fields in the same order AddPageCounts
        ' takes. Keep this list in step with the server's parameter list.
        Dim results() As Object = Me.Invoke("UpdatePageCounts", New Object() {IDPageCounts, ElementsID, theCount, aDay, aMonth, aYear, aWeek, aHour})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Eight data arguments come before callback and asyncState. The array handed to BeginInvoke
    ''' must match the UpdatePageCounts array slot for slot.
    ''' </summary>
    Public Function BeginUpdatePageCounts(ByVal IDPageCounts As Integer, ByVal ElementsID As Integer, ByVal theCount As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, ByVal aWeek As Integer, ByVal aHour As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdatePageCounts", New Object() {IDPageCounts, ElementsID, theCount, aDay, aMonth, aYear, aWeek, aHour}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Boolean from slot 0 once the call started by BeginUpdatePageCounts has finished.
    ''' Any fault from the server is raised here instead.
    ''' </summary>
    Public Function EndUpdatePageCounts(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' CopyPageCounts sends a single id. The Integer it returns is the only data that comes back
    ''' from the copy operation.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/CopyPageCounts", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function CopyPageCounts(ByVal IDPageCounts As Integer) As Integer
        ' Sends only the id of the record to copy and returns the server's Integer result.
        Dim results() As Object = Me.Invoke("CopyPageCounts", New Object() {IDPageCounts})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The id is boxed into the request array now. The Integer result is collected through
    ''' EndCopyPageCounts.
    ''' </summary>
    Public Function BeginCopyPageCounts(ByVal IDPageCounts As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CopyPageCounts", New Object() {IDPageCounts}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Blocks until the copy request completes, then unboxes the Integer from slot 0.
    ''' </summary>
    Public Function EndCopyPageCounts(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' GetPageCountsDS is keyed by ElementsID. It returns the matching data as a DataSet, so the
    ''' caller works with tables and rows instead of PageCounts objects. GetPageCountsOBJ runs the
    ''' same lookup but deserializes into typed objects.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetPageCountsDS", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetPageCountsDS(ByVal ElementsID As Integer) As DataSet
        Dim results() As Object = Me.Invoke("GetPageCountsDS", New Object() {ElementsID})
        ' For a reference type, CType is a reference conversion. A DataSet passes through
        ' unchanged, Nothing stays Nothing, and any other type raises InvalidCastException.
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' The ElementsID is captured in the request array when this is called. Collect the DataSet
    ''' with EndGetPageCountsDS.
    ''' </summary>
    Public Function BeginGetPageCountsDS(ByVal ElementsID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetPageCountsDS", New Object() {ElementsID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' The DataSet is only available after this returns. Calling it on an IAsyncResult from a
    ''' different operation leaves the result slots shaped for that other call.
    ''' </summary>
    Public Function EndGetPageCountsDS(ByVal asyncResult As System.IAsyncResult) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Same ElementsID lookup as GetPageCountsDS, but each returned row is deserialized into a
    ''' PageCounts instance.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetPageCountsOBJ", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetPageCountsOBJ(ByVal ElementsID As Integer) As beldaVan.Transport.PageCounts()
        ' The response is cast to a PageCounts array. The cast throws if the server returns a
        ' different type in slot 0.
        Dim results() As Object = Me.Invoke("GetPageCountsOBJ", New Object() {ElementsID})
        ' With the XmlSerializer, an absent array element comes back as Nothing, while a present
        ' but empty one comes back as a zero-length array. A caller looping over the result should
        ' allow for both.
        Return CType(results(0), beldaVan.Transport.PageCounts())
    End Function

    ''' <summary>
    ''' Starts the typed-array form of the ElementsID lookup. The array itself is returned only by
    ''' EndGetPageCountsOBJ.
    ''' </summary>
    Public Function BeginGetPageCountsOBJ(ByVal ElementsID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetPageCountsOBJ", New Object() {ElementsID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' EndInvoke uses the metadata of GetPageCountsOBJ, the operation named in the matching Begin
    ''' call. The slot-0 array therefore follows the same element rules as in the blocking form.
    ''' </summary>
    Public Function EndGetPageCountsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.PageCounts()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.PageCounts())
    End Function

    ''' <summary>
    ''' Looks up by IDPageCounts, the same id that DeletePageCounts, UpdatePageCounts and
    ''' CopyPageCounts take. GetPageCountsDS, by contrast, filters by ElementsID.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetSinglePageCountsDS", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetSinglePageCountsDS(ByVal IDPageCounts As Integer) As DataSet
        Dim results() As Object = Me.Invoke("GetSinglePageCountsDS", New Object() {IDPageCounts})
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Begins the single-record DataSet lookup. The id is fixed in the request array at this point.
    ''' </summary>
    Public Function BeginGetSinglePageCountsDS(ByVal IDPageCounts As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSinglePageCountsDS", New Object() {IDPageCounts}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns slot 0 as a DataSet once the call completes. A Nothing there is returned as Nothing.
    ''' </summary>
    Public Function EndGetSinglePageCountsDS(ByVal asyncResult As System.IAsyncResult) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' The return is read from an element named PageCounts rather than the default name built from
    ''' the method. A nil element deserializes to Nothing, so callers must allow for that.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetSinglePageCountsOBJ", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetSinglePageCountsOBJ(ByVal IDPageCounts As Integer) As <System.Xml.Serialization.XmlElementAttribute("PageCounts", IsNullable:=True)> beldaVan.Transport.PageCounts
        ' Same record lookup as GetSinglePageCountsDS, deserialized into one PageCounts object.
        Dim results() As Object = Me.Invoke("GetSinglePageCountsOBJ", New Object() {IDPageCounts})
        Return CType(results(0), beldaVan.Transport.PageCounts)
    End Function

    ''' <summary>
    ''' Starts the single-object lookup. The nil rule from GetSinglePageCountsOBJ applies to the
    ''' result that EndGetSinglePageCountsOBJ collects.
    ''' </summary>
    Public Function BeginGetSinglePageCountsOBJ(ByVal IDPageCounts As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSinglePageCountsOBJ", New Object() {IDPageCounts}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Because BeginInvoke named GetSinglePageCountsOBJ, EndInvoke reads the response with that
    ''' method's return element name and nil setting. This can therefore return Nothing just like
    ''' the blocking call.
    ''' </summary>
    Public Function EndGetSinglePageCountsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.PageCounts
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.PageCounts)
    End Function

    ''' <summary>
    ''' Same shape as DeletePageCounts, but the id is an IDPageHistory and the request carries the
    ''' DeletePageHistory action.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/DeletePageHistory", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function DeletePageHistory(ByVal IDPageHistory As Integer) As Boolean
        Dim results() As Object = Me.Invoke("DeletePageHistory", New Object() {IDPageHistory})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Boxes IDPageHistory into the request now. The Boolean is read by EndDeletePageHistory.
    ''' </summary>
    Public Function BeginDeletePageHistory(ByVal IDPageHistory As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DeletePageHistory", New Object() {IDPageHistory}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Waits if needed, rethrows any failure of the delete call, and unboxes the Boolean from slot
    ''' 0.
    ''' </summary>
    Public Function EndDeletePageHistory(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' AddPageHistory mixes Integer ids, three Strings, a Date and a Boolean. DateStamp is a value
    ''' type, so it is always sent. The String parameters set no IsNullable, so under literal
    ''' serialization a Nothing String is left out of the request instead of being sent as nil.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/AddPageHistory", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function AddPageHistory(ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer, ByVal ElementsID As Integer, ByVal PreLocation As String, ByVal Location As String, ByVal IPAddress As String, ByVal DateStamp As Date, ByVal ReturnTo As Integer, ByVal IncludeCount As Boolean) As Integer
        ' Ten values fill ten slots: CustomersID at 0, ElementsID at 3, IPAddress at 6, DateStamp
        ' at 7, ReturnTo at 8 and IncludeCount at 9. The order must match the parameter list
        ' exactly.
        Dim results() As Object = Me.Invoke("AddPageHistory", New Object() {CustomersID, UsersID, PortalID, ElementsID, PreLocation, Location, IPAddress, DateStamp, ReturnTo, IncludeCount})
        Return CType(results(0), Integer)
    End Function

    Public Function BeginAddPageHistory(ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer, ByVal ElementsID As Integer, ByVal PreLocation As String, ByVal Location As String, ByVal IPAddress As String, ByVal DateStamp As Date, ByVal ReturnTo As Integer, ByVal IncludeCount As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Same argument order as AddPageHistory, followed by callback and state.
        Return Me.BeginInvoke("AddPageHistory", New Object() {CustomersID, UsersID, PortalID, ElementsID, PreLocation, Location, IPAddress, DateStamp, ReturnTo, IncludeCount}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Collects the Integer result of the call started by BeginAddPageHistory.
    ''' </summary>
    Public Function EndAddPageHistory(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' In-out array call for PageHistory items. The request carries the caller's array, and the
    ''' response carries both an Integer and a replacement array.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/SaveAllPageHistory", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function SaveAllPageHistory(ByRef objPageHistory() As beldaVan.Transport.PageHistory) As Integer
        ' As in SaveAllPageCounts, the caller's array is sent and then replaced by the array in
        ' slot 1.
        Dim results() As Object = Me.Invoke("SaveAllPageHistory", New Object() {objPageHistory})
        ' If slot 1 holds Nothing, the caller's variable becomes Nothing even though an array was
        ' passed in.
        objPageHistory = CType(results(1), beldaVan.Transport.PageHistory())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The array is ByVal and only read into the request. The server's array reaches the caller
    ''' solely through EndSaveAllPageHistory.
    ''' </summary>
    Public Function BeginSaveAllPageHistory(ByVal objPageHistory() As beldaVan.Transport.PageHistory, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveAllPageHistory", New Object() {objPageHistory}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Receives the two-slot result of the batch save: the Integer at 0 and the PageHistory array
    ''' at 1.
    ''' </summary>
    Public Function EndSaveAllPageHistory(ByVal asyncResult As System.IAsyncResult, ByRef objPageHistory() As beldaVan.Transport.PageHistory) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' The ByRef argument is overwritten with the server's array regardless of what it held
        ' before.
        objPageHistory = CType(results(1), beldaVan.Transport.PageHistory())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Single-object counterpart of SaveAllPageHistory. IsNullable means a Nothing argument travels
    ''' as a nil element.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/SavePageHistory", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function SavePageHistory(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef PageHistory As beldaVan.Transport.PageHistory) As Integer
        Dim results() As Object = Me.Invoke("SavePageHistory", New Object() {PageHistory})
        ' The caller's reference now points at the deserialized response object. Any other
        ' variable that held the old object still sees its earlier state.
        PageHistory = CType(results(1), beldaVan.Transport.PageHistory)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Sends the object without replacing the caller's variable. Use EndSavePageHistory to get the
    ''' server's copy.
    ''' </summary>
    Public Function BeginSavePageHistory(ByVal PageHistory As beldaVan.Transport.PageHistory, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SavePageHistory", New Object() {PageHistory}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Writes slot 1 into the ByRef PageHistory and then returns slot 0, in the same order as
    ''' SavePageHistory.
    ''' </summary>
    Public Function EndSavePageHistory(ByVal asyncResult As System.IAsyncResult, ByRef PageHistory As beldaVan.Transport.PageHistory) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        PageHistory = CType(results(1), beldaVan.Transport.PageHistory)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Worked slots for this call: IDPageHistory at 0, PreLocation at 5, IPAddress at 7, DateStamp
    ''' at 8 and Release at 10, eleven slots in all.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/UpdatePageHistory", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function UpdatePageHistory(ByVal IDPageHistory As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer, ByVal ElementsID As Integer, ByVal PreLocation As String, ByVal Location As String, ByVal IPAddress As String, ByVal DateStamp As Date, ByVal ReturnTo As Integer, ByVal Release As Integer) As Boolean
        ' Same fields as AddPageHistory with the record id in front, Release at the end and without IncludeCount.
        Dim results() As Object = Me.Invoke("UpdatePageHistory", New Object() {IDPageHistory, CustomersID, UsersID, PortalID, ElementsID, PreLocation, Location, IPAddress, DateStamp, ReturnTo, Release})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Thirteen parameters: the eleven that UpdatePageHistory takes, in the same order, then
    ''' callback and asyncState.
    ''' </summary>
    Public Function BeginUpdatePageHistory(ByVal IDPageHistory As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer, ByVal ElementsID As Integer, ByVal PreLocation As String, ByVal Location As String, ByVal IPAddress As String, ByVal DateStamp As Date, ByVal ReturnTo As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdatePageHistory", New Object() {IDPageHistory, CustomersID, UsersID, PortalID, ElementsID, PreLocation, Location, IPAddress, DateStamp, ReturnTo, Release}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Boolean from slot 0 after the update started by BeginUpdatePageHistory has
    ''' completed.
    ''' </summary>
    Public Function EndUpdatePageHistory(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Copy operation for a PageHistory record. Only the source id is sent, and the Integer
    ''' returned is the only data that comes back.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/CopyPageHistory", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function CopyPageHistory(ByVal IDPageHistory As Integer) As Integer
        Dim results() As Object = Me.Invoke("CopyPageHistory", New Object() {IDPageHistory})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Starts the copy. Collect the Integer with EndCopyPageHistory.
    ''' </summary>
    Public Function BeginCopyPageHistory(ByVal IDPageHistory As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CopyPageHistory", New Object() {IDPageHistory}, callback, asyncState)
    End Function

    Public Function EndCopyPageHistory(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Filters by UsersID and PortalID together. Both are always sent, in that order, and the
    ''' result comes back as a DataSet.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetPageHistoryDS", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetPageHistoryDS(ByVal UsersID As Integer, ByVal PortalID As Integer) As DataSet
        Dim results() As Object = Me.Invoke("GetPageHistoryDS", New Object() {UsersID, PortalID})
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' The two filter ids are boxed into the request in the same order as in GetPageHistoryDS.
    ''' </summary>
    Public Function BeginGetPageHistoryDS(ByVal UsersID As Integer, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetPageHistoryDS", New Object() {UsersID, PortalID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' The DataSet is read from slot 0 of the finished call.
    ''' </summary>
    Public Function EndGetPageHistoryDS(ByVal asyncResult As System.IAsyncResult) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), DataSet)
    End Function

    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetPageHistoryOBJ", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetPageHistoryOBJ(ByVal UsersID As Integer, ByVal PortalID As Integer) As beldaVan.Transport.PageHistory()
        ' Typed-array form of GetPageHistoryDS, taking the same two arguments in the same order.
        Dim results() As Object = Me.Invoke("GetPageHistoryOBJ", New Object() {UsersID, PortalID})
        ' This cast is a reference conversion, so Nothing passes through. Only a non-array value
        ' in slot 0 would make it throw.
        Return CType(results(0), beldaVan.Transport.PageHistory())
    End Function

    ''' <summary>
    ''' Starts the typed-array history lookup for one user and portal pair.
    ''' </summary>
    Public Function BeginGetPageHistoryOBJ(ByVal UsersID As Integer, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetPageHistoryOBJ", New Object() {UsersID, PortalID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the PageHistory array, or Nothing, once the lookup completes.
    ''' </summary>
    Public Function EndGetPageHistoryOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.PageHistory()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.PageHistory())
    End Function

    ''' <summary>
    ''' Looks up one history record by its own id, not by user and portal.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetSinglePageHistoryDS", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetSinglePageHistoryDS(ByVal IDPageHistory As Integer) As DataSet
        Dim results() As Object = Me.Invoke("GetSinglePageHistoryDS", New Object() {IDPageHistory})
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Begins the single-record DataSet lookup for IDPageHistory.
    ''' </summary>
    Public Function BeginGetSinglePageHistoryDS(ByVal IDPageHistory As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSinglePageHistoryDS", New Object() {IDPageHistory}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Completes that lookup and returns slot 0 as a DataSet.
    ''' </summary>
    Public Function EndGetSinglePageHistoryDS(ByVal asyncResult As System.IAsyncResult) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' The return element is named PageHistory and may be nil, so this can return Nothing.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetSinglePageHistoryOBJ", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetSinglePageHistoryOBJ(ByVal IDPageHistory As Integer) As <System.Xml.Serialization.XmlElementAttribute("PageHistory", IsNullable:=True)> beldaVan.Transport.PageHistory
        Dim results() As Object = Me.Invoke("GetSinglePageHistoryOBJ", New Object() {IDPageHistory})
        Return CType(results(0), beldaVan.Transport.PageHistory)
    End Function

    ''' <summary>
    ''' Starts the single-object lookup. The nil handling of GetSinglePageHistoryOBJ carries over to
    ''' EndGetSinglePageHistoryOBJ.
    ''' </summary>
    Public Function BeginGetSinglePageHistoryOBJ(ByVal IDPageHistory As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSinglePageHistoryOBJ", New Object() {IDPageHistory}, callback, asyncState)
    End Function

    ''' <summary>
    ''' May return Nothing for the same reason as the blocking form, since the response is read with
    ''' that method's element settings.
    ''' </summary>
    Public Function EndGetSinglePageHistoryOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.PageHistory
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.PageHistory)
    End Function

    ''' <summary>
    ''' DeleteSectionCounts removes by IDSectionCounts and reports the outcome as a Boolean.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/DeleteSectionCounts", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function DeleteSectionCounts(ByVal IDSectionCounts As Integer) As Boolean
        Dim results() As Object = Me.Invoke("DeleteSectionCounts", New Object() {IDSectionCounts})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Captures the id for the delete request. The Boolean is collected through
    ''' EndDeleteSectionCounts.
    ''' </summary>
    Public Function BeginDeleteSectionCounts(ByVal IDSectionCounts As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DeleteSectionCounts", New Object() {IDSectionCounts}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Rethrows any fault from the delete and unboxes the Boolean.
    ''' </summary>
    Public Function EndDeleteSectionCounts(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Like AddPageCounts, but the count is keyed by a SectionID and itemID pair instead of one
    ''' ElementsID. The extra leading slot moves the remaining fields along by one: theCount sits at
    ''' slot 2 and aHour at slot 7.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/AddSectionCounts", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function AddSectionCounts(ByVal SectionID As Integer, ByVal itemID As Integer, ByVal theCount As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, ByVal aWeek As Integer, ByVal aHour As Integer) As Integer
        Dim results() As Object = Me.Invoke("AddSectionCounts", New Object() {SectionID, itemID, theCount, aDay, aMonth, aYear, aWeek, aHour})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Same eight data arguments in the same order as AddSectionCounts, followed by callback and
    ''' state.
    ''' </summary>
    Public Function BeginAddSectionCounts(ByVal SectionID As Integer, ByVal itemID As Integer, ByVal theCount As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, ByVal aWeek As Integer, ByVal aHour As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddSectionCounts", New Object() {SectionID, itemID, theCount, aDay, aMonth, aYear, aWeek, aHour}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer produced by the AddSectionCounts call started earlier.
    ''' </summary>
    Public Function EndAddSectionCounts(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Batch save for SectionCounts, with the same in-out array handling as SaveAllPageCounts.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/SaveAllSectionCounts", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function SaveAllSectionCounts(ByRef objSectionCounts() As beldaVan.Transport.SectionCounts) As Integer
        ' The array is sent whole and the caller's variable is replaced by slot 1 of the response.
        Dim results() As Object = Me.Invoke("SaveAllSectionCounts", New Object() {objSectionCounts})
        objSectionCounts = CType(results(1), beldaVan.Transport.SectionCounts())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The array is only read into the request here. The server's array comes back through the
    ''' ByRef argument of EndSaveAllSectionCounts.
    ''' </summary>
    Public Function BeginSaveAllSectionCounts(ByVal objSectionCounts() As beldaVan.Transport.SectionCounts, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveAllSectionCounts", New Object() {objSectionCounts}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Assigns slot 1 to the ByRef array and returns the Integer from slot 0.
    ''' </summary>
    Public Function EndSaveAllSectionCounts(ByVal asyncResult As System.IAsyncResult, ByRef objSectionCounts() As beldaVan.Transport.SectionCounts) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        objSectionCounts = CType(results(1), beldaVan.Transport.SectionCounts())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Sends a single SectionCounts, written as nil if it is Nothing, and replaces the caller's
    ''' reference with the server's copy.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/SaveSectionCounts", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function SaveSectionCounts(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef SectionCounts As beldaVan.Transport.SectionCounts) As Integer
        Dim results() As Object = Me.Invoke("SaveSectionCounts", New Object() {SectionCounts})
        SectionCounts = CType(results(1), beldaVan.Transport.SectionCounts)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' ByVal, so the caller's SectionCounts is sent unchanged. EndSaveSectionCounts supplies the
    ''' returned copy.
    ''' </summary>
    Public Function BeginSaveSectionCounts(ByVal SectionCounts As beldaVan.Transport.SectionCounts, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveSectionCounts", New Object() {SectionCounts}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Writes slot 1 into the ByRef SectionCounts before returning the Integer in slot 0.
    ''' </summary>
    Public Function EndSaveSectionCounts(ByVal asyncResult As System.IAsyncResult, ByRef SectionCounts As beldaVan.Transport.SectionCounts) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        SectionCounts = CType(results(1), beldaVan.Transport.SectionCounts)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Nine slots here: IDSectionCounts at 0, then SectionID, itemID, theCount and the five time
    ''' parts in the same order as AddSectionCounts.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/UpdateSectionCounts", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function UpdateSectionCounts(ByVal IDSectionCounts As Integer, ByVal SectionID As Integer, ByVal itemID As Integer, ByVal theCount As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, ByVal aWeek As Integer, ByVal aHour As Integer) As Boolean
        Dim results() As Object = Me.Invoke("UpdateSectionCounts", New Object() {IDSectionCounts, SectionID, itemID, theCount, aDay, aMonth, aYear, aWeek, aHour})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Nine data arguments, then callback and asyncState. Keep this array identical to the one in
    ''' UpdateSectionCounts.
    ''' </summary>
    Public Function BeginUpdateSectionCounts(ByVal IDSectionCounts As Integer, ByVal SectionID As Integer, ByVal itemID As Integer, ByVal theCount As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, ByVal aWeek As Integer, ByVal aHour As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdateSectionCounts", New Object() {IDSectionCounts, SectionID, itemID, theCount, aDay, aMonth, aYear, aWeek, aHour}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Boolean outcome of the section update.
    ''' </summary>
    Public Function EndUpdateSectionCounts(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Copies by IDSectionCounts and returns only an Integer.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/CopySectionCounts", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function CopySectionCounts(ByVal IDSectionCounts As Integer) As Integer
        Dim results() As Object = Me.Invoke("CopySectionCounts", New Object() {IDSectionCounts})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Starts the copy. EndCopySectionCounts returns its Integer.
    ''' </summary>
    Public Function BeginCopySectionCounts(ByVal IDSectionCounts As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CopySectionCounts", New Object() {IDSectionCounts}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Blocks if the copy is still running, then unboxes slot 0.
    ''' </summary>
    Public Function EndCopySectionCounts(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Filters by SectionID and ItemID together. GetSectionCountsOBJ takes the same pair and
    ''' returns typed objects instead of a DataSet.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetSectionCountsDS", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetSectionCountsDS(ByVal SectionID As Integer, ByVal ItemID As Integer) As DataSet
        Dim results() As Object = Me.Invoke("GetSectionCountsDS", New Object() {SectionID, ItemID})
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Both ids are placed in the request now, SectionID first.
    ''' </summary>
    Public Function BeginGetSectionCountsDS(ByVal SectionID As Integer, ByVal ItemID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSectionCountsDS", New Object() {SectionID, ItemID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet from the completed section lookup.
    ''' </summary>
    Public Function EndGetSectionCountsDS(ByVal asyncResult As System.IAsyncResult) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), DataSet)
    End Function

    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetSectionCountsOBJ", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetSectionCountsOBJ(ByVal SectionID As Integer, ByVal ItemID As Integer) As beldaVan.Transport.SectionCounts()
        ' Typed-array form of GetSectionCountsDS, taking the same arguments.
        Dim results() As Object = Me.Invoke("GetSectionCountsOBJ", New Object() {SectionID, ItemID})
        ' An absent array element gives Nothing here and an empty one gives a zero-length array.
        Return CType(results(0), beldaVan.Transport.SectionCounts())
    End Function

    ''' <summary>
    ''' Starts the typed section lookup. Its result is read by EndGetSectionCountsOBJ.
    ''' </summary>
    Public Function BeginGetSectionCountsOBJ(ByVal SectionID As Integer, ByVal ItemID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSectionCountsOBJ", New Object() {SectionID, ItemID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Casts slot 0 to a SectionCounts array once the call finishes.
    ''' </summary>
    Public Function EndGetSectionCountsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.SectionCounts()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.SectionCounts())
    End Function

    ''' <summary>
    ''' Single-record lookup by IDSectionCounts, returned as a DataSet.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetSingleSectionCountsDS", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetSingleSectionCountsDS(ByVal IDSectionCounts As Integer) As DataSet
        Dim results() As Object = Me.Invoke("GetSingleSectionCountsDS", New Object() {IDSectionCounts})
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Captures the record id for the single-record DataSet lookup.
    ''' </summary>
    Public Function BeginGetSingleSectionCountsDS(ByVal IDSectionCounts As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleSectionCountsDS", New Object() {IDSectionCounts}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns that lookup's DataSet, or Nothing.
    ''' </summary>
    Public Function EndGetSingleSectionCountsDS(ByVal asyncResult As System.IAsyncResult) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' The return element is named SectionCounts and may be nil, so this can return Nothing.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetSingleSectionCountsOBJ", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetSingleSectionCountsOBJ(ByVal IDSectionCounts As Integer) As <System.Xml.Serialization.XmlElementAttribute("SectionCounts", IsNullable:=True)> beldaVan.Transport.SectionCounts
        Dim results() As Object = Me.Invoke("GetSingleSectionCountsOBJ", New Object() {IDSectionCounts})
        Return CType(results(0), beldaVan.Transport.SectionCounts)
    End Function

    ''' <summary>
    ''' Starts the single SectionCounts lookup. Its nil handling matches GetSingleSectionCountsOBJ.
    ''' </summary>
    Public Function BeginGetSingleSectionCountsOBJ(ByVal IDSectionCounts As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleSectionCountsOBJ", New Object() {IDSectionCounts}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Can return Nothing, since EndInvoke reads the response with the metadata of the operation
    ''' named in the Begin call.
    ''' </summary>
    Public Function EndGetSingleSectionCountsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.SectionCounts
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.SectionCounts)
    End Function

    ''' <summary>
    ''' Section is a String here, unlike the Integer SectionID used elsewhere. UsersCount is in-out:
    ''' its current value is sent and the server's value replaces it. For example, calling with
    ''' UsersCount 0 when the response carries 37 gives a results array of a DataSet followed by 37,
    ''' so UsersCount becomes 37.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetUserHistoryBySectionDS", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetUserHistoryBySectionDS(ByVal Section As String, ByVal Hours As Integer, ByRef UsersCount As Integer, ByVal PortalID As Integer) As DataSet
        ' The request keeps the declared order, so UsersCount sits in slot 2, between Hours and
        ' PortalID, even though it is also an output.
        Dim results() As Object = Me.Invoke("GetUserHistoryBySectionDS", New Object() {Section, Hours, UsersCount, PortalID})
        ' Slot 1 is the returned count. The DataSet, as the return value, is in slot 0.
        UsersCount = CType(results(1), Integer)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' UsersCount is ByVal here. The returned count is only available through
    ''' EndGetUserHistoryBySectionDS.
    ''' </summary>
    Public Function BeginGetUserHistoryBySectionDS(ByVal Section As String, ByVal Hours As Integer, ByVal UsersCount As Integer, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The UsersCount value passed here is still serialized into the request. Only the returned
        ' value is deferred to the End call.
        Return Me.BeginInvoke("GetUserHistoryBySectionDS", New Object() {Section, Hours, UsersCount, PortalID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' The ByRef UsersCount receives slot 1. Pass the IAsyncResult from
    ''' BeginGetUserHistoryBySectionDS on this proxy.
    ''' </summary>
    Public Function EndGetUserHistoryBySectionDS(ByVal asyncResult As System.IAsyncResult, ByRef UsersCount As Integer) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Slot 1 is unboxed into the caller's Integer before the DataSet in slot 0 is returned. A
        ' Nothing there would convert to 0.
        UsersCount = CType(results(1), Integer)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Takes only SectionID and returns a DataSet. GetSingleCountTotal narrows this to one itemId
    ''' and returns a single Integer.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetCountsTotal", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetCountsTotal(ByVal SectionID As Integer) As DataSet
        Dim results() As Object = Me.Invoke("GetCountsTotal", New Object() {SectionID})
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Starts the totals request for one SectionID.
    ''' </summary>
    Public Function BeginGetCountsTotal(ByVal SectionID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetCountsTotal", New Object() {SectionID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the totals DataSet from slot 0.
    ''' </summary>
    Public Function EndGetCountsTotal(ByVal asyncResult As System.IAsyncResult) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Scalar total for a single SectionID and itemId pair. The Integer is unboxed from slot 0.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/GetSingleCountTotal", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetSingleCountTotal(ByVal SectionID As Integer, ByVal itemId As Integer) As Integer
        Dim results() As Object = Me.Invoke("GetSingleCountTotal", New Object() {SectionID, itemId})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Both ids are captured in the request now, SectionID first.
    ''' </summary>
    Public Function BeginGetSingleCountTotal(ByVal SectionID As Integer, ByVal itemId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleCountTotal", New Object() {SectionID, itemId}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer total once the call has completed.
    ''' </summary>
    Public Function EndGetSingleCountTotal(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/Ping", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function Ping() As Integer
        ' New Object(-1) {} is an empty array because its upper bound is -1. That matches the
        ' operation's zero parameters.
        Dim results() As Object = Me.Invoke("Ping", New Object(-1) {})
        ' Invoke raises an exception on any transport failure or SOAP fault, so this cast runs
        ' only when a well-formed response has arrived. That makes a completed Ping a check that
        ' Url answers this binding.
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Sends the same empty argument array as Ping. Only the callback and state are supplied.
    ''' </summary>
    Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("Ping", New Object(-1) {}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Ping Integer, or rethrows the error if the server could not be reached.
    ''' </summary>
    Public Function EndPing(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' RootDirectory takes no arguments and returns a String.
    ''' </summary>
    <SoapDocumentMethodAttribute("http://tempuri.org/services/stats/RootDirectory", RequestNamespace:="http://tempuri.org/services/stats", ResponseNamespace:="http://tempuri.org/services/stats", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function RootDirectory() As String
        Dim results() As Object = Me.Invoke("RootDirectory", New Object(-1) {})
        ' CType of Nothing to String yields Nothing, so a missing value comes back as Nothing
        ' rather than an exception.
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' Starts the parameterless RootDirectory request.
    ''' </summary>
    Public Function BeginRootDirectory(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("RootDirectory", New Object(-1) {}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Rethrows any failure of the call and returns slot 0 as a String, with Nothing passing
    ''' through as Nothing.
    ''' </summary>
    Public Function EndRootDirectory(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), String)
    End Function

End Class

End Namespace
