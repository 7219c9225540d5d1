' Calls remote configuration operations over SOAP by handing each call to the inherited client
' protocol, which serializes the arguments into a document-literal, wrapped request and
' deserializes the reply. Each operation is offered two ways: as a blocking method built on
' Invoke, and as a Begin/End pair built on BeginInvoke and EndInvoke. An End method must receive
' the IAsyncResult returned by its matching Begin method. Replies come back as an object array
' whose first slot holds the return value and whose second slot, when present, holds the updated
' ByRef argument. The operation name string given to the base class must match a method on this
' class that carries the SOAP attribute, because the base class reads the action and namespaces
' from that method.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ConfigWS

Partial Public Class ConfigWse
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    '''<remarks/>
    Public Function BeginGetConfigSPOBJ(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The base class matches this name against a method of this class and takes the SOAP
        ' action and namespaces from that method's attribute. The call therefore depends on a
        ' method named GetConfigSPOBJ that carries the attribute; the Begin method carries none of
        ' its own.
        Return Me.BeginInvoke("GetConfigSPOBJ", New Object() {ConfigID}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndGetConfigSPOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigSP()
        ' EndInvoke waits for the reply if it has not yet arrived. A fault raised by the remote
        ' call surfaces here, not in the Begin method.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' The reply has already been deserialized as a ConfigSP array, so CType only narrows the
        ' reference and converts none of the elements.
        Return CType(results(0), beldaVan.Transport.ConfigSP())
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigSPDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetSingleConfigSPDS(ByVal IDConfigSP As Integer) As System.Data.DataSet
        ' The array slots must follow the parameter order of the attributed method, because the
        ' serializer pairs slots with parameters by position, not by name.
        Dim results() As Object = Me.Invoke("GetSingleConfigSPDS", New Object() {IDConfigSP})
        ' The DS variants return the result as a DataSet built from the reply XML. The OBJ
        ' variants further down return typed transport objects for the same kind of lookup.
        Return CType(results(0), System.Data.DataSet)
    End Function

    '''<remarks/>
    Public Function BeginGetSingleConfigSPDS(ByVal IDConfigSP As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Begin returns an IAsyncResult without waiting for the reply. That same object must later
        ' go to EndGetSingleConfigSPDS, and the callback, if one is given, receives it when the
        ' call completes.
        Return Me.BeginInvoke("GetSingleConfigSPDS", New Object() {IDConfigSP}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndGetSingleConfigSPDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigSPOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetSingleConfigSPOBJ(ByVal IDConfigSP As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigSP", IsNullable:=True)> beldaVan.Transport.ConfigSP
        ' IsNullable on the return element allows the reply to carry an explicit nil ConfigSP,
        ' which deserializes to Nothing, so callers must handle a Nothing result.
        Dim results() As Object = Me.Invoke("GetSingleConfigSPOBJ", New Object() {IDConfigSP})
        Return CType(results(0), beldaVan.Transport.ConfigSP)
    End Function

    '''<remarks/>
    Public Function BeginGetSingleConfigSPOBJ(ByVal IDConfigSP As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The asyncState object is not sent to the service. The base class keeps it and exposes it
        ' again through the IAsyncResult, which lets one callback tell several pending calls
        ' apart.
        Return Me.BeginInvoke("GetSingleConfigSPOBJ", New Object() {IDConfigSP}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndGetSingleConfigSPOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigSP
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' The result here may also be Nothing, for the same nil-element reason as in the blocking
        ' call.
        Return CType(results(0), beldaVan.Transport.ConfigSP)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigSPLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function DeleteConfigSPLink(ByVal IDConfigSPLink As Integer) As Boolean
        ' The service's Boolean arrives boxed in slot 0 and CType unboxes it. CType turns Nothing
        ' into False, so a missing value would read as False.
        Dim results() As Object = Me.Invoke("DeleteConfigSPLink", New Object() {IDConfigSPLink})
        Return CType(results(0), Boolean)
    End Function

    '''<remarks/>
    Public Function BeginDeleteConfigSPLink(ByVal IDConfigSPLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Only the link ID is sent. The Boolean outcome can be read only after
        ' EndDeleteConfigSPLink has been called with the returned IAsyncResult.
        Return Me.BeginInvoke("DeleteConfigSPLink", New Object() {IDConfigSPLink}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndDeleteConfigSPLink(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigSPLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function AddConfigSPLink(ByVal ConfigTablesID As Integer, ByVal ConfigSPID As Integer, ByVal Force As Integer, ByVal Release As Integer) As Integer
        ' The four integers go out in this fixed order. For example, AddConfigSPLink(3, 7, 1, 0)
        ' sends ConfigTablesID 3, ConfigSPID 7, Force 1 and Release 0. Because all four share one
        ' type, swapping two arguments at a call site compiles and sends the values under the
        ' wrong names.
        Dim results() As Object = Me.Invoke("AddConfigSPLink", New Object() {ConfigTablesID, ConfigSPID, Force, Release})
        ' The Integer from slot 0 is returned unchanged; its meaning is set by the service.
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Function BeginAddConfigSPLink(ByVal ConfigTablesID As Integer, ByVal ConfigSPID As Integer, ByVal Force As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The argument order here must stay identical to the blocking call, because both resolve
        ' to the same attributed method. The callback and asyncState are appended outside the
        ' argument array and never serialized.
        Return Me.BeginInvoke("AddConfigSPLink", New Object() {ConfigTablesID, ConfigSPID, Force, Release}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndAddConfigSPLink(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigSPLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveAllConfigSPLink(ByRef objConfigSPLink() As beldaVan.Transport.ConfigSPLink) As Integer
        ' The array is sent as the only argument. When the call returns, the caller's variable
        ' refers to the array the service sent back, not the one it passed in.
        Dim results() As Object = Me.Invoke("SaveAllConfigSPLink", New Object() {objConfigSPLink})
        ' Slot 1 holds the value returned for the ByRef parameter. Assigning it is what writes the
        ' service's version back to the caller, and it must happen before the return statement
        ' ends the method.
        objConfigSPLink = CType(results(1), beldaVan.Transport.ConfigSPLink())
        ' Slot 0 still holds the return value, even when a ByRef value follows it in the array.
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Function BeginSaveAllConfigSPLink(ByVal objConfigSPLink() As beldaVan.Transport.ConfigSPLink, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Begin takes the array ByVal, because nothing can be written back until the reply
        ' arrives. The write-back happens in EndSaveAllConfigSPLink, which takes the array ByRef.
        Return Me.BeginInvoke("SaveAllConfigSPLink", New Object() {objConfigSPLink}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndSaveAllConfigSPLink(ByVal asyncResult As System.IAsyncResult, ByRef objConfigSPLink() As beldaVan.Transport.ConfigSPLink) As Integer
        ' The caller must pass a variable to receive the returned array, and whatever that
        ' variable held before is overwritten.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' As in the blocking call, the array comes from slot 1, so the Begin and End methods
        ' together behave like one SaveAllConfigSPLink call.
        objConfigSPLink = CType(results(1), beldaVan.Transport.ConfigSPLink())
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigSPLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveConfigSPLink(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef ConfigSPLink As beldaVan.Transport.ConfigSPLink) As Integer
        ' IsNullable on the parameter makes Nothing go out as an explicit nil element instead of
        ' the element being left out of the request.
        Dim results() As Object = Me.Invoke("SaveConfigSPLink", New Object() {ConfigSPLink})
        ' The caller's reference is replaced by a newly deserialized object. Other variables that
        ' still point at the original ConfigSPLink do not see the service's changes.
        ConfigSPLink = CType(results(1), beldaVan.Transport.ConfigSPLink)
        ' The Integer result is read only after the ByRef write-back has been done.
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Function BeginSaveConfigSPLink(ByVal ConfigSPLink As beldaVan.Transport.ConfigSPLink, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The link object is sent as it stands when Begin is called. Changes made to it afterwards
        ' are not part of the request.
        Return Me.BeginInvoke("SaveConfigSPLink", New Object() {ConfigSPLink}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndSaveConfigSPLink(ByVal asyncResult As System.IAsyncResult, ByRef ConfigSPLink As beldaVan.Transport.ConfigSPLink) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' The reference passed here is overwritten with the object from slot 1, exactly as in
        ' SaveConfigSPLink.
        ConfigSPLink = CType(results(1), beldaVan.Transport.ConfigSPLink)
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigSPLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function UpdateConfigSPLink(ByVal IDConfigSPLink As Integer, ByVal ConfigTablesID As Integer, ByVal ConfigSPID As Integer, ByVal Force As Integer, ByVal Release As Integer) As Boolean
        ' Five values go out, with the ID of the existing link first and then the same four fields
        ' that AddConfigSPLink takes, in the same order.
        Dim results() As Object = Me.Invoke("UpdateConfigSPLink", New Object() {IDConfigSPLink, ConfigTablesID, ConfigSPID, Force, Release})
        ' The Boolean comes from slot 0 and, as elsewhere, would read as False if the slot held
        ' Nothing.
        Return CType(results(0), Boolean)
    End Function

    '''<remarks/>
    Public Function BeginUpdateConfigSPLink(ByVal IDConfigSPLink As Integer, ByVal ConfigTablesID As Integer, ByVal ConfigSPID As Integer, ByVal Force As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The argument order must match UpdateConfigSPLink exactly. A mismatch would send the
        ' values under the wrong parameter names.
        Return Me.BeginInvoke("UpdateConfigSPLink", New Object() {IDConfigSPLink, ConfigTablesID, ConfigSPID, Force, Release}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndUpdateConfigSPLink(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/FlipConfigSPLinkRelease", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function FlipConfigSPLinkRelease(ByVal IDConfigSPLink As Integer) As Integer
        ' Only the link ID is sent. The service decides the outcome and returns it as an Integer
        ' in slot 0.
        Dim results() As Object = Me.Invoke("FlipConfigSPLinkRelease", New Object() {IDConfigSPLink})
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Function BeginFlipConfigSPLinkRelease(ByVal IDConfigSPLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Pair this with EndFlipConfigSPLinkRelease to get the Integer that the blocking call
        ' would have returned.
        Return Me.BeginInvoke("FlipConfigSPLinkRelease", New Object() {IDConfigSPLink}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndFlipConfigSPLinkRelease(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigSPLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function CopyConfigSPLink(ByVal IDConfigSPLink As Integer) As Integer
        ' Only the ID of the source link is sent, and the service's Integer result is returned
        ' unchanged.
        Dim results() As Object = Me.Invoke("CopyConfigSPLink", New Object() {IDConfigSPLink})
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Function BeginCopyConfigSPLink(ByVal IDConfigSPLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The result can be read only through EndCopyConfigSPLink, using the IAsyncResult returned
        ' here.
        Return Me.BeginInvoke("CopyConfigSPLink", New Object() {IDConfigSPLink}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndCopyConfigSPLink(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigSPLinkDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetConfigSPLinkDS() As System.Data.DataSet
        ' New Object(-1) {} is a zero-length array: a VB array bound gives the highest index, and
        ' -1 means no elements. It tells the base class there are no parameters to serialize.
        Dim results() As Object = Me.Invoke("GetConfigSPLinkDS", New Object(-1) {})
        ' The DataSet is deserialized from the reply; nothing is cached on this proxy between
        ' calls.
        Return CType(results(0), System.Data.DataSet)
    End Function

    '''<remarks/>
    Public Function BeginGetConfigSPLinkDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The empty argument array here must match the blocking call, because both resolve to the
        ' same parameterless attributed method.
        Return Me.BeginInvoke("GetConfigSPLinkDS", New Object(-1) {}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndGetConfigSPLinkDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigSPLinkOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetConfigSPLinkOBJ() As beldaVan.Transport.ConfigSPLink()
        ' Like GetConfigSPLinkDS, this takes no arguments, but it returns ConfigSPLink objects
        ' instead of a DataSet.
        Dim results() As Object = Me.Invoke("GetConfigSPLinkOBJ", New Object(-1) {})
        ' CType only narrows the already deserialized ConfigSPLink array, so callers get typed
        ' objects without reading a DataSet.
        Return CType(results(0), beldaVan.Transport.ConfigSPLink())
    End Function

    '''<remarks/>
    Public Function BeginGetConfigSPLinkOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetConfigSPLinkOBJ", New Object(-1) {}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndGetConfigSPLinkOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigSPLink()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' The result is the same typed array that the blocking GetConfigSPLinkOBJ would return.
        Return CType(results(0), beldaVan.Transport.ConfigSPLink())
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigSPLinkDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetSingleConfigSPLinkDS(ByVal IDConfigSPLink As Integer) As System.Data.DataSet
        ' The single link ID goes out as the only argument, and the matching rows come back as a
        ' DataSet.
        Dim results() As Object = Me.Invoke("GetSingleConfigSPLinkDS", New Object() {IDConfigSPLink})
        Return CType(results(0), System.Data.DataSet)
    End Function

    '''<remarks/>
    Public Function BeginGetSingleConfigSPLinkDS(ByVal IDConfigSPLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleConfigSPLinkDS", New Object() {IDConfigSPLink}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndGetSingleConfigSPLinkDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigSPLinkOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetSingleConfigSPLinkOBJ(ByVal IDConfigSPLink As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigSPLink", IsNullable:=True)> beldaVan.Transport.ConfigSPLink
        ' As with GetSingleConfigSPOBJ, the nullable return element means the reply may
        ' deserialize to Nothing.
        Dim results() As Object = Me.Invoke("GetSingleConfigSPLinkOBJ", New Object() {IDConfigSPLink})
        ' Callers must check for Nothing before using the returned ConfigSPLink.
        Return CType(results(0), beldaVan.Transport.ConfigSPLink)
    End Function

    '''<remarks/>
    Public Function BeginGetSingleConfigSPLinkOBJ(ByVal IDConfigSPLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleConfigSPLinkOBJ", New Object() {IDConfigSPLink}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndGetSingleConfigSPLinkOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigSPLink
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' The result may be Nothing, just as in the blocking call.
        Return CType(results(0), beldaVan.Transport.ConfigSPLink)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigStyleAttr", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function DeleteConfigStyleAttr(ByVal IDConfigStyleAttr As Integer) As Boolean
        ' Only the style attribute ID is sent, and the service's Boolean comes back in slot 0.
        Dim results() As Object = Me.Invoke("DeleteConfigStyleAttr", New Object() {IDConfigStyleAttr})
        Return CType(results(0), Boolean)
    End Function

    '''<remarks/>
    Public Function BeginDeleteConfigStyleAttr(ByVal IDConfigStyleAttr As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DeleteConfigStyleAttr", New Object() {IDConfigStyleAttr}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndDeleteConfigStyleAttr(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigStyleAttr", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function AddConfigStyleAttr(ByVal ConfigStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Integer
        ' Nine values are packed in declaration order. Four adjacent strings, StyleColor,
        ' StyleFile, StyleValue and StyleDefinition, share one type, so reordering them at a call
        ' site compiles and sends each value under the wrong name.
        Dim results() As Object = Me.Invoke("AddConfigStyleAttr", New Object() {ConfigStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release})
        ' The Integer from slot 0 is returned unchanged; its meaning is set by the service.
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Function BeginAddConfigStyleAttr(ByVal ConfigStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The callback and asyncState follow all nine values, and the nine must stay in the same
        ' order as in AddConfigStyleAttr.
        Return Me.BeginInvoke("AddConfigStyleAttr", New Object() {ConfigStylesID, StyleType, StyleName, StyleAdjust, StyleColor, StyleFile, StyleValue, StyleDefinition, Release}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndAddConfigStyleAttr(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigStyleAttr", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveAllConfigStyleAttr(ByRef objConfigStyleAttr() As beldaVan.Transport.ConfigStyleAttr) As Integer
        ' The whole style attribute array is sent, and the reply carries both an Integer result
        ' and a replacement array.
        Dim results() As Object = Me.Invoke("SaveAllConfigStyleAttr", New Object() {objConfigStyleAttr})
        ' The caller's array variable is overwritten with the array from slot 1, the same
        ' write-back that SaveAllConfigSPLink performs.
        objConfigStyleAttr = CType(results(1), beldaVan.Transport.ConfigStyleAttr())
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Function BeginSaveAllConfigStyleAttr(ByVal objConfigStyleAttr() As beldaVan.Transport.ConfigStyleAttr, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The array goes out ByVal here. The updated array reaches the caller only through the
        ' ByRef parameter of EndSaveAllConfigStyleAttr.
        Return Me.BeginInvoke("SaveAllConfigStyleAttr", New Object() {objConfigStyleAttr}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndSaveAllConfigStyleAttr(ByVal asyncResult As System.IAsyncResult, ByRef objConfigStyleAttr() As beldaVan.Transport.ConfigStyleAttr) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Any array the caller held in this variable before the call is replaced.
        objConfigStyleAttr = CType(results(1), beldaVan.Transport.ConfigStyleAttr())
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigStyleAttr", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveConfigStyleAttr(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef ConfigStyleAttr As beldaVan.Transport.ConfigStyleAttr) As Integer
        ' Nothing is sent as an explicit nil element because the parameter is marked IsNullable.
        Dim results() As Object = Me.Invoke("SaveConfigStyleAttr", New Object() {ConfigStyleAttr})
        ' The caller's variable is replaced with a newly deserialized ConfigStyleAttr, so other
        ' references to the original object keep the old values.
        ConfigStyleAttr = CType(results(1), beldaVan.Transport.ConfigStyleAttr)
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Function BeginSaveConfigStyleAttr(ByVal ConfigStyleAttr As beldaVan.Transport.ConfigStyleAttr, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The object is serialized as it stands when Begin is called, and the reply is applied
        ' only in EndSaveConfigStyleAttr.
        Return Me.BeginInvoke("SaveConfigStyleAttr", New Object() {ConfigStyleAttr}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndSaveConfigStyleAttr(ByVal asyncResult As System.IAsyncResult, ByRef ConfigStyleAttr As beldaVan.Transport.ConfigStyleAttr) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' As in the blocking call, slot 1 overwrites the caller's reference before slot 0 is
        ' returned as the Integer result.
        ConfigStyleAttr = CType(results(1), beldaVan.Transport.ConfigStyleAttr)
        Return CType(results(0), Integer)
    End Function

End Class
End Namespace
