' A client-side SOAP proxy covering two record families, styles and tables, with the same
' operation set for each: delete, add, save one, save all, update and flip release. Styles also
' get copy and four lookups, returning either a DataSet or typed objects. Each operation comes as
' a synchronous method plus a Begin/End pair. The synchronous method carries the SOAP attribute,
' packs its arguments into an object array and calls the inherited Invoke. The Begin/End methods
' reuse the same operation name through BeginInvoke and EndInvoke. Replies arrive as an object
' array: slot 0 holds the return value, and for the Save operations slot 1 holds the echoed ByRef
' argument.
Namespace ConfigWS
#Region " Web Service "
Partial Class ConfigWse
	Inherits Microsoft.Web.Services2.WebServicesClientProtocol

	''' <summary>
	''' The attribute gives the SOAPAction and the request and response namespaces. Literal use with
	''' Wrapped style means the body is one element named after the operation, with one child per
	''' parameter. The Begin/End pair below has no attribute of its own and takes its binding from
	''' this synchronous method.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigStyles", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function DeleteConfigStyles(ByVal IDConfigStyles As Integer) As Boolean
		' The string passed to Invoke must match the name of a method carrying the SOAP attribute,
		' so renaming this method without changing the string makes the call fail. The array must
		' list values in the method's parameter order.
		Dim results() As Object = Me.Invoke("DeleteConfigStyles", New Object() {IDConfigStyles})
		' Slot 0 is the operation's return value. CType from Object to Boolean turns a Nothing
		' slot into False, so a missing value looks the same as a reported failure.
		Return CType(results(0), Boolean)
	End Function

	''' <summary>
	''' This starts the call without blocking. The callback, if any, runs when the reply arrives,
	''' and asyncState is handed back through the IAsyncResult. Every Begin call must be finished
	''' with EndDeleteConfigStyles on the same IAsyncResult to get the result or see any fault.
	''' </summary>
	Public Function BeginDeleteConfigStyles(ByVal IDConfigStyles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		' The operation name and argument layout must stay the same as in the synchronous
		' DeleteConfigStyles, since BeginInvoke uses that method's SOAP binding.
		Return Me.BeginInvoke("DeleteConfigStyles", New Object() {IDConfigStyles}, callback, asyncState)
	End Function

	''' <summary>
	''' EndInvoke waits if the reply has not arrived yet. A SOAP fault or transport error from the
	''' call is raised here, not in the Begin method.
	''' </summary>
	Public Function EndDeleteConfigStyles(ByVal asyncResult As System.IAsyncResult) As Boolean
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Boolean)
	End Function

	''' <summary>
	''' Adds a style under a config ID and returns an Integer. The five values go out in the order
	''' ConfigID, Title, Name, Description, Release.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigStyles", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function AddConfigStyles(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal Release As Integer) As Integer
		' Nothing strings in Title, Name or Description are passed into the array unchanged. How
		' they are written into the request is left to the XML serializer.
		Dim results() As Object = Me.Invoke("AddConfigStyles", New Object() {ConfigID, Title, Name, Description, Release})
		Return CType(results(0), Integer)
	End Function

	''' <summary>
	''' This takes the same five values as AddConfigStyles, in the same order, followed by the
	''' callback and state. Keep the two signatures in step when the operation changes.
	''' </summary>
	Public Function BeginAddConfigStyles(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("AddConfigStyles", New Object() {ConfigID, Title, Name, Description, Release}, callback, asyncState)
	End Function

	''' <summary>
	''' As with the synchronous call, a Nothing in slot 0 becomes 0 through CType, so 0 can't be
	''' told apart from a missing result.
	''' </summary>
	Public Function EndAddConfigStyles(ByVal asyncResult As System.IAsyncResult) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Integer)
	End Function

	''' <summary>
	''' The array goes out and the reply carries an array back. ByRef lets the reply replace the
	''' caller's array reference.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigStyles", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function SaveAllConfigStyles(ByRef objConfigStyles() As beldaVan.Transport.ConfigStyles) As Integer
		' The whole array travels as a single parameter. The layout of its elements is set by how
		' the serializer handles the ConfigStyles type.
		Dim results() As Object = Me.Invoke("SaveAllConfigStyles", New Object() {objConfigStyles})
		' Slot 1 holds the array echoed in the reply, and it overwrites the caller's reference. A
		' caller that kept another reference to the old array will not see what the reply
		' contains.
		objConfigStyles = CType(results(1), beldaVan.Transport.ConfigStyles())
		Return CType(results(0), Integer)
	End Function

	''' <summary>
	''' The asynchronous form takes the array ByVal, because the caller's variable can't be updated
	''' before the reply arrives. Pass a variable to EndSaveAllConfigStyles to receive the returned
	''' array.
	''' </summary>
	Public Function BeginSaveAllConfigStyles(ByVal objConfigStyles() As beldaVan.Transport.ConfigStyles, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("SaveAllConfigStyles", New Object() {objConfigStyles}, callback, asyncState)
	End Function

	''' <summary>
	''' This finishes the call begun by BeginSaveAllConfigStyles. It returns slot 0 as an Integer
	''' and writes the echoed array from slot 1 into objConfigStyles.
	''' </summary>
	Public Function EndSaveAllConfigStyles(ByVal asyncResult As System.IAsyncResult, ByRef objConfigStyles() As beldaVan.Transport.ConfigStyles) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		' The same slot order as the synchronous version: slot 1 is the returned array, slot 0 the
		' Integer result.
		objConfigStyles = CType(results(1), beldaVan.Transport.ConfigStyles())
		Return CType(results(0), Integer)
	End Function

	''' <summary>
	''' IsNullable on the parameter means a Nothing argument is sent as an explicit nil element
	''' instead of being left out. The reply's copy of the object replaces the caller's reference.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigStyles", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function SaveConfigStyles(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef ConfigStyles As beldaVan.Transport.ConfigStyles) As Integer
		' The single object is wrapped in a one-item array, so Invoke serializes it as the only
		' child of the request element.
		Dim results() As Object = Me.Invoke("SaveConfigStyles", New Object() {ConfigStyles})
		' The object from the reply replaces the caller's variable. A field filled in by the
		' reply, such as a new key, shows up here, and the caller's original object is not written
		' to.
		ConfigStyles = CType(results(1), beldaVan.Transport.ConfigStyles)
		Return CType(results(0), Integer)
	End Function

	''' <summary>
	''' ByVal for the same reason as BeginSaveAllConfigStyles: the updated object can only come back
	''' through EndSaveConfigStyles.
	''' </summary>
	Public Function BeginSaveConfigStyles(ByVal ConfigStyles As beldaVan.Transport.ConfigStyles, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("SaveConfigStyles", New Object() {ConfigStyles}, callback, asyncState)
	End Function

	''' <summary>
	''' This is the only way to receive the returned object for an asynchronous save. Skipping this
	''' call loses both the Integer result and the echoed record.
	''' </summary>
	Public Function EndSaveConfigStyles(ByVal asyncResult As System.IAsyncResult, ByRef ConfigStyles As beldaVan.Transport.ConfigStyles) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		ConfigStyles = CType(results(1), beldaVan.Transport.ConfigStyles)
		Return CType(results(0), Integer)
	End Function

	''' <summary>
	''' This takes all the fields of a style, keyed by IDConfigStyles, and returns a Boolean. The
	''' array order must follow the parameter list exactly, because values are matched to elements
	''' by position.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigStyles", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function UpdateConfigStyles(ByVal IDConfigStyles As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal Release As Integer) As Boolean
		' The six values go out in the order IDConfigStyles, ConfigID, Title, Name, Description,
		' Release, the same as in BeginUpdateConfigStyles.
		Dim results() As Object = Me.Invoke("UpdateConfigStyles", New Object() {IDConfigStyles, ConfigID, Title, Name, Description, Release})
		Return CType(results(0), Boolean)
	End Function

	Public Function BeginUpdateConfigStyles(ByVal IDConfigStyles As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("UpdateConfigStyles", New Object() {IDConfigStyles, ConfigID, Title, Name, Description, Release}, callback, asyncState)
	End Function

	Public Function EndUpdateConfigStyles(ByVal asyncResult As System.IAsyncResult) As Boolean
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Boolean)
	End Function

	''' <summary>
	''' This sends only the ID and returns an Integer. The proxy does not interpret that value and
	''' passes it through unchanged.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/FlipConfigStylesRelease", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function FlipConfigStylesRelease(ByVal IDConfigStyles As Integer) As Integer
		Dim results() As Object = Me.Invoke("FlipConfigStylesRelease", New Object() {IDConfigStyles})
		Return CType(results(0), Integer)
	End Function

	Public Function BeginFlipConfigStylesRelease(ByVal IDConfigStyles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("FlipConfigStylesRelease", New Object() {IDConfigStyles}, callback, asyncState)
	End Function

	Public Function EndFlipConfigStylesRelease(ByVal asyncResult As System.IAsyncResult) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Integer)
	End Function

	''' <summary>
	''' This sends a single style ID and returns the Integer from slot 0. It has no ByRef parameter,
	''' so nothing else comes back.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/CopyConfigStyles", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function CopyConfigStyles(ByVal IDConfigStyles As Integer) As Integer
		Dim results() As Object = Me.Invoke("CopyConfigStyles", New Object() {IDConfigStyles})
		Return CType(results(0), Integer)
	End Function

	Public Function BeginCopyConfigStyles(ByVal IDConfigStyles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("CopyConfigStyles", New Object() {IDConfigStyles}, callback, asyncState)
	End Function

	Public Function EndCopyConfigStyles(ByVal asyncResult As System.IAsyncResult) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Integer)
	End Function

	''' <summary>
	''' This returns a whole DataSet for one config ID. CType to a reference type passes a Nothing
	''' slot through as Nothing, so callers should check for it before reading tables.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigStylesDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function GetConfigStylesDS(ByVal ConfigID As Integer) As System.Data.DataSet
		Dim results() As Object = Me.Invoke("GetConfigStylesDS", New Object() {ConfigID})
		' The serializer rebuilds the DataSet from the reply, and the cast only gives it its
		' static type.
		Return CType(results(0), System.Data.DataSet)
	End Function

	Public Function BeginGetConfigStylesDS(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("GetConfigStylesDS", New Object() {ConfigID}, callback, asyncState)
	End Function

	Public Function EndGetConfigStylesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), System.Data.DataSet)
	End Function

	''' <summary>
	''' The typed counterpart of GetConfigStylesDS for the same ConfigID. It returns an array of
	''' transport objects instead of a DataSet.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetConfigStylesOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function GetConfigStylesOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigStyles()
		Dim results() As Object = Me.Invoke("GetConfigStylesOBJ", New Object() {ConfigID})
		' An empty or missing array in the reply comes through as whatever the serializer
		' produced, and may be Nothing instead of a zero-length array.
		Return CType(results(0), beldaVan.Transport.ConfigStyles())
	End Function

	Public Function BeginGetConfigStylesOBJ(ByVal ConfigID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("GetConfigStylesOBJ", New Object() {ConfigID}, callback, asyncState)
	End Function

	Public Function EndGetConfigStylesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigStyles()
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), beldaVan.Transport.ConfigStyles())
	End Function

	''' <summary>
	''' This looks up one style by its own ID, not by config ID, and returns it in DataSet form.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigStylesDS", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function GetSingleConfigStylesDS(ByVal IDConfigStyles As Integer) As System.Data.DataSet
		Dim results() As Object = Me.Invoke("GetSingleConfigStylesDS", New Object() {IDConfigStyles})
		Return CType(results(0), System.Data.DataSet)
	End Function

	Public Function BeginGetSingleConfigStylesDS(ByVal IDConfigStyles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("GetSingleConfigStylesDS", New Object() {IDConfigStyles}, callback, asyncState)
	End Function

	Public Function EndGetSingleConfigStylesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), System.Data.DataSet)
	End Function

	''' <summary>
	''' The return attribute names the reply element ConfigStyles and allows it to be nil. A nil
	''' reply deserializes to Nothing, so a lookup that finds nothing can return Nothing instead of
	''' failing.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/GetSingleConfigStylesOBJ", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function GetSingleConfigStylesOBJ(ByVal IDConfigStyles As Integer) As <System.Xml.Serialization.XmlElementAttribute("ConfigStyles", IsNullable:=True)> beldaVan.Transport.ConfigStyles
		' The call has the same shape as GetSingleConfigStylesDS, only the return type differs.
		Dim results() As Object = Me.Invoke("GetSingleConfigStylesOBJ", New Object() {IDConfigStyles})
		Return CType(results(0), beldaVan.Transport.ConfigStyles)
	End Function

	Public Function BeginGetSingleConfigStylesOBJ(ByVal IDConfigStyles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("GetSingleConfigStylesOBJ", New Object() {IDConfigStyles}, callback, asyncState)
	End Function

	Public Function EndGetSingleConfigStylesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.ConfigStyles
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), beldaVan.Transport.ConfigStyles)
	End Function

	''' <summary>
	''' From here on, the table operations follow the same patterns as the style operations, keyed
	''' by IDConfigTables. This delete returns a Boolean that CType reads from slot 0.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/DeleteConfigTables", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function DeleteConfigTables(ByVal IDConfigTables As Integer) As Boolean
		Dim results() As Object = Me.Invoke("DeleteConfigTables", New Object() {IDConfigTables})
		Return CType(results(0), Boolean)
	End Function

	Public Function BeginDeleteConfigTables(ByVal IDConfigTables As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("DeleteConfigTables", New Object() {IDConfigTables}, callback, asyncState)
	End Function

	Public Function EndDeleteConfigTables(ByVal asyncResult As System.IAsyncResult) As Boolean
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Boolean)
	End Function

	''' <summary>
	''' This sends eleven values in the order ConfigID, Title, Name, Translated, Logging, Release,
	''' tblVersion, Description, textImage, fileGroup, Clone. Reordering the parameters changes
	''' which element each value lands in on the wire.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/AddConfigTables", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function AddConfigTables(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal textImage As Boolean, ByVal fileGroup As String, ByVal Clone As Integer) As Integer
		' textImage is the only Boolean among these values. The Integer flags such as Translated
		' and Logging are sent as integers, not as Booleans.
		Dim results() As Object = Me.Invoke("AddConfigTables", New Object() {ConfigID, Title, Name, Translated, Logging, Release, tblVersion, Description, textImage, fileGroup, Clone})
		Return CType(results(0), Integer)
	End Function

	Public Function BeginAddConfigTables(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal textImage As Boolean, ByVal fileGroup As String, ByVal Clone As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("AddConfigTables", New Object() {ConfigID, Title, Name, Translated, Logging, Release, tblVersion, Description, textImage, fileGroup, Clone}, callback, asyncState)
	End Function

	Public Function EndAddConfigTables(ByVal asyncResult As System.IAsyncResult) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Integer)
	End Function

	''' <summary>
	''' Same round trip as SaveAllConfigStyles: the array goes out, and the array in slot 1 of the
	''' reply replaces the caller's reference.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveAllConfigTables", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function SaveAllConfigTables(ByRef objConfigTables() As beldaVan.Transport.ConfigTables) As Integer
		Dim results() As Object = Me.Invoke("SaveAllConfigTables", New Object() {objConfigTables})
		' The caller's array is swapped for the returned one. Earlier references to the old array
		' still point at the objects that were sent.
		objConfigTables = CType(results(1), beldaVan.Transport.ConfigTables())
		Return CType(results(0), Integer)
	End Function

	''' <summary>
	''' The ByVal array is only sent here. The updated array reaches the caller through the ByRef
	''' argument of EndSaveAllConfigTables.
	''' </summary>
	Public Function BeginSaveAllConfigTables(ByVal objConfigTables() As beldaVan.Transport.ConfigTables, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("SaveAllConfigTables", New Object() {objConfigTables}, callback, asyncState)
	End Function

	''' <summary>
	''' Reads slot 1 into objConfigTables and returns slot 0, matching the synchronous
	''' SaveAllConfigTables.
	''' </summary>
	Public Function EndSaveAllConfigTables(ByVal asyncResult As System.IAsyncResult, ByRef objConfigTables() As beldaVan.Transport.ConfigTables) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		objConfigTables = CType(results(1), beldaVan.Transport.ConfigTables())
		Return CType(results(0), Integer)
	End Function

	''' <summary>
	''' IsNullable lets a Nothing table record go out as a nil element. The echoed record in slot 1
	''' replaces the caller's reference.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/SaveConfigTables", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function SaveConfigTables(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef ConfigTables As beldaVan.Transport.ConfigTables) As Integer
		Dim results() As Object = Me.Invoke("SaveConfigTables", New Object() {ConfigTables})
		' Whatever the reply holds in slot 1 becomes the caller's object, including Nothing if the
		' reply carries nil.
		ConfigTables = CType(results(1), beldaVan.Transport.ConfigTables)
		Return CType(results(0), Integer)
	End Function

	Public Function BeginSaveConfigTables(ByVal ConfigTables As beldaVan.Transport.ConfigTables, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("SaveConfigTables", New Object() {ConfigTables}, callback, asyncState)
	End Function

	Public Function EndSaveConfigTables(ByVal asyncResult As System.IAsyncResult, ByRef ConfigTables As beldaVan.Transport.ConfigTables) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		ConfigTables = CType(results(1), beldaVan.Transport.ConfigTables)
		Return CType(results(0), Integer)
	End Function

	''' <summary>
	''' This is AddConfigTables' parameter list with IDConfigTables in front, twelve values in all,
	''' and it returns a Boolean. BeginUpdateConfigTables must keep the same order.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/UpdateConfigTables", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function UpdateConfigTables(ByVal IDConfigTables As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal textImage As Boolean, ByVal fileGroup As String, ByVal Clone As Integer) As Boolean
		' Positions in this array match the parameter list. For example, index 0 is IDConfigTables
		' and index 11 is Clone.
		Dim results() As Object = Me.Invoke("UpdateConfigTables", New Object() {IDConfigTables, ConfigID, Title, Name, Translated, Logging, Release, tblVersion, Description, textImage, fileGroup, Clone})
		Return CType(results(0), Boolean)
	End Function

	Public Function BeginUpdateConfigTables(ByVal IDConfigTables As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Translated As Integer, ByVal Logging As Integer, ByVal Release As Integer, ByVal tblVersion As Integer, ByVal Description As String, ByVal textImage As Boolean, ByVal fileGroup As String, ByVal Clone As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("UpdateConfigTables", New Object() {IDConfigTables, ConfigID, Title, Name, Translated, Logging, Release, tblVersion, Description, textImage, fileGroup, Clone}, callback, asyncState)
	End Function

	Public Function EndUpdateConfigTables(ByVal asyncResult As System.IAsyncResult) As Boolean
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Boolean)
	End Function

	''' <summary>
	''' This sends one table ID and returns the Integer from slot 0 without interpreting it, the
	''' same as FlipConfigStylesRelease.
	''' </summary>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Config/FlipConfigTablesRelease", RequestNamespace:="http://tempuri.org/Services/Config", ResponseNamespace:="http://tempuri.org/Services/Config", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function FlipConfigTablesRelease(ByVal IDConfigTables As Integer) As Integer
		Dim results() As Object = Me.Invoke("FlipConfigTablesRelease", New Object() {IDConfigTables})
		Return CType(results(0), Integer)
	End Function

	Public Function BeginFlipConfigTablesRelease(ByVal IDConfigTables As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("FlipConfigTablesRelease", New Object() {IDConfigTables}, callback, asyncState)
	End Function

	''' <summary>
	''' This finishes BeginFlipConfigTablesRelease. Like the other End methods, it raises any fault
	''' from the call and turns a Nothing slot 0 into 0.
	''' </summary>
	Public Function EndFlipConfigTablesRelease(ByVal asyncResult As System.IAsyncResult) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Integer)
	End Function
End Class

#End Region
End Namespace
