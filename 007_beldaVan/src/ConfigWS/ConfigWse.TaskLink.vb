' Client calls for the configuration web service's table, task-link and task operations, each
' offered as a blocking method plus a Begin/End asynchronous pair. Every call packs its arguments
' into an object array in parameter order. It hands that array and the operation name to the WSE 2
' WebServicesClientProtocol base, which builds a document/literal wrapped SOAP request and returns
' the response parts as an object array. Element 0 of that array is the return value; for the two
' save operations, element 1 carries the ByRef object back and overwrites the caller's variable.
' Each Begin method reuses its synchronous twin's operation name, and each End method must receive
' the IAsyncResult from the matching Begin call.
Imports System.Xml.Serialization
Imports System.ComponentModel

Imports System.Web.Services
Imports System.Web.Services.Protocols


Imports beldaVan.Transport

Namespace ConfigWS
    Partial Public Class ConfigWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol


        ''' <summary>
        ''' Asks the server to copy the config-tables record with this ID and returns the Integer
        ''' the service sends back. The attribute fixes the SOAP action and the request and response
        ''' namespaces, so they must stay in step with the service contract or the server will not
        ''' recognise the message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigTables", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopyConfigTables(ByVal IDConfigTables As Integer) As Integer
            ' The string must equal this method's own name, because the base class looks that name
            ' up on the proxy type to find the SOAP attribute and parameter metadata used to build
            ' the request.
            Dim results() As Object = Me.Invoke("CopyConfigTables", New Object() {IDConfigTables})
            ' Invoke raises a SoapException when the server answers with a fault, so reaching this
            ' line means a response was parsed; CType then unboxes the first part as the integer
            ' result.
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Starts the same request without blocking the caller; the callback runs when the response
        ''' arrives, and asyncState rides along untouched on the returned IAsyncResult.
        ''' </summary>
        Public Function BeginCopyConfigTables(ByVal IDConfigTables As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Passing the synchronous method's name makes the base class build the request from
            ' that method's attribute, so the message on the wire is identical to the blocking
            ' call's.
            Return Me.BeginInvoke("CopyConfigTables", New Object() {IDConfigTables}, callback, asyncState)
        End Function

        Public Function EndCopyConfigTables(ByVal asyncResult As System.IAsyncResult) As Integer
            ' EndInvoke waits if the call has not finished yet, and any fault or transport error
            ' from the request is raised here rather than in the Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Fetches the config tables for one ConfigID as an ADO.NET DataSet, which travels as
        ''' schema plus data and is rebuilt on the client.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigTablesDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetConfigTablesDS(ByVal ConfigID As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetConfigTablesDS", New Object() {ConfigID})
            ' CType passes Nothing through unchanged for a reference type, so an empty result
            ' reaches the caller as Nothing rather than raising an error here.
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Async form of GetConfigTablesDS; the DataSet is only available through
        ''' EndGetConfigTablesDS.
        ''' </summary>
        Public Function BeginGetConfigTablesDS(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigTablesDS", New Object() {ConfigID}, callback, asyncState)
        End Function

        Public Function EndGetConfigTablesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Same lookup as GetConfigTablesDS, but the XML is deserialized into an array of
        ''' ConfigTables transport objects. Response elements with no matching member are dropped,
        ''' and members with no element keep their defaults.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigTablesOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetConfigTablesOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigTables()
            Dim results() As Object = Me.Invoke("GetConfigTablesOBJ", New Object() {ConfigID})
            ' The cast expects the whole array in the first response part; an empty result gives
            ' Nothing or a zero-length array, depending on what the service sends.
            Return CType(results(0), beldaVan.Transport.ConfigTables())
        End Function

        ''' <summary>
        ''' Async form of GetConfigTablesOBJ; call EndGetConfigTablesOBJ with the returned
        ''' IAsyncResult to get the array.
        ''' </summary>
        Public Function BeginGetConfigTablesOBJ(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigTablesOBJ", New Object() {ConfigID}, callback, asyncState)
        End Function

        Public Function EndGetConfigTablesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigTables()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.ConfigTables())
        End Function

        ''' <summary>
        ''' Fetches one config-tables row by its own ID rather than by ConfigID, returned as a
        ''' DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigTablesDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleConfigTablesDS(ByVal IDConfigTables As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetSingleConfigTablesDS", New Object() {IDConfigTables})
            Return CType(results(0), System.Data.DataSet)
        End Function

        Public Function BeginGetSingleConfigTablesDS(ByVal IDConfigTables As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigTablesDS", New Object() {IDConfigTables}, callback, asyncState)
        End Function

        Public Function EndGetSingleConfigTablesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The return element is declared nullable, so the service may send an explicit nil
        ''' ConfigTables element, which arrives at the caller as Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigTablesOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleConfigTablesOBJ(ByVal IDConfigTables As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigTables", IsNullable:=True)> beldaVan.Transport.ConfigTables
            Dim results() As Object = Me.Invoke("GetSingleConfigTablesOBJ", New Object() {IDConfigTables})
            Return CType(results(0), beldaVan.Transport.ConfigTables)
        End Function

        ''' <summary>
        ''' Async form of GetSingleConfigTablesOBJ; the same nullable rule applies to the value
        ''' returned by the End method.
        ''' </summary>
        Public Function BeginGetSingleConfigTablesOBJ(ByVal IDConfigTables As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigTablesOBJ", New Object() {IDConfigTables}, callback, asyncState)
        End Function

        Public Function EndGetSingleConfigTablesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigTables
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.ConfigTables)
        End Function

        ''' <summary>
        ''' Deletes one task link by ID and returns the Boolean the service reports; false comes
        ''' from the server, while a fault raises an exception instead.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigTaskLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteConfigTaskLink(ByVal IDConfigTaskLink As Integer) As Boolean
            Dim results() As Object = Me.Invoke("DeleteConfigTaskLink", New Object() {IDConfigTaskLink})
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Async form of DeleteConfigTaskLink; the Boolean outcome is read in
        ''' EndDeleteConfigTaskLink.
        ''' </summary>
        Public Function BeginDeleteConfigTaskLink(ByVal IDConfigTaskLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteConfigTaskLink", New Object() {IDConfigTaskLink}, callback, asyncState)
        End Function

        Public Function EndDeleteConfigTaskLink(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Creates a task link from eight separate values and returns the Integer the service sends
        ''' back. Force and Enable go over the wire as integers, not booleans, and LastExecution is
        ''' serialized as an XML dateTime.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigTaskLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AddConfigTaskLink(ByVal PortalID As Integer, ByVal ParentTaskID As Integer, ByVal ConfigTasksID As Integer, ByVal Title As String, ByVal Force As Integer, ByVal LastExecution As Date, ByVal Enable As Integer, ByVal TimeInterval As String) As Integer
            ' Values are bound to the declared parameters by position, so this array must list
            ' them in the same order as the signature; swapping two Integer fields would still
            ' compile but would send the wrong data.
            Dim results() As Object = Me.Invoke("AddConfigTaskLink", New Object() {PortalID, ParentTaskID, ConfigTasksID, Title, Force, LastExecution, Enable, TimeInterval})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' The async form takes the same eight values, and they must be in the same order in the
        ''' array below.
        ''' </summary>
        Public Function BeginAddConfigTaskLink(ByVal PortalID As Integer, ByVal ParentTaskID As Integer, ByVal ConfigTasksID As Integer, ByVal Title As String, ByVal Force As Integer, ByVal LastExecution As Date, ByVal Enable As Integer, ByVal TimeInterval As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddConfigTaskLink", New Object() {PortalID, ParentTaskID, ConfigTasksID, Title, Force, LastExecution, Enable, TimeInterval}, callback, asyncState)
        End Function

        Public Function EndAddConfigTaskLink(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Saves a whole array of task links. The service echoes the array back as an out part, so
        ''' after the call the caller's variable refers to the server's copy, not the one that was
        ''' passed in.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigTaskLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveAllConfigTaskLink(ByRef objConfigTaskLink() As beldaVan.Transport.ConfigTaskLink) As Integer
            Dim results() As Object = Me.Invoke("SaveAllConfigTaskLink", New Object() {objConfigTaskLink})
            ' results(1) is the echoed ByRef parameter; assigning it replaces the caller's array
            ' reference, so any other variable still holding the old array does not see values set
            ' by the server.
            objConfigTaskLink = CType(results(1), beldaVan.Transport.ConfigTaskLink())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' The Begin form takes the array ByVal because nothing has come back yet; the updated
        ''' array can only be obtained through EndSaveAllConfigTaskLink's ByRef parameter.
        ''' </summary>
        Public Function BeginSaveAllConfigTaskLink(ByVal objConfigTaskLink() As beldaVan.Transport.ConfigTaskLink, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveAllConfigTaskLink", New Object() {objConfigTaskLink}, callback, asyncState)
        End Function

        ''' <summary>
        ''' The caller must pass a variable to receive the echoed array; it is overwritten even if
        ''' the caller only wants the Integer result.
        ''' </summary>
        Public Function EndSaveAllConfigTaskLink(ByVal asyncResult As System.IAsyncResult, ByRef objConfigTaskLink() As beldaVan.Transport.ConfigTaskLink) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            objConfigTaskLink = CType(results(1), beldaVan.Transport.ConfigTaskLink())
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Saves a single task link. Marking the parameter nullable means Nothing is sent as an
        ''' explicit nil element rather than being left out of the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigTaskLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SaveConfigTaskLink(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef ConfigTaskLink As beldaVan.Transport.ConfigTaskLink) As Integer
            Dim results() As Object = Me.Invoke("SaveConfigTaskLink", New Object() {ConfigTaskLink})
            ' Like the array save, this replaces the caller's object with the deserialized one
            ' from the response, so fields the server filled in are visible only on the new
            ' reference.
            ConfigTaskLink = CType(results(1), beldaVan.Transport.ConfigTaskLink)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' The async form sends the object ByVal; the server's version comes back only through
        ''' EndSaveConfigTaskLink.
        ''' </summary>
        Public Function BeginSaveConfigTaskLink(ByVal ConfigTaskLink As beldaVan.Transport.ConfigTaskLink, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SaveConfigTaskLink", New Object() {ConfigTaskLink}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Overwrites the ByRef argument with response part 1 before returning part 0 as the
        ''' Integer result.
        ''' </summary>
        Public Function EndSaveConfigTaskLink(ByVal asyncResult As System.IAsyncResult, ByRef ConfigTaskLink As beldaVan.Transport.ConfigTaskLink) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ConfigTaskLink = CType(results(1), beldaVan.Transport.ConfigTaskLink)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Updates an existing task link identified by IDConfigTaskLink, using the same field set
        ''' as AddConfigTaskLink plus that leading ID, and returns the service's Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigTaskLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateConfigTaskLink(ByVal IDConfigTaskLink As Integer, ByVal PortalID As Integer, ByVal ParentTaskID As Integer, ByVal ConfigTasksID As Integer, ByVal Title As String, ByVal Force As Integer, ByVal LastExecution As Date, ByVal Enable As Integer, ByVal TimeInterval As String) As Boolean
            ' The ID must stay first, followed by the fields in Add order, because values are
            ' bound to parameters by position.
            Dim results() As Object = Me.Invoke("UpdateConfigTaskLink", New Object() {IDConfigTaskLink, PortalID, ParentTaskID, ConfigTasksID, Title, Force, LastExecution, Enable, TimeInterval})
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' The async form takes the same nine values in the same order.
        ''' </summary>
        Public Function BeginUpdateConfigTaskLink(ByVal IDConfigTaskLink As Integer, ByVal PortalID As Integer, ByVal ParentTaskID As Integer, ByVal ConfigTasksID As Integer, ByVal Title As String, ByVal Force As Integer, ByVal LastExecution As Date, ByVal Enable As Integer, ByVal TimeInterval As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateConfigTaskLink", New Object() {IDConfigTaskLink, PortalID, ParentTaskID, ConfigTasksID, Title, Force, LastExecution, Enable, TimeInterval}, callback, asyncState)
        End Function

        Public Function EndUpdateConfigTaskLink(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Asks the server to copy one task link and returns the Integer the service sends back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigTaskLink", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopyConfigTaskLink(ByVal IDConfigTaskLink As Integer) As Integer
            Dim results() As Object = Me.Invoke("CopyConfigTaskLink", New Object() {IDConfigTaskLink})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Async form of CopyConfigTaskLink; the Integer is read in EndCopyConfigTaskLink.
        ''' </summary>
        Public Function BeginCopyConfigTaskLink(ByVal IDConfigTaskLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CopyConfigTaskLink", New Object() {IDConfigTaskLink}, callback, asyncState)
        End Function

        Public Function EndCopyConfigTaskLink(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Fetches every task link as a DataSet; the operation takes no arguments.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigTaskLinkDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetConfigTaskLinkDS() As System.Data.DataSet
            ' New Object(-1) {} is a zero-length array (its upper bound is -1), so the request
            ' wrapper element carries no parameter children.
            Dim results() As Object = Me.Invoke("GetConfigTaskLinkDS", New Object(-1) {})
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The async form also sends an empty argument array and passes only the callback and state
        ''' through.
        ''' </summary>
        Public Function BeginGetConfigTaskLinkDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigTaskLinkDS", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndGetConfigTaskLinkDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Fetches every task link as an array of ConfigTaskLink transport objects instead of a
        ''' DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigTaskLinkOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetConfigTaskLinkOBJ() As beldaVan.Transport.ConfigTaskLink()
            Dim results() As Object = Me.Invoke("GetConfigTaskLinkOBJ", New Object(-1) {})
            ' The first response part holds the whole array; an empty result reaches the caller as
            ' Nothing or a zero-length array, depending on what the service sends.
            Return CType(results(0), beldaVan.Transport.ConfigTaskLink())
        End Function

        Public Function BeginGetConfigTaskLinkOBJ(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConfigTaskLinkOBJ", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndGetConfigTaskLinkOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigTaskLink()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.ConfigTaskLink())
        End Function

        ''' <summary>
        ''' Fetches one task link by ID as a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigTaskLinkDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleConfigTaskLinkDS(ByVal IDConfigTaskLink As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetSingleConfigTaskLinkDS", New Object() {IDConfigTaskLink})
            Return CType(results(0), System.Data.DataSet)
        End Function

        Public Function BeginGetSingleConfigTaskLinkDS(ByVal IDConfigTaskLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigTaskLinkDS", New Object() {IDConfigTaskLink}, callback, asyncState)
        End Function

        Public Function EndGetSingleConfigTaskLinkDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Fetches one task link by ID as an object; the nullable return lets the service answer
        ''' with a nil ConfigTaskLink element, which becomes Nothing here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigTaskLinkOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSingleConfigTaskLinkOBJ(ByVal IDConfigTaskLink As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigTaskLink", IsNullable:=True)> beldaVan.Transport.ConfigTaskLink
            Dim results() As Object = Me.Invoke("GetSingleConfigTaskLinkOBJ", New Object() {IDConfigTaskLink})
            Return CType(results(0), beldaVan.Transport.ConfigTaskLink)
        End Function

        ''' <summary>
        ''' Async form of GetSingleConfigTaskLinkOBJ; callers should still check the End result for
        ''' Nothing.
        ''' </summary>
        Public Function BeginGetSingleConfigTaskLinkOBJ(ByVal IDConfigTaskLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSingleConfigTaskLinkOBJ", New Object() {IDConfigTaskLink}, callback, asyncState)
        End Function

        Public Function EndGetSingleConfigTaskLinkOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigTaskLink
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), beldaVan.Transport.ConfigTaskLink)
        End Function

        ''' <summary>
        ''' Deletes a task definition by ID and returns the service's Boolean outcome.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigTasks", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteConfigTasks(ByVal IDConfigTasks As Integer) As Boolean
            Dim results() As Object = Me.Invoke("DeleteConfigTasks", New Object() {IDConfigTasks})
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Async form of DeleteConfigTasks; the Boolean is read in EndDeleteConfigTasks.
        ''' </summary>
        Public Function BeginDeleteConfigTasks(ByVal IDConfigTasks As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteConfigTasks", New Object() {IDConfigTasks}, callback, asyncState)
        End Function

        Public Function EndDeleteConfigTasks(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' Creates a task definition from fifteen values and returns the Integer the service sends
        ''' back. IgnoreDB is sent as an XML boolean, while Enable and taskType are sent as
        ''' integers.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigTasks", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AddConfigTasks(ByVal ConfigID As Integer, ByVal Title As String, ByVal TaskID As Integer, ByVal TimeInterval As String, ByVal taskGUID As String, ByVal Description As String, ByVal AssemblyName As String, ByVal taskVersion As String, ByVal Culture As String, ByVal PubKeyToken As String, ByVal ClassName As String, ByVal taskType As Integer, ByVal IgnoreDB As Boolean, ByVal Enable As Integer, ByVal ConfigFileID As Integer) As Integer
            ' Fifteen values are matched to parameters by position, so any change to the signature
            ' needs the same change in this array and in the Begin form's array.
            Dim results() As Object = Me.Invoke("AddConfigTasks", New Object() {ConfigID, Title, TaskID, TimeInterval, taskGUID, Description, AssemblyName, taskVersion, Culture, PubKeyToken, ClassName, taskType, IgnoreDB, Enable, ConfigFileID})
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' The async form must list the same fifteen values in the same order as the synchronous
        ''' call.
        ''' </summary>
        Public Function BeginAddConfigTasks(ByVal ConfigID As Integer, ByVal Title As String, ByVal TaskID As Integer, ByVal TimeInterval As String, ByVal taskGUID As String, ByVal Description As String, ByVal AssemblyName As String, ByVal taskVersion As String, ByVal Culture As String, ByVal PubKeyToken As String, ByVal ClassName As String, ByVal taskType As Integer, ByVal IgnoreDB As Boolean, ByVal Enable As Integer, ByVal ConfigFileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddConfigTasks", New Object() {ConfigID, Title, TaskID, TimeInterval, taskGUID, Description, AssemblyName, taskVersion, Culture, PubKeyToken, ClassName, taskType, IgnoreDB, Enable, ConfigFileID}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the Integer from the completed AddConfigTasks call; any server fault is raised
        ''' here.
        ''' </summary>
        Public Function EndAddConfigTasks(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function

    End Class
End Namespace
