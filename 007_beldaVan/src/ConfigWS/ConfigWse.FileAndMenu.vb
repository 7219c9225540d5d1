Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports Microsoft.Web.Services2

Namespace ConfigWS
    
    Partial Public Class ConfigWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigFile", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveConfigFile(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef ConfigFile As beldaVan.Transport.ConfigFile) As Integer
            ' Invoke serializes this array into a SOAP request for the web method named by the
            ' string, then blocks until the reply arrives and returns the reply's values as an
            ' object array. The string must match this method's own name. The proxy uses that name
            ' to find the SoapDocumentMethod attribute above and build the request from it, so
            ' renaming the method without changing the string breaks the call.
            Dim results() As Object = Me.Invoke("SaveConfigFile", New Object() {ConfigFile})
            ' The reply array holds the function result first, then each ByRef parameter in
            ' declaration order, so index 1 is the server's copy of ConfigFile. The caller's
            ' variable is replaced with that newly deserialized object rather than having its
            ' fields updated, so any other reference to the old object still sees the values from
            ' before the call.
            ConfigFile = CType(results(1),beldaVan.Transport.ConfigFile)
            ' Index 0 is the service's integer result. A SOAP fault or transport failure is thrown
            ' out of Invoke before this line, so reaching it means the call completed.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginSaveConfigFile(ByVal ConfigFile As beldaVan.Transport.ConfigFile, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking. ConfigFile is ByVal here because the
            ' server's returned copy can only be collected through EndSaveConfigFile. The string
            ' must still be SaveConfigFile, because the asynchronous path reuses the synchronous
            ' method's SOAP metadata.
            Return Me.BeginInvoke("SaveConfigFile", New Object() {ConfigFile}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSaveConfigFile(ByVal asyncResult As System.IAsyncResult, ByRef ConfigFile As beldaVan.Transport.ConfigFile) As Integer
            ' EndInvoke waits for the request started by BeginSaveConfigFile if it is still
            ' running, and rethrows any fault or transport error here. Pass the IAsyncResult from
            ' that Begin call so that the reply layout matches the reads below.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The layout is the same as in the synchronous path: element 1 is the server's
            ' ConfigFile, handed back through the ByRef parameter. A caller who passes a throwaway
            ' variable loses whatever the server changed.
            ConfigFile = CType(results(1),beldaVan.Transport.ConfigFile)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigFile", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateConfigFile(ByVal IDConfigFile As Integer, ByVal ConfigID As Integer, ByVal FileTitle As String, ByVal FileName As String, ByVal FileSize As Integer, ByVal FileDate As Date, ByVal FileMajor As Integer, ByVal FileMinor As Integer, ByVal Description As String, ByVal FilePath As String, ByVal FileStatus As Integer, ByVal FileMD5 As String, ByVal ConfigFileID As Integer, ByVal FileRev As Integer, ByVal FileBuild As Integer, ByVal FileIgnore As Boolean, ByVal Release As Integer) As Boolean
            ' The seventeen values must sit in the array in exactly the order of the method's
            ' parameters. The serializer pairs array positions with the parameter elements of the
            ' request, so reordering one list without the other sends values under the wrong
            ' element names, silently when the types agree.
            Dim results() As Object = Me.Invoke("UpdateConfigFile", New Object() {IDConfigFile, ConfigID, FileTitle, FileName, FileSize, FileDate, FileMajor, FileMinor, Description, FilePath, FileStatus, FileMD5, ConfigFileID, FileRev, FileBuild, FileIgnore, Release})
            ' Every argument is ByVal, so unlike SaveConfigFile the reply has nothing at index 1
            ' and nothing is written back to the caller; only the Boolean is read.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginUpdateConfigFile(ByVal IDConfigFile As Integer, ByVal ConfigID As Integer, ByVal FileTitle As String, ByVal FileName As String, ByVal FileSize As Integer, ByVal FileDate As Date, ByVal FileMajor As Integer, ByVal FileMinor As Integer, ByVal Description As String, ByVal FilePath As String, ByVal FileStatus As Integer, ByVal FileMD5 As String, ByVal ConfigFileID As Integer, ByVal FileRev As Integer, ByVal FileBuild As Integer, ByVal FileIgnore As Boolean, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Takes the UpdateConfigFile arguments followed by the callback and caller state. The
            ' callback runs when the reply arrives, and asyncState comes back through
            ' IAsyncResult.AsyncState so that one callback can tell several pending calls apart.
            Return Me.BeginInvoke("UpdateConfigFile", New Object() {IDConfigFile, ConfigID, FileTitle, FileName, FileSize, FileDate, FileMajor, FileMinor, Description, FilePath, FileStatus, FileMD5, ConfigFileID, FileRev, FileBuild, FileIgnore, Release}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUpdateConfigFile(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Pair this only with the IAsyncResult from BeginUpdateConfigFile. An IAsyncResult
            ' from another Begin method would make the cast below read an unrelated reply value.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigFile", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyConfigFile(ByVal IDConfigFile As Integer) As Integer
            ' Sends only the id of the source record, and the integer reply is returned unchecked.
            ' Telling success from failure in that number is left to the caller.
            Dim results() As Object = Me.Invoke("CopyConfigFile", New Object() {IDConfigFile})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginCopyConfigFile(ByVal IDConfigFile As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of CopyConfigFile with the same single-id payload. Collect the
            ' result with EndCopyConfigFile.
            Return Me.BeginInvoke("CopyConfigFile", New Object() {IDConfigFile}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCopyConfigFile(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Element 0 is the same integer the synchronous CopyConfigFile returns.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigFileDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigFileDS(ByVal ConfigID As Integer) As System.Data.DataSet
            ' Takes the parent ConfigID and returns every matching file row as a DataSet. The
            ' DataSet is rebuilt on the client from the reply, so edits to it stay local until
            ' sent back through a call such as UpdateConfigFile.
            Dim results() As Object = Me.Invoke("GetConfigFileDS", New Object() {ConfigID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetConfigFileDS(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of GetConfigFileDS. The DataSet becomes available only when
            ' EndGetConfigFileDS is called.
            Return Me.BeginInvoke("GetConfigFileDS", New Object() {ConfigID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetConfigFileDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' This is the same cast as the synchronous method, so both paths hand back the same
            ' kind of DataSet.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigFileOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigFileOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigFile()
            ' Runs the same lookup by ConfigID as GetConfigFileDS, but the reply is deserialized
            ' into a typed ConfigFile array instead of a DataSet.
            Dim results() As Object = Me.Invoke("GetConfigFileOBJ", New Object() {ConfigID})
            ' The serializer builds the array type declared as this method's return type, so the
            ' cast matches. CType of Nothing to an array type yields Nothing, so a reply without
            ' the array reaches the caller as Nothing rather than as an empty array; check for it
            ' before looping.
            Return CType(results(0),beldaVan.Transport.ConfigFile())
        End Function
        
        '''<remarks/>
        Public Function BeginGetConfigFileOBJ(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of GetConfigFileOBJ. The array is read out in
            ' EndGetConfigFileOBJ.
            Return Me.BeginInvoke("GetConfigFileOBJ", New Object() {ConfigID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetConfigFileOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigFile()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The same Nothing-versus-empty rule applies here as in GetConfigFileOBJ.
            Return CType(results(0),beldaVan.Transport.ConfigFile())
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigFileDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleConfigFileDS(ByVal IDConfigFile As Integer) As System.Data.DataSet
            ' Keys on one record's own IDConfigFile, unlike GetConfigFileDS, which takes the
            ' parent ConfigID and can return many rows.
            Dim results() As Object = Me.Invoke("GetSingleConfigFileDS", New Object() {IDConfigFile})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetSingleConfigFileDS(ByVal IDConfigFile As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of GetSingleConfigFileDS, keyed by the same record id.
            Return Me.BeginInvoke("GetSingleConfigFileDS", New Object() {IDConfigFile}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetSingleConfigFileDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigFileOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleConfigFileOBJ(ByVal IDConfigFile As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigFile", IsNullable:=true)> beldaVan.Transport.ConfigFile
            ' The XmlElement attribute on the return type names the reply element ConfigFile and
            ' lets it be nil. A nil reply therefore comes back as Nothing instead of raising an
            ' error, and callers must test for Nothing before using the result.
            Dim results() As Object = Me.Invoke("GetSingleConfigFileOBJ", New Object() {IDConfigFile})
            Return CType(results(0),beldaVan.Transport.ConfigFile)
        End Function
        
        '''<remarks/>
        Public Function BeginGetSingleConfigFileOBJ(ByVal IDConfigFile As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of GetSingleConfigFileOBJ. It shares the synchronous method's
            ' attribute, so the nil handling is the same.
            Return Me.BeginInvoke("GetSingleConfigFileOBJ", New Object() {IDConfigFile}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetSingleConfigFileOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigFile
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' This can be Nothing for the same reason as in GetSingleConfigFileOBJ.
            Return CType(results(0),beldaVan.Transport.ConfigFile)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigMenu", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteConfigMenu(ByVal IDConfigMenu As Integer) As Boolean
            ' Only the Boolean from the service is returned. No client-side object or list is
            ' touched, so menus already fetched with GetConfigMenuOBJ or GetConfigMenuDS still
            ' contain this entry until they are fetched again.
            Dim results() As Object = Me.Invoke("DeleteConfigMenu", New Object() {IDConfigMenu})
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginDeleteConfigMenu(ByVal IDConfigMenu As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of DeleteConfigMenu. The outcome is known only after
            ' EndDeleteConfigMenu returns.
            Return Me.BeginInvoke("DeleteConfigMenu", New Object() {IDConfigMenu}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndDeleteConfigMenu(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigMenu", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddConfigMenu(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal Name As String, ByVal GroupName As String, ByVal imgMenu As String, ByVal urlMenu As String, ByVal UserDataString As String, ByVal Description As String, ByVal Release As Integer, ByVal ConfigFileID As Integer) As Integer
            ' Takes separate fields rather than a ConfigMenu object. The list is
            ' UpdateConfigMenu's list without IDConfigMenu and in the same order, so keep the two
            ' in step when the service contract changes.
            Dim results() As Object = Me.Invoke("AddConfigMenu", New Object() {ConfigID, PortalID, Title, Name, GroupName, imgMenu, urlMenu, UserDataString, Description, Release, ConfigFileID})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginAddConfigMenu(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal Name As String, ByVal GroupName As String, ByVal imgMenu As String, ByVal urlMenu As String, ByVal UserDataString As String, ByVal Description As String, ByVal Release As Integer, ByVal ConfigFileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of AddConfigMenu. The array must follow the parameter order
            ' exactly as in the synchronous method.
            Return Me.BeginInvoke("AddConfigMenu", New Object() {ConfigID, PortalID, Title, Name, GroupName, imgMenu, urlMenu, UserDataString, Description, Release, ConfigFileID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndAddConfigMenu(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Element 0 is the same integer the synchronous AddConfigMenu returns.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigMenu", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAllConfigMenu(ByRef objConfigMenu() As beldaVan.Transport.ConfigMenu) As Integer
            ' The whole array goes out as one argument, so every menu in it travels in a single
            ' request and a single reply.
            Dim results() As Object = Me.Invoke("SaveAllConfigMenu", New Object() {objConfigMenu})
            ' Afterwards the caller's variable refers to a new array built from the reply at index
            ' 1, not the array that was passed in. References kept to the old array or its
            ' elements do not see the server's changes.
            objConfigMenu = CType(results(1),beldaVan.Transport.ConfigMenu())
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginSaveAllConfigMenu(ByVal objConfigMenu() As beldaVan.Transport.ConfigMenu, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The array is ByVal here, and the server's version can only be collected with
            ' EndSaveAllConfigMenu.
            Return Me.BeginInvoke("SaveAllConfigMenu", New Object() {objConfigMenu}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSaveAllConfigMenu(ByVal asyncResult As System.IAsyncResult, ByRef objConfigMenu() As beldaVan.Transport.ConfigMenu) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Replaces the caller's array exactly as the synchronous SaveAllConfigMenu does.
            objConfigMenu = CType(results(1),beldaVan.Transport.ConfigMenu())
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigMenu", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveConfigMenu(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef ConfigMenu As beldaVan.Transport.ConfigMenu) As Integer
            ' Single-item counterpart of SaveAllConfigMenu. Because of the IsNullable parameter
            ' attribute, a Nothing ConfigMenu is sent as an explicit nil element instead of being
            ' left out of the request.
            Dim results() As Object = Me.Invoke("SaveConfigMenu", New Object() {ConfigMenu})
            ' As with SaveConfigFile, the caller's ConfigMenu variable is replaced by the
            ' deserialized object from element 1.
            ConfigMenu = CType(results(1),beldaVan.Transport.ConfigMenu)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginSaveConfigMenu(ByVal ConfigMenu As beldaVan.Transport.ConfigMenu, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of SaveConfigMenu. The returned ConfigMenu arrives through the
            ' ByRef parameter of EndSaveConfigMenu.
            Return Me.BeginInvoke("SaveConfigMenu", New Object() {ConfigMenu}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSaveConfigMenu(ByVal asyncResult As System.IAsyncResult, ByRef ConfigMenu As beldaVan.Transport.ConfigMenu) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The ByRef parameter receives the server's object, so pass the variable that should
            ' hold the saved menu.
            ConfigMenu = CType(results(1),beldaVan.Transport.ConfigMenu)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigMenu", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateConfigMenu(ByVal IDConfigMenu As Integer, ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal Name As String, ByVal GroupName As String, ByVal imgMenu As String, ByVal urlMenu As String, ByVal UserDataString As String, ByVal Description As String, ByVal Release As Integer, ByVal ConfigFileID As Integer) As Boolean
            ' IDConfigMenu comes first, followed by the same eleven fields as AddConfigMenu in the
            ' same order. Several adjacent arguments share a type, so a misordered array would not
            ' fail at the cast.
            Dim results() As Object = Me.Invoke("UpdateConfigMenu", New Object() {IDConfigMenu, ConfigID, PortalID, Title, Name, GroupName, imgMenu, urlMenu, UserDataString, Description, Release, ConfigFileID})
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginUpdateConfigMenu(ByVal IDConfigMenu As Integer, ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal Name As String, ByVal GroupName As String, ByVal imgMenu As String, ByVal urlMenu As String, ByVal UserDataString As String, ByVal Description As String, ByVal Release As Integer, ByVal ConfigFileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of UpdateConfigMenu. The callback and state arguments come after
            ' the twelve data values.
            Return Me.BeginInvoke("UpdateConfigMenu", New Object() {IDConfigMenu, ConfigID, PortalID, Title, Name, GroupName, imgMenu, urlMenu, UserDataString, Description, Release, ConfigFileID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUpdateConfigMenu(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Element 0 is the Boolean the service returned; no other element is read.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/FlipConfigMenuRelease", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FlipConfigMenuRelease(ByVal IDConfigMenu As Integer) As Integer
            ' Only the menu id is sent. Whatever the service changes is not reflected in any
            ' ConfigMenu the caller already holds, so reload the menu to see its current fields.
            Dim results() As Object = Me.Invoke("FlipConfigMenuRelease", New Object() {IDConfigMenu})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginFlipConfigMenuRelease(ByVal IDConfigMenu As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of FlipConfigMenuRelease with the same id-only payload.
            Return Me.BeginInvoke("FlipConfigMenuRelease", New Object() {IDConfigMenu}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFlipConfigMenuRelease(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Element 0 is the integer the service returned, passed through unchanged.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigMenu", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CopyConfigMenu(ByVal IDConfigMenu As Integer) As Integer
            ' Sends only the id of the menu to copy and passes the integer reply through as-is.
            Dim results() As Object = Me.Invoke("CopyConfigMenu", New Object() {IDConfigMenu})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginCopyConfigMenu(ByVal IDConfigMenu As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of CopyConfigMenu. Read the result with EndCopyConfigMenu.
            Return Me.BeginInvoke("CopyConfigMenu", New Object() {IDConfigMenu}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCopyConfigMenu(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigMenuDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigMenuDS(ByVal ConfigID As Integer, ByVal PortalID As Integer) As System.Data.DataSet
            ' Filters menus by both ConfigID and PortalID, in that order. Both are integers, so
            ' swapping them in the array would still serialize and would query with the two values
            ' exchanged.
            Dim results() As Object = Me.Invoke("GetConfigMenuDS", New Object() {ConfigID, PortalID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetConfigMenuDS(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of GetConfigMenuDS. It needs the same two filters in the same
            ' order.
            Return Me.BeginInvoke("GetConfigMenuDS", New Object() {ConfigID, PortalID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetConfigMenuDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The same DataSet cast as the synchronous method.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigMenuOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConfigMenuOBJ(ByVal ConfigID As Integer, ByVal PortalID As Integer) As beldaVan.Transport.ConfigMenu()
            ' Array form of GetConfigMenuDS with the same two filters. It returns the ConfigMenu
            ' array type that SaveAllConfigMenu accepts, so a fetch, edit and save round trip can
            ' use these two calls.
            Dim results() As Object = Me.Invoke("GetConfigMenuOBJ", New Object() {ConfigID, PortalID})
            ' As with GetConfigFileOBJ, CType turns a missing reply array into Nothing rather than
            ' an empty array.
            Return CType(results(0),beldaVan.Transport.ConfigMenu())
        End Function
        
        '''<remarks/>
        Public Function BeginGetConfigMenuOBJ(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of GetConfigMenuOBJ. The array is read out in
            ' EndGetConfigMenuOBJ.
            Return Me.BeginInvoke("GetConfigMenuOBJ", New Object() {ConfigID, PortalID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetConfigMenuOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigMenu()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' This can be Nothing under the same rule as the synchronous GetConfigMenuOBJ.
            Return CType(results(0),beldaVan.Transport.ConfigMenu())
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigMenuDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleConfigMenuDS(ByVal IDConfigMenu As Integer) As System.Data.DataSet
            ' Looks up one menu by its own IDConfigMenu and returns it as a DataSet. That DataSet
            ' is a local copy, like those from the other DataSet methods.
            Dim results() As Object = Me.Invoke("GetSingleConfigMenuDS", New Object() {IDConfigMenu})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetSingleConfigMenuDS(ByVal IDConfigMenu As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of GetSingleConfigMenuDS. Its result is read from element 0 of
            ' EndInvoke's reply, just as in the synchronous method above.
            Return Me.BeginInvoke("GetSingleConfigMenuDS", New Object() {IDConfigMenu}, callback, asyncState)
        End Function
        
    End Class
    
End Namespace
