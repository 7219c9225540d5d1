' Calls a remote SOAP service that manages users, customers, roles, user preferences, user roles
' and user permissions. Each remote operation has three client methods: a blocking one that passes
' its arguments to Invoke, and a Begin/End pair that passes the same arguments to BeginInvoke and
' reads the reply with EndInvoke. All three forms depend on the blocking method's SOAP attribute,
' which Invoke and BeginInvoke find by the operation-name string they are given. The endpoint
' address is set once in the constructor and shared by every call on the instance. Each reply
' comes back as an object array: slot 0 holds the return value and later slots hold ByRef
' parameters, in order, each cast to its declared type.
Option Strict On
Option Explicit On 

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace UsersWS

	''' <summary>
	''' DebuggerStepThrough makes the debugger step over these wrappers, and the "code" designer
	''' category keeps design tools from opening the class as a visual component. The two XmlInclude
	''' entries register those types with the XML serializer that writes requests and reads replies,
	''' so instances of them can appear where a less specific type is declared. The binding
	''' attribute names the SOAP binding that the method attributes below belong to. Inheriting
	''' WebServicesClientProtocol supplies Invoke, BeginInvoke, EndInvoke and the Url property that
	''' every member here relies on.
	''' </summary>
	<System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlInclude(GetType(beldaVan.Transport.[Base])),  _
	 System.Xml.Serialization.XmlInclude(GetType(MarshalByRefObject)),  _
	 System.Web.Services.WebServiceBindingAttribute(Name:="UsersSoap", [Namespace]:="http://tempuri.org/Services/Users")>  _
	Public Class UsersWse
		Inherits Microsoft.Web.Services2.WebServicesClientProtocol
		
		''' <summary>
		''' The endpoint is resolved once per instance, here. A later change to the application
		''' setting does not reach instances already built, but Url can still be reassigned on an
		''' instance, and each call uses whatever Url holds when the call is made.
		''' </summary>
		Public Sub New()
			MyBase.New
			' The two-operand If returns its first operand unless that operand is Nothing. Only a
			' missing UsersWS.UsersWse key falls back to the built-in local address; a key that is
			' present is used exactly as its value stands. For example, a config entry for that
			' key that points at another host sends every call from this instance to that host.
			Me.Url = If(System.Configuration.ConfigurationManager.AppSettings("UsersWS.UsersWse"), "http://localhost/services/users.asmx")
		End Sub
		
		''' <summary>
		''' The action string goes into the SOAPAction header. Literal plus Wrapped means the
		''' request body is one element named after the operation, in the request namespace, with
		''' one child element per parameter, named after it; the reply is unwrapped the same way.
		''' Invoke finds this attribute by looking up the method whose name matches its string
		''' argument, so the attribute, the method name and that string must stay in step.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/DeleteUsers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function DeleteUsers(ByVal IDUsers As Integer) As Boolean
			' Invoke blocks until the reply arrives or the call fails. A SOAP fault or a transport
			' error is raised as an exception here, so the cast on the next line runs only for a
			' successful reply.
			Dim results() As Object = Me.Invoke("DeleteUsers", New Object() {IDUsers})
			' Slot 0 holds the deserialized return value as an Object. Option Strict requires an
			' explicit conversion, so CType unboxes it to Boolean; the method passes no other slot
			' back.
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' BeginInvoke starts the same DeleteUsers exchange without blocking. It serializes against
		''' the blocking method's attribute and parameter list, so DeleteUsers must stay in the
		''' class even if only this pair is called. callback runs when the reply or the failure is
		''' ready. asyncState is not sent; it only rides along on the returned IAsyncResult for the
		''' caller's use.
		''' </summary>
		Public Function BeginDeleteUsers(ByVal IDUsers As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("DeleteUsers", New Object() {IDUsers}, callback, asyncState)
		End Function
		
		''' <summary>
		''' EndInvoke waits if the call is still running, then returns the same slot layout Invoke
		''' would, and any failure during the call is rethrown here rather than from the Begin
		''' method. Pass only the IAsyncResult from BeginDeleteUsers: a result from another
		''' operation, such as BeginGetUsersDS, puts a DataSet in slot 0 and the Boolean cast
		''' throws.
		''' </summary>
		Public Function EndDeleteUsers(ByVal asyncResult As System.IAsyncResult) As Boolean
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Sends 43 values, one element per parameter, in the order declared. The serializer
		''' matches each array slot to the parameter at the same position, so the array below must
		''' list them in exactly this order and number. The Date parameters are value types and are
		''' always written, so a caller with no date must still pass one, for instance
		''' Date.MinValue. The Integer in slot 0 is returned as received; the proxy gives it no
		''' meaning.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/AddUsers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function AddUsers(ByVal FullName As String, ByVal ScreenName As String, ByVal Username As String, ByVal Password As String, ByVal URL As String, ByVal Location As String, ByVal Occupation As String, ByVal Interests As String, ByVal Email As String, ByVal MSNIM As String, ByVal YahooIM As String, ByVal ICQ As String, ByVal AIM As String, ByVal JoinDate As Date, ByVal FirstPageDate As Date, ByVal LastPageDate As Date, ByVal LastLoginDate As Date, ByVal Biography As String, ByVal Signature As String, ByVal PhotoURL As String, ByVal Approved As Integer, ByVal Style As String, ByVal DateFormat As String, ByVal TimeZone As Integer, ByVal FakeEmail As String, ByVal ProfileApproved As Boolean, ByVal PortalID As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal IsAnonymous As Boolean, ByVal PossibleMatch As Integer, ByVal pxcGUID As String, ByVal PreferredContact As Integer, ByVal SystemContact As Integer, ByVal RememberMe As Boolean, ByVal ViewModules As Integer, ByVal StateModule As Integer, ByVal PersonateRoles As String, ByVal TempGUID As String, ByVal UserTypeID As Integer, ByVal LanguageID As Integer, ByVal FirstName As String, ByVal MessageFormat As Integer) As Integer
			' The types cannot catch a mix-up in this list. Swapping two neighbouring String
			' entries, say Username and Password, still serializes without error but delivers each
			' value under the other's element name, so any change must be checked by position
			' against the signature.
			Dim results() As Object = Me.Invoke("AddUsers", New Object() {FullName, ScreenName, Username, Password, URL, Location, Occupation, Interests, Email, MSNIM, YahooIM, ICQ, AIM, JoinDate, FirstPageDate, LastPageDate, LastLoginDate, Biography, Signature, PhotoURL, Approved, Style, DateFormat, TimeZone, FakeEmail, ProfileApproved, PortalID, LoginAttempt, AttemptDate, IsAnonymous, PossibleMatch, pxcGUID, PreferredContact, SystemContact, RememberMe, ViewModules, StateModule, PersonateRoles, TempGUID, UserTypeID, LanguageID, FirstName, MessageFormat})
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Takes the same 43 values followed by callback and asyncState. Those last two drive
		''' completion and are not sent, so the array passed on holds 43 entries, not 45, and must
		''' match the AddUsers list entry for entry.
		''' </summary>
		Public Function BeginAddUsers(ByVal FullName As String, ByVal ScreenName As String, ByVal Username As String, ByVal Password As String, ByVal URL As String, ByVal Location As String, ByVal Occupation As String, ByVal Interests As String, ByVal Email As String, ByVal MSNIM As String, ByVal YahooIM As String, ByVal ICQ As String, ByVal AIM As String, ByVal JoinDate As Date, ByVal FirstPageDate As Date, ByVal LastPageDate As Date, ByVal LastLoginDate As Date, ByVal Biography As String, ByVal Signature As String, ByVal PhotoURL As String, ByVal Approved As Integer, ByVal Style As String, ByVal DateFormat As String, ByVal TimeZone As Integer, ByVal FakeEmail As String, ByVal ProfileApproved As Boolean, ByVal PortalID As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal IsAnonymous As Boolean, ByVal PossibleMatch As Integer, ByVal pxcGUID As String, ByVal PreferredContact As Integer, ByVal SystemContact As Integer, ByVal RememberMe As Boolean, ByVal ViewModules As Integer, ByVal StateModule As Integer, ByVal PersonateRoles As String, ByVal TempGUID As String, ByVal UserTypeID As Integer, ByVal LanguageID As Integer, ByVal FirstName As String, ByVal MessageFormat As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("AddUsers", New Object() {FullName, ScreenName, Username, Password, URL, Location, Occupation, Interests, Email, MSNIM, YahooIM, ICQ, AIM, JoinDate, FirstPageDate, LastPageDate, LastLoginDate, Biography, Signature, PhotoURL, Approved, Style, DateFormat, TimeZone, FakeEmail, ProfileApproved, PortalID, LoginAttempt, AttemptDate, IsAnonymous, PossibleMatch, pxcGUID, PreferredContact, SystemContact, RememberMe, ViewModules, StateModule, PersonateRoles, TempGUID, UserTypeID, LanguageID, FirstName, MessageFormat}, callback, asyncState)
		End Function
		
		''' <summary>
		''' The Integer from slot 0 reaches the caller only through this call. A callback that never
		''' calls EndAddUsers leaves both the result and any failure of the call unobserved.
		''' </summary>
		Public Function EndAddUsers(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' objUsers is ByRef because the array is sent and an array comes back. After Invoke, slot
		''' 0 is the Integer result and slot 1 is the returned array, which replaces the caller's
		''' variable. The replacement is a freshly deserialized array, so other variables that still
		''' point at the array that was passed in do not see any values the reply changed.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/SaveAllUsers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function SaveAllUsers(ByRef objUsers() As beldaVan.Transport.Users) As Integer
			Dim results() As Object = Me.Invoke("SaveAllUsers", New Object() {objUsers})
			' If the reply carries no array, results(1) is Nothing, CType passes Nothing through,
			' and the caller's variable becomes Nothing even though an array was passed in.
			' Callers that go on to loop over objUsers should test it first.
			objUsers = CType(results(1),beldaVan.Transport.Users())
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' The array is ByVal here because a Begin method has no way to write back when the reply
		''' arrives. The updated array is delivered through the ByRef parameter of EndSaveAllUsers,
		''' so code using this pair must pick it up there.
		''' </summary>
		Public Function BeginSaveAllUsers(ByVal objUsers() As beldaVan.Transport.Users, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("SaveAllUsers", New Object() {objUsers}, callback, asyncState)
		End Function
		
		''' <summary>
		''' Assigns slot 1 before returning slot 0, just as the blocking form does. A caller who
		''' wants only the Integer still has to supply a variable to receive the returned array.
		''' </summary>
		Public Function EndSaveAllUsers(ByVal asyncResult As System.IAsyncResult, ByRef objUsers() As beldaVan.Transport.Users) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			objUsers = CType(results(1),beldaVan.Transport.Users())
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' IsNullable on the parameter makes a Nothing argument go out as an explicit nil element
		''' instead of being left out, so the remote side can tell a null object from a missing one.
		''' As with SaveAllUsers, the object is sent and then replaced: slot 1 holds the returned
		''' Users object and slot 0 holds the Integer result.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/SaveUsers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function SaveUsers(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef Users As beldaVan.Transport.Users) As Integer
			Dim results() As Object = Me.Invoke("SaveUsers", New Object() {Users})
			' Example: if the caller passes a variable u, then after the call u refers to the
			' deserialized reply object. A list that still holds the original instance keeps the
			' values it had before the call, because the two are separate objects.
			Users = CType(results(1),beldaVan.Transport.Users)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Users is ByVal here. The object returned by the reply is available only through
		''' EndSaveUsers, so code using this pair should assign from that call instead of keeping
		''' the object it sent.
		''' </summary>
		Public Function BeginSaveUsers(ByVal Users As beldaVan.Transport.Users, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("SaveUsers", New Object() {Users}, callback, asyncState)
		End Function
		
		''' <summary>
		''' Slot 1 is cast to a single Users object, not an array. Pairing this End method with an
		''' IAsyncResult from BeginSaveAllUsers would make that cast throw.
		''' </summary>
		Public Function EndSaveUsers(ByVal asyncResult As System.IAsyncResult, ByRef Users As beldaVan.Transport.Users) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Users = CType(results(1),beldaVan.Transport.Users)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Carries IDUsers first and then the AddUsers fields without Password, 43 values in all,
		''' and returns a Boolean instead of an Integer. This call cannot carry a password; in this
		''' class only AddUsers, LoginEncoded, ComparePWD and CheckEmailLogin take one.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/UpdateUsers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function UpdateUsers(ByVal IDUsers As Integer, ByVal FullName As String, ByVal ScreenName As String, ByVal Username As String, ByVal URL As String, ByVal Location As String, ByVal Occupation As String, ByVal Interests As String, ByVal Email As String, ByVal MSNIM As String, ByVal YahooIM As String, ByVal ICQ As String, ByVal AIM As String, ByVal JoinDate As Date, ByVal FirstPageDate As Date, ByVal LastPageDate As Date, ByVal LastLoginDate As Date, ByVal Biography As String, ByVal Signature As String, ByVal PhotoURL As String, ByVal Approved As Integer, ByVal Style As String, ByVal DateFormat As String, ByVal TimeZone As Integer, ByVal FakeEmail As String, ByVal ProfileApproved As Boolean, ByVal PortalID As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal IsAnonymous As Boolean, ByVal PossibleMatch As Integer, ByVal pxcGUID As String, ByVal PreferredContact As Integer, ByVal SystemContact As Integer, ByVal RememberMe As Boolean, ByVal ViewModules As Integer, ByVal StateModule As Integer, ByVal PersonateRoles As String, ByVal TempGUID As String, ByVal UserTypeID As Integer, ByVal LanguageID As Integer, ByVal FirstName As String, ByVal MessageFormat As Integer) As Boolean
			' IDUsers sits at position 0 of this array, so every other value is one place later
			' than in AddUsers. For example, FullName is at position 0 there and at position 1
			' here. Code copied between the two lists must be realigned.
			Dim results() As Object = Me.Invoke("UpdateUsers", New Object() {IDUsers, FullName, ScreenName, Username, URL, Location, Occupation, Interests, Email, MSNIM, YahooIM, ICQ, AIM, JoinDate, FirstPageDate, LastPageDate, LastLoginDate, Biography, Signature, PhotoURL, Approved, Style, DateFormat, TimeZone, FakeEmail, ProfileApproved, PortalID, LoginAttempt, AttemptDate, IsAnonymous, PossibleMatch, pxcGUID, PreferredContact, SystemContact, RememberMe, ViewModules, StateModule, PersonateRoles, TempGUID, UserTypeID, LanguageID, FirstName, MessageFormat})
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Same 43 values as UpdateUsers plus the two completion arguments. This list must stay in
		''' step with the blocking UpdateUsers, because BeginInvoke serializes against that method's
		''' parameters, not this method's.
		''' </summary>
		Public Function BeginUpdateUsers(ByVal IDUsers As Integer, ByVal FullName As String, ByVal ScreenName As String, ByVal Username As String, ByVal URL As String, ByVal Location As String, ByVal Occupation As String, ByVal Interests As String, ByVal Email As String, ByVal MSNIM As String, ByVal YahooIM As String, ByVal ICQ As String, ByVal AIM As String, ByVal JoinDate As Date, ByVal FirstPageDate As Date, ByVal LastPageDate As Date, ByVal LastLoginDate As Date, ByVal Biography As String, ByVal Signature As String, ByVal PhotoURL As String, ByVal Approved As Integer, ByVal Style As String, ByVal DateFormat As String, ByVal TimeZone As Integer, ByVal FakeEmail As String, ByVal ProfileApproved As Boolean, ByVal PortalID As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal IsAnonymous As Boolean, ByVal PossibleMatch As Integer, ByVal pxcGUID As String, ByVal PreferredContact As Integer, ByVal SystemContact As Integer, ByVal RememberMe As Boolean, ByVal ViewModules As Integer, ByVal StateModule As Integer, ByVal PersonateRoles As String, ByVal TempGUID As String, ByVal UserTypeID As Integer, ByVal LanguageID As Integer, ByVal FirstName As String, ByVal MessageFormat As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("UpdateUsers", New Object() {IDUsers, FullName, ScreenName, Username, URL, Location, Occupation, Interests, Email, MSNIM, YahooIM, ICQ, AIM, JoinDate, FirstPageDate, LastPageDate, LastLoginDate, Biography, Signature, PhotoURL, Approved, Style, DateFormat, TimeZone, FakeEmail, ProfileApproved, PortalID, LoginAttempt, AttemptDate, IsAnonymous, PossibleMatch, pxcGUID, PreferredContact, SystemContact, RememberMe, ViewModules, StateModule, PersonateRoles, TempGUID, UserTypeID, LanguageID, FirstName, MessageFormat}, callback, asyncState)
		End Function
		
		''' <summary>
		''' Slot 0 is unboxed to Boolean. A fault raised by the remote update comes out of this
		''' call, not out of BeginUpdateUsers, so error handling for the asynchronous path belongs
		''' around it.
		''' </summary>
		Public Function EndUpdateUsers(ByVal asyncResult As System.IAsyncResult) As Boolean
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Copy operations take only the id of the source record and return an Integer from slot 0.
		''' The proxy only forwards the id; nothing is duplicated on the client side.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/CopyUsers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function CopyUsers(ByVal IDUsers As Integer) As Integer
			Dim results() As Object = Me.Invoke("CopyUsers", New Object() {IDUsers})
			' CType turns Nothing into 0 for an Integer, so a result of 0 does not by itself show
			' that the reply carried a value.
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginCopyUsers(ByVal IDUsers As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("CopyUsers", New Object() {IDUsers}, callback, asyncState)
		End Function
		
		Public Function EndCopyUsers(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' PortalID and IDRoles go out as two integer elements, in that order. The DS and OBJ forms
		''' of this query take the same arguments and differ only in the result: a DataSet here, an
		''' array of Users objects from GetUsersOBJ.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetUsersDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetUsersDS(ByVal PortalID As Integer, ByVal IDRoles As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetUsersDS", New Object() {PortalID, IDRoles})
			' The DataSet is rebuilt from the XML in the reply, schema and rows together. A reply
			' with no DataSet makes this return Nothing rather than an empty DataSet.
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetUsersDS(ByVal PortalID As Integer, ByVal IDRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetUsersDS", New Object() {PortalID, IDRoles}, callback, asyncState)
		End Function
		
		Public Function EndGetUsersDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' Slot 0 is cast to an array of Users. An empty reply element yields an empty array, while
		''' a missing element yields Nothing, so callers that loop over the result should handle
		''' both.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetUsersOBJ", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetUsersOBJ(ByVal PortalID As Integer, ByVal IDRoles As Integer) As beldaVan.Transport.Users()
			Dim results() As Object = Me.Invoke("GetUsersOBJ", New Object() {PortalID, IDRoles})
			' The cast needs the array type, Users(). Naming the single type here would still
			' compile, because CType from Object is checked only at run time, and would then throw
			' on every call.
			Return CType(results(0),beldaVan.Transport.Users())
		End Function
		
		Public Function BeginGetUsersOBJ(ByVal PortalID As Integer, ByVal IDRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetUsersOBJ", New Object() {PortalID, IDRoles}, callback, asyncState)
		End Function
		
		Public Function EndGetUsersOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Users()
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Transport.Users())
		End Function
		
		''' <summary>
		''' Takes a single IDUsers and returns the matching data as a DataSet. For the same id,
		''' GetSingleUsersOBJ returns one Users object instead.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleUsersDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleUsersDS(ByVal IDUsers As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetSingleUsersDS", New Object() {IDUsers})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetSingleUsersDS(ByVal IDUsers As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleUsersDS", New Object() {IDUsers}, callback, asyncState)
		End Function
		
		Public Function EndGetSingleUsersDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' The return attribute names the reply element Users and marks it nullable, so a nil
		''' element in the reply deserializes to Nothing. Callers must test for Nothing before
		''' reading members of the result.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleUsersOBJ", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleUsersOBJ(ByVal IDUsers As Integer) As <System.Xml.Serialization.XmlElementAttribute("Users", IsNullable:=true)> beldaVan.Transport.Users
			Dim results() As Object = Me.Invoke("GetSingleUsersOBJ", New Object() {IDUsers})
			' CType of Nothing to a class type yields Nothing without an error, so a nil reply
			' passes through this cast unchanged.
			Return CType(results(0),beldaVan.Transport.Users)
		End Function
		
		Public Function BeginGetSingleUsersOBJ(ByVal IDUsers As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleUsersOBJ", New Object() {IDUsers}, callback, asyncState)
		End Function
		
		''' <summary>
		''' Same cast as the blocking form. Pair it only with a result from BeginGetSingleUsersOBJ;
		''' a DataSet from BeginGetSingleUsersDS in slot 0 would make the cast throw.
		''' </summary>
		Public Function EndGetSingleUsersOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Users
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Transport.Users)
		End Function
		
		''' <summary>
		''' Same one-integer shape as DeleteUsers, but aimed at the DeleteCustomers operation. The
		''' action, the method name and the Invoke string all read DeleteCustomers; changing only
		''' one of them breaks the lookup Invoke performs or the action the server receives.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/DeleteCustomers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function DeleteCustomers(ByVal IDCustomers As Integer) As Boolean
			Dim results() As Object = Me.Invoke("DeleteCustomers", New Object() {IDCustomers})
			Return CType(results(0),Boolean)
		End Function
		
		Public Function BeginDeleteCustomers(ByVal IDCustomers As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("DeleteCustomers", New Object() {IDCustomers}, callback, asyncState)
		End Function
		
		Public Function EndDeleteCustomers(ByVal asyncResult As System.IAsyncResult) As Boolean
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Sends ten values in the declared order: csGUID first, then UsersID, the Integer counters
		''' and the two dates, with IPAddress and tempName last. The result is an Integer from slot
		''' 0. AddCustomerShort further down calls a separate remote operation with only csGUID and
		''' UsersID.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/AddCustomers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function AddCustomers(ByVal csGUID As String, ByVal UsersID As Integer, ByVal CreateDate As Date, ByVal IsValid As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal Recognize As Integer, ByVal PossibleMatch As Integer, ByVal IPAddress As String, ByVal tempName As String) As Integer
			' CreateDate and AttemptDate are passed without conversion, so the Kind of each
			' DateTime decides how it is written. A local value and a UTC value for the same
			' instant produce different text in the request.
			Dim results() As Object = Me.Invoke("AddCustomers", New Object() {csGUID, UsersID, CreateDate, IsValid, LoginAttempt, AttemptDate, Recognize, PossibleMatch, IPAddress, tempName})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginAddCustomers(ByVal csGUID As String, ByVal UsersID As Integer, ByVal CreateDate As Date, ByVal IsValid As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal Recognize As Integer, ByVal PossibleMatch As Integer, ByVal IPAddress As String, ByVal tempName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("AddCustomers", New Object() {csGUID, UsersID, CreateDate, IsValid, LoginAttempt, AttemptDate, Recognize, PossibleMatch, IPAddress, tempName}, callback, asyncState)
		End Function
		
		Public Function EndAddCustomers(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' A round trip of an array: the Customers array goes out in one element, and the array in
		''' slot 1 of the reply overwrites the caller's variable; slot 0 is the Integer result. An
		''' empty array passed in is still sent, as an element with no items.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/SaveAllCustomers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function SaveAllCustomers(ByRef objCustomers() As beldaVan.Transport.Customers) As Integer
			Dim results() As Object = Me.Invoke("SaveAllCustomers", New Object() {objCustomers})
			' The cast names the array type Customers(). It must be kept that way if the type is
			' renamed, since a mismatch is detected only when a reply arrives.
			objCustomers = CType(results(1),beldaVan.Transport.Customers())
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' objCustomers is ByVal here. The returned array comes back through EndSaveAllCustomers,
		''' so a caller that keeps using the array it sent will not see the reply's version.
		''' </summary>
		Public Function BeginSaveAllCustomers(ByVal objCustomers() As beldaVan.Transport.Customers, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("SaveAllCustomers", New Object() {objCustomers}, callback, asyncState)
		End Function
		
		Public Function EndSaveAllCustomers(ByVal asyncResult As System.IAsyncResult, ByRef objCustomers() As beldaVan.Transport.Customers) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			objCustomers = CType(results(1),beldaVan.Transport.Customers())
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Like SaveUsers: passing Nothing sends a nil Customers element, and whatever the reply
		''' puts in slot 1, including Nothing, becomes the caller's variable.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/SaveCustomers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function SaveCustomers(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef Customers As beldaVan.Transport.Customers) As Integer
			Dim results() As Object = Me.Invoke("SaveCustomers", New Object() {Customers})
			' The old reference is dropped here. If the caller needs the object it sent, it must
			' keep a separate reference before calling.
			Customers = CType(results(1),beldaVan.Transport.Customers)
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginSaveCustomers(ByVal Customers As beldaVan.Transport.Customers, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("SaveCustomers", New Object() {Customers}, callback, asyncState)
		End Function
		
		''' <summary>
		''' Writes slot 1 into the ByRef argument and returns slot 0, the same order as the blocking
		''' form, so both forms leave the caller with the reply's Customers object.
		''' </summary>
		Public Function EndSaveCustomers(ByVal asyncResult As System.IAsyncResult, ByRef Customers As beldaVan.Transport.Customers) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Customers = CType(results(1),beldaVan.Transport.Customers)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Eleven values: IDCustomers, then the ten AddCustomers fields in the same order. Returns
		''' a Boolean where AddCustomers returns an Integer.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/UpdateCustomers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function UpdateCustomers(ByVal IDCustomers As Integer, ByVal csGUID As String, ByVal UsersID As Integer, ByVal CreateDate As Date, ByVal IsValid As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal Recognize As Integer, ByVal PossibleMatch As Integer, ByVal IPAddress As String, ByVal tempName As String) As Boolean
			' As with the Users pair, adding IDCustomers in front shifts every other value one
			' place compared with AddCustomers; csGUID moves from position 0 to position 1.
			Dim results() As Object = Me.Invoke("UpdateCustomers", New Object() {IDCustomers, csGUID, UsersID, CreateDate, IsValid, LoginAttempt, AttemptDate, Recognize, PossibleMatch, IPAddress, tempName})
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' The list passed to BeginInvoke must match the blocking UpdateCustomers parameter for
		''' parameter, because the serializer reads that method's parameter list.
		''' </summary>
		Public Function BeginUpdateCustomers(ByVal IDCustomers As Integer, ByVal csGUID As String, ByVal UsersID As Integer, ByVal CreateDate As Date, ByVal IsValid As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal Recognize As Integer, ByVal PossibleMatch As Integer, ByVal IPAddress As String, ByVal tempName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("UpdateCustomers", New Object() {IDCustomers, csGUID, UsersID, CreateDate, IsValid, LoginAttempt, AttemptDate, Recognize, PossibleMatch, IPAddress, tempName}, callback, asyncState)
		End Function
		
		Public Function EndUpdateCustomers(ByVal asyncResult As System.IAsyncResult) As Boolean
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Sends only IDCustomers and returns slot 0 as an Integer. Any record created by the copy
		''' is not fetched here; a separate Get call is needed to see it.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/CopyCustomers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function CopyCustomers(ByVal IDCustomers As Integer) As Integer
			Dim results() As Object = Me.Invoke("CopyCustomers", New Object() {IDCustomers})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginCopyCustomers(ByVal IDCustomers As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("CopyCustomers", New Object() {IDCustomers}, callback, asyncState)
		End Function
		
		Public Function EndCopyCustomers(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Filtered by UsersID alone, unlike the Users and Roles queries, which take a PortalID.
		''' The DataSet is returned as it was deserialized.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetCustomersDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetCustomersDS(ByVal UsersID As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetCustomersDS", New Object() {UsersID})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetCustomersDS(ByVal UsersID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetCustomersDS", New Object() {UsersID}, callback, asyncState)
		End Function
		
		Public Function EndGetCustomersDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' Same UsersID argument as GetCustomersDS, with the result cast to a Customers array. An
		''' absent reply element gives Nothing rather than an empty array.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetCustomersOBJ", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetCustomersOBJ(ByVal UsersID As Integer) As beldaVan.Transport.Customers()
			Dim results() As Object = Me.Invoke("GetCustomersOBJ", New Object() {UsersID})
			Return CType(results(0),beldaVan.Transport.Customers())
		End Function
		
		Public Function BeginGetCustomersOBJ(ByVal UsersID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetCustomersOBJ", New Object() {UsersID}, callback, asyncState)
		End Function
		
		Public Function EndGetCustomersOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Customers()
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Transport.Customers())
		End Function
		
		''' <summary>
		''' One IDCustomers in and a DataSet out; for the same id, GetSingleCustomersOBJ returns a
		''' typed Customers object.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleCustomersDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleCustomersDS(ByVal IDCustomers As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetSingleCustomersDS", New Object() {IDCustomers})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetSingleCustomersDS(ByVal IDCustomers As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleCustomersDS", New Object() {IDCustomers}, callback, asyncState)
		End Function
		
		Public Function EndGetSingleCustomersDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' The nullable return attribute names the reply element Customers, so a nil reply arrives
		''' as Nothing and needs a check before use.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleCustomersOBJ", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleCustomersOBJ(ByVal IDCustomers As Integer) As <System.Xml.Serialization.XmlElementAttribute("Customers", IsNullable:=true)> beldaVan.Transport.Customers
			Dim results() As Object = Me.Invoke("GetSingleCustomersOBJ", New Object() {IDCustomers})
			' CType to Customers passes Nothing through unchanged and throws only if the reply
			' holds some other type.
			Return CType(results(0),beldaVan.Transport.Customers)
		End Function
		
		Public Function BeginGetSingleCustomersOBJ(ByVal IDCustomers As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleCustomersOBJ", New Object() {IDCustomers}, callback, asyncState)
		End Function
		
		Public Function EndGetSingleCustomersOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Customers
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Transport.Customers)
		End Function
		
		''' <summary>
		''' One IDRoles in, a Boolean out. Nothing cached on the client is touched, so role lists
		''' already fetched still contain the deleted role until they are fetched again.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/DeleteRoles", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function DeleteRoles(ByVal IDRoles As Integer) As Boolean
			Dim results() As Object = Me.Invoke("DeleteRoles", New Object() {IDRoles})
			Return CType(results(0),Boolean)
		End Function
		
		Public Function BeginDeleteRoles(ByVal IDRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("DeleteRoles", New Object() {IDRoles}, callback, asyncState)
		End Function
		
		Public Function EndDeleteRoles(ByVal asyncResult As System.IAsyncResult) As Boolean
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Ten values. BlockAccess, Release, IgnoreStats and IsPublic are Integers on the wire, not
		''' Booleans, so callers pass numbers and the request carries integer elements for them. The
		''' Integer in slot 0 is returned as received.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/AddRoles", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function AddRoles(ByVal RoleCode As String, ByVal RoleName As String, ByVal PortalID As Integer, ByVal Description As String, ByVal BlockAccess As Integer, ByVal Release As Integer, ByVal IgnoreStats As Integer, ByVal IsPublic As Integer, ByVal RequestText As String, ByVal AuthorizedRoles As String) As Integer
			' The array order is RoleCode, RoleName, PortalID, Description, then the four Integer
			' flags and the two trailing strings, matching the signature. Swapping RoleCode and
			' RoleName would go unnoticed, since both are Strings.
			Dim results() As Object = Me.Invoke("AddRoles", New Object() {RoleCode, RoleName, PortalID, Description, BlockAccess, Release, IgnoreStats, IsPublic, RequestText, AuthorizedRoles})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginAddRoles(ByVal RoleCode As String, ByVal RoleName As String, ByVal PortalID As Integer, ByVal Description As String, ByVal BlockAccess As Integer, ByVal Release As Integer, ByVal IgnoreStats As Integer, ByVal IsPublic As Integer, ByVal RequestText As String, ByVal AuthorizedRoles As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("AddRoles", New Object() {RoleCode, RoleName, PortalID, Description, BlockAccess, Release, IgnoreStats, IsPublic, RequestText, AuthorizedRoles}, callback, asyncState)
		End Function
		
		Public Function EndAddRoles(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' The same array round trip as SaveAllUsers, for Roles: the array goes out, and slot 1 of
		''' the reply replaces the caller's variable.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/SaveAllRoles", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function SaveAllRoles(ByRef objRoles() As beldaVan.Transport.Roles) As Integer
			Dim results() As Object = Me.Invoke("SaveAllRoles", New Object() {objRoles})
			' If the reply omits the array, the caller's objRoles becomes Nothing after this line,
			' regardless of what was passed in.
			objRoles = CType(results(1),beldaVan.Transport.Roles())
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginSaveAllRoles(ByVal objRoles() As beldaVan.Transport.Roles, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("SaveAllRoles", New Object() {objRoles}, callback, asyncState)
		End Function
		
		Public Function EndSaveAllRoles(ByVal asyncResult As System.IAsyncResult, ByRef objRoles() As beldaVan.Transport.Roles) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			objRoles = CType(results(1),beldaVan.Transport.Roles())
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Nullable Roles parameter: Nothing is sent as a nil element. The returned Roles object in
		''' slot 1 replaces the argument, and slot 0 is the Integer result.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/SaveRoles", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function SaveRoles(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef Roles As beldaVan.Transport.Roles) As Integer
			Dim results() As Object = Me.Invoke("SaveRoles", New Object() {Roles})
			Roles = CType(results(1),beldaVan.Transport.Roles)
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginSaveRoles(ByVal Roles As beldaVan.Transport.Roles, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("SaveRoles", New Object() {Roles}, callback, asyncState)
		End Function
		
		Public Function EndSaveRoles(ByVal asyncResult As System.IAsyncResult, ByRef Roles As beldaVan.Transport.Roles) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Roles = CType(results(1),beldaVan.Transport.Roles)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' IDRoles plus the ten AddRoles fields, eleven values in all, with a Boolean result. The
		''' four Integer flags keep the same relative order as in AddRoles.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/UpdateRoles", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function UpdateRoles(ByVal IDRoles As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal PortalID As Integer, ByVal Description As String, ByVal BlockAccess As Integer, ByVal Release As Integer, ByVal IgnoreStats As Integer, ByVal IsPublic As Integer, ByVal RequestText As String, ByVal AuthorizedRoles As String) As Boolean
			' IDRoles at position 0 shifts the rest by one place compared with AddRoles, so
			' RoleCode is at position 1 here.
			Dim results() As Object = Me.Invoke("UpdateRoles", New Object() {IDRoles, RoleCode, RoleName, PortalID, Description, BlockAccess, Release, IgnoreStats, IsPublic, RequestText, AuthorizedRoles})
			Return CType(results(0),Boolean)
		End Function
		
		Public Function BeginUpdateRoles(ByVal IDRoles As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal PortalID As Integer, ByVal Description As String, ByVal BlockAccess As Integer, ByVal Release As Integer, ByVal IgnoreStats As Integer, ByVal IsPublic As Integer, ByVal RequestText As String, ByVal AuthorizedRoles As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("UpdateRoles", New Object() {IDRoles, RoleCode, RoleName, PortalID, Description, BlockAccess, Release, IgnoreStats, IsPublic, RequestText, AuthorizedRoles}, callback, asyncState)
		End Function
		
		Public Function EndUpdateRoles(ByVal asyncResult As System.IAsyncResult) As Boolean
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Sends only the id and returns slot 0 as an Integer. The proxy keeps no local state, so a
		''' Roles object fetched earlier with GetSingleRolesOBJ keeps its old Release value until it
		''' is fetched again.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/FlipRolesRelease", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function FlipRolesRelease(ByVal IDRoles As Integer) As Integer
			Dim results() As Object = Me.Invoke("FlipRolesRelease", New Object() {IDRoles})
			' The Integer is returned without interpretation. Callers that need the new state can
			' compare it with their own copy or fetch the record again.
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginFlipRolesRelease(ByVal IDRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("FlipRolesRelease", New Object() {IDRoles}, callback, asyncState)
		End Function
		
		Public Function EndFlipRolesRelease(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Forwards IDRoles and returns slot 0 as an Integer.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/CopyRoles", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function CopyRoles(ByVal IDRoles As Integer) As Integer
			Dim results() As Object = Me.Invoke("CopyRoles", New Object() {IDRoles})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginCopyRoles(ByVal IDRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("CopyRoles", New Object() {IDRoles}, callback, asyncState)
		End Function
		
		Public Function EndCopyRoles(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Timespan is declared as a Date, so it travels as a dateTime value, not as a duration.
		''' Callers pass a point in time, and its Kind decides how it is written, as with other Date
		''' arguments.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetRoleCompleteOnlineDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetRoleCompleteOnlineDS(ByVal PortalID As Integer, ByVal Timespan As Date) As System.Data.DataSet
			' PortalID is at position 0 and Timespan at position 1; the serializer checks the
			' types, so passing a number where the Date belongs fails before any request is sent.
			Dim results() As Object = Me.Invoke("GetRoleCompleteOnlineDS", New Object() {PortalID, Timespan})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetRoleCompleteOnlineDS(ByVal PortalID As Integer, ByVal Timespan As Date, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetRoleCompleteOnlineDS", New Object() {PortalID, Timespan}, callback, asyncState)
		End Function
		
		Public Function EndGetRoleCompleteOnlineDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' The order is IDPageHistory then PortalID, the reverse of the portal-first order in
		''' GetRoleCompleteOnlineDS. Both are Integers, so a call with the two swapped compiles and
		''' runs but queries with the ids exchanged.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetRoleCompleteOnlineIDDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetRoleCompleteOnlineIDDS(ByVal IDPageHistory As Integer, ByVal PortalID As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetRoleCompleteOnlineIDDS", New Object() {IDPageHistory, PortalID})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetRoleCompleteOnlineIDDS(ByVal IDPageHistory As Integer, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetRoleCompleteOnlineIDDS", New Object() {IDPageHistory, PortalID}, callback, asyncState)
		End Function
		
		Public Function EndGetRoleCompleteOnlineIDDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' PortalID only; the DataSet counterpart of GetRolesOBJ. GetAllRolesDS further down takes
		''' no portal at all.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetRolesDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetRolesDS(ByVal PortalID As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetRolesDS", New Object() {PortalID})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetRolesDS(ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetRolesDS", New Object() {PortalID}, callback, asyncState)
		End Function
		
		Public Function EndGetRolesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' Same PortalID argument, with the result cast to a Roles array. An empty element gives an
		''' empty array, and a missing one gives Nothing.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetRolesOBJ", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetRolesOBJ(ByVal PortalID As Integer) As beldaVan.Transport.Roles()
			Dim results() As Object = Me.Invoke("GetRolesOBJ", New Object() {PortalID})
			Return CType(results(0),beldaVan.Transport.Roles())
		End Function
		
		Public Function BeginGetRolesOBJ(ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetRolesOBJ", New Object() {PortalID}, callback, asyncState)
		End Function
		
		Public Function EndGetRolesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Roles()
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Transport.Roles())
		End Function
		
		''' <summary>
		''' One IDRoles, with a DataSet result.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleRolesDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleRolesDS(ByVal IDRoles As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetSingleRolesDS", New Object() {IDRoles})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetSingleRolesDS(ByVal IDRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleRolesDS", New Object() {IDRoles}, callback, asyncState)
		End Function
		
		Public Function EndGetSingleRolesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' The reply element is named Roles and is nullable, so a nil reply returns Nothing and
		''' callers must check it before reading role fields.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleRolesOBJ", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleRolesOBJ(ByVal IDRoles As Integer) As <System.Xml.Serialization.XmlElementAttribute("Roles", IsNullable:=true)> beldaVan.Transport.Roles
			Dim results() As Object = Me.Invoke("GetSingleRolesOBJ", New Object() {IDRoles})
			Return CType(results(0),beldaVan.Transport.Roles)
		End Function
		
		Public Function BeginGetSingleRolesOBJ(ByVal IDRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleRolesOBJ", New Object() {IDRoles}, callback, asyncState)
		End Function
		
		Public Function EndGetSingleRolesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.Roles
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Transport.Roles)
		End Function
		
		''' <summary>
		''' One IDUserPreference in, a Boolean out; the same shape as the other Delete calls.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/DeleteUserPreference", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function DeleteUserPreference(ByVal IDUserPreference As Integer) As Boolean
			Dim results() As Object = Me.Invoke("DeleteUserPreference", New Object() {IDUserPreference})
			Return CType(results(0),Boolean)
		End Function
		
		Public Function BeginDeleteUserPreference(ByVal IDUserPreference As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("DeleteUserPreference", New Object() {IDUserPreference}, callback, asyncState)
		End Function
		
		Public Function EndDeleteUserPreference(ByVal asyncResult As System.IAsyncResult) As Boolean
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Five Integers, in the order UsersID, FaceGroupsID, SkinsID, PortalID, Release. Because
		''' they share one type, the compiler cannot catch a caller that passes SkinsID where
		''' FaceGroupsID belongs; named arguments make the order explicit at the call site.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/AddUserPreference", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function AddUserPreference(ByVal UsersID As Integer, ByVal FaceGroupsID As Integer, ByVal SkinsID As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Integer
			' The array must list the five values in the signature's order, or the values land
			' under the wrong element names without any error.
			Dim results() As Object = Me.Invoke("AddUserPreference", New Object() {UsersID, FaceGroupsID, SkinsID, PortalID, Release})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginAddUserPreference(ByVal UsersID As Integer, ByVal FaceGroupsID As Integer, ByVal SkinsID As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("AddUserPreference", New Object() {UsersID, FaceGroupsID, SkinsID, PortalID, Release}, callback, asyncState)
		End Function
		
		Public Function EndAddUserPreference(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Array round trip for UserPreference: the array is sent, and the one in slot 1 of the
		''' reply replaces the caller's variable.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/SaveAllUserPreference", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function SaveAllUserPreference(ByRef objUserPreference() As beldaVan.Transport.UserPreference) As Integer
			Dim results() As Object = Me.Invoke("SaveAllUserPreference", New Object() {objUserPreference})
			objUserPreference = CType(results(1),beldaVan.Transport.UserPreference())
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginSaveAllUserPreference(ByVal objUserPreference() As beldaVan.Transport.UserPreference, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("SaveAllUserPreference", New Object() {objUserPreference}, callback, asyncState)
		End Function
		
		Public Function EndSaveAllUserPreference(ByVal asyncResult As System.IAsyncResult, ByRef objUserPreference() As beldaVan.Transport.UserPreference) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			objUserPreference = CType(results(1),beldaVan.Transport.UserPreference())
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Nullable UserPreference parameter, replaced by slot 1 of the reply; slot 0 is the
		''' Integer result.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/SaveUserPreference", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function SaveUserPreference(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef UserPreference As beldaVan.Transport.UserPreference) As Integer
			Dim results() As Object = Me.Invoke("SaveUserPreference", New Object() {UserPreference})
			' A fresh deserialized object takes the caller's variable here, so edits made earlier
			' to the old instance through other references are not reflected in it.
			UserPreference = CType(results(1),beldaVan.Transport.UserPreference)
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginSaveUserPreference(ByVal UserPreference As beldaVan.Transport.UserPreference, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("SaveUserPreference", New Object() {UserPreference}, callback, asyncState)
		End Function
		
		Public Function EndSaveUserPreference(ByVal asyncResult As System.IAsyncResult, ByRef UserPreference As beldaVan.Transport.UserPreference) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			UserPreference = CType(results(1),beldaVan.Transport.UserPreference)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Six Integers: IDUserPreference first, then the five AddUserPreference fields in the same
		''' order. Returns a Boolean.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/UpdateUserPreference", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function UpdateUserPreference(ByVal IDUserPreference As Integer, ByVal UsersID As Integer, ByVal FaceGroupsID As Integer, ByVal SkinsID As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Boolean
			Dim results() As Object = Me.Invoke("UpdateUserPreference", New Object() {IDUserPreference, UsersID, FaceGroupsID, SkinsID, PortalID, Release})
			Return CType(results(0),Boolean)
		End Function
		
		Public Function BeginUpdateUserPreference(ByVal IDUserPreference As Integer, ByVal UsersID As Integer, ByVal FaceGroupsID As Integer, ByVal SkinsID As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("UpdateUserPreference", New Object() {IDUserPreference, UsersID, FaceGroupsID, SkinsID, PortalID, Release}, callback, asyncState)
		End Function
		
		Public Function EndUpdateUserPreference(ByVal asyncResult As System.IAsyncResult) As Boolean
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Sends the id and returns slot 0 as an Integer. No preference data is refreshed on the
		''' client.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/FlipUserPreferenceRelease", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function FlipUserPreferenceRelease(ByVal IDUserPreference As Integer) As Integer
			Dim results() As Object = Me.Invoke("FlipUserPreferenceRelease", New Object() {IDUserPreference})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginFlipUserPreferenceRelease(ByVal IDUserPreference As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("FlipUserPreferenceRelease", New Object() {IDUserPreference}, callback, asyncState)
		End Function
		
		Public Function EndFlipUserPreferenceRelease(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Forwards the id of the preference to copy and returns the Integer from slot 0.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/CopyUserPreference", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function CopyUserPreference(ByVal IDUserPreference As Integer) As Integer
			Dim results() As Object = Me.Invoke("CopyUserPreference", New Object() {IDUserPreference})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginCopyUserPreference(ByVal IDUserPreference As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("CopyUserPreference", New Object() {IDUserPreference}, callback, asyncState)
		End Function
		
		Public Function EndCopyUserPreference(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Selected by PortalID only. The DataSet form of GetUserPreferenceOBJ.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetUserPreferenceDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetUserPreferenceDS(ByVal PortalID As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetUserPreferenceDS", New Object() {PortalID})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetUserPreferenceDS(ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetUserPreferenceDS", New Object() {PortalID}, callback, asyncState)
		End Function
		
		Public Function EndGetUserPreferenceDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' Slot 0 is cast to a UserPreference array. As with other OBJ queries, the result can be
		''' Nothing when the reply carries no array.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetUserPreferenceOBJ", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetUserPreferenceOBJ(ByVal PortalID As Integer) As beldaVan.Transport.UserPreference()
			Dim results() As Object = Me.Invoke("GetUserPreferenceOBJ", New Object() {PortalID})
			Return CType(results(0),beldaVan.Transport.UserPreference())
		End Function
		
		Public Function BeginGetUserPreferenceOBJ(ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetUserPreferenceOBJ", New Object() {PortalID}, callback, asyncState)
		End Function
		
		Public Function EndGetUserPreferenceOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.UserPreference()
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Transport.UserPreference())
		End Function
		
		''' <summary>
		''' One IDUserPreference in, a DataSet out.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleUserPreferenceDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleUserPreferenceDS(ByVal IDUserPreference As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetSingleUserPreferenceDS", New Object() {IDUserPreference})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetSingleUserPreferenceDS(ByVal IDUserPreference As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleUserPreferenceDS", New Object() {IDUserPreference}, callback, asyncState)
		End Function
		
		Public Function EndGetSingleUserPreferenceDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' The nullable reply element is named UserPreference, so a nil reply becomes Nothing.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleUserPreferenceOBJ", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleUserPreferenceOBJ(ByVal IDUserPreference As Integer) As <System.Xml.Serialization.XmlElementAttribute("UserPreference", IsNullable:=true)> beldaVan.Transport.UserPreference
			Dim results() As Object = Me.Invoke("GetSingleUserPreferenceOBJ", New Object() {IDUserPreference})
			Return CType(results(0),beldaVan.Transport.UserPreference)
		End Function
		
		Public Function BeginGetSingleUserPreferenceOBJ(ByVal IDUserPreference As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleUserPreferenceOBJ", New Object() {IDUserPreference}, callback, asyncState)
		End Function
		
		Public Function EndGetSingleUserPreferenceOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.UserPreference
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Transport.UserPreference)
		End Function
		
		''' <summary>
		''' Removes one user-role link by its own id, IDUserRoles, not by a user id or a role id.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/DeleteUserRoles", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function DeleteUserRoles(ByVal IDUserRoles As Integer) As Boolean
			Dim results() As Object = Me.Invoke("DeleteUserRoles", New Object() {IDUserRoles})
			Return CType(results(0),Boolean)
		End Function
		
		Public Function BeginDeleteUserRoles(ByVal IDUserRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("DeleteUserRoles", New Object() {IDUserRoles}, callback, asyncState)
		End Function
		
		Public Function EndDeleteUserRoles(ByVal asyncResult As System.IAsyncResult) As Boolean
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Five values: UsersID, RolesID, Release and Request as Integers, then RequestMessage as a
		''' String. The first four share a type, so their order is not checked by the compiler.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/AddUserRoles", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function AddUserRoles(ByVal UsersID As Integer, ByVal RolesID As Integer, ByVal Release As Integer, ByVal Request As Integer, ByVal RequestMessage As String) As Integer
			Dim results() As Object = Me.Invoke("AddUserRoles", New Object() {UsersID, RolesID, Release, Request, RequestMessage})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginAddUserRoles(ByVal UsersID As Integer, ByVal RolesID As Integer, ByVal Release As Integer, ByVal Request As Integer, ByVal RequestMessage As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("AddUserRoles", New Object() {UsersID, RolesID, Release, Request, RequestMessage}, callback, asyncState)
		End Function
		
		Public Function EndAddUserRoles(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Array round trip for UserRoles, with the same slot layout as the other SaveAll calls:
		''' slot 0 is the Integer result and slot 1 the returned array.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/SaveAllUserRoles", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function SaveAllUserRoles(ByRef objUserRoles() As beldaVan.Transport.UserRoles) As Integer
			Dim results() As Object = Me.Invoke("SaveAllUserRoles", New Object() {objUserRoles})
			objUserRoles = CType(results(1),beldaVan.Transport.UserRoles())
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginSaveAllUserRoles(ByVal objUserRoles() As beldaVan.Transport.UserRoles, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("SaveAllUserRoles", New Object() {objUserRoles}, callback, asyncState)
		End Function
		
		Public Function EndSaveAllUserRoles(ByVal asyncResult As System.IAsyncResult, ByRef objUserRoles() As beldaVan.Transport.UserRoles) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			objUserRoles = CType(results(1),beldaVan.Transport.UserRoles())
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' A nil element is sent for Nothing; the reply's UserRoles object in slot 1 replaces the
		''' argument.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/SaveUserRoles", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function SaveUserRoles(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef UserRoles As beldaVan.Transport.UserRoles) As Integer
			Dim results() As Object = Me.Invoke("SaveUserRoles", New Object() {UserRoles})
			UserRoles = CType(results(1),beldaVan.Transport.UserRoles)
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginSaveUserRoles(ByVal UserRoles As beldaVan.Transport.UserRoles, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("SaveUserRoles", New Object() {UserRoles}, callback, asyncState)
		End Function
		
		Public Function EndSaveUserRoles(ByVal asyncResult As System.IAsyncResult, ByRef UserRoles As beldaVan.Transport.UserRoles) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			UserRoles = CType(results(1),beldaVan.Transport.UserRoles)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Six values: IDUserRoles, then the five AddUserRoles fields in their order. Returns a
		''' Boolean.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/UpdateUserRoles", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function UpdateUserRoles(ByVal IDUserRoles As Integer, ByVal UsersID As Integer, ByVal RolesID As Integer, ByVal Release As Integer, ByVal Request As Integer, ByVal RequestMessage As String) As Boolean
			Dim results() As Object = Me.Invoke("UpdateUserRoles", New Object() {IDUserRoles, UsersID, RolesID, Release, Request, RequestMessage})
			Return CType(results(0),Boolean)
		End Function
		
		Public Function BeginUpdateUserRoles(ByVal IDUserRoles As Integer, ByVal UsersID As Integer, ByVal RolesID As Integer, ByVal Release As Integer, ByVal Request As Integer, ByVal RequestMessage As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("UpdateUserRoles", New Object() {IDUserRoles, UsersID, RolesID, Release, Request, RequestMessage}, callback, asyncState)
		End Function
		
		Public Function EndUpdateUserRoles(ByVal asyncResult As System.IAsyncResult) As Boolean
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Sends the link id and returns slot 0 as an Integer.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/FlipUserRolesRelease", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function FlipUserRolesRelease(ByVal IDUserRoles As Integer) As Integer
			Dim results() As Object = Me.Invoke("FlipUserRolesRelease", New Object() {IDUserRoles})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginFlipUserRolesRelease(ByVal IDUserRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("FlipUserRolesRelease", New Object() {IDUserRoles}, callback, asyncState)
		End Function
		
		Public Function EndFlipUserRolesRelease(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Sends TheID as an integer element and IsUser and ShowAll as two boolean elements, in
		''' that order. The proxy interprets none of them.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetUserRolesDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetUserRolesDS(ByVal TheID As Integer, ByVal IsUser As Boolean, ByVal ShowAll As Boolean) As System.Data.DataSet
			' IsUser and ShowAll are both Boolean, so swapping them at a call site compiles and is
			' sent without error.
			Dim results() As Object = Me.Invoke("GetUserRolesDS", New Object() {TheID, IsUser, ShowAll})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetUserRolesDS(ByVal TheID As Integer, ByVal IsUser As Boolean, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetUserRolesDS", New Object() {TheID, IsUser, ShowAll}, callback, asyncState)
		End Function
		
		Public Function EndGetUserRolesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' Same three arguments as GetUserRolesDS; the result is cast to a UserRoles array.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetUserRolesOBJ", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetUserRolesOBJ(ByVal TheID As Integer, ByVal IsUser As Boolean, ByVal ShowAll As Boolean) As beldaVan.Transport.UserRoles()
			Dim results() As Object = Me.Invoke("GetUserRolesOBJ", New Object() {TheID, IsUser, ShowAll})
			Return CType(results(0),beldaVan.Transport.UserRoles())
		End Function
		
		Public Function BeginGetUserRolesOBJ(ByVal TheID As Integer, ByVal IsUser As Boolean, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetUserRolesOBJ", New Object() {TheID, IsUser, ShowAll}, callback, asyncState)
		End Function
		
		Public Function EndGetUserRolesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.UserRoles()
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Transport.UserRoles())
		End Function
		
		''' <summary>
		''' One IDUserRoles in, a DataSet out.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleUserRolesDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleUserRolesDS(ByVal IDUserRoles As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetSingleUserRolesDS", New Object() {IDUserRoles})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetSingleUserRolesDS(ByVal IDUserRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleUserRolesDS", New Object() {IDUserRoles}, callback, asyncState)
		End Function
		
		Public Function EndGetSingleUserRolesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' Nullable reply element named UserRoles; a nil reply returns Nothing.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleUserRolesOBJ", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleUserRolesOBJ(ByVal IDUserRoles As Integer) As <System.Xml.Serialization.XmlElementAttribute("UserRoles", IsNullable:=true)> beldaVan.Transport.UserRoles
			Dim results() As Object = Me.Invoke("GetSingleUserRolesOBJ", New Object() {IDUserRoles})
			Return CType(results(0),beldaVan.Transport.UserRoles)
		End Function
		
		Public Function BeginGetSingleUserRolesOBJ(ByVal IDUserRoles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleUserRolesOBJ", New Object() {IDUserRoles}, callback, asyncState)
		End Function
		
		Public Function EndGetSingleUserRolesOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.UserRoles
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Transport.UserRoles)
		End Function
		
		''' <summary>
		''' One IDUserPermission in, a Boolean out.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/DeleteUserPermission", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function DeleteUserPermission(ByVal IDUserPermission As Integer) As Boolean
			Dim results() As Object = Me.Invoke("DeleteUserPermission", New Object() {IDUserPermission})
			Return CType(results(0),Boolean)
		End Function
		
		Public Function BeginDeleteUserPermission(ByVal IDUserPermission As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("DeleteUserPermission", New Object() {IDUserPermission}, callback, asyncState)
		End Function
		
		Public Function EndDeleteUserPermission(ByVal asyncResult As System.IAsyncResult) As Boolean
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Thirteen values: CreatedUserID, CreatedDate, UsersID, ItemType, ItemID, expireDate,
		''' Message, RequestCount, AttemptCount, NumRequests, Block, Release, Manage. Two are Dates,
		''' Block is the only Boolean and Message the only String; the rest are Integers whose order
		''' the compiler cannot check.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/AddUserPermission", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function AddUserPermission(ByVal CreatedUserID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal expireDate As Date, ByVal Message As String, ByVal RequestCount As Integer, ByVal AttemptCount As Integer, ByVal NumRequests As Integer, ByVal Block As Boolean, ByVal Release As Integer, ByVal Manage As Integer) As Integer
			' The array mirrors the signature position by position. A Date placed where an Integer
			' belongs fails during serialization, but two Integers swapped, such as ItemType and
			' ItemID, go through unnoticed.
			Dim results() As Object = Me.Invoke("AddUserPermission", New Object() {CreatedUserID, CreatedDate, UsersID, ItemType, ItemID, expireDate, Message, RequestCount, AttemptCount, NumRequests, Block, Release, Manage})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginAddUserPermission(ByVal CreatedUserID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal expireDate As Date, ByVal Message As String, ByVal RequestCount As Integer, ByVal AttemptCount As Integer, ByVal NumRequests As Integer, ByVal Block As Boolean, ByVal Release As Integer, ByVal Manage As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("AddUserPermission", New Object() {CreatedUserID, CreatedDate, UsersID, ItemType, ItemID, expireDate, Message, RequestCount, AttemptCount, NumRequests, Block, Release, Manage}, callback, asyncState)
		End Function
		
		Public Function EndAddUserPermission(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Array round trip for UserPermission, with slot 1 replacing the caller's array and slot 0
		''' as the Integer result.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/SaveAllUserPermission", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function SaveAllUserPermission(ByRef objUserPermission() As beldaVan.Transport.UserPermission) As Integer
			Dim results() As Object = Me.Invoke("SaveAllUserPermission", New Object() {objUserPermission})
			objUserPermission = CType(results(1),beldaVan.Transport.UserPermission())
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginSaveAllUserPermission(ByVal objUserPermission() As beldaVan.Transport.UserPermission, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("SaveAllUserPermission", New Object() {objUserPermission}, callback, asyncState)
		End Function
		
		Public Function EndSaveAllUserPermission(ByVal asyncResult As System.IAsyncResult, ByRef objUserPermission() As beldaVan.Transport.UserPermission) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			objUserPermission = CType(results(1),beldaVan.Transport.UserPermission())
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' A nullable UserPermission object is sent and then replaced by the reply's object from
		''' slot 1.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/SaveUserPermission", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function SaveUserPermission(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef UserPermission As beldaVan.Transport.UserPermission) As Integer
			Dim results() As Object = Me.Invoke("SaveUserPermission", New Object() {UserPermission})
			UserPermission = CType(results(1),beldaVan.Transport.UserPermission)
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginSaveUserPermission(ByVal UserPermission As beldaVan.Transport.UserPermission, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("SaveUserPermission", New Object() {UserPermission}, callback, asyncState)
		End Function
		
		Public Function EndSaveUserPermission(ByVal asyncResult As System.IAsyncResult, ByRef UserPermission As beldaVan.Transport.UserPermission) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			UserPermission = CType(results(1),beldaVan.Transport.UserPermission)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Fourteen values: IDUserPermission, then the thirteen AddUserPermission fields in order.
		''' Returns a Boolean.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/UpdateUserPermission", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function UpdateUserPermission(ByVal IDUserPermission As Integer, ByVal CreatedUserID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal expireDate As Date, ByVal Message As String, ByVal RequestCount As Integer, ByVal AttemptCount As Integer, ByVal NumRequests As Integer, ByVal Block As Boolean, ByVal Release As Integer, ByVal Manage As Integer) As Boolean
			Dim results() As Object = Me.Invoke("UpdateUserPermission", New Object() {IDUserPermission, CreatedUserID, CreatedDate, UsersID, ItemType, ItemID, expireDate, Message, RequestCount, AttemptCount, NumRequests, Block, Release, Manage})
			Return CType(results(0),Boolean)
		End Function
		
		Public Function BeginUpdateUserPermission(ByVal IDUserPermission As Integer, ByVal CreatedUserID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal expireDate As Date, ByVal Message As String, ByVal RequestCount As Integer, ByVal AttemptCount As Integer, ByVal NumRequests As Integer, ByVal Block As Boolean, ByVal Release As Integer, ByVal Manage As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("UpdateUserPermission", New Object() {IDUserPermission, CreatedUserID, CreatedDate, UsersID, ItemType, ItemID, expireDate, Message, RequestCount, AttemptCount, NumRequests, Block, Release, Manage}, callback, asyncState)
		End Function
		
		Public Function EndUpdateUserPermission(ByVal asyncResult As System.IAsyncResult) As Boolean
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Boolean)
		End Function
		
		''' <summary>
		''' Sends the permission id and returns slot 0 as an Integer.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/FlipUserPermissionRelease", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function FlipUserPermissionRelease(ByVal IDUserPermission As Integer) As Integer
			Dim results() As Object = Me.Invoke("FlipUserPermissionRelease", New Object() {IDUserPermission})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginFlipUserPermissionRelease(ByVal IDUserPermission As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("FlipUserPermissionRelease", New Object() {IDUserPermission}, callback, asyncState)
		End Function
		
		Public Function EndFlipUserPermissionRelease(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Forwards IDUserPermission and returns the Integer from slot 0.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/CopyUserPermission", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function CopyUserPermission(ByVal IDUserPermission As Integer) As Integer
			Dim results() As Object = Me.Invoke("CopyUserPermission", New Object() {IDUserPermission})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginCopyUserPermission(ByVal IDUserPermission As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("CopyUserPermission", New Object() {IDUserPermission}, callback, asyncState)
		End Function
		
		Public Function EndCopyUserPermission(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Four Integers, in the order ItemType, ItemID, UsersID, PortalID. The same-type ordering
		''' issue applies here, and this order differs from AddUserPermission, where UsersID comes
		''' before ItemType.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetUserPermissionDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetUserPermissionDS(ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetUserPermissionDS", New Object() {ItemType, ItemID, UsersID, PortalID})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetUserPermissionDS(ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetUserPermissionDS", New Object() {ItemType, ItemID, UsersID, PortalID}, callback, asyncState)
		End Function
		
		Public Function EndGetUserPermissionDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' Same four arguments as GetUserPermissionDS, with the result cast to a UserPermission
		''' array.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetUserPermissionOBJ", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetUserPermissionOBJ(ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer) As beldaVan.Transport.UserPermission()
			Dim results() As Object = Me.Invoke("GetUserPermissionOBJ", New Object() {ItemType, ItemID, UsersID, PortalID})
			Return CType(results(0),beldaVan.Transport.UserPermission())
		End Function
		
		Public Function BeginGetUserPermissionOBJ(ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetUserPermissionOBJ", New Object() {ItemType, ItemID, UsersID, PortalID}, callback, asyncState)
		End Function
		
		Public Function EndGetUserPermissionOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.UserPermission()
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Transport.UserPermission())
		End Function
		
		''' <summary>
		''' One IDUserPermission in, a DataSet out.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleUserPermissionDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleUserPermissionDS(ByVal IDUserPermission As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetSingleUserPermissionDS", New Object() {IDUserPermission})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetSingleUserPermissionDS(ByVal IDUserPermission As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleUserPermissionDS", New Object() {IDUserPermission}, callback, asyncState)
		End Function
		
		Public Function EndGetSingleUserPermissionDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' The nullable reply element is named UserPermission; a nil reply arrives as Nothing.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleUserPermissionOBJ", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleUserPermissionOBJ(ByVal IDUserPermission As Integer) As <System.Xml.Serialization.XmlElementAttribute("UserPermission", IsNullable:=true)> beldaVan.Transport.UserPermission
			Dim results() As Object = Me.Invoke("GetSingleUserPermissionOBJ", New Object() {IDUserPermission})
			Return CType(results(0),beldaVan.Transport.UserPermission)
		End Function
		
		Public Function BeginGetSingleUserPermissionOBJ(ByVal IDUserPermission As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleUserPermissionOBJ", New Object() {IDUserPermission}, callback, asyncState)
		End Function
		
		Public Function EndGetSingleUserPermissionOBJ(ByVal asyncResult As System.IAsyncResult) As beldaVan.Transport.UserPermission
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Transport.UserPermission)
		End Function
		
		''' <summary>
		''' Sends Email and Password as string elements, in that order. Slot 0 is cast to
		''' UserLoginStatus, the only result type in this class that comes from the Data namespace
		''' rather than from the Transport types, DataSet or a simple type.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/LoginEncoded", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function LoginEncoded(ByVal Email As String, ByVal Password As String) As beldaVan.Data.UserLoginStatus
			Dim results() As Object = Me.Invoke("LoginEncoded", New Object() {Email, Password})
			' The cast succeeds only if the serializer produced a UserLoginStatus from the reply.
			' The proxy reads no login outcome itself; it hands the value back as it is.
			Return CType(results(0),beldaVan.Data.UserLoginStatus)
		End Function
		
		Public Function BeginLoginEncoded(ByVal Email As String, ByVal Password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("LoginEncoded", New Object() {Email, Password}, callback, asyncState)
		End Function
		
		Public Function EndLoginEncoded(ByVal asyncResult As System.IAsyncResult) As beldaVan.Data.UserLoginStatus
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),beldaVan.Data.UserLoginStatus)
		End Function
		
		''' <summary>
		''' Looks up by an Email string alone, with no portal argument, and returns a DataSet.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetSingleUserByEmailDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetSingleUserByEmailDS(ByVal Email As String) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetSingleUserByEmailDS", New Object() {Email})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetSingleUserByEmailDS(ByVal Email As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetSingleUserByEmailDS", New Object() {Email}, callback, asyncState)
		End Function
		
		Public Function EndGetSingleUserByEmailDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' Email and PortalID, in that order; returns a DataSet.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetRolesByEmailDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetRolesByEmailDS(ByVal Email As String, ByVal PortalID As Integer) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetRolesByEmailDS", New Object() {Email, PortalID})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetRolesByEmailDS(ByVal Email As String, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetRolesByEmailDS", New Object() {Email, PortalID}, callback, asyncState)
		End Function
		
		Public Function EndGetRolesByEmailDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' Partial is bracketed because it is a VB keyword, but the element is still named Partial.
		''' The five values go out as NumberofRecs, Partial, PortalID, Filters and Roles; four of
		''' them are Integers, so only Partial's position is checked by type.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetAllUsers", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetAllUsers(ByVal NumberofRecs As Integer, ByVal [Partial] As String, ByVal PortalID As Integer, ByVal Filters As Integer, ByVal Roles As Integer) As System.Data.DataSet
			' The bracketed name is used in the array too; the brackets belong only to the VB
			' source and are not part of the value sent.
			Dim results() As Object = Me.Invoke("GetAllUsers", New Object() {NumberofRecs, [Partial], PortalID, Filters, Roles})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetAllUsers(ByVal NumberofRecs As Integer, ByVal [Partial] As String, ByVal PortalID As Integer, ByVal Filters As Integer, ByVal Roles As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetAllUsers", New Object() {NumberofRecs, [Partial], PortalID, Filters, Roles}, callback, asyncState)
		End Function
		
		Public Function EndGetAllUsers(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' IDUsers and Password in; slot 0 is returned as an Integer, not a Boolean, so callers
		''' compare the number themselves.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/ComparePWD", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function ComparePWD(ByVal IDUsers As Integer, ByVal Password As String) As Integer
			Dim results() As Object = Me.Invoke("ComparePWD", New Object() {IDUsers, Password})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginComparePWD(ByVal IDUsers As Integer, ByVal Password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("ComparePWD", New Object() {IDUsers, Password}, callback, asyncState)
		End Function
		
		Public Function EndComparePWD(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' IDUsers and a Link string in; the reply's DataSet is returned unchanged.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetForgetPwdDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetForgetPwdDS(ByVal IDUsers As Integer, ByVal Link As String) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetForgetPwdDS", New Object() {IDUsers, Link})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetForgetPwdDS(ByVal IDUsers As Integer, ByVal Link As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetForgetPwdDS", New Object() {IDUsers, Link}, callback, asyncState)
		End Function
		
		Public Function EndGetForgetPwdDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' Sends the user id and returns the Integer in slot 0. A Users object fetched earlier
		''' keeps its old Approved value until it is fetched again.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/FlipUsersApproved", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function FlipUsersApproved(ByVal IDUsers As Integer) As Integer
			Dim results() As Object = Me.Invoke("FlipUsersApproved", New Object() {IDUsers})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginFlipUsersApproved(ByVal IDUsers As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("FlipUsersApproved", New Object() {IDUsers}, callback, asyncState)
		End Function
		
		Public Function EndFlipUsersApproved(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' IDRoles then UserTypeID, both Integers; the count comes back in slot 0 as an Integer.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/CountRoles", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function CountRoles(ByVal IDRoles As Integer, ByVal UserTypeID As Integer) As Integer
			Dim results() As Object = Me.Invoke("CountRoles", New Object() {IDRoles, UserTypeID})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginCountRoles(ByVal IDRoles As Integer, ByVal UserTypeID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("CountRoles", New Object() {IDRoles, UserTypeID}, callback, asyncState)
		End Function
		
		Public Function EndCountRoles(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' IDRoles, RoleCode and PortalID in. The result is an Integer rather than a Boolean, so
		''' the proxy gives it no true or false meaning.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/IsRoleUnique", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function IsRoleUnique(ByVal IDRoles As Integer, ByVal RoleCode As String, ByVal PortalID As Integer) As Integer
			Dim results() As Object = Me.Invoke("IsRoleUnique", New Object() {IDRoles, RoleCode, PortalID})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginIsRoleUnique(ByVal IDRoles As Integer, ByVal RoleCode As String, ByVal PortalID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("IsRoleUnique", New Object() {IDRoles, RoleCode, PortalID}, callback, asyncState)
		End Function
		
		Public Function EndIsRoleUnique(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' New Object(-1) {} has upper bound -1, so it holds zero elements, matching the zero
		''' parameters declared; the request wrapper element is sent with no children.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetAllRolesDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetAllRolesDS() As System.Data.DataSet
			' Every role the operation returns comes back in one DataSet, with no portal filter
			' applied by the client.
			Dim results() As Object = Me.Invoke("GetAllRolesDS", New Object(-1) {})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetAllRolesDS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetAllRolesDS", New Object(-1) {}, callback, asyncState)
		End Function
		
		Public Function EndGetAllRolesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' UsersID and ShowAll in; returns a DataSet.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/GetUserNotRolesDS", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function GetUserNotRolesDS(ByVal UsersID As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet
			Dim results() As Object = Me.Invoke("GetUserNotRolesDS", New Object() {UsersID, ShowAll})
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		Public Function BeginGetUserNotRolesDS(ByVal UsersID As Integer, ByVal ShowAll As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetUserNotRolesDS", New Object() {UsersID, ShowAll}, callback, asyncState)
		End Function
		
		Public Function EndGetUserNotRolesDS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),System.Data.DataSet)
		End Function
		
		''' <summary>
		''' Two values, csGUID and UsersID, sent to an operation of their own rather than to
		''' AddCustomers with defaults filled in; the Integer result comes from slot 0.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/AddCustomerShort", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function AddCustomerShort(ByVal csGUID As String, ByVal UsersID As Integer) As Integer
			Dim results() As Object = Me.Invoke("AddCustomerShort", New Object() {csGUID, UsersID})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginAddCustomerShort(ByVal csGUID As String, ByVal UsersID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("AddCustomerShort", New Object() {csGUID, UsersID}, callback, asyncState)
		End Function
		
		Public Function EndAddCustomerShort(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' tempGUID is ByRef: whatever value the caller holds is sent in the request, and slot 1 of
		''' the reply then overwrites it; slot 0 is the Integer result.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/PrepareForgetPWD", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function PrepareForgetPWD(ByVal Email As String, ByRef tempGUID As String) As Integer
			Dim results() As Object = Me.Invoke("PrepareForgetPWD", New Object() {Email, tempGUID})
			' After this line the caller's tempGUID holds the reply's string, which is Nothing if
			' the reply leaves it out.
			tempGUID = CType(results(1),String)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' tempGUID is ByVal here, so the value the reply returns is only available through
		''' EndPrepareForgetPWD.
		''' </summary>
		Public Function BeginPrepareForgetPWD(ByVal Email As String, ByVal tempGUID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("PrepareForgetPWD", New Object() {Email, tempGUID}, callback, asyncState)
		End Function
		
		''' <summary>
		''' Fills tempGUID from slot 1 before returning slot 0, matching the blocking form.
		''' </summary>
		Public Function EndPrepareForgetPWD(ByVal asyncResult As System.IAsyncResult, ByRef tempGUID As String) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			tempGUID = CType(results(1),String)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Sends one tempGUID string and returns an Integer, not a Boolean.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/IsTempGUIDExist", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function IsTempGUIDExist(ByVal tempGUID As String) As Integer
			Dim results() As Object = Me.Invoke("IsTempGUIDExist", New Object() {tempGUID})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginIsTempGUIDExist(ByVal tempGUID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("IsTempGUIDExist", New Object() {tempGUID}, callback, asyncState)
		End Function
		
		Public Function EndIsTempGUIDExist(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Sends one Email string and returns an Integer from slot 0.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/IsEmailExist", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function IsEmailExist(ByVal Email As String) As Integer
			Dim results() As Object = Me.Invoke("IsEmailExist", New Object() {Email})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginIsEmailExist(ByVal Email As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("IsEmailExist", New Object() {Email}, callback, asyncState)
		End Function
		
		Public Function EndIsEmailExist(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Two ByRef values travel both ways. Their current values go out at positions 1 and 2 of
		''' the request, and slots 1 and 2 of the reply overwrite them, UserAttempts and then
		''' AttemptDate. For example, a caller that passes UserAttempts as 0 finds the reply's
		''' Integer in the same variable after the call.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/CheckLoginAttempts", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function CheckLoginAttempts(ByVal IDCustomers As Integer, ByRef UserAttempts As Integer, ByRef AttemptDate As Date) As Integer
			' Reply slots are counted over the return value and the ByRef parameters only.
			' IDCustomers is ByVal, so it has a place in this request array but no slot in the
			' reply.
			Dim results() As Object = Me.Invoke("CheckLoginAttempts", New Object() {IDCustomers, UserAttempts, AttemptDate})
			UserAttempts = CType(results(1),Integer)
			' Date is a value type, so a missing element cannot become Nothing; CType of Nothing
			' to Date yields Date.MinValue instead.
			AttemptDate = CType(results(2),Date)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Both outputs are ByVal here and are only sent. Their updated values come back through
		''' EndCheckLoginAttempts.
		''' </summary>
		Public Function BeginCheckLoginAttempts(ByVal IDCustomers As Integer, ByVal UserAttempts As Integer, ByVal AttemptDate As Date, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("CheckLoginAttempts", New Object() {IDCustomers, UserAttempts, AttemptDate}, callback, asyncState)
		End Function
		
		''' <summary>
		''' Reads slot 1 into UserAttempts and slot 2 into AttemptDate, then returns slot 0, the
		''' same mapping as the blocking form.
		''' </summary>
		Public Function EndCheckLoginAttempts(ByVal asyncResult As System.IAsyncResult, ByRef UserAttempts As Integer, ByRef AttemptDate As Date) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			UserAttempts = CType(results(1),Integer)
			AttemptDate = CType(results(2),Date)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' Five request values. The reply uses the same slots as CheckLoginAttempts, 1 for
		''' UserAttempts and 2 for AttemptDate, because Email and Password are ByVal and add no
		''' reply slots even though they sit at positions 1 and 2 of the request.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/CheckEmailLogin", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function CheckEmailLogin(ByVal IDCustomers As Integer, ByVal Email As String, ByVal Password As String, ByRef UserAttempts As Integer, ByRef AttemptDate As Date) As Integer
			' Here UserAttempts is at position 3 and AttemptDate at position 4 of the request,
			' while the reply puts them in slots 1 and 2. The indexes on the next lines follow the
			' reply, not the request.
			Dim results() As Object = Me.Invoke("CheckEmailLogin", New Object() {IDCustomers, Email, Password, UserAttempts, AttemptDate})
			UserAttempts = CType(results(1),Integer)
			AttemptDate = CType(results(2),Date)
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginCheckEmailLogin(ByVal IDCustomers As Integer, ByVal Email As String, ByVal Password As String, ByVal UserAttempts As Integer, ByVal AttemptDate As Date, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("CheckEmailLogin", New Object() {IDCustomers, Email, Password, UserAttempts, AttemptDate}, callback, asyncState)
		End Function
		
		Public Function EndCheckEmailLogin(ByVal asyncResult As System.IAsyncResult, ByRef UserAttempts As Integer, ByRef AttemptDate As Date) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			UserAttempts = CType(results(1),Integer)
			AttemptDate = CType(results(2),Date)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' No arguments: an empty array is sent and slot 0 is returned as an Integer. A failed
		''' connection surfaces as an exception from Invoke rather than as a return value.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/Ping", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function Ping() As Integer
			Dim results() As Object = Me.Invoke("Ping", New Object(-1) {})
			Return CType(results(0),Integer)
		End Function
		
		Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			' A non-blocking form of the same empty request; EndPing returns the Integer or
			' rethrows the failure.
			Return Me.BeginInvoke("Ping", New Object(-1) {}, callback, asyncState)
		End Function
		
		Public Function EndPing(ByVal asyncResult As System.IAsyncResult) As Integer
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Integer)
		End Function
		
		''' <summary>
		''' No arguments; returns the String from slot 0 as the reply gives it.
		''' </summary>
		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Services/Users/RootDirectory", RequestNamespace:="http://tempuri.org/Services/Users", ResponseNamespace:="http://tempuri.org/Services/Users", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
		Public Function RootDirectory() As String
			Dim results() As Object = Me.Invoke("RootDirectory", New Object(-1) {})
			' CType to String passes Nothing through, so a reply without a value returns Nothing
			' rather than an empty string.
			Return CType(results(0),String)
		End Function
		
		Public Function BeginRootDirectory(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("RootDirectory", New Object(-1) {}, callback, asyncState)
		End Function
		
		Public Function EndRootDirectory(ByVal asyncResult As System.IAsyncResult) As String
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),String)
		End Function
	End Class
End Namespace
