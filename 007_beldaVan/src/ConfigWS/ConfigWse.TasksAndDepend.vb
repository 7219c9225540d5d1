' Gives the client typed access to a remote SOAP configuration service, covering its task records
' (ConfigTasks) and dependency records (ConfigDepend). Each remote operation has three forms: a
' synchronous method that calls Invoke, a Begin method that starts the same call with BeginInvoke,
' and an End method that finishes it with EndInvoke. The Begin and End forms have no SOAP
' attribute of their own, so they borrow the mapping of the synchronous method whose name they
' pass as a string. Replies come back as an object array read by position. Index 0 holds the
' return value, and for operations with ByRef parameters index 1 holds the value the service sends
' back.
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
        ''' The SOAP action and the request and response namespaces must match the service exactly,
        ''' or the server will not dispatch the call. Wrapped style puts the arguments inside an
        ''' element named after the method, and each parameter name becomes the XML element name.
        ''' Renaming a parameter here changes the wire format, not just the local code.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigTasks", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllConfigTasks(ByRef objConfigTasks() As ConfigTasks) As Integer
            ' Invoke finds the metadata for this call by looking up the method named in the string
            ' on this class. The string must stay identical to the method name. The reply array is
            ' laid out as [return value, updated array].
            Dim results() As Object = Me.Invoke("SaveAllConfigTasks", New Object() {objConfigTasks})
            ' The caller's variable is reassigned to the array read from the response, so the
            ' caller sees whatever the service changed. A reference to the original array held
            ' elsewhere is not updated.
            objConfigTasks = CType(results(1),ConfigTasks())
            ' The integer comes straight from the service. This method gives it no meaning and
            ' does no checks on it.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The array is passed ByVal here because the call has not finished yet. The service's
        ''' updated copy can only reach the caller through the ByRef parameter of
        ''' EndSaveAllConfigTasks.
        ''' </summary>
        Public Function BeginSaveAllConfigTasks(ByVal objConfigTasks() As ConfigTasks, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllConfigTasks", New Object() {objConfigTasks}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pass the IAsyncResult from BeginSaveAllConfigTasks. The reply is unpacked by position,
        ''' so a handle from another operation would produce a reply of the wrong shape for these
        ''' casts. Calling EndInvoke blocks until the reply arrives, and any fault raised by the
        ''' service is rethrown here rather than in the Begin call.
        ''' </summary>
        Public Function EndSaveAllConfigTasks(ByVal asyncResult As System.IAsyncResult, ByRef objConfigTasks() As ConfigTasks) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            objConfigTasks = CType(results(1),ConfigTasks())
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' This is the single-record form of SaveAllConfigTasks and follows the same [return,
        ''' updated value] reply layout. IsNullable:=true makes a Nothing argument go on the wire as
        ''' an explicit nil element instead of being left out.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigTasks", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveConfigTasks(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef ConfigTasks As ConfigTasks) As Integer
            ' Nothing may be passed. Because of IsNullable it is still sent as an element, so the
            ' service receives an explicit null rather than a missing parameter.
            Dim results() As Object = Me.Invoke("SaveConfigTasks", New Object() {ConfigTasks})
            ' The record is replaced by the one in the reply. If the service answers with nil, the
            ' caller's variable becomes Nothing.
            ConfigTasks = CType(results(1),ConfigTasks)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The record goes out ByVal. Its updated form only comes back through EndSaveConfigTasks.
        ''' </summary>
        Public Function BeginSaveConfigTasks(ByVal ConfigTasks As ConfigTasks, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveConfigTasks", New Object() {ConfigTasks}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The ByRef parameter receives results(1) once the asynchronous call has finished,
        ''' matching what SaveConfigTasks does in one step.
        ''' </summary>
        Public Function EndSaveConfigTasks(ByVal asyncResult As System.IAsyncResult, ByRef ConfigTasks As ConfigTasks) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ConfigTasks = CType(results(1),ConfigTasks)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Sends a task as sixteen separate scalar values rather than a ConfigTasks object. Each
        ''' parameter name becomes an element in the wrapped request, so the names and their order
        ''' here must match what the service expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigTasks", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateConfigTasks(ByVal IDConfigTasks As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal TaskID As Integer, ByVal TimeInterval As String, ByVal taskGUID As String, ByVal Description As String, ByVal AssemblyName As String, ByVal taskVersion As String, ByVal Culture As String, ByVal PubKeyToken As String, ByVal ClassName As String, ByVal taskType As Integer, ByVal IgnoreDB As Boolean, ByVal Enable As Integer, ByVal ConfigFileID As Integer) As Boolean
            ' The array must list the arguments in the same order as the method's parameters,
            ' because Invoke pairs them by position. Swapping two arguments of the same type, such
            ' as Title and Description, would still compile but would send each value under the
            ' other's name.
            Dim results() As Object = Me.Invoke("UpdateConfigTasks", New Object() {IDConfigTasks, ConfigID, Title, TaskID, TimeInterval, taskGUID, Description, AssemblyName, taskVersion, Culture, PubKeyToken, ClassName, taskType, IgnoreDB, Enable, ConfigFileID})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The sixteen values match UpdateConfigTasks and are in the same order, with the callback
        ''' and state added at the end. Keep both signatures in step when a field is added.
        ''' </summary>
        Public Function BeginUpdateConfigTasks(ByVal IDConfigTasks As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal TaskID As Integer, ByVal TimeInterval As String, ByVal taskGUID As String, ByVal Description As String, ByVal AssemblyName As String, ByVal taskVersion As String, ByVal Culture As String, ByVal PubKeyToken As String, ByVal ClassName As String, ByVal taskType As Integer, ByVal IgnoreDB As Boolean, ByVal Enable As Integer, ByVal ConfigFileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateConfigTasks", New Object() {IDConfigTasks, ConfigID, Title, TaskID, TimeInterval, taskGUID, Description, AssemblyName, taskVersion, Culture, PubKeyToken, ClassName, taskType, IgnoreDB, Enable, ConfigFileID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Nothing is passed back by reference for this operation, so only the Boolean at index 0
        ''' is read.
        ''' </summary>
        Public Function EndUpdateConfigTasks(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Sends only the key of an existing task. The integer in the reply is returned as is.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigTasks", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyConfigTasks(ByVal IDConfigTasks As Integer) As Integer
            Dim results() As Object = Me.Invoke("CopyConfigTasks", New Object() {IDConfigTasks})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Pair this with EndCopyConfigTasks. The asyncState object is handed back unchanged on the
        ''' IAsyncResult for the caller's own use.
        ''' </summary>
        Public Function BeginCopyConfigTasks(ByVal IDConfigTasks As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyConfigTasks", New Object() {IDConfigTasks}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The result is read from index 0, as in the synchronous form.
        ''' </summary>
        Public Function EndCopyConfigTasks(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Returns the tasks for a ConfigID as an untyped DataSet. GetConfigTasksOBJ takes the same
        ''' key and returns them as ConfigTasks objects instead.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigTasksDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigTasksDS(ByVal ConfigID As Integer) As System.Data.DataSet
            ' The DataSet is rebuilt on the client from the XML in the reply. Changes made to it
            ' stay local until they are sent back through another operation.
            Dim results() As Object = Me.Invoke("GetConfigTasksDS", New Object() {ConfigID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetConfigTasksDS(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigTasksDS", New Object() {ConfigID}, callback, asyncState)
        End Function
        
        Public Function EndGetConfigTasksDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' This is the object form of GetConfigTasksDS and is deserialized into a ConfigTasks
        ''' array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigTasksOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigTasksOBJ(ByVal ConfigID As Integer) As ConfigTasks()
            Dim results() As Object = Me.Invoke("GetConfigTasksOBJ", New Object() {ConfigID})
            ' A nil or empty reply comes through as whatever the serializer produced. Callers
            ' should check for Nothing before looping over the array.
            Return CType(results(0),ConfigTasks())
        End Function
        
        Public Function BeginGetConfigTasksOBJ(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigTasksOBJ", New Object() {ConfigID}, callback, asyncState)
        End Function
        
        Public Function EndGetConfigTasksOBJ(ByVal asyncResult As System.IAsyncResult) As ConfigTasks()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ConfigTasks())
        End Function
        
        ''' <summary>
        ''' Looks up one task by IDConfigTasks and returns it as a DataSet. GetSingleConfigTasksOBJ
        ''' returns the same lookup as a ConfigTasks object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigTasksDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleConfigTasksDS(ByVal IDConfigTasks As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetSingleConfigTasksDS", New Object() {IDConfigTasks})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetSingleConfigTasksDS(ByVal IDConfigTasks As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigTasksDS", New Object() {IDConfigTasks}, callback, asyncState)
        End Function
        
        Public Function EndGetSingleConfigTasksDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The return attribute names the reply element ConfigTasks and marks it nullable. A nil
        ''' element in the reply therefore deserializes to Nothing instead of failing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigTasksOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleConfigTasksOBJ(ByVal IDConfigTasks As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigTasks", IsNullable:=true)> ConfigTasks
            Dim results() As Object = Me.Invoke("GetSingleConfigTasksOBJ", New Object() {IDConfigTasks})
            ' Can return Nothing when the service sends nil, so callers must test the result
            ' before using its members.
            Return CType(results(0),ConfigTasks)
        End Function
        
        ''' <summary>
        ''' Uses the same operation name string, so the return-element mapping from
        ''' GetSingleConfigTasksOBJ also applies to the asynchronous reply.
        ''' </summary>
        Public Function BeginGetSingleConfigTasksOBJ(ByVal IDConfigTasks As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigTasksOBJ", New Object() {IDConfigTasks}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Like the synchronous form, this can yield Nothing, because it unpacks the same nullable
        ''' reply element.
        ''' </summary>
        Public Function EndGetSingleConfigTasksOBJ(ByVal asyncResult As System.IAsyncResult) As ConfigTasks
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ConfigTasks)
        End Function
        
        ''' <summary>
        ''' The remaining operations act on dependency records and follow the same pattern as the
        ''' task operations above. This one sends only the key and returns the service's Boolean
        ''' answer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigDepend", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteConfigDepend(ByVal IDConfigDepend As Integer) As Boolean
            ' If the service reports a fault, Invoke throws instead of returning, so a False
            ' result means the service itself answered False.
            Dim results() As Object = Me.Invoke("DeleteConfigDepend", New Object() {IDConfigDepend})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginDeleteConfigDepend(ByVal IDConfigDepend As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteConfigDepend", New Object() {IDConfigDepend}, callback, asyncState)
        End Function
        
        Public Function EndDeleteConfigDepend(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Creates a dependency from nine scalar values. The version is sent as three separate
        ''' integers, cMajor, cMinor and cRev, rather than as one string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigDepend", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddConfigDepend(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal Description As String, ByVal Notes As String) As Integer
            ' Argument order must match the parameter list above. cMajor, cMinor and cRev are all
            ' Integer, so a mix-up between them would not be caught at compile time.
            Dim results() As Object = Me.Invoke("AddConfigDepend", New Object() {ConfigID, Title, Name, qpGUID, cMajor, cMinor, cRev, Description, Notes})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The parameter list matches AddConfigDepend with the callback and state added at the end.
        ''' Update both when the service changes.
        ''' </summary>
        Public Function BeginAddConfigDepend(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal Description As String, ByVal Notes As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddConfigDepend", New Object() {ConfigID, Title, Name, qpGUID, cMajor, cMinor, cRev, Description, Notes}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the integer from index 0 of the reply unchanged.
        ''' </summary>
        Public Function EndAddConfigDepend(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' This is the array save for dependencies and mirrors SaveAllConfigTasks. It returns an
        ''' integer, and the caller's array is replaced by the one in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigDepend", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllConfigDepend(ByRef objConfigDepend() As ConfigDepend) As Integer
            Dim results() As Object = Me.Invoke("SaveAllConfigDepend", New Object() {objConfigDepend})
            ' Index 1 holds the ConfigDepend array sent back by the service. The cast throws if
            ' the reply holds some other type at that position.
            objConfigDepend = CType(results(1),ConfigDepend())
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The array goes out ByVal. EndSaveAllConfigDepend is the only place the updated array
        ''' reaches the caller.
        ''' </summary>
        Public Function BeginSaveAllConfigDepend(ByVal objConfigDepend() As ConfigDepend, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllConfigDepend", New Object() {objConfigDepend}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The IAsyncResult must come from BeginSaveAllConfigDepend. The reply is unpacked as
        ''' [integer, ConfigDepend array].
        ''' </summary>
        Public Function EndSaveAllConfigDepend(ByVal asyncResult As System.IAsyncResult, ByRef objConfigDepend() As ConfigDepend) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            objConfigDepend = CType(results(1),ConfigDepend())
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' This is the single-record save for dependencies, with the same nullable element handling
        ''' as SaveConfigTasks.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigDepend", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveConfigDepend(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef ConfigDepend As ConfigDepend) As Integer
            Dim results() As Object = Me.Invoke("SaveConfigDepend", New Object() {ConfigDepend})
            ' The caller's record is replaced by the reply, and becomes Nothing if the service
            ' answers with nil.
            ConfigDepend = CType(results(1),ConfigDepend)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Pair this with EndSaveConfigDepend to get the updated record back.
        ''' </summary>
        Public Function BeginSaveConfigDepend(ByVal ConfigDepend As ConfigDepend, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveConfigDepend", New Object() {ConfigDepend}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The ByRef parameter is filled from results(1) once the asynchronous call completes.
        ''' </summary>
        Public Function EndSaveConfigDepend(ByVal asyncResult As System.IAsyncResult, ByRef ConfigDepend As ConfigDepend) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ConfigDepend = CType(results(1),ConfigDepend)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Updates a dependency by key. The ten scalar values mirror AddConfigDepend, with
        ''' IDConfigDepend first.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigDepend", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateConfigDepend(ByVal IDConfigDepend As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal Description As String, ByVal Notes As String) As Boolean
            ' Positional order matters here as it does in AddConfigDepend. IDConfigDepend must
            ' stay first so that it lines up with the first parameter.
            Dim results() As Object = Me.Invoke("UpdateConfigDepend", New Object() {IDConfigDepend, ConfigID, Title, Name, qpGUID, cMajor, cMinor, cRev, Description, Notes})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Keep this parameter list in step with UpdateConfigDepend.
        ''' </summary>
        Public Function BeginUpdateConfigDepend(ByVal IDConfigDepend As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal qpGUID As String, ByVal cMajor As Integer, ByVal cMinor As Integer, ByVal cRev As Integer, ByVal Description As String, ByVal Notes As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateConfigDepend", New Object() {IDConfigDepend, ConfigID, Title, Name, qpGUID, cMajor, cMinor, cRev, Description, Notes}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Only the Boolean at index 0 is read, because the operation passes nothing back by
        ''' reference.
        ''' </summary>
        Public Function EndUpdateConfigDepend(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Sends only the key of the dependency to copy. The integer in the reply is returned
        ''' without any interpretation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigDepend", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyConfigDepend(ByVal IDConfigDepend As Integer) As Integer
            Dim results() As Object = Me.Invoke("CopyConfigDepend", New Object() {IDConfigDepend})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The callback and state are forwarded to BeginInvoke untouched.
        ''' </summary>
        Public Function BeginCopyConfigDepend(ByVal IDConfigDepend As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyConfigDepend", New Object() {IDConfigDepend}, callback, asyncState)
        End Function
        
        Public Function EndCopyConfigDepend(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Lists the dependencies for a ConfigID as a DataSet. GetConfigDependOBJ takes the same
        ''' key and returns typed objects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigDependDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigDependDS(ByVal ConfigID As Integer) As System.Data.DataSet
            ' The DataSet is built from the reply XML and is not connected to any server-side
            ' data.
            Dim results() As Object = Me.Invoke("GetConfigDependDS", New Object() {ConfigID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetConfigDependDS(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigDependDS", New Object() {ConfigID}, callback, asyncState)
        End Function
        
        Public Function EndGetConfigDependDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' This is the object form of GetConfigDependDS, returning a ConfigDepend array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigDependOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigDependOBJ(ByVal ConfigID As Integer) As ConfigDepend()
            Dim results() As Object = Me.Invoke("GetConfigDependOBJ", New Object() {ConfigID})
            ' Callers should allow for Nothing here before using the array.
            Return CType(results(0),ConfigDepend())
        End Function
        
        Public Function BeginGetConfigDependOBJ(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigDependOBJ", New Object() {ConfigID}, callback, asyncState)
        End Function
        
        Public Function EndGetConfigDependOBJ(ByVal asyncResult As System.IAsyncResult) As ConfigDepend()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ConfigDepend())
        End Function
        
        ''' <summary>
        ''' Fetches a single dependency by IDConfigDepend as a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigDependDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleConfigDependDS(ByVal IDConfigDepend As Integer) As System.Data.DataSet
            ' The key is the dependency's own ID, not a ConfigID, so passing a ConfigID here would
            ' look up an unrelated record.
            Dim results() As Object = Me.Invoke("GetSingleConfigDependDS", New Object() {IDConfigDepend})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetSingleConfigDependDS(ByVal IDConfigDepend As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigDependDS", New Object() {IDConfigDepend}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Finishes the call started by BeginGetSingleConfigDependDS. Service faults are rethrown
        ''' from EndInvoke at this point.
        ''' </summary>
        Public Function EndGetSingleConfigDependDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
    End Class
    
End Namespace
