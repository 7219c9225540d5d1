' Wraps a set of remote SOAP operations on configuration dependencies, field definitions and
' files, so callers can use them as ordinary methods on a client object. Each operation comes
' three ways: a blocking method that calls Invoke, and a Begin/End pair that goes through
' BeginInvoke and EndInvoke. All three pass an object array of arguments to the inherited
' WebServicesClientProtocol and cast element 0 of the reply back to the declared type. Endpoint
' address, credentials and any configured message extensions live in the inherited client state,
' so every method here shares them. An End method must receive the IAsyncResult from its matching
' Begin call.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ConfigWS

    Partial Public Class ConfigWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol

        ''' <summary>
        ''' The SOAP action, the request and response namespaces, literal use and wrapped style set
        ''' the message shape for this operation. BeginInvoke and EndInvoke find this same metadata
        ''' through the string "GetSingleConfigDependOBJ", so renaming this method or its string
        ''' breaks the async pair too. The nullable return element lets the reply carry a nil
        ''' element that arrives as Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigDependOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleConfigDependOBJ(ByVal IDConfigDepend As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigDepend", IsNullable:=true)> beldaVan.Transport.ConfigDepend
            ' The argument array is positional: the serializer matches entries to this method's
            ' parameters by order, not by name, so its order must follow the signature.
            Dim results() As Object = Me.Invoke("GetSingleConfigDependOBJ", New Object() {IDConfigDepend})
            ' Element 0 of the reply is the return value. A nil element deserializes to Nothing
            ' and CType passes it through, so callers must check for Nothing before using the
            ' result.
            Return CType(results(0), beldaVan.Transport.ConfigDepend)
        End Function

        ''' <summary>
        ''' Starts the same request without blocking. The callback runs when the reply arrives, and
        ''' asyncState comes back on the IAsyncResult so the caller can tell concurrent calls apart.
        ''' </summary>
        Public Function BeginGetSingleConfigDependOBJ(ByVal IDConfigDepend As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigDependOBJ", New Object() {IDConfigDepend}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pass the IAsyncResult returned by BeginGetSingleConfigDependOBJ. EndInvoke waits if the
        ''' call is still running, and it rethrows any SOAP fault or transport error raised by the
        ''' request, not the Begin call.
        ''' </summary>
        Public Function EndGetSingleConfigDependOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigDepend
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.ConfigDepend)
        End Function

        ''' <summary>
        ''' The attribute has the same shape as the other operations here; only the action and
        ''' wrapper element names change with the operation name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigFields", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteConfigFields(ByVal IDConfigFields As Integer) As Boolean
            ' One integer argument, so the wrapped request element holds a single IDConfigFields
            ' child.
            Dim results() As Object = Me.Invoke("DeleteConfigFields", New Object() {IDConfigFields})
            ' CType unboxes the Boolean from the reply. CType(Nothing, Boolean) yields False
            ' rather than throwing, so a False result and an absent result look the same to the
            ' caller.
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Async start for the delete. The id is captured in the array now, so changing the
        ''' caller's variable afterwards has no effect on the request.
        ''' </summary>
        Public Function BeginDeleteConfigFields(ByVal IDConfigFields As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteConfigFields", New Object() {IDConfigFields}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes the delete started by BeginDeleteConfigFields and returns the same Boolean the
        ''' blocking call would.
        ''' </summary>
        Public Function EndDeleteConfigFields(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' This operation takes 23 separate values instead of a transport object. The integer the
        ''' server returns is handed back unchanged, and its meaning is set by the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigFields", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AddConfigFields(ByVal ConfigTablesID As Integer, ByVal Title As String, ByVal Name As String, ByVal fdSort As Integer, ByVal fdType As Integer, ByVal fdSize As Integer, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal fdDefault As String, ByVal fdNull As Boolean, ByVal fdIdentity As Boolean, ByVal fdSeed As Integer, ByVal fdIncrement As Integer, ByVal fdCollate As String, ByVal fdPrimary As Integer, ByVal ConfigFieldsID As Integer, ByVal CloneType As Integer, ByVal PackType As Integer, ByVal ConfigStylesID As Integer, ByVal ManageType As Integer) As Integer
            ' There are 23 entries, from ConfigTablesID first to ManageType last. Adding a
            ' parameter to the signature without putting it at the same position here sends values
            ' under the wrong element names. String parameters have no nullable marking, so a
            ' Nothing Title, Name, Description, fdDefault or fdCollate is left out of the message
            ' instead of being sent as nil.
            Dim results() As Object = Me.Invoke("AddConfigFields", New Object() {ConfigTablesID, Title, Name, fdSort, fdType, fdSize, Translated, Logging, Release, tblVersion, Description, fdDefault, fdNull, fdIdentity, fdSeed, fdIncrement, fdCollate, fdPrimary, ConfigFieldsID, CloneType, PackType, ConfigStylesID, ManageType})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' The same 23 values come before callback and state. The array has to follow the blocking
        ''' method's order, because that method's metadata drives serialization for the async path
        ''' too.
        ''' </summary>
        Public Function BeginAddConfigFields(ByVal ConfigTablesID As Integer, ByVal Title As String, ByVal Name As String, ByVal fdSort As Integer, ByVal fdType As Integer, ByVal fdSize As Integer, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal fdDefault As String, ByVal fdNull As Boolean, ByVal fdIdentity As Boolean, ByVal fdSeed As Integer, ByVal fdIncrement As Integer, ByVal fdCollate As String, ByVal fdPrimary As Integer, ByVal ConfigFieldsID As Integer, ByVal CloneType As Integer, ByVal PackType As Integer, ByVal ConfigStylesID As Integer, ByVal ManageType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddConfigFields", New Object() {ConfigTablesID, Title, Name, fdSort, fdType, fdSize, Translated, Logging, Release, tblVersion, Description, fdDefault, fdNull, fdIdentity, fdSeed, fdIncrement, fdCollate, fdPrimary, ConfigFieldsID, CloneType, PackType, ConfigStylesID, ManageType}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the integer from the reply, exactly as the synchronous AddConfigFields would.
        ''' </summary>
        Public Function EndAddConfigFields(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' The array is declared ByRef, so the wrapped response carries it back as a second element
        ''' after the integer result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigFields", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveAllConfigFields(ByRef objConfigFields() As beldaVan.Transport.ConfigFields) As Integer
            ' The array is serialized as it stands at this moment. The caller's variable is
            ' untouched until the reply has been read.
            Dim results() As Object = Me.Invoke("SaveAllConfigFields", New Object() {objConfigFields})
            ' results(1) holds the array the server sent back, and it replaces the caller's
            ' reference. For example, if the caller passes three objects and the reply holds
            ' three, the variable now points at three newly deserialized objects; the original
            ' array is left as it was, but any other references to it still see the old values.
            objConfigFields = CType(results(1), beldaVan.Transport.ConfigFields())
            ' The integer result and the array copied just above come from the same reply, so they
            ' always describe the same save.
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' The array is passed ByVal here because the updated copy can only exist once the reply
        ''' arrives; EndSaveAllConfigFields delivers it.
        ''' </summary>
        Public Function BeginSaveAllConfigFields(ByVal objConfigFields() As beldaVan.Transport.ConfigFields, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllConfigFields", New Object() {objConfigFields}, callback, asyncState)
        End Function

        ''' <summary>
        ''' The ByRef parameter receives the array from the reply. Pass the variable that should end
        ''' up holding the saved objects, not a temporary.
        ''' </summary>
        Public Function EndSaveAllConfigFields(ByVal asyncResult As System.IAsyncResult, ByRef objConfigFields() As beldaVan.Transport.ConfigFields) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The copy-back happens only if EndInvoke succeeds. If the request faulted, the
            ' exception leaves the caller's variable unchanged.
            objConfigFields = CType(results(1), beldaVan.Transport.ConfigFields())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Single-object version of the save. The parameter is marked nullable, so Nothing goes out
        ''' as a nil element instead of being omitted.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigFields", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveConfigFields(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef ConfigFields As beldaVan.Transport.ConfigFields) As Integer
            Dim results() As Object = Me.Invoke("SaveConfigFields", New Object() {ConfigFields})
            ' As with the array save, the caller's reference is replaced by the object
            ' deserialized from the reply, which may be Nothing if the server returned nil.
            ConfigFields = CType(results(1), beldaVan.Transport.ConfigFields)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Takes the object ByVal; the returned copy is only available through EndSaveConfigFields.
        ''' </summary>
        Public Function BeginSaveConfigFields(ByVal ConfigFields As beldaVan.Transport.ConfigFields, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveConfigFields", New Object() {ConfigFields}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Hand in the variable that should receive the server's copy; it is overwritten before the
        ''' integer is returned.
        ''' </summary>
        Public Function EndSaveConfigFields(ByVal asyncResult As System.IAsyncResult, ByRef ConfigFields As beldaVan.Transport.ConfigFields) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ConfigFields = CType(results(1), beldaVan.Transport.ConfigFields)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Sends IDConfigFields first and then the same 23 values as AddConfigFields in the same
        ''' order, 24 entries in all.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigFields", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateConfigFields(ByVal IDConfigFields As Integer, ByVal ConfigTablesID As Integer, ByVal Title As String, ByVal Name As String, ByVal fdSort As Integer, ByVal fdType As Integer, ByVal fdSize As Integer, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal fdDefault As String, ByVal fdNull As Boolean, ByVal fdIdentity As Boolean, ByVal fdSeed As Integer, ByVal fdIncrement As Integer, ByVal fdCollate As String, ByVal fdPrimary As Integer, ByVal ConfigFieldsID As Integer, ByVal CloneType As Integer, ByVal PackType As Integer, ByVal ConfigStylesID As Integer, ByVal ManageType As Integer) As Boolean
            ' Keep this order in step with AddConfigFields when a field is added to both. For
            ' example, fdNull is entry 14 here and entry 13 there, because of the leading
            ' IDConfigFields.
            Dim results() As Object = Me.Invoke("UpdateConfigFields", New Object() {IDConfigFields, ConfigTablesID, Title, Name, fdSort, fdType, fdSize, Translated, Logging, Release, tblVersion, Description, fdDefault, fdNull, fdIdentity, fdSeed, fdIncrement, fdCollate, fdPrimary, ConfigFieldsID, CloneType, PackType, ConfigStylesID, ManageType})
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' The 24 update values come before callback and state, ordered as in UpdateConfigFields.
        ''' </summary>
        Public Function BeginUpdateConfigFields(ByVal IDConfigFields As Integer, ByVal ConfigTablesID As Integer, ByVal Title As String, ByVal Name As String, ByVal fdSort As Integer, ByVal fdType As Integer, ByVal fdSize As Integer, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal fdDefault As String, ByVal fdNull As Boolean, ByVal fdIdentity As Boolean, ByVal fdSeed As Integer, ByVal fdIncrement As Integer, ByVal fdCollate As String, ByVal fdPrimary As Integer, ByVal ConfigFieldsID As Integer, ByVal CloneType As Integer, ByVal PackType As Integer, ByVal ConfigStylesID As Integer, ByVal ManageType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateConfigFields", New Object() {IDConfigFields, ConfigTablesID, Title, Name, fdSort, fdType, fdSize, Translated, Logging, Release, tblVersion, Description, fdDefault, fdNull, fdIdentity, fdSeed, fdIncrement, fdCollate, fdPrimary, ConfigFieldsID, CloneType, PackType, ConfigStylesID, ManageType}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes a BeginUpdateConfigFields call. The Boolean is read the same way as the
        ''' blocking version, so a missing result also reads as False.
        ''' </summary>
        Public Function EndUpdateConfigFields(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Takes only an id. The integer the server returns is passed through unchanged, and no
        ''' flipping happens on the client side.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/FlipConfigFieldsRelease", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function FlipConfigFieldsRelease(ByVal IDConfigFields As Integer) As Integer
            ' Single-argument request; the reply's integer is in element 0.
            Dim results() As Object = Me.Invoke("FlipConfigFieldsRelease", New Object() {IDConfigFields})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Async start for the release flip, with the same id-only payload.
        ''' </summary>
        Public Function BeginFlipConfigFieldsRelease(ByVal IDConfigFields As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FlipConfigFieldsRelease", New Object() {IDConfigFields}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the integer from the completed flip request started by
        ''' BeginFlipConfigFieldsRelease.
        ''' </summary>
        Public Function EndFlipConfigFieldsRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' The copy is made by the server from the id alone. The client sends no field data and
        ''' only receives an integer back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigFields", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopyConfigFields(ByVal IDConfigFields As Integer) As Integer
            ' The integer result is returned as sent; nothing in this client checks it.
            Dim results() As Object = Me.Invoke("CopyConfigFields", New Object() {IDConfigFields})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Async start for the copy request.
        ''' </summary>
        Public Function BeginCopyConfigFields(ByVal IDConfigFields As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyConfigFields", New Object() {IDConfigFields}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes a BeginCopyConfigFields call and returns its integer.
        ''' </summary>
        Public Function EndCopyConfigFields(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Returns an untyped DataSet. A DataSet carries its own schema alongside the rows in the
        ''' XML, so the table layout comes from the reply rather than from a class in this program.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigFieldsDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetConfigFieldsDS(ByVal ConfigTablesID As Integer) As DataSet
            ' The lookup key is ConfigTablesID, so the result covers the fields of one table
            ' rather than a single field.
            Dim results() As Object = Me.Invoke("GetConfigFieldsDS", New Object() {ConfigTablesID})
            Return CType(results(0), DataSet)
        End Function

        Public Function BeginGetConfigFieldsDS(ByVal ConfigTablesID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigFieldsDS", New Object() {ConfigTablesID}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes a BeginGetConfigFieldsDS call and casts the reply to DataSet, the same as the
        ''' blocking version.
        ''' </summary>
        Public Function EndGetConfigFieldsDS(ByVal asyncResult As System.IAsyncResult) As DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), DataSet)
        End Function

        ''' <summary>
        ''' Object-array counterpart of GetConfigFieldsDS, keyed by the same ConfigTablesID. Callers
        ''' should allow for Nothing as well as a zero-length array when a table has no fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigFieldsOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetConfigFieldsOBJ(ByVal ConfigTablesID As Integer) As beldaVan.Transport.ConfigFields()
            ' CType to the array type works because the serializer builds a ConfigFields array
            ' from the repeated elements in the reply.
            Dim results() As Object = Me.Invoke("GetConfigFieldsOBJ", New Object() {ConfigTablesID})
            Return CType(results(0), beldaVan.Transport.ConfigFields())
        End Function

        Public Function BeginGetConfigFieldsOBJ(ByVal ConfigTablesID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigFieldsOBJ", New Object() {ConfigTablesID}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes a BeginGetConfigFieldsOBJ call and returns the deserialized array.
        ''' </summary>
        Public Function EndGetConfigFieldsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigFields()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.ConfigFields())
        End Function

        ''' <summary>
        ''' Single-row DataSet lookup keyed by the field's own id, unlike GetConfigFieldsDS, which
        ''' is keyed by table.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigFieldsDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleConfigFieldsDS(ByVal IDConfigFields As Integer) As DataSet
            ' The DataSet schema and rows both come from the reply; an unknown id gives whatever
            ' the server sends for it.
            Dim results() As Object = Me.Invoke("GetSingleConfigFieldsDS", New Object() {IDConfigFields})
            Return CType(results(0), DataSet)
        End Function

        Public Function BeginGetSingleConfigFieldsDS(ByVal IDConfigFields As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigFieldsDS", New Object() {IDConfigFields}, callback, asyncState)
        End Function

        Public Function EndGetSingleConfigFieldsDS(ByVal asyncResult As System.IAsyncResult) As DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), DataSet)
        End Function

        ''' <summary>
        ''' The nullable return element means an id with no match can come back as Nothing instead
        ''' of a fault, so check before use.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigFieldsOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleConfigFieldsOBJ(ByVal IDConfigFields As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigFields", IsNullable:=true)> beldaVan.Transport.ConfigFields
            ' Element 0 is cast straight to ConfigFields; a nil reply passes through as Nothing.
            Dim results() As Object = Me.Invoke("GetSingleConfigFieldsOBJ", New Object() {IDConfigFields})
            Return CType(results(0), beldaVan.Transport.ConfigFields)
        End Function

        Public Function BeginGetSingleConfigFieldsOBJ(ByVal IDConfigFields As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigFieldsOBJ", New Object() {IDConfigFields}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes a BeginGetSingleConfigFieldsOBJ call and returns the same result as the
        ''' blocking lookup.
        ''' </summary>
        Public Function EndGetSingleConfigFieldsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigFields
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.ConfigFields)
        End Function

        ''' <summary>
        ''' Works on file records rather than field definitions, but the message shape and the
        ''' Boolean handling match DeleteConfigFields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigFile", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteConfigFile(ByVal IDConfigFile As Integer) As Boolean
            ' One integer argument, the file id.
            Dim results() As Object = Me.Invoke("DeleteConfigFile", New Object() {IDConfigFile})
            Return CType(results(0), Boolean)
        End Function

        Public Function BeginDeleteConfigFile(ByVal IDConfigFile As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteConfigFile", New Object() {IDConfigFile}, callback, asyncState)
        End Function

        Public Function EndDeleteConfigFile(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Sends 16 separate values, from ConfigID first to Release last. FileDate is a Date and is
        ''' serialized as an XML dateTime, so its time zone handling is left to the serializer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigFile", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AddConfigFile(ByVal ConfigID As Integer, ByVal FileTitle As String, ByVal FileName As String, ByVal FileSize As Integer, ByVal FileDate As Date, ByVal FileMajor As Integer, ByVal FileMinor As Integer, ByVal Description As String, ByVal FilePath As String, ByVal FileStatus As Integer, ByVal FileMD5 As String, ByVal ConfigFileID As Integer, ByVal FileRev As Integer, ByVal FileBuild As Integer, ByVal FileIgnore As Boolean, ByVal Release As Integer) As Integer
            ' The entry order must follow the signature. For example, ConfigFileID is entry 12 and
            ' FileIgnore entry 15, and swapping entries would send values under the wrong element
            ' names.
            Dim results() As Object = Me.Invoke("AddConfigFile", New Object() {ConfigID, FileTitle, FileName, FileSize, FileDate, FileMajor, FileMinor, Description, FilePath, FileStatus, FileMD5, ConfigFileID, FileRev, FileBuild, FileIgnore, Release})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' The 16 file values come before callback and state, in the same order as AddConfigFile.
        ''' </summary>
        Public Function BeginAddConfigFile(ByVal ConfigID As Integer, ByVal FileTitle As String, ByVal FileName As String, ByVal FileSize As Integer, ByVal FileDate As Date, ByVal FileMajor As Integer, ByVal FileMinor As Integer, ByVal Description As String, ByVal FilePath As String, ByVal FileStatus As Integer, ByVal FileMD5 As String, ByVal ConfigFileID As Integer, ByVal FileRev As Integer, ByVal FileBuild As Integer, ByVal FileIgnore As Boolean, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddConfigFile", New Object() {ConfigID, FileTitle, FileName, FileSize, FileDate, FileMajor, FileMinor, Description, FilePath, FileStatus, FileMD5, ConfigFileID, FileRev, FileBuild, FileIgnore, Release}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes a BeginAddConfigFile call and returns the server's integer.
        ''' </summary>
        Public Function EndAddConfigFile(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' File-record counterpart of SaveAllConfigFields: the array goes out and comes back ByRef
        ''' next to an integer result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigFile", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveAllConfigFile(ByRef objConfigFile() As beldaVan.Transport.ConfigFile) As Integer
            ' The array is serialized as passed; the caller's variable is not touched until the
            ' reply is read.
            Dim results() As Object = Me.Invoke("SaveAllConfigFile", New Object() {objConfigFile})
            ' The caller's reference now points at the array from the reply, so any values the
            ' server set on the saved files show up there rather than in the original array.
            objConfigFile = CType(results(1), beldaVan.Transport.ConfigFile())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Takes the array ByVal; EndSaveAllConfigFile delivers the server's copy.
        ''' </summary>
        Public Function BeginSaveAllConfigFile(ByVal objConfigFile() As beldaVan.Transport.ConfigFile, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllConfigFile", New Object() {objConfigFile}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pass the variable that should receive the saved file array; it is replaced before the
        ''' integer is returned.
        ''' </summary>
        Public Function EndSaveAllConfigFile(ByVal asyncResult As System.IAsyncResult, ByRef objConfigFile() As beldaVan.Transport.ConfigFile) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Like the other End methods, this copy happens only after EndInvoke returns without
            ' throwing.
            objConfigFile = CType(results(1), beldaVan.Transport.ConfigFile())
            Return CType(results(0), Integer)
        End Function
    End Class

End Namespace
