' Client-side SOAP proxy for a configuration web service, built on the WSE client protocol. Most
' operations come as a blocking call plus a Begin/End pair for asynchronous use. Each form hands
' the same positional argument array to the base class's Invoke or BeginInvoke under the
' operation's name, and reads the reply as an object array whose element 0 is the return value.
' The four Save operations take their record or array ByRef and overwrite it with element 1 of the
' reply. The endpoint is set once in the constructor, so an instance can be called as soon as it
' is created.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Data

Namespace ConfigWS

  <System.Diagnostics.DebuggerStepThroughAttribute(), _
   System.ComponentModel.DesignerCategoryAttribute("code"), _
   System.Web.Services.WebServiceBindingAttribute(Name:="ConfigSoap", Namespace:="http://tempuri.org/Services/Config"), _
   System.Xml.Serialization.XmlIncludeAttribute(GetType(beldaVan.Transport.Base)), _
   System.Xml.Serialization.XmlIncludeAttribute(GetType(MarshalByRefObject))> _
  Partial Public Class ConfigWse
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    ''' <summary>
    ''' Every request from this instance goes to Url, which is set here; callers may still assign
    ''' Url on the instance before making a call.
    ''' </summary>
    Public Sub New()
      ' VB requires the base constructor call to be the first statement. Setting Url afterwards
      ' makes the configured value the one that stays; If with two arguments falls back to the
      ' local address only when the appSettings key is absent.
      MyBase.New()
      ' The address is the appSettings key named after this class, or the local machine.
      Me.Url = If(System.Configuration.ConfigurationManager.AppSettings("ConfigWS.ConfigWse"), "http://localhost/services/config.asmx")
    End Sub

    ' *****************************************************************************
    ' * Config.DeleteConfig
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfig", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function DeleteConfig(ByVal IDConfig As Integer) As Boolean
      ' Invoke writes the array's values, by position, as the children of the wrapped DeleteConfig
      ' element. The array order must therefore follow this method's parameter list. The name
      ' string must equal this method's name, because the framework reads the SOAP action and
      ' namespaces from the attribute on the method of that name. A server fault is raised here as
      ' a SoapException.
      Dim results() As Object = Me.Invoke("DeleteConfig", New Object() {IDConfig})
      ' Element 0 holds the return value. If the reply carries none, CType of Nothing to Boolean
      ' gives False instead of throwing.
      Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Sends the same request without blocking. The callback runs when the reply arrives, and
    ''' asyncState is returned through the IAsyncResult. This method needs no SOAP attribute of its
    ''' own, because BeginInvoke looks up the synchronous method's metadata through the name string.
    ''' </summary>
    Public Function BeginDeleteConfig(ByVal IDConfig As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      ' The array must have the same shape as in DeleteConfig, since both are serialised against
      ' that method's signature.
      Return Me.BeginInvoke("DeleteConfig", New Object() {IDConfig}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Pass the IAsyncResult returned by BeginDeleteConfig on this same proxy. EndInvoke waits if
    ''' the call is still running and rethrows any fault the call produced.
    ''' </summary>
    Public Function EndDeleteConfig(ByVal asyncResult As System.IAsyncResult) As Boolean
      Dim results() As Object = Me.EndInvoke(asyncResult)
      ' Same conversion as DeleteConfig, so a missing value also reads as False here.
      Return CType(results(0), Boolean)
    End Function

    ' *****************************************************************************
    ' * Config.AddConfig
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfig", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function AddConfig(ByVal Title As String, ByVal Name As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal Description As String, ByVal MasterConfigID As Integer, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer) As Integer
      ' The ten values go out in order from Title to cRev. Swapping two values of the same type,
      ' such as cMinor and cRev, still compiles, but each value is then sent under the other's
      ' element name.
      Dim results() As Object = Me.Invoke("AddConfig", New Object() {Title, Name, PortalID, Release, Description, MasterConfigID, qpGUID, cMajor, cMinor, cRev})
      ' An empty return element becomes 0 through CType of Nothing to Integer.
      Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Takes the same ten values followed by callback and asyncState. BeginInvoke uses the last two
    ''' itself; they are not part of the request.
    ''' </summary>
    Public Function BeginAddConfig(ByVal Title As String, ByVal Name As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal Description As String, ByVal MasterConfigID As Integer, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      ' Keep this array identical to the one in AddConfig. Adding a field means changing both
      ' signatures and both arrays together.
      Return Me.BeginInvoke("AddConfig", New Object() {Title, Name, PortalID, Release, Description, MasterConfigID, qpGUID, cMajor, cMinor, cRev}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Gives the same Integer that AddConfig would return, read from element 0 once the call has
    ''' finished.
    ''' </summary>
    Public Function EndAddConfig(ByVal asyncResult As System.IAsyncResult) As Integer
      Dim results() As Object = Me.EndInvoke(asyncResult)
      Return CType(results(0), Integer)
    End Function

    ' *****************************************************************************
    ' * Config.SaveAllConfig
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfig", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveAllConfig(ByRef objConfig() As beldaVan.Transport.Config) As Integer
      ' The whole array travels as one argument, and each element is serialised in turn. The
      ' XmlInclude attributes on the class make Base and MarshalByRefObject known to the
      ' serializer when it writes these objects.
      Dim results() As Object = Me.Invoke("SaveAllConfig", New Object() {objConfig})
      ' Because the parameter is ByRef, the reply returns the array as element 1. The caller's
      ' variable is replaced by a newly deserialized array, so any references the caller still
      ' holds to the old elements no longer match objConfig. If the reply has no array, objConfig
      ' becomes Nothing.
      objConfig = CType(results(1), beldaVan.Transport.Config())
      ' The Integer result sits in element 0, ahead of the out value.
      Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' objConfig is taken ByVal, because nothing can be written back when the call starts. The
    ''' updated array is only available through EndSaveAllConfig.
    ''' </summary>
    Public Function BeginSaveAllConfig(ByVal objConfig() As beldaVan.Transport.Config, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("SaveAllConfig", New Object() {objConfig}, callback, asyncState)
    End Function

    ''' <summary>
    ''' The caller passes the variable that is to receive the server's array. It is filled from
    ''' element 1 exactly as in SaveAllConfig, and element 0 is returned.
    ''' </summary>
    Public Function EndSaveAllConfig(ByVal asyncResult As System.IAsyncResult, ByRef objConfig() As beldaVan.Transport.Config) As Integer
      Dim results() As Object = Me.EndInvoke(asyncResult)
      objConfig = CType(results(1), beldaVan.Transport.Config())
      Return CType(results(0), Integer)
    End Function

    ' *****************************************************************************
    ' * Config.SaveConfig
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfig", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveConfig(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef Config As beldaVan.Transport.Config) As Integer
      ' IsNullable on the parameter makes a Nothing Config go out as a nil element instead of
      ' being left out of the request.
      Dim results() As Object = Me.Invoke("SaveConfig", New Object() {Config})
      ' Any changes the server made to its copy reach the caller only through this assignment.
      ' Without it, the ByRef parameter would keep the object that was sent.
      Config = CType(results(1), beldaVan.Transport.Config)
      Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Like BeginSaveAllConfig, this takes the record ByVal; the server's copy is returned later
    ''' through EndSaveConfig.
    ''' </summary>
    Public Function BeginSaveConfig(ByVal Config As beldaVan.Transport.Config, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("SaveConfig", New Object() {Config}, callback, asyncState)
    End Function

    Public Function EndSaveConfig(ByVal asyncResult As System.IAsyncResult, ByRef Config As beldaVan.Transport.Config) As Integer
      Dim results() As Object = Me.EndInvoke(asyncResult)
      ' Replaces the caller's Config with the server's copy, mirroring SaveConfig.
      Config = CType(results(1), beldaVan.Transport.Config)
      Return CType(results(0), Integer)
    End Function

    ' *****************************************************************************
    ' * Config.UpdateConfig
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfig", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function UpdateConfig(ByVal IDConfig As Integer, ByVal Title As String, ByVal Name As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal Description As String, ByVal MasterConfigID As Integer, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer) As Boolean
      ' The array holds eleven values: IDConfig first, then the same ten in AddConfig's order. A
      ' change to the fields therefore touches both operations.
      Dim results() As Object = Me.Invoke("UpdateConfig", New Object() {IDConfig, Title, Name, PortalID, Release, Description, MasterConfigID, qpGUID, cMajor, cMinor, cRev})
      ' False is also what a reply without a value converts to, so it cannot be told apart from an
      ' explicit False.
      Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Takes the same eleven values as UpdateConfig, plus callback and asyncState for BeginInvoke.
    ''' </summary>
    Public Function BeginUpdateConfig(ByVal IDConfig As Integer, ByVal Title As String, ByVal Name As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal Description As String, ByVal MasterConfigID As Integer, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("UpdateConfig", New Object() {IDConfig, Title, Name, PortalID, Release, Description, MasterConfigID, qpGUID, cMajor, cMinor, cRev}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Reads the Boolean from element 0 once the asynchronous update has completed.
    ''' </summary>
    Public Function EndUpdateConfig(ByVal asyncResult As System.IAsyncResult) As Boolean
      Dim results() As Object = Me.EndInvoke(asyncResult)
      Return CType(results(0), Boolean)
    End Function

    ' *****************************************************************************
    ' * Config.FlipConfigRelease
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/FlipConfigRelease", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function FlipConfigRelease(ByVal IDConfig As Integer) As Integer
      ' Only the ID is sent. The Integer in element 0 of the reply is passed back unchanged.
      Dim results() As Object = Me.Invoke("FlipConfigRelease", New Object() {IDConfig})
      Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The asynchronous request is matched to FlipConfigRelease through the name string, as with
    ''' the other Begin methods.
    ''' </summary>
    Public Function BeginFlipConfigRelease(ByVal IDConfig As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("FlipConfigRelease", New Object() {IDConfig}, callback, asyncState)
    End Function

    Public Function EndFlipConfigRelease(ByVal asyncResult As System.IAsyncResult) As Integer
      Dim results() As Object = Me.EndInvoke(asyncResult)
      Return CType(results(0), Integer)
    End Function

    ' *****************************************************************************
    ' * Config.GetConfigDS
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetConfigDS(ByVal PortalID As Integer, ByVal OnlyValue As Boolean) As System.Data.DataSet
      ' OnlyValue travels as a Boolean element next to PortalID. How it narrows the result is
      ' decided by the server.
      Dim results() As Object = Me.Invoke("GetConfigDS", New Object() {PortalID, OnlyValue})
      ' The serializer rebuilds the DataSet from the reply's XML. When the reply carries no
      ' DataSet, the result is Nothing.
      Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Same two arguments as GetConfigDS, followed by the asynchronous bookkeeping parameters.
    ''' </summary>
    Public Function BeginGetConfigDS(ByVal PortalID As Integer, ByVal OnlyValue As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("GetConfigDS", New Object() {PortalID, OnlyValue}, callback, asyncState)
    End Function

    Public Function EndGetConfigDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
      Dim results() As Object = Me.EndInvoke(asyncResult)
      Return CType(results(0), System.Data.DataSet)
    End Function

    ' *****************************************************************************
    ' * Config.GetConfigOBJ
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetConfigOBJ(ByVal PortalID As Integer, ByVal OnlyValue As Boolean) As beldaVan.Transport.Config()
      ' Sends the same request data as GetConfigDS, but the reply is deserialized into a typed
      ' Config array instead of a DataSet. Callers choose between table-shaped and typed results
      ' by picking the method.
      Dim results() As Object = Me.Invoke("GetConfigOBJ", New Object() {PortalID, OnlyValue})
      ' An empty or missing list comes back as Nothing or as a zero-length array, depending on the
      ' reply, so callers should handle both.
      Return CType(results(0), beldaVan.Transport.Config())
    End Function

    ''' <summary>
    ''' Starts GetConfigOBJ asynchronously; the array is produced by EndGetConfigOBJ.
    ''' </summary>
    Public Function BeginGetConfigOBJ(ByVal PortalID As Integer, ByVal OnlyValue As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("GetConfigOBJ", New Object() {PortalID, OnlyValue}, callback, asyncState)
    End Function

    Public Function EndGetConfigOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Config()
      Dim results() As Object = Me.EndInvoke(asyncResult)
      Return CType(results(0), beldaVan.Transport.Config())
    End Function

    ' *****************************************************************************
    ' * Config.GetSingleConfigDS
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetSingleConfigDS(ByVal IDConfig As Integer) As System.Data.DataSet
      ' The request carries a single IDConfig, so the DataSet is expected to describe that one
      ' record.
      Dim results() As Object = Me.Invoke("GetSingleConfigDS", New Object() {IDConfig})
      Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Matched to GetSingleConfigDS by the name string; the result is read in EndGetSingleConfigDS.
    ''' </summary>
    Public Function BeginGetSingleConfigDS(ByVal IDConfig As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("GetSingleConfigDS", New Object() {IDConfig}, callback, asyncState)
    End Function

    Public Function EndGetSingleConfigDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
      Dim results() As Object = Me.EndInvoke(asyncResult)
      Return CType(results(0), System.Data.DataSet)
    End Function

    ' *****************************************************************************
    ' * Config.GetSingleConfigOBJ
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetSingleConfigOBJ(ByVal IDConfig As Integer) As <System.Xml.Serialization.XmlElementAttribute("Config", IsNullable:=True)> beldaVan.Transport.Config
      ' The attribute on the return type names the reply element Config and allows it to be nil. A
      ' nil element arrives as Nothing, so callers must check before using the result.
      Dim results() As Object = Me.Invoke("GetSingleConfigOBJ", New Object() {IDConfig})
      ' CType to a reference type passes Nothing through unchanged instead of throwing.
      Return CType(results(0), beldaVan.Transport.Config)
    End Function

    Public Function BeginGetSingleConfigOBJ(ByVal IDConfig As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("GetSingleConfigOBJ", New Object() {IDConfig}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Can also return Nothing, under the same rule as GetSingleConfigOBJ.
    ''' </summary>
    Public Function EndGetSingleConfigOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Config
      Dim results() As Object = Me.EndInvoke(asyncResult)
      Return CType(results(0), beldaVan.Transport.Config)
    End Function

    ' *****************************************************************************
    ' * Config.DeleteConfigSP
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigSP", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function DeleteConfigSP(ByVal IDConfigSP As Integer) As Boolean
      ' Takes IDConfigSP, the key of a ConfigSP record, not IDConfig. Both are Integers, so
      ' passing the wrong kind of ID is not caught on the client.
      Dim results() As Object = Me.Invoke("DeleteConfigSP", New Object() {IDConfigSP})
      Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Asynchronous form of DeleteConfigSP; the Boolean is read in EndDeleteConfigSP.
    ''' </summary>
    Public Function BeginDeleteConfigSP(ByVal IDConfigSP As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("DeleteConfigSP", New Object() {IDConfigSP}, callback, asyncState)
    End Function

    Public Function EndDeleteConfigSP(ByVal asyncResult As System.IAsyncResult) As Boolean
      Dim results() As Object = Me.EndInvoke(asyncResult)
      Return CType(results(0), Boolean)
    End Function

    ' *****************************************************************************
    ' * Config.AddConfigSP
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigSP", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function AddConfigSP(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal spType As Integer, ByVal spMajor As Integer, ByVal spMinor As Integer, ByVal Description As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal spBody() As Byte) As Integer
      ' The DataType on the spBody parameter makes the byte array go out as base64 text inside its
      ' element. The other seven values follow it in declaration order.
      Dim results() As Object = Me.Invoke("AddConfigSP", New Object() {ConfigID, Title, Name, spType, spMajor, spMinor, Description, spBody})
      Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' This signature has no base64 attribute, yet the encoding still follows AddConfigSP's
    ''' parameter, because BeginInvoke serialises against that method.
    ''' </summary>
    Public Function BeginAddConfigSP(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal spType As Integer, ByVal spMajor As Integer, ByVal spMinor As Integer, ByVal Description As String, ByVal spBody() As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("AddConfigSP", New Object() {ConfigID, Title, Name, spType, spMajor, spMinor, Description, spBody}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns AddConfigSP's Integer from element 0.
    ''' </summary>
    Public Function EndAddConfigSP(ByVal asyncResult As System.IAsyncResult) As Integer
      Dim results() As Object = Me.EndInvoke(asyncResult)
      Return CType(results(0), Integer)
    End Function

    ' *****************************************************************************
    ' * Config.SaveAllConfigSP
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigSP", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveAllConfigSP(ByRef objConfigSP() As beldaVan.Transport.ConfigSP) As Integer
      ' Sends the whole ConfigSP array as one argument, the same way SaveAllConfig sends Config
      ' records.
      Dim results() As Object = Me.Invoke("SaveAllConfigSP", New Object() {objConfigSP})
      ' Element 1 replaces the caller's array with the server's version; a missing array leaves
      ' objConfigSP as Nothing.
      objConfigSP = CType(results(1), beldaVan.Transport.ConfigSP())
      Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' ByVal here; the returned array is delivered through EndSaveAllConfigSP's ByRef parameter.
    ''' </summary>
    Public Function BeginSaveAllConfigSP(ByVal objConfigSP() As beldaVan.Transport.ConfigSP, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("SaveAllConfigSP", New Object() {objConfigSP}, callback, asyncState)
    End Function

    Public Function EndSaveAllConfigSP(ByVal asyncResult As System.IAsyncResult, ByRef objConfigSP() As beldaVan.Transport.ConfigSP) As Integer
      Dim results() As Object = Me.EndInvoke(asyncResult)
      ' Writes back element 1 in the same way as the synchronous form, before element 0 is
      ' returned.
      objConfigSP = CType(results(1), beldaVan.Transport.ConfigSP())
      Return CType(results(0), Integer)
    End Function

    ' *****************************************************************************
    ' * Config.SaveConfigSP
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigSP", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveConfigSP(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef ConfigSP As beldaVan.Transport.ConfigSP) As Integer
      ' IsNullable lets a Nothing ConfigSP be sent as a nil element.
      Dim results() As Object = Me.Invoke("SaveConfigSP", New Object() {ConfigSP})
      ' The server's copy replaces the caller's object, as in SaveConfig.
      ConfigSP = CType(results(1), beldaVan.Transport.ConfigSP)
      Return CType(results(0), Integer)
    End Function

    Public Function BeginSaveConfigSP(ByVal ConfigSP As beldaVan.Transport.ConfigSP, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("SaveConfigSP", New Object() {ConfigSP}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Completes BeginSaveConfigSP. ConfigSP receives element 1 and the Integer comes from element
    ''' 0.
    ''' </summary>
    Public Function EndSaveConfigSP(ByVal asyncResult As System.IAsyncResult, ByRef ConfigSP As beldaVan.Transport.ConfigSP) As Integer
      Dim results() As Object = Me.EndInvoke(asyncResult)
      ConfigSP = CType(results(1), beldaVan.Transport.ConfigSP)
      Return CType(results(0), Integer)
    End Function

    ' *****************************************************************************
    ' * Config.UpdateConfigSP
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigSP", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function UpdateConfigSP(ByVal IDConfigSP As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal spType As Integer, ByVal spMajor As Integer, ByVal spMinor As Integer, ByVal Description As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal spBody() As Byte) As Boolean
      ' Nine values: IDConfigSP first, then the eight in AddConfigSP's order, with spBody again
      ' encoded as base64.
      Dim results() As Object = Me.Invoke("UpdateConfigSP", New Object() {IDConfigSP, ConfigID, Title, Name, spType, spMajor, spMinor, Description, spBody})
      Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' The spBody here is encoded through UpdateConfigSP's attribute, as in BeginAddConfigSP.
    ''' </summary>
    Public Function BeginUpdateConfigSP(ByVal IDConfigSP As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal spType As Integer, ByVal spMajor As Integer, ByVal spMinor As Integer, ByVal Description As String, ByVal spBody() As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("UpdateConfigSP", New Object() {IDConfigSP, ConfigID, Title, Name, spType, spMajor, spMinor, Description, spBody}, callback, asyncState)
    End Function

    Public Function EndUpdateConfigSP(ByVal asyncResult As System.IAsyncResult) As Boolean
      Dim results() As Object = Me.EndInvoke(asyncResult)
      Return CType(results(0), Boolean)
    End Function

    ' *****************************************************************************
    ' * Config.CopyConfigSP
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigSP", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function CopyConfigSP(ByVal IDConfigSP As Integer) As Integer
      ' Only the ID of the source ConfigSP record is sent. The Integer in element 0 is returned as
      ' is.
      Dim results() As Object = Me.Invoke("CopyConfigSP", New Object() {IDConfigSP})
      Return CType(results(0), Integer)
    End Function

    Public Function BeginCopyConfigSP(ByVal IDConfigSP As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("CopyConfigSP", New Object() {IDConfigSP}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Finishes the copy started by BeginCopyConfigSP, reading the same Integer.
    ''' </summary>
    Public Function EndCopyConfigSP(ByVal asyncResult As System.IAsyncResult) As Integer
      Dim results() As Object = Me.EndInvoke(asyncResult)
      Return CType(results(0), Integer)
    End Function

    ' *****************************************************************************
    ' * Config.GetConfigSPDS
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigSPDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetConfigSPDS(ByVal ConfigID As Integer) As System.Data.DataSet
      ' ConfigID is the key of the parent Config record whose ConfigSP rows are requested.
      Dim results() As Object = Me.Invoke("GetConfigSPDS", New Object() {ConfigID})
      Return CType(results(0), System.Data.DataSet)
    End Function

    Public Function BeginGetConfigSPDS(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
      Return Me.BeginInvoke("GetConfigSPDS", New Object() {ConfigID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet, or Nothing when the reply has none.
    ''' </summary>
    Public Function EndGetConfigSPDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
      Dim results() As Object = Me.EndInvoke(asyncResult)
      Return CType(results(0), System.Data.DataSet)
    End Function

    ' *****************************************************************************
    ' * Config.GetConfigSPOBJ
    ' *****************************************************************************
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigSPOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetConfigSPOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigSP()
      ' Typed counterpart of GetConfigSPDS, using the same ConfigID argument.
      Dim results() As Object = Me.Invoke("GetConfigSPOBJ", New Object() {ConfigID})
      ' Element 0 is deserialized as a ConfigSP array; Nothing passes through if the reply holds
      ' none.
      Return CType(results(0), beldaVan.Transport.ConfigSP())
    End Function


  End Class


End Namespace
