' Client-side SOAP proxy calls for a configuration web service, covering records handled as
' ConfigRoles and ConfigSections. Most operations come as a set of three: a synchronous method
' that calls Invoke and casts the result, and a Begin/End pair that runs the same call through the
' .NET asynchronous pattern. Each call sends a document/literal, wrapped message whose SOAP action
' and namespaces come from the attribute on the synchronous method. The Begin methods pass the
' same operation name, so they reuse that method's metadata. Replies come back as an object array,
' with the return value first and any ByRef parameter after it.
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
Namespace ConfigWS
    
    Partial Public Class ConfigWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol
        
        ''' <summary>
        ''' The attribute fixes the SOAP action and the request and response wrapper namespaces.
        ''' Invoke finds this metadata through the name string it is given. If the function is
        ''' renamed without changing the string, or the other way round, the call can no longer be
        ''' serialized.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/FlipConfigRolesRelease", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FlipConfigRolesRelease(ByVal IDConfigRoles As Integer) As Integer
            ' The argument array is positional. The serializer pairs each value with the method's
            ' parameter at the same index to write the wrapped request element, so the array order
            ' must follow the signature.
            Dim results() As Object = Me.Invoke("FlipConfigRolesRelease", New Object() {IDConfigRoles})
            ' Index 0 of the reply array always holds the operation's return value. It arrives as
            ' Object and is converted to Integer here. A reply that cannot be converted throws at
            ' this line rather than in the caller.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs when the reply arrives.
        ''' asyncState is carried on the returned IAsyncResult, so a caller with several calls in
        ''' flight can tell which one finished.
        ''' </summary>
        Public Function BeginFlipConfigRolesRelease(ByVal IDConfigRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipConfigRolesRelease", New Object() {IDConfigRoles}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must be given the IAsyncResult returned by BeginFlipConfigRolesRelease. EndInvoke waits
        ''' until the reply is complete and rethrows any fault from the call, so errors show up here
        ''' and not in the Begin method.
        ''' </summary>
        Public Function EndFlipConfigRolesRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Same shape as the release call: one role identifier goes in, and one Integer comes back
        ''' unchecked. Its meaning is set entirely by the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigRoles", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyConfigRoles(ByVal IDConfigRoles As Integer) As Integer
            Dim results() As Object = Me.Invoke("CopyConfigRoles", New Object() {IDConfigRoles})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The name passed to BeginInvoke must match the synchronous operation's name. That is what
        ''' ties this request to the attribute on CopyConfigRoles.
        ''' </summary>
        Public Function BeginCopyConfigRoles(ByVal IDConfigRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyConfigRoles", New Object() {IDConfigRoles}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pairs only with BeginCopyConfigRoles. Passing a result from a different Begin method
        ''' would make the reply cast against the wrong operation.
        ''' </summary>
        Public Function EndCopyConfigRoles(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Takes a ConfigID, whereas the single-record calls take a role identifier. The DataSet is
        ''' rebuilt on the client from the reply, so edits made to it stay local unless they are
        ''' sent back through another call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigRolesDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigRolesDS(ByVal ConfigID As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetConfigRolesDS", New Object() {ConfigID})
            ' CType to DataSet throws if the reply is some other type. It yields Nothing when
            ' results(0) is Nothing, so callers should test before reading tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of the DataSet query, with the same single ConfigID argument as the
        ''' synchronous form.
        ''' </summary>
        Public Function BeginGetConfigRolesDS(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigRolesDS", New Object() {ConfigID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the DataSet reply has fully arrived and been deserialized, then applies the
        ''' same cast as the synchronous method.
        ''' </summary>
        Public Function EndGetConfigRolesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Returns an array of ConfigRoles from the Transport namespace instead of a DataSet. The
        ''' element type is set by the declared return type, and the serializer uses it to rebuild
        ''' each item.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigRolesOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigRolesOBJ(ByVal ConfigID As Integer) As ConfigRoles()
            Dim results() As Object = Me.Invoke("GetConfigRolesOBJ", New Object() {ConfigID})
            ' The cast is to the array type itself. If the deserialized value is not a ConfigRoles
            ' array, an InvalidCastException is raised here.
            Return CType(results(0),beldaVan.Transport.ConfigRoles())
        End Function
        
        ''' <summary>
        ''' Starts the typed-array query. Only the ConfigID is sent, along with the usual callback
        ''' and state.
        ''' </summary>
        Public Function BeginGetConfigRolesOBJ(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigRolesOBJ", New Object() {ConfigID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the typed-array query. The cast matches the synchronous version, so both paths
        ''' give callers the same type.
        ''' </summary>
        Public Function EndGetConfigRolesOBJ(ByVal asyncResult As System.IAsyncResult) As ConfigRoles()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.ConfigRoles())
        End Function
        
        ''' <summary>
        ''' Takes a role identifier and returns a DataSet. The number of tables and rows it holds
        ''' depends on the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigRolesDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleConfigRolesDS(ByVal IDConfigRoles As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetSingleConfigRolesDS", New Object() {IDConfigRoles})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of the single-record DataSet query.
        ''' </summary>
        Public Function BeginGetSingleConfigRolesDS(ByVal IDConfigRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigRolesDS", New Object() {IDConfigRoles}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends the single-record DataSet query and converts the reply in the same way as the
        ''' synchronous form.
        ''' </summary>
        Public Function EndGetSingleConfigRolesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' IsNullable on the return element lets the service send an explicit nil. That arrives
        ''' here as Nothing, which CType passes through unchanged. Callers must therefore check for
        ''' Nothing before using the single ConfigRoles.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigRolesOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleConfigRolesOBJ(ByVal IDConfigRoles As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigRoles", IsNullable:=true)> ConfigRoles
            Dim results() As Object = Me.Invoke("GetSingleConfigRolesOBJ", New Object() {IDConfigRoles})
            Return CType(results(0),beldaVan.Transport.ConfigRoles)
        End Function
        
        Public Function BeginGetSingleConfigRolesOBJ(ByVal IDConfigRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the single-object query. The Nothing case only becomes visible once the End
            ' method runs.
            Return Me.BeginInvoke("GetSingleConfigRolesOBJ", New Object() {IDConfigRoles}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Unlike the synchronous form, the nullable attribute does not appear on this return. The
        ''' value still comes from the same reply, so Nothing remains possible.
        ''' </summary>
        Public Function EndGetSingleConfigRolesOBJ(ByVal asyncResult As System.IAsyncResult) As ConfigRoles
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.ConfigRoles)
        End Function
        
        ''' <summary>
        ''' Returns a Boolean rather than an Integer. A False reply is passed to the caller as is,
        ''' while SOAP faults raise exceptions, so those are two separate failure paths.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigSections", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteConfigSections(ByVal IDConfigSections As Integer) As Boolean
            Dim results() As Object = Me.Invoke("DeleteConfigSections", New Object() {IDConfigSections})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginDeleteConfigSections(ByVal IDConfigSections As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of the delete. Exceptions from the service are deferred until
            ' EndDeleteConfigSections.
            Return Me.BeginInvoke("DeleteConfigSections", New Object() {IDConfigSections}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the delete and returns the Boolean from index 0.
        ''' </summary>
        Public Function EndDeleteConfigSections(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Sends 33 separate values, from ConfigID through EditLink. The 14th value is Release and
        ''' the 32nd is ReleaseVal, so they are two distinct parameters. Adding or removing a field
        ''' means changing this signature, the array below and both asynchronous methods together.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigSections", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddConfigSections(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Code As String, ByVal EnumValue As Integer, ByVal ConfigLink As String, ByVal TitleField As String, ByVal SearchField As String, ByVal DescField As String, ByVal FromField As String, ByVal OrderBy As String, ByVal PortalField As String, ByVal IDField As String, ByVal Release As Integer, ByVal UseCTabIndex As Boolean, ByVal UseCTabID As Boolean, ByVal UseStartDir As Integer, ByVal DefaultIcon As String, ByVal Description As String, ByVal GlobalType As Integer, ByVal RecordStats As Boolean, ByVal TreeField As String, ByVal ListField As String, ByVal DateField As String, ByVal ImageField As String, ByVal CacheData As Integer, ByVal AuthField As String, ByVal PrintSrc As String, ByVal ConfigTablesID As Integer, ByVal PanelSrc As String, ByVal XMLSrc As String, ByVal ReleaseVal As Integer, ByVal EditLink As String) As Integer
            ' The array must list the 33 values in exactly the signature's order. Swapping two
            ' String fields, such as TitleField and SearchField, would still compile but would
            ' send each value under the other's element name.
            Dim results() As Object = Me.Invoke("AddConfigSections", New Object() {ConfigID, Title, Name, Code, EnumValue, ConfigLink, TitleField, SearchField, DescField, FromField, OrderBy, PortalField, IDField, Release, UseCTabIndex, UseCTabID, UseStartDir, DefaultIcon, Description, GlobalType, RecordStats, TreeField, ListField, DateField, ImageField, CacheData, AuthField, PrintSrc, ConfigTablesID, PanelSrc, XMLSrc, ReleaseVal, EditLink})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Takes the same 33 values followed by callback and asyncState, 35 parameters in all. Only
        ''' the first 33 go into the request array.
        ''' </summary>
        Public Function BeginAddConfigSections(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Code As String, ByVal EnumValue As Integer, ByVal ConfigLink As String, ByVal TitleField As String, ByVal SearchField As String, ByVal DescField As String, ByVal FromField As String, ByVal OrderBy As String, ByVal PortalField As String, ByVal IDField As String, ByVal Release As Integer, ByVal UseCTabIndex As Boolean, ByVal UseCTabID As Boolean, ByVal UseStartDir As Integer, ByVal DefaultIcon As String, ByVal Description As String, ByVal GlobalType As Integer, ByVal RecordStats As Boolean, ByVal TreeField As String, ByVal ListField As String, ByVal DateField As String, ByVal ImageField As String, ByVal CacheData As Integer, ByVal AuthField As String, ByVal PrintSrc As String, ByVal ConfigTablesID As Integer, ByVal PanelSrc As String, ByVal XMLSrc As String, ByVal ReleaseVal As Integer, ByVal EditLink As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The array repeats the order used in the synchronous call. The request is built
            ' against AddConfigSections' metadata, so the two lists must stay identical.
            Return Me.BeginInvoke("AddConfigSections", New Object() {ConfigID, Title, Name, Code, EnumValue, ConfigLink, TitleField, SearchField, DescField, FromField, OrderBy, PortalField, IDField, Release, UseCTabIndex, UseCTabID, UseStartDir, DefaultIcon, Description, GlobalType, RecordStats, TreeField, ListField, DateField, ImageField, CacheData, AuthField, PrintSrc, ConfigTablesID, PanelSrc, XMLSrc, ReleaseVal, EditLink}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Integer from the add. What that number identifies is set by the service.
        ''' </summary>
        Public Function EndAddConfigSections(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The array is passed ByRef because the reply returns it as a second value. After the
        ''' call, the caller's variable points to the array the service sent back, not the one that
        ''' was passed in.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigSections", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllConfigSections(ByRef objConfigSections() As ConfigSections) As Integer
            Dim results() As Object = Me.Invoke("SaveAllConfigSections", New Object() {objConfigSections})
            ' Index 1 holds the returned ByRef parameter. Assigning it replaces the caller's
            ' reference, so other variables that still point to the old array do not see the
            ' service's changes.
            objConfigSections = CType(results(1),beldaVan.Transport.ConfigSections())
            ' The Integer return is still at index 0, separate from the returned array.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The Begin form takes the array ByVal because nothing can be written back until the reply
        ''' arrives. The updated array is only available through EndSaveAllConfigSections.
        ''' </summary>
        Public Function BeginSaveAllConfigSections(ByVal objConfigSections() As ConfigSections, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllConfigSections", New Object() {objConfigSections}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Passing a variable as objConfigSections is how the asynchronous caller receives the
        ''' array the service returned. A caller that ignores it keeps only the array it sent.
        ''' </summary>
        Public Function EndSaveAllConfigSections(ByVal asyncResult As System.IAsyncResult, ByRef objConfigSections() As ConfigSections) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same index-1 handling as the synchronous form, applied once EndInvoke has returned.
            objConfigSections = CType(results(1),beldaVan.Transport.ConfigSections())
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' IsNullable on the parameter makes a Nothing argument go out as an explicit nil element
        ''' instead of being left out of the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigSections", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveConfigSections(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef ConfigSections As ConfigSections) As Integer
            ' The single ConfigSections object is sent, and the service's version replaces it on
            ' return.
            Dim results() As Object = Me.Invoke("SaveConfigSections", New Object() {ConfigSections})
            ' Overwrites the caller's variable with the returned object, which may be Nothing if
            ' the reply carries nil.
            ConfigSections = CType(results(1),beldaVan.Transport.ConfigSections)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The object is sent ByVal here. Any changes made by the service come back only through
        ''' the ByRef parameter of EndSaveConfigSections.
        ''' </summary>
        Public Function BeginSaveConfigSections(ByVal ConfigSections As ConfigSections, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveConfigSections", New Object() {ConfigSections}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Hands the returned ConfigSections back through the ByRef parameter and the Integer
        ''' through the return value, as the synchronous form does.
        ''' </summary>
        Public Function EndSaveConfigSections(ByVal asyncResult As System.IAsyncResult, ByRef ConfigSections As ConfigSections) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ConfigSections = CType(results(1),beldaVan.Transport.ConfigSections)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Takes 34 values: IDConfigSections first, then the same 33 fields, in the same order, as
        ''' AddConfigSections. Any field change must therefore be made in both operations and in all
        ''' four asynchronous methods.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigSections", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateConfigSections(ByVal IDConfigSections As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Code As String, ByVal EnumValue As Integer, ByVal ConfigLink As String, ByVal TitleField As String, ByVal SearchField As String, ByVal DescField As String, ByVal FromField As String, ByVal OrderBy As String, ByVal PortalField As String, ByVal IDField As String, ByVal Release As Integer, ByVal UseCTabIndex As Boolean, ByVal UseCTabID As Boolean, ByVal UseStartDir As Integer, ByVal DefaultIcon As String, ByVal Description As String, ByVal GlobalType As Integer, ByVal RecordStats As Boolean, ByVal TreeField As String, ByVal ListField As String, ByVal DateField As String, ByVal ImageField As String, ByVal CacheData As Integer, ByVal AuthField As String, ByVal PrintSrc As String, ByVal ConfigTablesID As Integer, ByVal PanelSrc As String, ByVal XMLSrc As String, ByVal ReleaseVal As Integer, ByVal EditLink As String) As Boolean
            ' The identifier sits at index 0 of the array. Every field after it is shifted one
            ' position relative to the add call, which matters when the two arrays are compared.
            Dim results() As Object = Me.Invoke("UpdateConfigSections", New Object() {IDConfigSections, ConfigID, Title, Name, Code, EnumValue, ConfigLink, TitleField, SearchField, DescField, FromField, OrderBy, PortalField, IDField, Release, UseCTabIndex, UseCTabID, UseStartDir, DefaultIcon, Description, GlobalType, RecordStats, TreeField, ListField, DateField, ImageField, CacheData, AuthField, PrintSrc, ConfigTablesID, PanelSrc, XMLSrc, ReleaseVal, EditLink})
            ' Returns a Boolean where the add returns an Integer, so callers cannot treat the two
            ' results the same way.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Takes 36 parameters: the 34 values plus callback and asyncState.
        ''' </summary>
        Public Function BeginUpdateConfigSections(ByVal IDConfigSections As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Code As String, ByVal EnumValue As Integer, ByVal ConfigLink As String, ByVal TitleField As String, ByVal SearchField As String, ByVal DescField As String, ByVal FromField As String, ByVal OrderBy As String, ByVal PortalField As String, ByVal IDField As String, ByVal Release As Integer, ByVal UseCTabIndex As Boolean, ByVal UseCTabID As Boolean, ByVal UseStartDir As Integer, ByVal DefaultIcon As String, ByVal Description As String, ByVal GlobalType As Integer, ByVal RecordStats As Boolean, ByVal TreeField As String, ByVal ListField As String, ByVal DateField As String, ByVal ImageField As String, ByVal CacheData As Integer, ByVal AuthField As String, ByVal PrintSrc As String, ByVal ConfigTablesID As Integer, ByVal PanelSrc As String, ByVal XMLSrc As String, ByVal ReleaseVal As Integer, ByVal EditLink As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must list the 34 values in the same order as the synchronous UpdateConfigSections.
            Return Me.BeginInvoke("UpdateConfigSections", New Object() {IDConfigSections, ConfigID, Title, Name, Code, EnumValue, ConfigLink, TitleField, SearchField, DescField, FromField, OrderBy, PortalField, IDField, Release, UseCTabIndex, UseCTabID, UseStartDir, DefaultIcon, Description, GlobalType, RecordStats, TreeField, ListField, DateField, ImageField, CacheData, AuthField, PrintSrc, ConfigTablesID, PanelSrc, XMLSrc, ReleaseVal, EditLink}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the update and returns the Boolean reply.
        ''' </summary>
        Public Function EndUpdateConfigSections(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Mirrors the role release call, but keyed by IDConfigSections. The Integer returned is
        ''' whatever the service sends.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/FlipConfigSectionsRelease", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FlipConfigSectionsRelease(ByVal IDConfigSections As Integer) As Integer
            Dim results() As Object = Me.Invoke("FlipConfigSectionsRelease", New Object() {IDConfigSections})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of the section release call.
        ''' </summary>
        Public Function BeginFlipConfigSectionsRelease(ByVal IDConfigSections As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipConfigSectionsRelease", New Object() {IDConfigSections}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the section release call and converts index 0 to Integer.
        ''' </summary>
        Public Function EndFlipConfigSectionsRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Mirrors CopyConfigRoles for sections. One identifier goes in and the Integer reply is
        ''' returned unchecked.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigSections", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyConfigSections(ByVal IDConfigSections As Integer) As Integer
            Dim results() As Object = Me.Invoke("CopyConfigSections", New Object() {IDConfigSections})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of the section copy.
        ''' </summary>
        Public Function BeginCopyConfigSections(ByVal IDConfigSections As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyConfigSections", New Object() {IDConfigSections}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the section copy. Faults raised by the service surface here.
        ''' </summary>
        Public Function EndCopyConfigSections(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Keyed by ConfigID, like GetConfigRolesDS. The returned DataSet is a local copy detached
        ''' from the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigSectionsDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigSectionsDS(ByVal ConfigID As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetConfigSectionsDS", New Object() {ConfigID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of the sections DataSet query.
        ''' </summary>
        Public Function BeginGetConfigSectionsDS(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigSectionsDS", New Object() {ConfigID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends the sections DataSet query with the same cast and Nothing behaviour as the
        ''' synchronous call.
        ''' </summary>
        Public Function EndGetConfigSectionsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Typed-array form of the sections query, returning ConfigSections items from the
        ''' Transport namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigSectionsOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigSectionsOBJ(ByVal ConfigID As Integer) As ConfigSections()
            Dim results() As Object = Me.Invoke("GetConfigSectionsOBJ", New Object() {ConfigID})
            Return CType(results(0),beldaVan.Transport.ConfigSections())
        End Function
        
        ''' <summary>
        ''' Asynchronous start of the typed sections query.
        ''' </summary>
        Public Function BeginGetConfigSectionsOBJ(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigSectionsOBJ", New Object() {ConfigID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The cast to the ConfigSections array type throws if the reply holds another type.
        ''' </summary>
        Public Function EndGetConfigSectionsOBJ(ByVal asyncResult As System.IAsyncResult) As ConfigSections()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),beldaVan.Transport.ConfigSections())
        End Function
        
        ''' <summary>
        ''' Takes a section identifier rather than a ConfigID and returns the reply as a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigSectionsDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleConfigSectionsDS(ByVal IDConfigSections As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetSingleConfigSectionsDS", New Object() {IDConfigSections})
            ' Converts index 0 to DataSet. A Nothing value passes through unchanged, so callers
            ' should check it before reading tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
    End Class
    
End Namespace
