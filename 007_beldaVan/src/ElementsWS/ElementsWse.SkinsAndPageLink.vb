' Calls the Elements SOAP service from the client side for two kinds of record, skins and page
' links, offering each operation both as a blocking call and as a Begin/End pair. Every method
' packs its arguments, in declaration order, into an Object array and passes it with an operation
' name string to the inherited Invoke or BeginInvoke. The base protocol serializes that array as a
' wrapped literal SOAP request and returns the response parts as another Object array. Element 0
' of that array is the operation's return value, and the Save operations also copy element 1 back
' into their ByRef argument. All calls share the base protocol's connection settings, such as Url
' and Timeout, and an End method must receive the IAsyncResult produced by its own Begin method.
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Services
Imports System.Xml.Serialization
Imports beldaVan
Imports beldaVan.Utils
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports Microsoft.Practices.EnterpriseLibrary.Caching.Expirations
Imports System.Web.Services.Protocols
Imports beldaVan.Transport

Namespace ElementsWS
Partial Public Class ElementsWse
	Inherits Microsoft.Web.Services2.WebServicesClientProtocol

#Region "Skins"


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/AddSkins", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function AddSkins(ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal Title As String, ByVal Description As String, ByVal BackgroundColor As String, ByVal PortalID As Integer, ByVal CssPath As String, ByVal Release As Integer, ByVal TextColor As String, ByVal NeutralColor As String, ByVal ShadeColor As String, ByVal BorderColor As String, ByVal SelectColor As String, ByVal imgFile As String) As Integer
		' Invoke looks this method up by the name string to read its SOAP attribute and parameter
		' list, so the string must equal the method name. The array must list the 14 values in
		' parameter order: index 0 is CreatedByUserID and index 13 is imgFile. A SOAP fault or
		' transport failure surfaces here as an exception, not as a return value.
		Dim results() As Object = Me.Invoke("AddSkins", New Object() {CreatedByUserID, CreateDate, Title, Description, BackgroundColor, PortalID, CssPath, Release, TextColor, NeutralColor, ShadeColor, BorderColor, SelectColor, imgFile})
		' Element 0 holds the deserialized return value, and the integer from the server is passed
		' back unchanged.
		Return CType(results(0), Integer)
	End Function
	''' <summary>
	''' This method has no SOAP attribute of its own. BeginInvoke uses the "AddSkins" string to
	''' borrow the serialization rules of the synchronous method, so the argument array here must
	''' keep the same values in the same order. callback and asyncState stay on the client and are
	''' not sent.
	''' </summary>
	Public Function BeginAddSkins(ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal Title As String, ByVal Description As String, ByVal BackgroundColor As String, ByVal PortalID As Integer, ByVal CssPath As String, ByVal Release As Integer, ByVal TextColor As String, ByVal NeutralColor As String, ByVal ShadeColor As String, ByVal BorderColor As String, ByVal SelectColor As String, ByVal imgFile As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		' Returns at once while the request runs in the background. A callback that is not Nothing
		' is invoked when the response arrives, and it may run on a different thread from the
		' caller.
		Return Me.BeginInvoke("AddSkins", New Object() {CreatedByUserID, CreateDate, Title, Description, BackgroundColor, PortalID, CssPath, Release, TextColor, NeutralColor, ShadeColor, BorderColor, SelectColor, imgFile}, callback, asyncState)
	End Function
	Public Function EndAddSkins(ByVal asyncResult As System.IAsyncResult) As Integer
		' EndInvoke blocks until the request completes. It rethrows any failure from the
		' background request, so errors on the asynchronous path appear here and not in
		' BeginAddSkins.
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Integer)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveAllSkins", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function SaveAllSkins(ByRef objSkins() As beldaVan.Transport.Skins) As Integer
		' The whole array goes out as a single argument. The ByRef parameter allows the service's
		' copy of the array to come back in the same response.
		Dim results() As Object = Me.Invoke("SaveAllSkins", New Object() {objSkins})
		' Replaces the caller's variable with the array deserialized from response element 1.
		' References the caller kept to the old Skins objects are not updated, and any changes
		' made by the server appear only on the new objects.
		objSkins = CType(results(1), beldaVan.Transport.Skins())
		' The Integer result is read after the ByRef write-back, so both are set before the method
		' returns.
		Return CType(results(0), Integer)
	End Function
	''' <summary>
	''' Takes the array ByVal, unlike SaveAllSkins, because the server's array can only be delivered
	''' after completion through EndSaveAllSkins.
	''' </summary>
	Public Function BeginSaveAllSkins(ByVal objSkins() As beldaVan.Transport.Skins, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("SaveAllSkins", New Object() {objSkins}, callback, asyncState)
	End Function
	''' <summary>
	''' A caller that wants the saved array must pass a variable here. The array given to
	''' BeginSaveAllSkins is never replaced.
	''' </summary>
	Public Function EndSaveAllSkins(ByVal asyncResult As System.IAsyncResult, ByRef objSkins() As beldaVan.Transport.Skins) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		' Uses the same layout as the synchronous call: element 0 is the Integer result and
		' element 1 is the returned array.
		objSkins = CType(results(1), beldaVan.Transport.Skins())
		Return CType(results(0), Integer)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveSkins", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function SaveSkins(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef Skins As beldaVan.Transport.Skins) As Integer
		' Because the parameter is marked IsNullable:=True, a Skins argument of Nothing is still
		' sent as an explicit nil element rather than being left out.
		Dim results() As Object = Me.Invoke("SaveSkins", New Object() {Skins})
		' Overwrites the caller's reference with the Skins object rebuilt from response element 1.
		' A nil element in the response leaves the caller's variable as Nothing.
		Skins = CType(results(1), beldaVan.Transport.Skins)
		Return CType(results(0), Integer)
	End Function
	''' <summary>
	''' IsNullable is declared only on the synchronous method's parameter. BeginInvoke serializes
	''' using that method's metadata, so Nothing passed here is sent as nil as well.
	''' </summary>
	Public Function BeginSaveSkins(ByVal Skins As beldaVan.Transport.Skins, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("SaveSkins", New Object() {Skins}, callback, asyncState)
	End Function
	Public Function EndSaveSkins(ByVal asyncResult As System.IAsyncResult, ByRef Skins As beldaVan.Transport.Skins) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		' The refreshed Skins object reaches the caller only through this ByRef parameter.
		Skins = CType(results(1), beldaVan.Transport.Skins)
		Return CType(results(0), Integer)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/UpdateSkins", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function UpdateSkins(ByVal IDSkins As Integer, ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal Title As String, ByVal Description As String, ByVal BackgroundColor As String, ByVal PortalID As Integer, ByVal CssPath As String, ByVal Release As Integer, ByVal TextColor As String, ByVal NeutralColor As String, ByVal ShadeColor As String, ByVal BorderColor As String, ByVal SelectColor As String, ByVal imgFile As String) As Boolean
		' Sends 15 values. IDSkins at index 0 moves every other field one position later than in
		' AddSkins, so for example imgFile is index 14 here and index 13 there.
		Dim results() As Object = Me.Invoke("UpdateSkins", New Object() {IDSkins, CreatedByUserID, CreateDate, Title, Description, BackgroundColor, PortalID, CssPath, Release, TextColor, NeutralColor, ShadeColor, BorderColor, SelectColor, imgFile})
		' Element 0 is converted to Boolean. The caller receives only this flag and no updated
		' record.
		Return CType(results(0), Boolean)
	End Function
	Public Function BeginUpdateSkins(ByVal IDSkins As Integer, ByVal CreatedByUserID As Integer, ByVal CreateDate As Date, ByVal Title As String, ByVal Description As String, ByVal BackgroundColor As String, ByVal PortalID As Integer, ByVal CssPath As String, ByVal Release As Integer, ByVal TextColor As String, ByVal NeutralColor As String, ByVal ShadeColor As String, ByVal BorderColor As String, ByVal SelectColor As String, ByVal imgFile As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		' The array must match UpdateSkins element for element, because BeginInvoke serializes it
		' against that method's parameter list.
		Return Me.BeginInvoke("UpdateSkins", New Object() {IDSkins, CreatedByUserID, CreateDate, Title, Description, BackgroundColor, PortalID, CssPath, Release, TextColor, NeutralColor, ShadeColor, BorderColor, SelectColor, imgFile}, callback, asyncState)
	End Function
	Public Function EndUpdateSkins(ByVal asyncResult As System.IAsyncResult) As Boolean
		Dim results() As Object = Me.EndInvoke(asyncResult)
		' Returns the same Boolean the synchronous UpdateSkins would return.
		Return CType(results(0), Boolean)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/FlipSkinsRelease", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function FlipSkinsRelease(ByVal IDSkins As Integer) As Integer
		' Sends only the ID. The server decides what changes and what the returned Integer means,
		' and the proxy passes that value back untouched.
		Dim results() As Object = Me.Invoke("FlipSkinsRelease", New Object() {IDSkins})
		Return CType(results(0), Integer)
	End Function
	Public Function BeginFlipSkinsRelease(ByVal IDSkins As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		' Single-element array: index 0 is IDSkins.
		Return Me.BeginInvoke("FlipSkinsRelease", New Object() {IDSkins}, callback, asyncState)
	End Function
	Public Function EndFlipSkinsRelease(ByVal asyncResult As System.IAsyncResult) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Integer)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/CopySkins", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function CopySkins(ByVal IDSkins As Integer) As Integer
		' Like FlipSkinsRelease, this sends only the ID and returns the server's Integer without
		' interpreting it.
		Dim results() As Object = Me.Invoke("CopySkins", New Object() {IDSkins})
		Return CType(results(0), Integer)
	End Function
	Public Function BeginCopySkins(ByVal IDSkins As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("CopySkins", New Object() {IDSkins}, callback, asyncState)
	End Function
	Public Function EndCopySkins(ByVal asyncResult As System.IAsyncResult) As Integer
		' Failures from the background CopySkins request are rethrown here.
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Integer)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSkinsDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function GetSkinsDS(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet
		' PortalID goes out at index 0 and ShowAll at index 1. The DataSet is rebuilt on the
		' client from the XML response.
		Dim results() As Object = Me.Invoke("GetSkinsDS", New Object() {PortalID, ShowAll})
		' CType only casts the deserialized object and makes no copy. If the response carries no
		' value, the result is Nothing, so callers should check it before reading Tables.
		Return CType(results(0), System.Data.DataSet)
	End Function
	Public Function BeginGetSkinsDS(ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("GetSkinsDS", New Object() {PortalID, ShowAll}, callback, asyncState)
	End Function
	Public Function EndGetSkinsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), System.Data.DataSet)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSkinsOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function GetSkinsOBJ(ByVal PortalID As Integer, ByVal ShowAll As Boolean) As beldaVan.Transport.Skins()
		' Sends the same two arguments as GetSkinsDS under a different operation name, so the
		' response is deserialized into a typed Skins array instead of a DataSet.
		Dim results() As Object = Me.Invoke("GetSkinsOBJ", New Object() {PortalID, ShowAll})
		Return CType(results(0), beldaVan.Transport.Skins())
	End Function
	Public Function BeginGetSkinsOBJ(ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		' The name string selects GetSkinsOBJ's metadata, which makes EndGetSkinsOBJ's response
		' deserialize as a Skins array.
		Return Me.BeginInvoke("GetSkinsOBJ", New Object() {PortalID, ShowAll}, callback, asyncState)
	End Function
	Public Function EndGetSkinsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Skins()
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), beldaVan.Transport.Skins())
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleSkinsDS", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function GetSingleSkinsDS(ByVal IDSkins As Integer) As System.Data.DataSet
		' The ID is the only argument. A DataSet comes back in the same form as GetSkinsDS.
		Dim results() As Object = Me.Invoke("GetSingleSkinsDS", New Object() {IDSkins})
		Return CType(results(0), System.Data.DataSet)
	End Function
	Public Function BeginGetSingleSkinsDS(ByVal IDSkins As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("GetSingleSkinsDS", New Object() {IDSkins}, callback, asyncState)
	End Function
	Public Function EndGetSingleSkinsDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), System.Data.DataSet)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/GetSingleSkinsOBJ", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function GetSingleSkinsOBJ(ByVal IDSkins As Integer) As <System.Xml.Serialization.XmlElementAttribute("Skins", IsNullable:=True)> beldaVan.Transport.Skins
		' The return attribute names the response element "Skins" and marks it nillable, so a nil
		' element in the response deserializes to Nothing.
		Dim results() As Object = Me.Invoke("GetSingleSkinsOBJ", New Object() {IDSkins})
		Return CType(results(0), beldaVan.Transport.Skins)
	End Function
	Public Function BeginGetSingleSkinsOBJ(ByVal IDSkins As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		Return Me.BeginInvoke("GetSingleSkinsOBJ", New Object() {IDSkins}, callback, asyncState)
	End Function
	Public Function EndGetSingleSkinsOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Skins
		' EndInvoke applies the return mapping of GetSingleSkinsOBJ, including the "Skins" element
		' name, because BeginGetSingleSkinsOBJ registered that operation name.
		Dim results() As Object = Me.EndInvoke(asyncResult)
		' May return Nothing, just like the synchronous call, when the response element is nil.
		Return CType(results(0), beldaVan.Transport.Skins)
	End Function

#End Region

	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/DeletePageLink", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function DeletePageLink(ByVal IDPageLink As Integer) As Boolean
		' Sends only IDPageLink. The Boolean in element 0 is the server's answer and is not
		' checked further here.
		Dim results() As Object = Me.Invoke("DeletePageLink", New Object() {IDPageLink})
		Return CType(results(0), Boolean)
	End Function
	Public Function BeginDeletePageLink(ByVal IDPageLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		' The "DeletePageLink" string must stay identical to the synchronous method's name, or
		' BeginInvoke cannot find its SOAP metadata.
		Return Me.BeginInvoke("DeletePageLink", New Object() {IDPageLink}, callback, asyncState)
	End Function
	Public Function EndDeletePageLink(ByVal asyncResult As System.IAsyncResult) As Boolean
		' Blocks until the delete request finishes and rethrows any failure it raised.
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Boolean)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/AddPageLink", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function AddPageLink(ByVal PageChainsID As Integer, ByVal ElementsID As Integer, ByVal Sort As Integer, ByVal PageAverage As Integer, ByVal Release As Integer) As Integer
		' Packs five values in parameter order: PageChainsID at index 0, then ElementsID, Sort,
		' PageAverage, and Release at index 4.
		Dim results() As Object = Me.Invoke("AddPageLink", New Object() {PageChainsID, ElementsID, Sort, PageAverage, Release})
		' The Integer from element 0 is returned as sent by the server.
		Return CType(results(0), Integer)
	End Function
	Public Function BeginAddPageLink(ByVal PageChainsID As Integer, ByVal ElementsID As Integer, ByVal Sort As Integer, ByVal PageAverage As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		' Uses the same five-element order as AddPageLink, because serialization follows that
		' method's parameter list.
		Return Me.BeginInvoke("AddPageLink", New Object() {PageChainsID, ElementsID, Sort, PageAverage, Release}, callback, asyncState)
	End Function
	Public Function EndAddPageLink(ByVal asyncResult As System.IAsyncResult) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Integer)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SaveAllPageLink", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function SaveAllPageLink(ByRef objPageLink() As beldaVan.Transport.PageLink) As Integer
		' Sends the array as one argument and expects the service to return an array alongside the
		' Integer result.
		Dim results() As Object = Me.Invoke("SaveAllPageLink", New Object() {objPageLink})
		' The caller's array variable is replaced with the deserialized response array, mirroring
		' SaveAllSkins, so earlier references to the PageLink objects are not updated.
		objPageLink = CType(results(1), beldaVan.Transport.PageLink())
		Return CType(results(0), Integer)
	End Function
	Public Function BeginSaveAllPageLink(ByVal objPageLink() As beldaVan.Transport.PageLink, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		' The array is passed ByVal. The server's version can only be read back through
		' EndSaveAllPageLink.
		Return Me.BeginInvoke("SaveAllPageLink", New Object() {objPageLink}, callback, asyncState)
	End Function
	Public Function EndSaveAllPageLink(ByVal asyncResult As System.IAsyncResult, ByRef objPageLink() As beldaVan.Transport.PageLink) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		' Element 1 is written to the ByRef parameter before the Integer in element 0 is returned.
		objPageLink = CType(results(1), beldaVan.Transport.PageLink())
		Return CType(results(0), Integer)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/SavePageLink", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function SavePageLink(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByRef PageLink As beldaVan.Transport.PageLink) As Integer
		' IsNullable:=True makes a PageLink argument of Nothing go out as a nil element instead of
		' being omitted.
		Dim results() As Object = Me.Invoke("SavePageLink", New Object() {PageLink})
		' Overwrites the caller's reference with the PageLink rebuilt from response element 1. A
		' nil element leaves the variable as Nothing.
		PageLink = CType(results(1), beldaVan.Transport.PageLink)
		Return CType(results(0), Integer)
	End Function
	Public Function BeginSavePageLink(ByVal PageLink As beldaVan.Transport.PageLink, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		' Nothing passed here is still sent as nil, because BeginInvoke serializes against
		' SavePageLink's attributed parameter.
		Return Me.BeginInvoke("SavePageLink", New Object() {PageLink}, callback, asyncState)
	End Function
	Public Function EndSavePageLink(ByVal asyncResult As System.IAsyncResult, ByRef PageLink As beldaVan.Transport.PageLink) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		' The only way the asynchronous caller receives the server's PageLink is through this
		' ByRef parameter.
		PageLink = CType(results(1), beldaVan.Transport.PageLink)
		Return CType(results(0), Integer)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/UpdatePageLink", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function UpdatePageLink(ByVal IDPageLink As Integer, ByVal PageChainsID As Integer, ByVal ElementsID As Integer, ByVal Sort As Integer, ByVal PageAverage As Integer, ByVal Release As Integer) As Boolean
		' Sends six values. IDPageLink at index 0 shifts the AddPageLink fields by one, so Release
		' is index 5 here and index 4 in AddPageLink.
		Dim results() As Object = Me.Invoke("UpdatePageLink", New Object() {IDPageLink, PageChainsID, ElementsID, Sort, PageAverage, Release})
		' Only a Boolean comes back, and the record is not refreshed on the client.
		Return CType(results(0), Boolean)
	End Function
	Public Function BeginUpdatePageLink(ByVal IDPageLink As Integer, ByVal PageChainsID As Integer, ByVal ElementsID As Integer, ByVal Sort As Integer, ByVal PageAverage As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		' The order must match UpdatePageLink exactly. Swapping two Integer values, such as Sort
		' and PageAverage, would not fail at compile time but would send them to the wrong fields.
		Return Me.BeginInvoke("UpdatePageLink", New Object() {IDPageLink, PageChainsID, ElementsID, Sort, PageAverage, Release}, callback, asyncState)
	End Function
	Public Function EndUpdatePageLink(ByVal asyncResult As System.IAsyncResult) As Boolean
		Dim results() As Object = Me.EndInvoke(asyncResult)
		' Same Boolean result as the synchronous UpdatePageLink.
		Return CType(results(0), Boolean)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/FlipPageLinkRelease", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function FlipPageLinkRelease(ByVal IDPageLink As Integer) As Integer
		' Sends only the ID and returns the server's Integer without interpretation, in the same
		' way as FlipSkinsRelease.
		Dim results() As Object = Me.Invoke("FlipPageLinkRelease", New Object() {IDPageLink})
		Return CType(results(0), Integer)
	End Function
	Public Function BeginFlipPageLinkRelease(ByVal IDPageLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		' Index 0 is IDPageLink, the only argument.
		Return Me.BeginInvoke("FlipPageLinkRelease", New Object() {IDPageLink}, callback, asyncState)
	End Function
	Public Function EndFlipPageLinkRelease(ByVal asyncResult As System.IAsyncResult) As Integer
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Integer)
	End Function


	'''<remarks/>
	<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Elements/CopyPageLink", RequestNamespace:="http://tempuri.org/Services/Elements", ResponseNamespace:="http://tempuri.org/Services/Elements", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
	Public Function CopyPageLink(ByVal IDPageLink As Integer) As Integer
		' Sends only IDPageLink. The returned Integer comes from the server and is passed through
		' unchanged.
		Dim results() As Object = Me.Invoke("CopyPageLink", New Object() {IDPageLink})
		Return CType(results(0), Integer)
	End Function
	Public Function BeginCopyPageLink(ByVal IDPageLink As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
		' callback and asyncState stay on the client. Only IDPageLink is serialized.
		Return Me.BeginInvoke("CopyPageLink", New Object() {IDPageLink}, callback, asyncState)
	End Function
	Public Function EndCopyPageLink(ByVal asyncResult As System.IAsyncResult) As Integer
		' Waits for the copy request and rethrows any failure it raised before element 0 is read.
		Dim results() As Object = Me.EndInvoke(asyncResult)
		Return CType(results(0), Integer)
	End Function

End Class
End Namespace
