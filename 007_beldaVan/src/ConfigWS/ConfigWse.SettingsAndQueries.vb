' Exposes the remote configuration service's section and settings operations to client code as
' typed methods called over SOAP. Each operation puts its arguments into an object array in
' declared order and passes it, with the operation name, to the base protocol's Invoke. It then
' casts element 0 of the returned array back to the declared type. Most operations also come as a
' Begin/End pair: Begin starts the same call without blocking and returns an IAsyncResult, which
' must later go to the matching End method to get the result or the server's error. Operations
' with a ByRef parameter read the updated value back from element 1.
Option Strict On
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Xml.Serialization
Imports Microsoft.Web.Services2
Imports System.Xml
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace ConfigWS

Partial Public Class ConfigWse
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    ''' <summary>
    ''' Starts the single-section DataSet query without blocking. The string given to BeginInvoke
    ''' must name a method of this class that carries the SOAP attributes, because the base protocol
    ''' takes the action, namespaces and message shape from that method rather than from this one.
    ''' </summary>
    Public Function BeginGetSingleConfigSectionsDS(ByVal IDConfigSections As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The callback runs when the response arrives. asyncState comes back unchanged as the
        ' AsyncState of the returned IAsyncResult, so a caller can tie the completion to its own
        ' context.
        Return Me.BeginInvoke("GetSingleConfigSectionsDS", New Object() {IDConfigSections}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Expects the IAsyncResult returned by BeginGetSingleConfigSectionsDS. A handle from a
    ''' different Begin call would be read against the wrong message layout.
    ''' </summary>
    Public Function EndGetSingleConfigSectionsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        ' EndInvoke waits if the response has not yet arrived, and rethrows any SOAP fault or
        ' transport error here. Failures therefore surface at End, not at Begin.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Element 0 of the result array holds the operation's return value; later elements, when
        ' present, hold ByRef parameters.
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' This is a document/literal wrapped binding: the arguments travel inside one element named
    ''' after the operation in the request namespace, and the SOAP action header comes from the
    ''' first attribute argument. Renaming the method without changing the string passed to Invoke
    ''' breaks the lookup.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigSectionsOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetSingleConfigSectionsOBJ(ByVal IDConfigSections As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigSections", IsNullable:=True)> beldaVan.Transport.ConfigSections
        ' Invoke matches the array against the method's parameters by position, so the elements
        ' must stay in declared order.
        Dim results() As Object = Me.Invoke("GetSingleConfigSectionsOBJ", New Object() {IDConfigSections})
        ' The return element is declared nullable, so a nil ConfigSections element from the
        ' service deserializes to Nothing, and callers must check for it.
        Return CType(results(0), beldaVan.Transport.ConfigSections)
    End Function

    ''' <summary>
    ''' Asynchronous form of GetSingleConfigSectionsOBJ. The section is delivered only through
    ''' EndGetSingleConfigSectionsOBJ.
    ''' </summary>
    Public Function BeginGetSingleConfigSectionsOBJ(ByVal IDConfigSections As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleConfigSectionsOBJ", New Object() {IDConfigSections}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Like the synchronous form, this can return Nothing when the service sends a nil element.
    ''' </summary>
    Public Function EndGetSingleConfigSectionsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigSections
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.ConfigSections)
    End Function

    ''' <summary>
    ''' Deletes one settings row by its id. The Boolean result is whatever the service reports; a
    ''' server error arrives as an exception, not as False.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigSettings", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function DeleteConfigSettings(ByVal IDConfigSettings As Integer) As Boolean
        ' Only the settings id is sent; nothing about the row's contents travels with the request.
        Dim results() As Object = Me.Invoke("DeleteConfigSettings", New Object() {IDConfigSettings})
        ' CType from Object follows Visual Basic conversion rules, so a Nothing in element 0 would
        ' read as False rather than throwing.
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Begin half of the delete; the outcome is available only after EndDeleteConfigSettings.
    ''' </summary>
    Public Function BeginDeleteConfigSettings(ByVal IDConfigSettings As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DeleteConfigSettings", New Object() {IDConfigSettings}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the same Boolean the synchronous DeleteConfigSettings would, and rethrows any error
    ''' raised during the call.
    ''' </summary>
    Public Function EndDeleteConfigSettings(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Takes twelve scalar values. Release, Required and IsNew are sent as Integers rather than
    ''' Booleans, so whatever encoding the service expects for them passes through unchanged.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigSettings", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function AddConfigSettings(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal cTypes As Integer, ByVal aValue As String, ByVal Release As Integer, ByVal Required As Integer, ByVal IsNew As Integer, ByVal SectionID As Integer, ByVal SectionType As Integer, ByVal SectionPortalID As Integer) As Integer
        ' The twelve values sit in exact parameter order. Swapping two Strings such as Title and
        ' Name would still compile and serialize, but the values would land in the wrong fields on
        ' the server.
        Dim results() As Object = Me.Invoke("AddConfigSettings", New Object() {ConfigID, Title, Name, Description, cTypes, aValue, Release, Required, IsNew, SectionID, SectionType, SectionPortalID})
        ' The Integer comes straight from the service; this client applies no meaning or check to
        ' it.
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Same twelve values in the same order, followed by callback and state. Keep this list in step
    ''' with AddConfigSettings when either changes.
    ''' </summary>
    Public Function BeginAddConfigSettings(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal cTypes As Integer, ByVal aValue As String, ByVal Release As Integer, ByVal Required As Integer, ByVal IsNew As Integer, ByVal SectionID As Integer, ByVal SectionType As Integer, ByVal SectionPortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddConfigSettings", New Object() {ConfigID, Title, Name, Description, cTypes, aValue, Release, Required, IsNew, SectionID, SectionType, SectionPortalID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Yields the Integer that AddConfigSettings returns, once the asynchronous call has finished.
    ''' </summary>
    Public Function EndAddConfigSettings(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Sends a whole array of settings. Because the parameter is ByRef, the response carries the
    ''' array back as an extra output element next to the Integer return.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigSettings", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveAllConfigSettings(ByRef objConfigSettings() As beldaVan.Transport.ConfigSettings) As Integer
        ' The array is wrapped in a one-element object array, so Invoke treats it as a single
        ' parameter instead of spreading its items across parameters.
        Dim results() As Object = Me.Invoke("SaveAllConfigSettings", New Object() {objConfigSettings})
        ' Element 1 is the ByRef output. Assigning it replaces the caller's array reference with
        ' the newly deserialized one, so other references to the old array or its items do not see
        ' the server's copy.
        objConfigSettings = CType(results(1), beldaVan.Transport.ConfigSettings())
        ' The Integer return is read from element 0, independently of the output array.
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' The Begin form takes the array ByVal, since nothing can be written back before the call
    ''' completes. The updated array reaches the caller only through EndSaveAllConfigSettings.
    ''' </summary>
    Public Function BeginSaveAllConfigSettings(ByVal objConfigSettings() As beldaVan.Transport.ConfigSettings, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveAllConfigSettings", New Object() {objConfigSettings}, callback, asyncState)
    End Function

    ''' <summary>
    ''' The caller passes a variable to receive the array; it is overwritten with element 1 of the
    ''' response.
    ''' </summary>
    Public Function EndSaveAllConfigSettings(ByVal asyncResult As System.IAsyncResult, ByRef objConfigSettings() As beldaVan.Transport.ConfigSettings) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Must be read before returning. Skipping this line would leave the caller holding the
        ' array it sent instead of the one returned.
        objConfigSettings = CType(results(1), beldaVan.Transport.ConfigSettings())
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' IsNullable on the parameter means passing Nothing sends an explicit nil element rather than
    ''' leaving the element out.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigSettings", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function SaveConfigSettings(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef ConfigSettings As beldaVan.Transport.ConfigSettings) As Integer
        ' A single ConfigSettings goes out as the only parameter; no other values accompany it.
        Dim results() As Object = Me.Invoke("SaveConfigSettings", New Object() {ConfigSettings})
        ' Same replacement as in SaveAllConfigSettings: after return, the caller's variable points
        ' to a fresh ConfigSettings, while the instance originally passed keeps its old values.
        ConfigSettings = CType(results(1), beldaVan.Transport.ConfigSettings)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Takes the object ByVal; the returned copy comes back only through EndSaveConfigSettings.
    ''' </summary>
    Public Function BeginSaveConfigSettings(ByVal ConfigSettings As beldaVan.Transport.ConfigSettings, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SaveConfigSettings", New Object() {ConfigSettings}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Writes element 1 into the caller's variable, then returns element 0.
    ''' </summary>
    Public Function EndSaveConfigSettings(ByVal asyncResult As System.IAsyncResult, ByRef ConfigSettings As beldaVan.Transport.ConfigSettings) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ConfigSettings = CType(results(1), beldaVan.Transport.ConfigSettings)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Takes the same values as AddConfigSettings with the settings id placed first, thirteen in
    ''' all.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigSettings", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function UpdateConfigSettings(ByVal IDConfigSettings As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal cTypes As Integer, ByVal aValue As String, ByVal Release As Integer, ByVal Required As Integer, ByVal IsNew As Integer, ByVal SectionID As Integer, ByVal SectionType As Integer, ByVal SectionPortalID As Integer) As Boolean
        ' The id leads the array, so every other value sits one position later than in
        ' AddConfigSettings.
        Dim results() As Object = Me.Invoke("UpdateConfigSettings", New Object() {IDConfigSettings, ConfigID, Title, Name, Description, cTypes, aValue, Release, Required, IsNew, SectionID, SectionType, SectionPortalID})
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Thirteen values, then callback and state; the order must match UpdateConfigSettings exactly.
    ''' </summary>
    Public Function BeginUpdateConfigSettings(ByVal IDConfigSettings As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal cTypes As Integer, ByVal aValue As String, ByVal Release As Integer, ByVal Required As Integer, ByVal IsNew As Integer, ByVal SectionID As Integer, ByVal SectionType As Integer, ByVal SectionPortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdateConfigSettings", New Object() {IDConfigSettings, ConfigID, Title, Name, Description, cTypes, aValue, Release, Required, IsNew, SectionID, SectionType, SectionPortalID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the service's Boolean, or rethrows the error raised by the update.
    ''' </summary>
    Public Function EndUpdateConfigSettings(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    ''' <summary>
    ''' Sends only the settings id. The service decides how the release value changes, and the
    ''' Integer it returns is passed through unexamined.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/FlipConfigSettingsRelease", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function FlipConfigSettingsRelease(ByVal IDConfigSettings As Integer) As Integer
        ' No release value is sent, so the result depends only on what the server holds for that
        ' id.
        Dim results() As Object = Me.Invoke("FlipConfigSettingsRelease", New Object() {IDConfigSettings})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Non-blocking form of FlipConfigSettingsRelease.
    ''' </summary>
    Public Function BeginFlipConfigSettingsRelease(ByVal IDConfigSettings As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("FlipConfigSettingsRelease", New Object() {IDConfigSettings}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer from the flip once the call has completed.
    ''' </summary>
    Public Function EndFlipConfigSettingsRelease(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Asks the service to copy one settings row identified by its id. The meaning of the returned
    ''' Integer is defined by the service, not by this client.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigSettings", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function CopyConfigSettings(ByVal IDConfigSettings As Integer) As Integer
        ' Only the source id is sent; nothing here controls where the copy goes.
        Dim results() As Object = Me.Invoke("CopyConfigSettings", New Object() {IDConfigSettings})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Begin half of the copy; pair it with EndCopyConfigSettings.
    ''' </summary>
    Public Function BeginCopyConfigSettings(ByVal IDConfigSettings As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CopyConfigSettings", New Object() {IDConfigSettings}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Gives the copy's Integer result, or the error the call raised.
    ''' </summary>
    Public Function EndCopyConfigSettings(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Fetches all settings for one ConfigID as an untyped DataSet, so table and column names are
    ''' whatever the service sends.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigSettingsDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetConfigSettingsDS(ByVal ConfigID As Integer) As System.Data.DataSet
        Dim results() As Object = Me.Invoke("GetConfigSettingsDS", New Object() {ConfigID})
        ' The DataSet is cast as-is; the shape of its schema is not checked here.
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Async form of GetConfigSettingsDS.
    ''' </summary>
    Public Function BeginGetConfigSettingsDS(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetConfigSettingsDS", New Object() {ConfigID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the DataSet from GetConfigSettingsDS when the call finishes.
    ''' </summary>
    Public Function EndGetConfigSettingsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Same query as GetConfigSettingsDS, but the response is deserialized into typed
    ''' ConfigSettings objects instead of a DataSet.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigSettingsOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetConfigSettingsOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigSettings()
        Dim results() As Object = Me.Invoke("GetConfigSettingsOBJ", New Object() {ConfigID})
        ' The serializer builds a ConfigSettings array directly, so this is a plain reference cast
        ' with no per-item conversion; a Nothing result stays Nothing.
        Return CType(results(0), beldaVan.Transport.ConfigSettings())
    End Function

    ''' <summary>
    ''' Async form of GetConfigSettingsOBJ.
    ''' </summary>
    Public Function BeginGetConfigSettingsOBJ(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetConfigSettingsOBJ", New Object() {ConfigID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the array, or Nothing, exactly as the synchronous call would.
    ''' </summary>
    Public Function EndGetConfigSettingsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigSettings()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.ConfigSettings())
    End Function

    ''' <summary>
    ''' Fetches one settings row by its id as a DataSet.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigSettingsDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetSingleConfigSettingsDS(ByVal IDConfigSettings As Integer) As System.Data.DataSet
        Dim results() As Object = Me.Invoke("GetSingleConfigSettingsDS", New Object() {IDConfigSettings})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Non-blocking form of GetSingleConfigSettingsDS.
    ''' </summary>
    Public Function BeginGetSingleConfigSettingsDS(ByVal IDConfigSettings As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleConfigSettingsDS", New Object() {IDConfigSettings}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Completes the single-row DataSet query and rethrows any error raised by it.
    ''' </summary>
    Public Function EndGetSingleConfigSettingsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' The return element is nullable, so asking for an id that yields a nil element gives Nothing
    ''' rather than an empty object.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigSettingsOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetSingleConfigSettingsOBJ(ByVal IDConfigSettings As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigSettings", IsNullable:=True)> beldaVan.Transport.ConfigSettings
        ' Sends just the settings id, wrapped in a one-element array.
        Dim results() As Object = Me.Invoke("GetSingleConfigSettingsOBJ", New Object() {IDConfigSettings})
        Return CType(results(0), beldaVan.Transport.ConfigSettings)
    End Function

    ''' <summary>
    ''' Async form of GetSingleConfigSettingsOBJ.
    ''' </summary>
    Public Function BeginGetSingleConfigSettingsOBJ(ByVal IDConfigSettings As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleConfigSettingsOBJ", New Object() {IDConfigSettings}, callback, asyncState)
    End Function

    ''' <summary>
    ''' May return Nothing for the same reason as the synchronous call.
    ''' </summary>
    Public Function EndGetSingleConfigSettingsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigSettings
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), beldaVan.Transport.ConfigSettings)
    End Function

    ''' <summary>
    ''' Fetches configuration for one portal as a DataSet, keyed only by PortalID.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigByPortalDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetConfigByPortalDS(ByVal PortalID As Integer) As System.Data.DataSet
        Dim results() As Object = Me.Invoke("GetConfigByPortalDS", New Object() {PortalID})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Blocks the calling thread until the paths DataSet for the portal arrives.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigPathsDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetConfigPathsDS(ByVal PortalID As Integer) As System.Data.DataSet
        Dim results() As Object = Me.Invoke("GetConfigPathsDS", New Object() {PortalID})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Bound by its string to GetConfigByPortalDS, not to GetConfigPathsDS, which sits just above
    ''' it.
    ''' </summary>
    Public Function BeginGetConfigByPortalDS(ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetConfigByPortalDS", New Object() {PortalID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Completes the portal query started by BeginGetConfigByPortalDS.
    ''' </summary>
    Public Function EndGetConfigByPortalDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Returns an Integer rather than a Boolean, so callers must compare it with values the service
    ''' defines. IDConfig is sent together with Name.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/IsConfigUnique", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function IsConfigUnique(ByVal Name As String, ByVal IDConfig As Integer) As Integer
        ' Name goes first and the id second, matching the parameter order.
        Dim results() As Object = Me.Invoke("IsConfigUnique", New Object() {Name, IDConfig})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Async form of IsConfigUnique, with the same two values in the same order.
    ''' </summary>
    Public Function BeginIsConfigUnique(ByVal Name As String, ByVal IDConfig As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("IsConfigUnique", New Object() {Name, IDConfig}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the uniqueness Integer once the call completes.
    ''' </summary>
    Public Function EndIsConfigUnique(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Fetches details for one ConfigID as a DataSet.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigDetailsDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetConfigDetailsDS(ByVal ConfigID As Integer) As System.Data.DataSet
        Dim results() As Object = Me.Invoke("GetConfigDetailsDS", New Object() {ConfigID})
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Non-blocking form of GetConfigDetailsDS.
    ''' </summary>
    Public Function BeginGetConfigDetailsDS(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetConfigDetailsDS", New Object() {ConfigID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Yields the details DataSet, or rethrows the error raised by the call.
    ''' </summary>
    Public Function EndGetConfigDetailsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Data.DataSet)
    End Function

    ''' <summary>
    ''' Looks up a config id from a config fields id and returns the Integer the service sends.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigIDByConfigFieldsID", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetConfigIDByConfigFieldsID(ByVal ConfigFieldsID As Integer) As Integer
        Dim results() As Object = Me.Invoke("GetConfigIDByConfigFieldsID", New Object() {ConfigFieldsID})
        ' A Nothing in element 0 would convert to 0 under Visual Basic rules, so a result of 0 is
        ' not proof that the service sent a 0.
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Async form of GetConfigIDByConfigFieldsID.
    ''' </summary>
    Public Function BeginGetConfigIDByConfigFieldsID(ByVal ConfigFieldsID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetConfigIDByConfigFieldsID", New Object() {ConfigFieldsID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the looked-up Integer once the call completes.
    ''' </summary>
    Public Function EndGetConfigIDByConfigFieldsID(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Sends a master config id together with a portal id and returns one Integer chosen by the
    ''' service.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigByMaster", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetSingleConfigByMaster(ByVal MasterConfigID As Integer, ByVal PortalID As Integer) As Integer
        ' MasterConfigID comes first, then PortalID. Both are Integers, so swapping them would
        ' compile and serialize without complaint.
        Dim results() As Object = Me.Invoke("GetSingleConfigByMaster", New Object() {MasterConfigID, PortalID})
        Return CType(results(0), Integer)
    End Function

    ''' <summary>
    ''' Async form with the same two values in the same order.
    ''' </summary>
    Public Function BeginGetSingleConfigByMaster(ByVal MasterConfigID As Integer, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSingleConfigByMaster", New Object() {MasterConfigID, PortalID}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the Integer from GetSingleConfigByMaster after the asynchronous call ends.
    ''' </summary>
    Public Function EndGetSingleConfigByMaster(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Like every End method here, this reads only element 0, because the operation has no
        ' ByRef parameters.
        Return CType(results(0), Integer)
    End Function

End Class

End Namespace
