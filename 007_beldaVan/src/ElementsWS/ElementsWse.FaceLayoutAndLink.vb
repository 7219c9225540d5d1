' Client-side SOAP proxy calls for the face layout and face link operations of an Elements web
' service. Each operation comes in three forms: a blocking call that goes through Invoke, and a
' Begin/End pair that goes through BeginInvoke and EndInvoke on the Web Services Enhancements
' client protocol this class inherits. Arguments are packed into an Object array in the same order
' as the synchronous method's parameters. The reply comes back as an Object array whose first slot
' is the return value and whose later slots hold any ByRef values the service sends back. The
' Begin/End methods carry no attribute of their own and borrow the SOAP metadata of the
' synchronous method with the same name.
Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data
Imports beldaVan.Transport
Imports Microsoft.Web.Services2

Namespace ElementsWS

Partial Public Class ElementsWse
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

#Region "FaceLayout"
    ''' <summary>
    ''' The action string and both namespaces must match the service description exactly. With
    ''' Literal use and Wrapped style, the twelve arguments are written as child elements of one
    ''' element named after the operation, each named after its parameter, so renaming a parameter
    ''' changes the wire format.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/AddFaceLayout", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function AddFaceLayout(ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal FacesID As Integer, _
                                  ByVal fRow As Integer, ByVal fCol As Integer, ByVal PaneName As String, ByVal fWidth As String, _
                                  ByVal fHeight As String, ByVal cssClass As String, ByVal ItemCount As Integer, ByVal Release As Integer, _
                                  ByVal DefaultPane As Integer) As Integer
        ' Invoke finds this method by the name string to read its serialization metadata, so the
        ' string must stay equal to the method name. The array mirrors the signature, with
        ' CreatedByUserID at index 0 and DefaultPane at index 11. A SOAP fault from the service
        ' surfaces here as an exception, not as a return value.
        Dim results() As Object = Me.Invoke("AddFaceLayout", New Object() {CreatedByUserID, CreateDate, FacesID, fRow, fCol, PaneName, fWidth, fHeight, cssClass, ItemCount, Release, DefaultPane})
        ' With no ByRef parameters the reply holds a single item, the service's integer at index
        ' 0.
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Starts the same AddFaceLayout request without blocking. callback and asyncState are not sent
    ''' to the service; they go to the async machinery. The returned IAsyncResult must later be
    ''' passed to EndAddFaceLayout.
    ''' </summary>
    Public Function BeginAddFaceLayout(ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal FacesID As Integer, _
                                       ByVal fRow As Integer, ByVal fCol As Integer, ByVal PaneName As String, ByVal fWidth As String, _
                                       ByVal fHeight As String, ByVal cssClass As String, ByVal ItemCount As Integer, ByVal Release As Integer, _
                                       ByVal DefaultPane As Integer, ByVal callback As System.AsyncCallback, _
                                       ByVal asyncState As Object) As System.IAsyncResult
        ' BeginInvoke uses the name "AddFaceLayout" to borrow the attribute and parameter list of
        ' the synchronous method, so that method must stay and its parameter order must keep
        ' matching this array.
        Return Me.BeginInvoke("AddFaceLayout", New Object() {CreatedByUserID, CreateDate, FacesID, fRow, fCol, PaneName, fWidth, fHeight, cssClass, ItemCount, Release, DefaultPane}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Call once with the IAsyncResult from BeginAddFaceLayout; it blocks until the reply arrives
    ''' if the call has not finished yet.
    ''' </summary>
    Public Function EndAddFaceLayout(ByVal asyncResult As System.IAsyncResult) As Integer
        ' EndInvoke rethrows any fault or transport error from the background call, so failures
        ' appear here rather than in the Begin call.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Same wire settings as the other operations. Because the array is ByRef, the service's
    ''' version of it is written into the response as well as the integer result.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveAllFaceLayout", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveAllFaceLayout(ByRef objFaceLayout() As beldaVan.Transport.FaceLayout) As Integer
        ' The whole array is the single entry of the argument list, so the service receives one
        ' parameter, not one argument per item.
        Dim results() As Object = Me.Invoke("SaveAllFaceLayout", New Object() {objFaceLayout})
        ' For an operation with one ByRef parameter the response array has two items: index 0 is
        ' the return value and index 1 the returned objFaceLayout. This assignment must read index
        ' 1.
        objFaceLayout = CType(results(1), beldaVan.Transport.FaceLayout())
        ' Example: if results is {3, returnedArray}, objFaceLayout becomes returnedArray and 3 is
        ' returned.
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The array is ByVal here because nothing comes back until EndSaveAllFaceLayout, which
    ''' delivers the service's array through its own ByRef parameter.
    ''' </summary>
    Public Function BeginSaveAllFaceLayout(ByVal objFaceLayout() As beldaVan.Transport.FaceLayout, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveAllFaceLayout", New Object() {objFaceLayout}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Pass the IAsyncResult from BeginSaveAllFaceLayout and a variable to receive the returned
    ''' array. The variable is overwritten even if it held the array given to the Begin call.
    ''' </summary>
    Public Function EndSaveAllFaceLayout(ByVal asyncResult As System.IAsyncResult, ByRef objFaceLayout() As beldaVan.Transport.FaceLayout) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Same layout as the synchronous form: slot 1 is the returned array, slot 0 the integer
        ' result.
        objFaceLayout = CType(results(1), beldaVan.Transport.FaceLayout())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' IsNullable True makes a Nothing FaceLayout go out as an element marked nil instead of being
    ''' left out, so the parameter element is always present in the request.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveFaceLayout", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveFaceLayout(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef FaceLayout As beldaVan.Transport.FaceLayout) As Integer
        ' Single-object counterpart of SaveAllFaceLayout; the one layout is the only argument.
        Dim results() As Object = Me.Invoke("SaveFaceLayout", New Object() {FaceLayout})
        ' The caller's FaceLayout reference is replaced with the object read from index 1 of the
        ' response.
        FaceLayout = CType(results(1), beldaVan.Transport.FaceLayout)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' ByVal because the updated layout is only available once the reply arrives, through
    ''' EndSaveFaceLayout.
    ''' </summary>
    Public Function BeginSaveFaceLayout(ByVal FaceLayout As beldaVan.Transport.FaceLayout, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveFaceLayout", New Object() {FaceLayout}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Fills FaceLayout from slot 1 of the finished call and returns slot 0; call once per Begin.
    ''' </summary>
    Public Function EndSaveFaceLayout(ByVal asyncResult As System.IAsyncResult, ByRef FaceLayout As beldaVan.Transport.FaceLayout) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        FaceLayout = CType(results(1), beldaVan.Transport.FaceLayout)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Takes the AddFaceLayout fields with the key IDFaceLayout added in front, thirteen arguments
    ''' in all, and returns a Boolean instead of an Integer.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/UpdateFaceLayout", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function UpdateFaceLayout(ByVal IDFaceLayout As Integer, ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal FacesID As Integer, ByVal fRow As Integer, ByVal fCol As Integer, ByVal PaneName As String, ByVal fWidth As String, ByVal fHeight As String, ByVal cssClass As String, ByVal ItemCount As Integer, ByVal Release As Integer, ByVal DefaultPane As Integer) As Boolean
        ' IDFaceLayout is at index 0, so every other field sits one slot later than in
        ' AddFaceLayout. Adding or reordering a parameter means changing both this array and the
        ' one in BeginUpdateFaceLayout.
        Dim results() As Object = Me.Invoke("UpdateFaceLayout", New Object() {IDFaceLayout, CreatedByUserID, CreateDate, FacesID, fRow, fCol, PaneName, fWidth, fHeight, cssClass, ItemCount, Release, DefaultPane})
        ' There is no ByRef argument, so the Boolean at index 0 is the only value in the reply.
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' The thirteen data arguments are followed by callback and asyncState, which stay on the
    ''' client.
    ''' </summary>
    Public Function BeginUpdateFaceLayout(ByVal IDFaceLayout As Integer, ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal FacesID As Integer, ByVal fRow As Integer, ByVal fCol As Integer, ByVal PaneName As String, ByVal fWidth As String, ByVal fHeight As String, ByVal cssClass As String, ByVal ItemCount As Integer, ByVal Release As Integer, ByVal DefaultPane As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdateFaceLayout", New Object() {IDFaceLayout, CreatedByUserID, CreateDate, FacesID, fRow, fCol, PaneName, fWidth, fHeight, cssClass, ItemCount, Release, DefaultPane}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Boolean from the completed call; a service exception surfaces here.
    ''' </summary>
    Public Function EndUpdateFaceLayout(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Only the layout key is sent, and only an integer comes back; no layout fields travel in
    ''' either direction.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/FlipFaceLayoutRelease", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function FlipFaceLayoutRelease(ByVal IDFaceLayout As Integer) As Integer
        ' Argument list of one: {IDFaceLayout}.
        Dim results() As Object = Me.Invoke("FlipFaceLayoutRelease", New Object() {IDFaceLayout})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Same request as FlipFaceLayoutRelease; finish it with EndFlipFaceLayoutRelease using the
    ''' returned IAsyncResult.
    ''' </summary>
    Public Function BeginFlipFaceLayoutRelease(ByVal IDFaceLayout As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("FlipFaceLayoutRelease", New Object() {IDFaceLayout}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the integer from index 0 of the completed call's results.
    ''' </summary>
    Public Function EndFlipFaceLayoutRelease(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Same shape as FlipFaceLayoutRelease: one integer key in, one integer out. The client
    ''' receives no layout object from this call.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/CopyFaceLayout", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function CopyFaceLayout(ByVal IDFaceLayout As Integer) As Integer
        Dim results() As Object = Me.Invoke("CopyFaceLayout", New Object() {IDFaceLayout})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The name string must match CopyFaceLayout so the async call uses that method's SOAP
    ''' metadata.
    ''' </summary>
    Public Function BeginCopyFaceLayout(ByVal IDFaceLayout As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CopyFaceLayout", New Object() {IDFaceLayout}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the service's integer once the copy request has completed.
    ''' </summary>
    Public Function EndCopyFaceLayout(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Sends FacesID, ElementsID and ShowAll in that order. The result is a DataSet rebuilt from
    ''' the schema and rows carried in the response.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetFaceLayoutDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetFaceLayoutDS(ByVal FacesID As Integer, ByVal ElementsID As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet
        ' The array order must match the parameter order, since the values are matched to elements
        ' by position.
        Dim results() As Object = Me.Invoke("GetFaceLayoutDS", New Object() {FacesID, ElementsID, ShowAll})
        ' The single returned object is cast to DataSet.
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Async form taking the same three filters; complete it with EndGetFaceLayoutDS.
    ''' </summary>
    Public Function BeginGetFaceLayoutDS(ByVal FacesID As Integer, ByVal ElementsID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetFaceLayoutDS", New Object() {FacesID, ElementsID, ShowAll}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet from the finished call, or rethrows the error it raised.
    ''' </summary>
    Public Function EndGetFaceLayoutDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Takes the same three arguments as GetFaceLayoutDS but returns FaceLayout objects. That array
    ''' is the type SaveAllFaceLayout accepts, so items read here can be changed and sent back
    ''' through it.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetFaceLayoutOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetFaceLayoutOBJ(ByVal FacesID As Integer, ByVal ElementsID As Integer, ByVal ShowAll As Boolean) As beldaVan.Transport.FaceLayout()
        Dim results() As Object = Me.Invoke("GetFaceLayoutOBJ", New Object() {FacesID, ElementsID, ShowAll})
        ' The response element is read as a whole FaceLayout array and cast to that array type.
        Return CType(results(0), beldaVan.Transport.FaceLayout())
    End Function

    ''' <summary>
    ''' Async form of GetFaceLayoutOBJ; the filter values are fixed when this is called.
    ''' </summary>
    Public Function BeginGetFaceLayoutOBJ(ByVal FacesID As Integer, ByVal ElementsID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetFaceLayoutOBJ", New Object() {FacesID, ElementsID, ShowAll}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the array from the completed call's results.
    ''' </summary>
    Public Function EndGetFaceLayoutOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.FaceLayout()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.FaceLayout())
    End Function

    ''' <summary>
    ''' Fetches one layout by its key, packaged as a DataSet rather than an object.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleFaceLayoutDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetSingleFaceLayoutDS(ByVal IDFaceLayout As Integer) As System.Data.DataSet
        ' Argument list of one: {IDFaceLayout}.
        Dim results() As Object = Me.Invoke("GetSingleFaceLayoutDS", New Object() {IDFaceLayout})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Async form of GetSingleFaceLayoutDS.
    ''' </summary>
    Public Function BeginGetSingleFaceLayoutDS(ByVal IDFaceLayout As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleFaceLayoutDS", New Object() {IDFaceLayout}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet from index 0 of the finished call.
    ''' </summary>
    Public Function EndGetSingleFaceLayoutDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' The return attribute names the response element FaceLayout and allows it to be nil, so a nil
    ''' reply deserializes to Nothing. Callers should test the result for Nothing before using it.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleFaceLayoutOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetSingleFaceLayoutOBJ(ByVal IDFaceLayout As Integer) As <System.Xml.Serialization.XmlElementAttribute("FaceLayout", IsNullable:=True)> beldaVan.Transport.FaceLayout
        ' CType of Nothing to a class type yields Nothing, so an empty reply passes through
        ' without a cast error.
        Dim results() As Object = Me.Invoke("GetSingleFaceLayoutOBJ", New Object() {IDFaceLayout})
        Return CType(results(0), beldaVan.Transport.FaceLayout)
    End Function

    ''' <summary>
    ''' Async form; pair it with EndGetSingleFaceLayoutOBJ.
    ''' </summary>
    Public Function BeginGetSingleFaceLayoutOBJ(ByVal IDFaceLayout As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleFaceLayoutOBJ", New Object() {IDFaceLayout}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the layout or Nothing from the completed call.
    ''' </summary>
    Public Function EndGetSingleFaceLayoutOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.FaceLayout
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.FaceLayout)
    End Function
#End Region

#Region "FaceLink"
    ''' <summary>
    ''' Sends the link key and returns the service's Boolean result. The FaceLink methods follow the
    ''' same Invoke pattern as the layout methods above.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/DeleteFaceLink", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function DeleteFaceLink(ByVal IDFaceLink As Integer) As Boolean
        ' Argument list of one: {IDFaceLink}.
        Dim results() As Object = Me.Invoke("DeleteFaceLink", New Object() {IDFaceLink})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Async form of DeleteFaceLink; the key is captured at this call.
    ''' </summary>
    Public Function BeginDeleteFaceLink(ByVal IDFaceLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DeleteFaceLink", New Object() {IDFaceLink}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Boolean once the delete request has finished.
    ''' </summary>
    Public Function EndDeleteFaceLink(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Takes eight arguments. FaceLayoutID and ElementsID are plain integers here; the proxy does
    ''' not check them before sending.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/AddFaceLink", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function AddFaceLink(ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal oWidth As String, ByVal oHeight As String, ByVal oClass As String, ByVal Release As Integer) As Integer
        ' The order runs from CreatedByUserID at index 0 to Release at index 7 and must match the
        ' signature.
        Dim results() As Object = Me.Invoke("AddFaceLink", New Object() {CreatedByUserID, CreateDate, FaceLayoutID, ElementsID, oWidth, oHeight, oClass, Release})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Same eight arguments as AddFaceLink, followed by callback and asyncState.
    ''' </summary>
    Public Function BeginAddFaceLink(ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal oWidth As String, ByVal oHeight As String, ByVal oClass As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddFaceLink", New Object() {CreatedByUserID, CreateDate, FaceLayoutID, ElementsID, oWidth, oHeight, oClass, Release}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the integer at index 0 of the completed call.
    ''' </summary>
    Public Function EndAddFaceLink(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Mirrors SaveAllFaceLayout for FaceLink arrays: the array goes out as one argument and the
    ''' service's version replaces the caller's variable.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveAllFaceLink", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveAllFaceLink(ByRef objFaceLink() As beldaVan.Transport.FaceLink) As Integer
        ' The whole FaceLink array is the one argument sent.
        Dim results() As Object = Me.Invoke("SaveAllFaceLink", New Object() {objFaceLink})
        ' Index 1 holds the returned array; index 0 is the integer result.
        objFaceLink = CType(results(1), beldaVan.Transport.FaceLink())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' ByVal because the returned array is only delivered through EndSaveAllFaceLink.
    ''' </summary>
    Public Function BeginSaveAllFaceLink(ByVal objFaceLink() As beldaVan.Transport.FaceLink, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveAllFaceLink", New Object() {objFaceLink}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Overwrites objFaceLink with the array from slot 1 and returns the integer from slot 0.
    ''' </summary>
    Public Function EndSaveAllFaceLink(ByVal asyncResult As System.IAsyncResult, ByRef objFaceLink() As beldaVan.Transport.FaceLink) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        objFaceLink = CType(results(1), beldaVan.Transport.FaceLink())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' IsNullable True sends a Nothing FaceLink as a nil element instead of leaving it out.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveFaceLink", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveFaceLink(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef FaceLink As beldaVan.Transport.FaceLink) As Integer
        ' The single link is the only argument.
        Dim results() As Object = Me.Invoke("SaveFaceLink", New Object() {FaceLink})
        ' The caller's reference is replaced with the FaceLink read from the response.
        FaceLink = CType(results(1), beldaVan.Transport.FaceLink)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' ByVal because the updated link comes back only through EndSaveFaceLink.
    ''' </summary>
    Public Function BeginSaveFaceLink(ByVal FaceLink As beldaVan.Transport.FaceLink, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveFaceLink", New Object() {FaceLink}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Fills FaceLink from slot 1 and returns slot 0; use the IAsyncResult from BeginSaveFaceLink.
    ''' </summary>
    Public Function EndSaveFaceLink(ByVal asyncResult As System.IAsyncResult, ByRef FaceLink As beldaVan.Transport.FaceLink) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        FaceLink = CType(results(1), beldaVan.Transport.FaceLink)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' AddFaceLink's eight fields with IDFaceLink added in front, nine arguments in all, returning
    ''' a Boolean.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/UpdateFaceLink", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function UpdateFaceLink(ByVal IDFaceLink As Integer, ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal oWidth As String, ByVal oHeight As String, ByVal oClass As String, ByVal Release As Integer) As Boolean
        ' IDFaceLink at index 0 shifts the remaining fields one slot later than in AddFaceLink.
        Dim results() As Object = Me.Invoke("UpdateFaceLink", New Object() {IDFaceLink, CreatedByUserID, CreateDate, FaceLayoutID, ElementsID, oWidth, oHeight, oClass, Release})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' The nine data arguments are followed by callback and asyncState, which are not sent.
    ''' </summary>
    Public Function BeginUpdateFaceLink(ByVal IDFaceLink As Integer, ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal FaceLayoutID As Integer, ByVal ElementsID As Integer, ByVal oWidth As String, ByVal oHeight As String, ByVal oClass As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdateFaceLink", New Object() {IDFaceLink, CreatedByUserID, CreateDate, FaceLayoutID, ElementsID, oWidth, oHeight, oClass, Release}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Boolean from the finished update, or rethrows its error.
    ''' </summary>
    Public Function EndUpdateFaceLink(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Sends only the link key and returns the service's integer, like FlipFaceLayoutRelease.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/FlipFaceLinkRelease", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function FlipFaceLinkRelease(ByVal IDFaceLink As Integer) As Integer
        ' Argument list of one: {IDFaceLink}.
        Dim results() As Object = Me.Invoke("FlipFaceLinkRelease", New Object() {IDFaceLink})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Async form; the name string ties it to FlipFaceLinkRelease's metadata.
    ''' </summary>
    Public Function BeginFlipFaceLinkRelease(ByVal IDFaceLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("FlipFaceLinkRelease", New Object() {IDFaceLink}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the integer at index 0 of the completed call's results.
    ''' </summary>
    Public Function EndFlipFaceLinkRelease(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function
#End Region

End Class

End Namespace
