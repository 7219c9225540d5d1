' Calls a SOAP web service that stores skin style attribute records and skin style records,
' working as a client proxy derived from WebServicesClientProtocol. Each remote operation has a
' blocking method and a Begin/End pair. The blocking method puts its arguments into an object
' array in declared order, passes it to Invoke with the operation name, and casts element 0 of the
' reply to its return type. A Begin method sends the same request through BeginInvoke, and the
' IAsyncResult it returns must go to the matching End method, which unpacks the reply the same
' way. The methods share only the endpoint Url set in the constructor and the base class settings,
' and the class attributes register Base and MarshalByRefObject with the XML serializer.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Imports Microsoft.Web.Services2

Namespace ElementsWS

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(beldaVan.Transport.Base)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(System.MarshalByRefObject)),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ElementsSoap", [Namespace]:="http://tempuri.org/Services/Elements")>  _
    Partial Public Class ElementsWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol

        '''<remarks/>
        Public Sub New()
            ' VB requires the base constructor to run before any other statement, so Url can be
            ' assigned only after it. Each later call posts to whatever Url holds at that moment,
            ' so a caller can point an instance at another endpoint by setting Url before
            ' invoking.
            MyBase.New()
            ' The address is the appSettings key named after this class, or the local machine.
            Me.Url = If(System.Configuration.ConfigurationManager.AppSettings("ElementsWS.ElementsWse"), "http://localhost/services/elements.asmx")
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/DeleteSkinStyleAttr", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteSkinStyleAttr(ByVal IDSkinStyleAttr As Integer) As Boolean
            ' Invoke finds this method's SoapDocumentMethod settings by the name string, so the
            ' string must match the method's own name exactly. The single ID is serialized as the
            ' only child of the wrapped request element.
            Dim results() As Object = Me.Invoke("DeleteSkinStyleAttr", New Object() {IDSkinStyleAttr})
            ' Element 0 of the reply always carries the operation's return value. A SOAP fault
            ' from the service is raised as an exception inside Invoke, so this line runs only on
            ' a normal reply.
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        Public Function BeginDeleteSkinStyleAttr(ByVal IDSkinStyleAttr As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke reads the metadata of the blocking DeleteSkinStyleAttr by name, so
            ' renaming that method also breaks this one. The callback runs when the reply arrives,
            ' and asyncState is handed back unchanged through the IAsyncResult.
            Return Me.BeginInvoke("DeleteSkinStyleAttr", New Object() {IDSkinStyleAttr}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndDeleteSkinStyleAttr(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' EndInvoke waits until the request started by BeginDeleteSkinStyleAttr finishes and
            ' raises any fault it met. The IAsyncResult must be the one that call returned.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Unpacked like the blocking version, so both paths give the same Boolean for the same
            ' reply.
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/AddSkinStyleAttr", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddSkinStyleAttr(ByVal SkinStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Integer
            ' The nine values are matched by position to the parameters of this signature. If
            ' StyleName and StyleColor were swapped in the array only, the StyleName element would
            ' carry the colour string.
            Dim results() As Object = Me.Invoke("AddSkinStyleAttr", New Object() {SkinStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release})
            ' The Integer in element 0 is passed through as received; the client does not check
            ' its value.
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginAddSkinStyleAttr(ByVal SkinStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same argument order as AddSkinStyleAttr. The callback and asyncState stay
            ' on the client and are not sent to the service.
            Return Me.BeginInvoke("AddSkinStyleAttr", New Object() {SkinStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndAddSkinStyleAttr(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Must receive the IAsyncResult that BeginAddSkinStyleAttr returned. The call waits
            ' here until that request finishes.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Yields the same Integer the blocking AddSkinStyleAttr would return for this reply.
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveAllSkinStyleAttr", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllSkinStyleAttr(ByRef objSkinStyleAttr() As beldaVan.Transport.SkinStyleAttr) As Integer
            ' Because the parameter is ByRef, the wrapped response carries it back as an out value
            ' that follows the return value.
            Dim results() As Object = Me.Invoke("SaveAllSkinStyleAttr", New Object() {objSkinStyleAttr})
            ' Element 1 is the returned parameter. The caller's variable is rebound to the array
            ' deserialized from the reply, so other references to the array that was passed in
            ' keep the values as they were sent.
            objSkinStyleAttr = CType(results(1), beldaVan.Transport.SkinStyleAttr())
            ' Element 0 is still the Integer return. These two reads are independent, since both
            ' only read the same results array.
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginSaveAllSkinStyleAttr(ByVal objSkinStyleAttr() As beldaVan.Transport.SkinStyleAttr, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Takes the array ByVal because nothing can be written back until the request
            ' completes. The service's version of the array arrives only through
            ' EndSaveAllSkinStyleAttr.
            Return Me.BeginInvoke("SaveAllSkinStyleAttr", New Object() {objSkinStyleAttr}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSaveAllSkinStyleAttr(ByVal asyncResult As System.IAsyncResult, ByRef objSkinStyleAttr() As beldaVan.Transport.SkinStyleAttr) As Integer
            ' The ByRef parameter receives the reply's array. A caller who discards it loses the
            ' array the service sent back.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same write-back from element 1 as in the blocking SaveAllSkinStyleAttr.
            objSkinStyleAttr = CType(results(1), beldaVan.Transport.SkinStyleAttr())
            ' The Integer return is read from element 0, as in every other method here.
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveSkinStyleAttr", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveSkinStyleAttr(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef SkinStyleAttr As beldaVan.Transport.SkinStyleAttr) As Integer
            ' The record parameter is marked nullable, so Nothing is sent as an explicit nil
            ' element instead of being left out of the request.
            Dim results() As Object = Me.Invoke("SaveSkinStyleAttr", New Object() {SkinStyleAttr})
            ' Rebinds the caller's variable to the record from the reply, which is Nothing if the
            ' response element is nil.
            SkinStyleAttr = CType(results(1), beldaVan.Transport.SkinStyleAttr)
            ' Integer result taken from element 0.
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginSaveSkinStyleAttr(ByVal SkinStyleAttr As beldaVan.Transport.SkinStyleAttr, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' ByVal for the same reason as BeginSaveAllSkinStyleAttr. The returned record comes
            ' back only through EndSaveSkinStyleAttr.
            Return Me.BeginInvoke("SaveSkinStyleAttr", New Object() {SkinStyleAttr}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSaveSkinStyleAttr(ByVal asyncResult As System.IAsyncResult, ByRef SkinStyleAttr As beldaVan.Transport.SkinStyleAttr) As Integer
            ' Waits for the request that BeginSaveSkinStyleAttr started, using the IAsyncResult it
            ' returned.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Write-back from element 1 into the caller's variable, matching SaveSkinStyleAttr.
            SkinStyleAttr = CType(results(1), beldaVan.Transport.SkinStyleAttr)
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/UpdateSkinStyleAttr", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateSkinStyleAttr(ByVal IDSkinStyleAttr As Integer, ByVal SkinStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Boolean
            ' Sends IDSkinStyleAttr first, then the nine fields AddSkinStyleAttr sends, in the
            ' same order. All ten must stay aligned with the signature above.
            Dim results() As Object = Me.Invoke("UpdateSkinStyleAttr", New Object() {IDSkinStyleAttr, SkinStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release})
            ' Boolean result from element 0.
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        Public Function BeginUpdateSkinStyleAttr(ByVal IDSkinStyleAttr As Integer, ByVal SkinStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same ten values in the same order as UpdateSkinStyleAttr, plus the local callback
            ' and state.
            Return Me.BeginInvoke("UpdateSkinStyleAttr", New Object() {IDSkinStyleAttr, SkinStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndUpdateSkinStyleAttr(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Completes the request from BeginUpdateSkinStyleAttr and raises any fault it met.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/FlipSkinStyleAttrRelease", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FlipSkinStyleAttrRelease(ByVal IDSkinStyleAttr As Integer) As Integer
            ' Sends only the ID and returns the Integer reply unchanged, so the meaning of that
            ' value is set by the service.
            Dim results() As Object = Me.Invoke("FlipSkinStyleAttrRelease", New Object() {IDSkinStyleAttr})
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginFlipSkinStyleAttrRelease(ByVal IDSkinStyleAttr As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Shares the blocking FlipSkinStyleAttrRelease metadata through the operation name.
            Return Me.BeginInvoke("FlipSkinStyleAttrRelease", New Object() {IDSkinStyleAttr}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndFlipSkinStyleAttrRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Waits for and unpacks the reply to BeginFlipSkinStyleAttrRelease.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/CopySkinStyleAttr", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopySkinStyleAttr(ByVal IDSkinStyleAttr As Integer) As Integer
            ' Has the same one-ID request shape as DeleteSkinStyleAttr and
            ' FlipSkinStyleAttrRelease. Only the operation name and the return type differ.
            Dim results() As Object = Me.Invoke("CopySkinStyleAttr", New Object() {IDSkinStyleAttr})
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginCopySkinStyleAttr(ByVal IDSkinStyleAttr As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The IAsyncResult returned here must be passed to EndCopySkinStyleAttr to collect the
            ' Integer.
            Return Me.BeginInvoke("CopySkinStyleAttr", New Object() {IDSkinStyleAttr}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndCopySkinStyleAttr(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSkinStyleAttrDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSkinStyleAttrDS() As DataSet
            ' New Object(-1) {} is a zero-length array, because -1 is its upper bound. It matches
            ' the operation's empty parameter list.
            Dim results() As Object = Me.Invoke("GetSkinStyleAttrDS", New Object(-1) {})
            ' The DataSet is rebuilt from the reply's XML, so it holds no link to the server and
            ' can be read or changed locally without further calls.
            Return CType(results(0), DataSet)
        End Function

        '''<remarks/>
        Public Function BeginGetSkinStyleAttrDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Also passes an empty array to match the parameterless GetSkinStyleAttrDS.
            Return Me.BeginInvoke("GetSkinStyleAttrDS", New Object(-1) {}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetSkinStyleAttrDS(ByVal asyncResult As System.IAsyncResult) As DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same DataSet cast as the blocking version.
            Return CType(results(0), DataSet)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSkinStyleAttrOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSkinStyleAttrOBJ() As beldaVan.Transport.SkinStyleAttr()
            ' Takes no parameters, like GetSkinStyleAttrDS, but the reply is read as an array of
            ' SkinStyleAttr objects rather than a DataSet.
            Dim results() As Object = Me.Invoke("GetSkinStyleAttrOBJ", New Object(-1) {})
            ' The cast succeeds only if the serializer produced a SkinStyleAttr array for element
            ' 0.
            Return CType(results(0), beldaVan.Transport.SkinStyleAttr())
        End Function

        '''<remarks/>
        Public Function BeginGetSkinStyleAttrOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSkinStyleAttrOBJ", New Object(-1) {}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetSkinStyleAttrOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.SkinStyleAttr()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same array cast as GetSkinStyleAttrOBJ.
            Return CType(results(0), beldaVan.Transport.SkinStyleAttr())
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleSkinStyleAttrDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleSkinStyleAttrDS(ByVal IDSkinStyleAttr As Integer) As DataSet
            ' Single ID in, one DataSet out. This pairs with GetSingleSkinStyleAttrOBJ the way
            ' GetSkinStyleAttrDS pairs with GetSkinStyleAttrOBJ.
            Dim results() As Object = Me.Invoke("GetSingleSkinStyleAttrDS", New Object() {IDSkinStyleAttr})
            Return CType(results(0), DataSet)
        End Function

        '''<remarks/>
        Public Function BeginGetSingleSkinStyleAttrDS(ByVal IDSkinStyleAttr As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleSkinStyleAttrDS", New Object() {IDSkinStyleAttr}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetSingleSkinStyleAttrDS(ByVal asyncResult As System.IAsyncResult) As DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Returns the DataSet from element 0, as the blocking GetSingleSkinStyleAttrDS does.
            Return CType(results(0), DataSet)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleSkinStyleAttrOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleSkinStyleAttrOBJ(ByVal IDSkinStyleAttr As Integer) As <System.Xml.Serialization.XmlElementAttribute("SkinStyleAttr", IsNullable:=True)> beldaVan.Transport.SkinStyleAttr
            ' The return is marked nullable with the element name SkinStyleAttr, so a nil element
            ' in the reply becomes Nothing. Callers must check for it before use.
            Dim results() As Object = Me.Invoke("GetSingleSkinStyleAttrOBJ", New Object() {IDSkinStyleAttr})
            ' The result may be Nothing; CType passes a null reference through for a class type.
            Return CType(results(0), beldaVan.Transport.SkinStyleAttr)
        End Function

        '''<remarks/>
        Public Function BeginGetSingleSkinStyleAttrOBJ(ByVal IDSkinStyleAttr As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleSkinStyleAttrOBJ", New Object() {IDSkinStyleAttr}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetSingleSkinStyleAttrOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.SkinStyleAttr
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Can also return Nothing, for the same nullable return element.
            Return CType(results(0), beldaVan.Transport.SkinStyleAttr)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/DeleteSkinStyles", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteSkinStyles(ByVal IDSkinStyles As Integer) As Boolean
            ' From here the operations act on skin style records identified by IDSkinStyles, but
            ' the request and reply handling is unchanged.
            Dim results() As Object = Me.Invoke("DeleteSkinStyles", New Object() {IDSkinStyles})
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        Public Function BeginDeleteSkinStyles(ByVal IDSkinStyles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the DeleteSkinStyles request; the matching EndDeleteSkinStyles must receive
            ' this IAsyncResult.
            Return Me.BeginInvoke("DeleteSkinStyles", New Object() {IDSkinStyles}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndDeleteSkinStyles(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Boolean from element 0.
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/AddSkinStyles", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddSkinStyles(ByVal SkinsID As Integer, ByVal ConfigStylesID As Integer, ByVal Title As String, ByVal Name As String, ByVal Release As Integer) As Integer
            ' Five values in signature order: SkinsID, ConfigStylesID, Title, Name, Release.
            ' Swapping Title and Name here would store each string under the other element.
            Dim results() As Object = Me.Invoke("AddSkinStyles", New Object() {SkinsID, ConfigStylesID, Title, Name, Release})
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginAddSkinStyles(ByVal SkinsID As Integer, ByVal ConfigStylesID As Integer, ByVal Title As String, ByVal Name As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same five values in the same order as AddSkinStyles.
            Return Me.BeginInvoke("AddSkinStyles", New Object() {SkinsID, ConfigStylesID, Title, Name, Release}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndAddSkinStyles(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Integer from element 0, identical to the blocking AddSkinStyles.
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveAllSkinStyles", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllSkinStyles(ByRef objSkinStyles() As beldaVan.Transport.SkinStyles) As Integer
            ' Sends the SkinStyles array ByRef so the reply returns it as element 1, like
            ' SaveAllSkinStyleAttr.
            Dim results() As Object = Me.Invoke("SaveAllSkinStyles", New Object() {objSkinStyles})
            ' Rebinds the caller's variable to the array deserialized from the reply.
            objSkinStyles = CType(results(1), beldaVan.Transport.SkinStyles())
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginSaveAllSkinStyles(ByVal objSkinStyles() As beldaVan.Transport.SkinStyles, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' ByVal, because the updated array can only be delivered after the request completes,
            ' in EndSaveAllSkinStyles.
            Return Me.BeginInvoke("SaveAllSkinStyles", New Object() {objSkinStyles}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSaveAllSkinStyles(ByVal asyncResult As System.IAsyncResult, ByRef objSkinStyles() As beldaVan.Transport.SkinStyles) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Writes the reply's array into the caller's ByRef argument.
            objSkinStyles = CType(results(1), beldaVan.Transport.SkinStyles())
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveSkinStyles", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveSkinStyles(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef SkinStyles As beldaVan.Transport.SkinStyles) As Integer
            ' Nothing is sent as a nil element because the parameter is marked nullable.
            Dim results() As Object = Me.Invoke("SaveSkinStyles", New Object() {SkinStyles})
            ' The caller's variable becomes the record from the reply, or Nothing if the response
            ' element is nil.
            SkinStyles = CType(results(1), beldaVan.Transport.SkinStyles)
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginSaveSkinStyles(ByVal SkinStyles As beldaVan.Transport.SkinStyles, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The record comes back only through EndSaveSkinStyles.
            Return Me.BeginInvoke("SaveSkinStyles", New Object() {SkinStyles}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSaveSkinStyles(ByVal asyncResult As System.IAsyncResult, ByRef SkinStyles As beldaVan.Transport.SkinStyles) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same write-back from element 1 as the blocking SaveSkinStyles.
            SkinStyles = CType(results(1), beldaVan.Transport.SkinStyles)
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/UpdateSkinStyles", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateSkinStyles(ByVal IDSkinStyles As Integer, ByVal SkinsID As Integer, ByVal ConfigStylesID As Integer, ByVal Title As String, ByVal Name As String, ByVal Release As Integer) As Boolean
            ' IDSkinStyles first, then the five fields AddSkinStyles sends, in the same order.
            Dim results() As Object = Me.Invoke("UpdateSkinStyles", New Object() {IDSkinStyles, SkinsID, ConfigStylesID, Title, Name, Release})
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        Public Function BeginUpdateSkinStyles(ByVal IDSkinStyles As Integer, ByVal SkinsID As Integer, ByVal ConfigStylesID As Integer, ByVal Title As String, ByVal Name As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same six values in the same order as UpdateSkinStyles.
            Return Me.BeginInvoke("UpdateSkinStyles", New Object() {IDSkinStyles, SkinsID, ConfigStylesID, Title, Name, Release}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndUpdateSkinStyles(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Boolean from element 0 for the request started by BeginUpdateSkinStyles.
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/FlipSkinStylesRelease", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FlipSkinStylesRelease(ByVal IDSkinStyles As Integer) As Integer
            ' One ID in; the Integer from the service is returned without interpretation.
            Dim results() As Object = Me.Invoke("FlipSkinStylesRelease", New Object() {IDSkinStyles})
            Return CType(results(0), Integer)
        End Function

        '''<remarks/>
        Public Function BeginFlipSkinStylesRelease(ByVal IDSkinStyles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the flip request. The callback fires when the reply arrives, and the returned
            ' IAsyncResult also exposes a wait handle for learning when it completes.
            Return Me.BeginInvoke("FlipSkinStylesRelease", New Object() {IDSkinStyles}, callback, asyncState)
        End Function

    End Class

End Namespace
