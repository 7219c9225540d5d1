Imports System.Runtime.InteropServices
Imports System.Web.Caching
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Web
Imports System.Web.UI
Imports System.Web.Security
Imports System.Collections
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core
Imports beldaVan.Data

Namespace Security

	''' <summary>
	''' This object is stored in the Cache class for each user who has logged in or is anonymous.
	''' It is build upon the each request, and where Characteristics may be added as XMLDocument
	''' </summary>
	Public Class UserProfile
		Implements IEnumerable

#Region "Class Level Declaration"
		Private WithEvents objUser As UsersDB
		Public Event ReadFavorites(ByVal IDUsers As Integer, ByVal PortalID As Integer, ByRef dsFavorites As DataSet, ByRef Processed As Boolean)
		Private _ProcessedFavorites As Boolean
		Private objPageUtils As Support.Utilities
		Private _DeepScan As Boolean
		Private _UserState As Object = Nothing
		Private _Roles As ArrayList
		Private _Password() As Byte
		Private _ConnectionString As String = ""
		Private _Character As Support.KeyedList
		Private _Skin As structSkin
		Private _Face As structFace
		Private _ScreenName As String = ""
		Private _FullName As String = ""
		Private _CustomerID As Integer
		Private _UserID As Integer
		Private _JoinDate As Date = #1/1/1970#
		Private _LastLogin As Date = #1/1/1970#
		Private _LastPageDate As Date = #1/1/1970#
		Private _FirstPageDate As Date = #1/1/1970#
		Private _ProfileApproved As Boolean
		Private _ApproveLevel As Integer
		Private _ViewModules As Integer
		Private _StateModule As Integer
		Private _PersonateRoles As String = ""
		Private _Anonymous As Boolean
		Private _TimeZone As Integer
		Private _PortalID As Integer
		Private _pxcGUID As String = ""
		Private _PreferContact As ContactMethod
		Private _SystemContact As ContactMethod
		Private dsPermissions As DataSet
		Private dsFavorites As DataSet
		Private _Key As String = ""
		Private _RememberMe As Boolean
		Private _Homepage As String = ""
		Private _FakeEmail As String = ""
		Private _Email As String = ""
		Private _MSNIM As String = ""
		Private _YahooIM As String = ""
		Private _ICQ As String = ""
		Private _AIM As String = ""
		Private _PhotoURL As String = ""
		Private _DateFormat As String = ""
#End Region

#Region "Class Constructors"
		''' <summary>
		''' Simple generic constructor for UserProfile and will be populated during the
		''' Login process
		''' </summary>
		''' <remarks>
		''' This constructor is not always called as the beldaVanUserProfile is populated
		''' when the user logs in, as web.config has an entry
		''' </remarks>
		Public Sub New()
			_Character = New Support.KeyedList
			_Skin = New structSkin
			_Face = New structFace
		End Sub

		''' <summary>
		''' A generic constructor for the UserProfile and will be populated during the login
		''' and rebound from the frmLogin.
		''' </summary>
		Public Sub New(ByVal Connection As String, ByRef _Utilities As Support.Utilities)
			'Store only the connection string as the Data is updates
			'when needed from the Database
			_ConnectionString = Connection
			objPageUtils = _Utilities
			_Character = New Support.KeyedList
			_Skin = New structSkin
			_Face = New structFace
			ResetConnection()
		End Sub

#End Region

#Region "Security Functions"
		''' <summary>
		''' Static function to determine if Current user is a SysAdmin
		''' </summary>
		Public Shared Function IsAdmin() As Boolean
			Try
				Return HttpContext.Current.User.IsInRole("SYS")
			Catch objException As Exception
				Return False
			End Try
		End Function

		''' <summary>
		''' Routine to determine if the Current user is in a specific role
		''' </summary>
		''' <remarks>This is used to check for admin and programmer access</remarks>
		Public Shared Function IsInRole(ByVal role As String) As Boolean
			Try
				If Not role Is Nothing AndAlso role <> "" AndAlso (role.ToLower = "all" Or HttpContext.Current.User.IsInRole(role)) Then
					Return True
				End If
			Catch objException As Exception
				Return False
			End Try
		End Function

		''' <summary>
		''' Checks the roles against what the user has
		''' </summary>
		''' <param name="roles">roles in ";" delimited fashion</param>
		''' <remarks>
		''' Will abort on the first match as we are only checking for access
		''' </remarks>
		Public Shared Function IsInRoles(ByVal roles As String) As Boolean
			Dim objHttpContext As HttpContext
			Dim R As String
			Try
				objHttpContext = HttpContext.Current
				If roles <> "" Then
					For Each R In roles.Split(";")
						If Not R Is Nothing AndAlso R <> "" AndAlso (R = "ALL" Or objHttpContext.User.IsInRole(R)) Then
							Return True
						End If
					Next
				End If
			Catch objException As Exception
				ExceptionManager.Publish(objException)
			End Try
			Return False
		End Function

		Public Shared Function IsInRoles(ByRef aDataTable As DataTable, ByVal RoleField As String, Optional ByVal DefaultNoAccess As Boolean = False) As Boolean
			Dim aView As DataRowView
			Dim X As Integer

			If aDataTable Is Nothing Then Return True
			Try
				Dim aDataView As New DataView(aDataTable)

				If RoleField.Length <> 0 Then
					X = aDataView.Count - 1
					Do While X >= 0
						aView = aDataView(X)
						If Not (IsInRoles(aView(RoleField)) Or (aView(RoleField) = "" And Not DefaultNoAccess)) Then
							aDataTable.Rows.Remove(aView.Row)
						End If
						X -= 1
					Loop
				End If
				Return True
			Catch objException As Exception
				ExceptionManager.Publish(objException)
			End Try
		End Function

		''' <summary>
		''' Simply routines to return true/false that user is online
		''' </summary>
		''' <param name="IDUsers">Users id</param>
		Public Function IsOnline(ByVal IDUsers As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal Timespan As Date = #1/1/1970#) As Boolean
			If IDUsers > 0 Then
				Return objUser.IsUserOnline(IDUsers, PortalID, Timespan)
			End If
			Return False
		End Function

		''' <summary>
		''' Password comparison routine
		''' </summary>
		Public Overloads Function IsPassword(ByVal aGuess As String, Optional ByVal tPassword() As Byte = Nothing) As Boolean
			Dim md5Hasher As New MD5CryptoServiceProvider()
			Dim arrayConvert As New UTF8Encoding()
			Dim arrayHash As Byte()
			Dim aFound As Boolean

			Try
				'Need to convert the password to bytes in order to compute the hash
				arrayHash = md5Hasher.ComputeHash(arrayConvert.GetBytes(aGuess))

				'Caution is required of the userid goes to a problem and password
				'is fixed to the new one
				If _UserID < 1 And Not tPassword Is Nothing Then
					aFound = Convert.ToBase64String(tPassword) = Convert.ToBase64String(arrayHash)
				Else
					aFound = Not _Password Is Nothing AndAlso Convert.ToBase64String(_Password) = Convert.ToBase64String(arrayHash)
				End If

				'Return only if they are equal (which will only occur if the compare
				'had the same strings value
				Return aFound
			Catch objException As Exception
				ExceptionManager.Publish(objException)
			End Try
		End Function

		''' <summary>
		''' Routine will check if the user has a security access
		''' </summary>
		''' <remarks>
		''' Possible filtering routine will access the Users object of Security
		''' </remarks>
		Public Overloads Function AllowAccess(ByRef aDataTable As DataTable, ByVal RoleField As String, Optional ByVal aSection As Integer = -1, Optional ByVal aIDField As String = "", Optional ByVal DefaultNoAccess As Boolean = False, Optional ByVal DeepValidate As AccessScan = AccessScan.Default, Optional ByVal theAccess As AccessResults = AccessResults.Access_Granted, Optional ByVal SkipInternal As Boolean = True) As Boolean
			Dim aView As DataRowView
			Dim X, ID As Integer

			If aDataTable Is Nothing Then Return True
			Try
				Dim aDataView As New DataView(aDataTable)
				'First determine if deep scan should be done for security
				If DeepValidate = AccessScan.True Or (DeepValidate = AccessScan.Default And _DeepScan) Then
					X = aDataView.Count - 1
					Do While X >= 0
						aView = aDataView(X)
						ID = -1
						'Need to determine if ID is assigned
						If aSection <> -1 And aIDField.Length <> 0 Then
							ID = CInt(aView(aIDField))
						End If
						If RoleField.Length = 0 Then
							If AllowAccess(aSection, ID, , "", DefaultNoAccess, , , , , , SkipInternal) > theAccess Then
								aDataTable.Rows.Remove(aView.Row)
							End If
						Else
							If AllowAccess(aSection, ID, , aView(RoleField), DefaultNoAccess, , , , , , SkipInternal) > theAccess Then
								aDataTable.Rows.Remove(aView.Row)
							End If
						End If
						X -= 1
					Loop
				ElseIf RoleField.Length <> 0 Then
					X = aDataView.Count - 1
					Do While X >= 0
						aView = aDataView(X)
						If IsInRoles(aView(RoleField)) Or (aView(RoleField) = "" And Not DefaultNoAccess) Then
							If Not SkipInternal Then
								If aView("Release") <= 1 Then
									aDataTable.Rows.Remove(aView.Row)
								End If
							End If
						Else
							aDataTable.Rows.Remove(aView.Row)
						End If
						X -= 1
					Loop
				End If
				Return True
			Catch objException As Exception
				ExceptionManager.Publish(objException)
			End Try
		End Function

		''' <summary>
		''' Routine will determine if is there to allow access
		''' </summary>
		''' <remarks>
		''' When presenting the will return the format AccessResults
		''' </remarks>
		Public Overloads Function AllowAccess(ByVal aSection As Integer, ByVal theID As Integer, Optional ByVal IDUsers As Integer = -1, Optional ByVal AccessRoles As String = "SYS", Optional ByVal DefaultNoAccess As Boolean = True, Optional ByVal IncrementValue As Boolean = True, Optional ByRef RequestCount As Integer = 0, Optional ByRef AllowedCount As Integer = 0, Optional ByRef aMessage As String = "", Optional ByVal AutoAddDenied As Boolean = False, Optional ByVal SkipInternal As Boolean = True) As AccessResults
			Dim dsPerm As DataSet
			Dim dvPerm As DataView
			Dim Result As AccessResults = AccessResults.Access_NotAuthorized
			Dim DviewFilter As String = ""

			Try
				'Try to see if assing
				If IDUsers > 0 AndAlso IDUsers <> _UserID Then
					dsPerm = objUser.GetUserPermissionDS(aSection, theID, IDUsers, -1)
					dvPerm = New DataView(dsPerm.Tables(0))
				Else
					IDUsers = _UserID
					dvPerm = New DataView(dsPermissions.Tables(0))
				End If

				'Can procession if item has comments
				If dvPerm.Count > 0 Then
					If aSection > 0 Then DviewFilter = "ItemType=" & aSection
					If theID > 0 Then
						If DviewFilter.Length = 0 Then
							DviewFilter = "ItemID=" & theID
						Else
							DviewFilter &= " AND ItemID=" & theID
						End If
					End If
					If SkipInternal = False Then
						If DviewFilter.Length = 0 Then
							DviewFilter = "Release>1"
						Else
							DviewFilter &= " AND Release>1"
						End If
					Else
						If DviewFilter.Length = 0 Then
							DviewFilter = "Release<>0"
						Else
							DviewFilter &= " AND Release<>0"
						End If
					End If
					If IDUsers > 0 Then

						dvPerm.RowFilter = DviewFilter

						If dvPerm.Count > 0 Then
							Dim dRowView As DataRowView = CType(dvPerm(0), DataRowView)

							'Means items have comments and we can check for roles
							If IsInRoles(AccessRoles) Or AccessRoles = "" Then
								aMessage = dRowView("Message")

								'Check for expiration
								If dRowView("expireDate") Is DBNull.Value OrElse DateDiff(DateInterval.Second, CDate(dRowView("expireDate")), Now) > 0 Then
									'Will be false only if user is exceeding the request
									RequestCount = CInt(dRowView("RequestCount"))
									AllowedCount = CInt(dRowView("NumRequests"))
									If dRowView("Block") > 0 Or (dRowView("RequestCount") >= dRowView("NumRequests") And dRowView("NumRequests") <> 0) Then
										objUser.IncrementUserPermissionRequest(dRowView("IDUserPermission"), True)
										If dRowView("Block") > 0 Then Return AccessResults.Access_Blocked
										Return AccessResults.Access_Exceeded
									Else
										objUser.IncrementUserPermissionRequest(dRowView("IDUserPermission"), False)
										If dRowView("Manage") > 0 Then Return AccessResults.Access_Moderator
										Return AccessResults.Access_Granted
									End If
								Else
									objUser.IncrementUserPermissionRequest(dRowView("IDUserPermission"), True)
									Return AccessResults.Access_Expired
								End If
							End If
							objUser.IncrementUserPermissionRequest(dRowView("IDUserPermission"), True)
							Return AccessResults.Access_NotAuthorized
						End If
					End If
				End If

				'In this section access the default wide open manager
				If IsInRoles(AccessRoles) Or (AccessRoles = "" And Not DefaultNoAccess) Then
					Return AccessResults.Access_Granted
				ElseIf DefaultNoAccess Then
					If AutoAddDenied AndAlso IDUsers > 0 Then
						objUser.AddUserPermission(0, Now, IDUsers, aSection, theID, Now, "Access Denied by Default", 1, 1, 1, True, 1, 0)
					End If
					Return AccessResults.Access_NoEntry
				End If
				Return AccessResults.Access_Anonymous
			Catch objException As Exception
				ExceptionManager.Publish(objException)
			End Try
			Return Result
		End Function

		Private Sub RefreshPermissions(Optional ByVal ClearCache As Boolean = False)
			Try
				If Not ClearCache Then dsPermissions = CType(HttpContext.Current.Cache("UserPerm:" & _UserID), DataSet)
				If dsPermissions Is Nothing Then
					If _UserID > 0 Then
						dsPermissions = objUser.GetUserPermissionDS(0, 0, _UserID, -1)
					Else
						dsPermissions = New DataSet("blank")
						dsPermissions.Tables.Add(New DataTable("blank"))
					End If
					HttpContext.Current.Cache.Insert("UserPerm:" & _UserID, dsPermissions, Nothing, DateTime.Now.AddMinutes(15), TimeSpan.Zero)
				End If
			Catch ex As Exception
				dsPermissions = New DataSet("blank")
				dsPermissions.Tables.Add(New DataTable("blank"))
			End Try
		End Sub
#End Region

		Public Sub ResetConnection()
			objUser = New UsersDB(_ConnectionString)
		End Sub

		''' <summary>
		'''	Overriding default to make it more useful when debugging
		''' </summary>
		Public Overrides Function ToString() As String
			Return _ScreenName
		End Function

		Public Sub LogStatus()
			Try
				'If the first time they have logged in on this session
				If DateDiff(DateInterval.Minute, Now, _LastPageDate) > 30 Then
					objUser.UpdateUsersDate(_UserID, _FirstPageDate, Now, _LastLogin)
				Else
					objUser.UpdateUsersDate(_UserID, Now, Now, _LastPageDate)
				End If
			Catch objException As Exception
				ExceptionManager.Publish(objException)
			End Try
		End Sub

		Public Function Add(ByVal obj As Object) As Object
		End Function

		''' <summary>
		''' When the udpateEverything=False, the fields will not be updated
		''' </summary>
		''' <remarks>
		''' User Profile is set to the application
		'''	Key conditions rely on GUID or reload of the application would not work.
		'''	Will store only the keys for the client security at this point
		''' </remarks>
		Public Function SetUser(ByVal IDUsers As Integer, ByVal CustomerID As Integer, ByVal PortalID As Integer, Optional ByVal userRoles As ArrayList = Nothing, Optional ByVal bLogStatus As Boolean = True, Optional ByVal DeepScan As Boolean = False) As Boolean
			Dim myReader As SqlClient.SqlDataReader

			Try
				_DeepScan = DeepScan
				_CustomerID = CustomerID

				'Will read in the data from the Database only if not a portal access or user has
				'just logged in and does not have roles
				If userRoles Is Nothing Then
					'Do nothing
				Else
					Try
						'This is usually used when user is logging in and we want to
						'overwrite the values unless empty
						_Roles = userRoles
					Catch ex As Exception
						'Exception is normally made for admin accessing the page and the Application will rely on the
						'Personate which was setup in runtime
					End Try
				End If

				If IDUsers = 0 Then
					_UserID = -1
					_ScreenName = "Unknown User"
					SetUser = True
				Else
					myReader = objUser.GetSingleUsers(IDUsers)
					If Not myReader Is Nothing AndAlso myReader.Read Then
						_UserID = IDUsers
						_ScreenName = CStr(myReader("ScreenName"))
						_FullName = CStr(myReader("FullName"))
						_JoinDate = CDate(myReader("JoinDate"))
						_LastPageDate = CDate(myReader("LastPageDate"))
						_FirstPageDate = CDate(myReader("FirstPageDate"))
						_LastLogin = CDate(myReader("LastLoginDate"))
						_ProfileApproved = CBool(myReader("ProfileApproved"))
						_ApproveLevel = CInt(myReader("Approved"))
						_ViewModules = CInt(myReader("ViewModules"))
						_StateModule = CInt(myReader("StateModule"))
						_PersonateRoles = CStr(myReader("PersonateRoles"))
						_Anonymous = CBool(myReader("IsAnonymous"))
						_TimeZone = CInt(myReader("TimeZone"))
						_PortalID = CInt(myReader("PortalID"))
						_pxcGUID = CStr(myReader("pxcGUID"))
						_PreferContact = CInt(myReader("PreferredContact"))
						_SystemContact = CInt(myReader("SystemContact"))
						_RememberMe = CBool(myReader("RememberMe"))
						_Key = CStr(myReader("TempGUID"))

						Try
							_Password = CType(myReader("Password"), Byte())
						Catch ex As Exception
						End Try

						_Email = CStr(myReader("Email"))
						_FakeEmail = CStr(myReader("FakeEmail"))
						_MSNIM = CStr(myReader("MSNIM"))
						_YahooIM = CStr(myReader("YahooIM"))
						_ICQ = CStr(myReader("ICQ"))
						_AIM = CStr(myReader("AIM"))
						_PhotoURL = CStr(myReader("PhotoURL"))
						_DateFormat = CStr(myReader("DateFormat"))

						'Will approve if assigned to portal
						_Face.Enable = False

						Try
							myReader.NextResult()

							If Not myReader Is Nothing AndAlso myReader.HasRows Then
								While myReader.Read
									If PortalID = myReader("UserPortal") Or (Not _Face.Enable And myReader("UserPortal") = -1) Then
										_Face.Enable = True
										_Face.IDFaceGroups = CInt(myReader("IDFaceGroups"))
										_Face.FilePath = CStr(myReader("FilePath"))
										_Face.FaceImage = CStr(myReader("imgFile"))
									End If
								End While
							End If
						Catch objException As Exception
							ExceptionManager.Publish(objException)
						End Try

						_Skin.Enable = False

						Try
							myReader.NextResult()

							If Not myReader Is Nothing AndAlso myReader.HasRows Then
								While myReader.Read
									If PortalID = myReader("UserPortal") Or (Not _Skin.Enable And myReader("UserPortal") = -1) Then
										_Skin.Enable = True
										_Skin.CSSPath = CStr(myReader("CSSPath"))
										_Skin.IDSkins = CInt(myReader("IDSkins"))
										_Skin.BackgroundColor = CStr(myReader("BackgroundColor"))
										_Skin.PortalID = CInt(myReader("UserPortal"))
									End If
								End While
							End If
						Catch objException As Exception
							ExceptionManager.Publish(objException)
						End Try

						If bLogStatus Then
							LogStatus()
						End If
						SetUser = True
					Else
						_UserID = -1
						_ScreenName = "Unknown User"
						SetUser = False
					End If
					If Not myReader Is Nothing Then myReader.Close()
				End If

				'Will refresh the permissions which is tied to the session
				'Put verification on DB when the cache is set back on
				RefreshPermissions()
			Catch objException As Exception
				ExceptionManager.Publish(objException)
				_UserID = -1
				_ScreenName = "Unknown User"
				Return False
			End Try
			Return SetUser
		End Function

		''' <summary>
		''' Overriding the equals method, as multiple cache will occur and you need to flag
		''' unnecessary transaction with the database
		''' </summary>
		Public Overrides Function Equals(ByVal Obj As Object) As Boolean
			If Not IsNothing(Obj) Then
				If TypeOf Obj Is UserProfile Then
					If CType(Obj, UserProfile).UserID = UserID Then
						Return True
					End If
				End If
			End If
			Return False
		End Function

		Public Function SetUserState(ByRef Value As Object) As Boolean
			Try
				_UserState = Value
			Catch objException As Exception
				ExceptionManager.Publish(objException)
			End Try
		End Function

		Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
			Return _Character.IGetEnumerator
		End Function

		Public Function IsExist(ByVal Characteristic As String) As Boolean
			Try
				Return _Character.ContainsKey(Characteristic)
			Catch ex As Exception
				Throw New System.InvalidOperationException()
			End Try
		End Function

		<XmlIgnore()> _
		<SoapIgnore()> _
		Public Property Characteristics() As Support.KeyedList
			Get
				Return _Character
			End Get
			Set(ByVal Value As Support.KeyedList)
				_Character = Value
			End Set
		End Property

		Public Function AddCharacteristic(ByVal Name As String, ByVal Value As String) As Boolean
			Try
				If Not _Character.ContainsKey(Name) Then
					_Character.Add(Name, Value)
					Return True
				End If
				Return False
			Catch ex As Exception
				Throw New System.InvalidOperationException()
			End Try
		End Function

		Public Shared Sub SetCookie(ByVal Email As String, ByVal IDUsers As Integer, ByVal IsPersistent As Boolean, ByRef Context As HttpContext, ByRef Response As HttpResponse, Optional ByVal ReDirect As String = "NA", Optional ByRef userRoles As ArrayList = Nothing)
			Dim encTicket As String
			'Portalroles is not captured in the scripting
			Dim _Roles As String = ""
			Dim _Key As String = ""
			Dim objUser As UsersDB
			Dim objUtil As Support.Utilities
			'Build the security
			Dim myReader As SqlClient.SqlDataReader

			Try
				objUser = New UsersDB(CType(Context.Items("connectionString"), String))
				objUtil = New Support.Utilities(CType(Context.Items("connectionString"), String), Context)

				'Returns users role they are part through
				myReader = objUser.GetRolesByEmail(Email, CType(Context.Items("System.PortalID"), Integer))
				Do While myReader.Read
					If Not IsNothing(userRoles) Then
						'A value is stored on the web.config if authentication occurs, or no previous authentication occred
						userRoles.Add(myReader("RoleCode"))
					End If
					_Roles += myReader("RoleCode")
					_Roles &= ";"
				Loop
				If Not myReader Is Nothing Then myReader.Close()

				'Need to set the cookie back to the client
				'Set the cookie value, and the path of usage for the cookie
				FormsAuthentication.SetAuthCookie(Email, IsPersistent)

				'Name, ExpirationDate, IsPersistent, Roles, Path
				Dim PortalTicket As New FormsAuthenticationTicket( _
				 1, _
				 Email, _
				 Date.Now(), _
				 Date.Now.AddMinutes(15), _
				 IsPersistent, _
				 _Roles)

				objUser.UpdateRememberMe(IDUsers, IsPersistent)

				encTicket = FormsAuthentication.Encrypt(PortalTicket)
				'Set the cookie for the role checking, and set the path
				Response.Cookies("portalroles").Value = encTicket
				Response.Cookies("portalroles").Path = "/"
				If IsPersistent Then
					Response.Cookies("portalroles").Expires = Date.Now.AddMonths(6)
				Else
					Response.Cookies("portalroles").Expires = Date.Now.AddHours(2)
				End If
			Catch objException As Exception
				ExceptionManager.Publish(objException)
			End Try

			Try
				If ReDirect Is Nothing Then ReDirect = ""
				If Not IsNothing(Context.Items("User.CustID")) AndAlso CType(Context.Items("User.CustID"), Integer) <> 0 Then
					objUser.CustomerToUserID(IDUsers, CType(Context.Items("User.CustID"), Integer))
					'Modified to allow for Portal variable to be used
					If ReDirect <> "NA" Then
						If ReDirect.Length <> 0 Then
							Response.Redirect(ReDirect)
						Else
							Response.Redirect(objUtil.ReturnToPage(IDUsers, CType(Context.Items("System.PortalID"), Integer)))
						End If
					End If
				Else
					If ReDirect <> "NA" Then
						If ReDirect.Length <> 0 Then
							Response.Redirect(ReDirect)
						Else
							Response.Redirect(CType(Context.Items("Return.Address"), String) + "default.aspx")
						End If
					End If
				End If
			Catch objException As Exception
				If Not objException.GetType Is GetType(System.Threading.ThreadAbortException) Then
					ExceptionManager.Publish(objException)
				End If
			Finally
				objUser = Nothing
			End Try
		End Sub

		''' <summary>
		''' Stores whatever Object in the user profile.  This MUST be a serializiable class
		''' </summary>
		''' <remarks>
		''' Since SessionStorage is not allowed, use only when going from component/module access
		''' Subsequent calls, use only Get to retrieve object from cache -- unless you are changing the value
		''' </remarks>
		Public ReadOnly Property UserState() As Object
			Get
				Return _UserState
			End Get
		End Property

		Public ReadOnly Property pxcGUID() As String
			Get
				Return _pxcGUID
			End Get
		End Property

		Public ReadOnly Property SystemContact() As ContactMethod
			Get
				Return _SystemContact
			End Get
		End Property

		Public ReadOnly Property PreferContact() As ContactMethod
			Get
				Return _PreferContact
			End Get
		End Property

		''' <summary>
		''' This value is stored in the database to signify that user wants a persistent cookie
		''' </summary>
		''' <remarks>
		''' This is only set when the user is logged in on this site
		''' </remarks>
		Public ReadOnly Property RememberMe() As Boolean
			Get
				Return _RememberMe
			End Get
		End Property

		Public ReadOnly Property Roles() As ArrayList
			Get
				If _Roles Is Nothing Then
					_Roles = New ArrayList(1)
					_Roles.Add("ALL")
				End If
				Return _Roles
			End Get
		End Property

		''' <summary>
		''' Returns the assigned string value from the Database
		''' </summary>
		''' <remarks>
		''' Much easier than using the Security class as query errors are not allowed
		''' And subsequent call returned from the Person table, and not from the MemberShip
		''' </remarks>
		Public ReadOnly Property Key() As String
			Get
				'If the key is blank, then set a new value
				If _Key.Length = 0 And _UserID > 0 Then
					'Store the createGUID
					'This is a unique reference for the uniqueness of the record
					_Key = System.Guid.NewGuid.ToString
					Dim objUser As New UsersDB(_ConnectionString)
					If Not objUser.UpdateUserKey(_UserID, _Key) Then
						_Key = ""
					End If
					objUser = Nothing
				End If
				Return _Key
			End Get
		End Property

		Public ReadOnly Property Anonymous() As Boolean
			Get
				Return _Anonymous
			End Get
		End Property

		Public ReadOnly Property PortalID() As Integer
			Get
				Return _PortalID
			End Get
		End Property

		Public ReadOnly Property TimeZone() As Integer
			Get
				Return _TimeZone
			End Get
		End Property

		Public ReadOnly Property DateFormat() As String
			Get
				Return _DateFormat
			End Get
		End Property

		Public ReadOnly Property PhotoURL() As String
			Get
				Return _PhotoURL
			End Get
		End Property

		Public ReadOnly Property AIM() As String
			Get
				Return _AIM
			End Get
		End Property

		Public ReadOnly Property ICQ() As String
			Get
				Return _ICQ
			End Get
		End Property

		Public ReadOnly Property YahooIM() As String
			Get
				Return _YahooIM
			End Get
		End Property

		Public ReadOnly Property MSNIM() As String
			Get
				Return _MSNIM
			End Get
		End Property

		Public ReadOnly Property Email() As String
			Get
				Return _Email
			End Get
		End Property

		Public ReadOnly Property FakeEmail() As String
			Get
				Return _FakeEmail
			End Get
		End Property

		Public ReadOnly Property Homepage() As String
			Get
				Return _Homepage
			End Get
		End Property

		Public ReadOnly Property PersonateRoles() As String
			Get
				Return _PersonateRoles
			End Get
		End Property

		Public ReadOnly Property ProfileApproved() As Boolean
			Get
				Return _ProfileApproved
			End Get
		End Property

		Public ReadOnly Property ApproveLevel() As Integer
			Get
				Return _ApproveLevel
			End Get
		End Property

		Public ReadOnly Property StateModule() As Integer
			Get
				Return _StateModule
			End Get
		End Property

		Public ReadOnly Property ViewModules() As Integer
			Get
				Return _ViewModules
			End Get
		End Property

		Public ReadOnly Property ScreenName() As String
			Get
				Return _ScreenName
			End Get
		End Property

		Public ReadOnly Property FullName() As String
			Get
				Return _FullName
			End Get
		End Property

		Public ReadOnly Property CustomerID() As Integer
			Get
				Return _CustomerID
			End Get
		End Property

		Public ReadOnly Property IsLoggedIn() As Boolean
			Get
				If _UserID > 0 Then Return True
				Return False
			End Get
		End Property

		Public ReadOnly Property UserID() As Integer
			Get
				Return _UserID
			End Get
		End Property

		Public ReadOnly Property JoinDate() As Date
			Get
				Return _JoinDate
			End Get
		End Property

		Public ReadOnly Property LastLogin() As Date
			Get
				Return _LastLogin
			End Get
		End Property

		Public ReadOnly Property Skin() As structSkin
			Get
				Return _Skin
			End Get
		End Property

		Public ReadOnly Property Face() As structFace
			Get
				Return _Face
			End Get
		End Property

		Public ReadOnly Property Count() As Integer
			Get
				Return _Character.Count
			End Get
		End Property

	End Class

End Namespace
