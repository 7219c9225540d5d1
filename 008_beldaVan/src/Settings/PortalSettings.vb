' Builds the per-request portal state for an ASP.NET page and publishes most of it into
' Context.Items so other code can read it by key. The constructor that takes the HTTP objects
' calls Initialize, which finds the site node in a cached XML settings file by host, application
' path and port, and checks the license. It then records addresses, connection string, log flags
' and start pages, and loads the page configuration through LoadPageDS. Authenticate is a separate
' later step that relies on the connection string and System.PortalID set by Initialize: it
' rebuilds roles, maintains the cart customer cookie, calls SetIdentity and logs page history.
' SetContext, ReadContext, SetObject and ReadObject are the shared accessors for Context.Items,
' and SetContext also mirrors values into the section collection's Variables once that collection
' exists.
#Region " Imports "
Imports System
Imports System.IO
Imports System.Web
Imports System.Web.Caching
Imports System.Web.UI
Imports System.Configuration
Imports System.Xml
Imports System.Xml.XPath
Imports System.Data
Imports beldaVan.Data
Imports System.Web.Security
Imports System.Security.Principal
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.ComponentModel
Imports Xheo.Licensing
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Web.HttpContext
Imports beldaVan.Globals
Imports beldaVan.Core.Support
Imports System.Collections
Imports System.Web.HttpServerUtility
#End Region

Namespace Settings
    ''' <summary>
    ''' LicenseManager.Validate in Initialize asks the provider named by this attribute for a
    ''' license for this type, so removing or changing the attribute changes how validation behaves.
    ''' </summary>
    <LicenseProvider(GetType(ExtendedLicenseProvider))> _
    Public NotInheritable Class PortalSettings


#Region " Declarations "

        ''' <summary>
        ''' Dispose releases this license only when it is not Nothing, so the field must start as
        ''' Nothing and stay Nothing whenever validation threw.
        ''' </summary>
        Private _license As License = Nothing 'needs to be Nothing if not set
        ''' <summary>
        ''' True only when the constructor that takes the HTTP objects is used; Initialize does all
        ''' of its work inside an If on this flag, so the parameterless constructor leaves every
        ''' setting at its declared default.
        ''' </summary>
        Private _HTMLMode As Boolean = False

        'Class References
        Private _ActiveElement As New ElementSettings
        Private _ActiveFace As New FaceSettings
        Private _ActiveSkin As New SkinSettings
        Private _ActiveTab As New TabSettings

        'Rest of Declarations
        Private _AuthorizedViewRoles As String = ""
        Private _AutoLogin As Boolean
        Private _BlankPortal As Integer
        ''' <summary>
        ''' Stays empty until Initialize finds a hub node and copies its connectionstring attribute;
        ''' buildStartPage returns False at once while this is empty, and every database helper here
        ''' is built from it.
        ''' </summary>
        Private _Connection As String = ""
        ''' <summary>
        ''' Nothing until SetUser or SetIdentity succeeds; RecordOperation and EditMode read members
        ''' of it, so they need a user to have been set first.
        ''' </summary>
        Private _CurrentUser As beldaVan.Security.UserProfile = Nothing
        Private _FaceGroupsID As Integer
        Private _IsFacable As Boolean
        Private _IsProtect As Boolean
        Private _IsSkinable As Boolean
        Private _IsStrict As Boolean
        Private _IsValid As Boolean
        Private _IDPortal As Integer
        Private _PortalCount As Integer
        Private _PortalName As String = ""
        Private _PortalGUID As String = ""
        Private _PortalShortName As String = ""
        Private _PortalURL As String = ""
        Private _Release As Boolean
        ''' <summary>
        ''' Built by ConfigDB.SetSectionConfig during Initialize; before that SetContext skips
        ''' mirroring into its Variables, and ScanSections and LoadPageDS index or assign into it.
        ''' </summary>
        Private _SectionTypes As Sections = Nothing
        Private _SkinsID As Integer
        ''' <summary>
        ''' Created by Initialize after the section configuration and then stored in Context.Items;
        ''' several wrappers below use this field directly rather than the lazy Utilities property,
        ''' so they need Initialize to have reached that point.
        ''' </summary>
        Private _Utilities As beldaVan.Core.Support.Utilities = Nothing
        Private _Dropdowns As DropDowns = Nothing


        ''' <summary>
        ''' These HTTP references are assigned only by the second constructor. With the
        ''' parameterless constructor they stay Nothing, and every helper that touches Context,
        ''' Request, Response or Application depends on them.
        ''' </summary>
        Friend Context As HttpContext = Nothing
        Friend Server As HttpServerUtility = Nothing
        Friend Request As HttpRequest = Nothing
        Friend Response As HttpResponse = Nothing
        Friend Application As HttpApplication = Nothing
        ''' <summary>
        ''' Initialize assigns False after a successful validation and in the local-host fallback;
        ''' the redirect to the purchase page runs only while this is True.
        ''' </summary>
        Private _DemoOnly As Boolean
        ''' <summary>
        ''' Replaced by the validated license's key in Initialize; it keeps its starting value when
        ''' validation fails.
        ''' </summary>
        Private _LicenseKey As String = "DEMO"
        ''' <summary>
        ''' Set from a numeric elid request value in Initialize and passed by Authenticate to
        ''' AddPageHistory, so page history records 0 when the request carried no numeric elid.
        ''' </summary>
        Private pageElementsID As Integer = 0

#End Region

#Region " Operations "

        ''' <summary>
        ''' Records an operation against an explicit element for the current user by delegating to
        ''' Utilities.RecordOperation; the optional Notes and ModulesID defaults are passed through
        ''' unchanged, and the result is the delegate's Boolean.
        ''' </summary>
        Public Function RecordOperation(ByVal Operation As OperationFunction, ByVal ElementsID As Integer, Optional ByVal Notes As String = "", Optional ByVal ModulesID As Integer = -1) As Boolean
            If _Utilities.RecordOperation(ElementsID, _CurrentUser.UserID, Operation, ModulesID, Notes) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Same as the overload above, but the element id comes from the active element loaded by
        ''' LoadPageDS, so it is meaningful only after page configuration has loaded.
        ''' </summary>
        Public Function RecordOperation(ByVal Operation As OperationFunction, Optional ByVal Notes As String = "", Optional ByVal ModulesID As Integer = -1) As Boolean
            If _Utilities.RecordOperation(_ActiveElement.ElementID, _CurrentUser.UserID, Operation, ModulesID, Notes) Then
                Return True
            Else
                Return False
            End If
        End Function

#End Region

#Region " Property Declarations "

        Private _CSS As PriteLix.cssBELDANIA.CSS

        ''' <summary>
        ''' The getter creates a stylesheet object on first read; because the setter accepts
        ''' Nothing, a read after clearing it builds a fresh instance rather than returning Nothing.
        ''' </summary>
        Public Property CSS() As PriteLix.cssBELDANIA.CSS
            Get
                If _CSS Is Nothing Then
                    _CSS = New PriteLix.cssBELDANIA.CSS
                End If
                Return _CSS
            End Get
            Set(ByVal Value As PriteLix.cssBELDANIA.CSS)
                _CSS = Value
            End Set
        End Property

        Public ReadOnly Property DemoOnly() As Boolean
            Get
                Return _DemoOnly
            End Get
        End Property

        Public ReadOnly Property LicenseKey() As String
            Get
                Return _LicenseKey
            End Get
        End Property

        Public ReadOnly Property ActiveElement() As ElementSettings
            Get
                Return _ActiveElement
            End Get
        End Property 'ActiveElement

        Public ReadOnly Property ActiveFace() As FaceSettings
            Get
                Return _ActiveFace
            End Get
        End Property 'ActiveFace

        Public ReadOnly Property ActiveSkin() As SkinSettings
            Get
                Return _ActiveSkin
            End Get
        End Property 'ActiveSkin

        Public ReadOnly Property ActiveTab() As TabSettings
            Get
                Return _ActiveTab
            End Get
        End Property 'ActiveTab

        ''' <summary>
        ''' Filled from the AuthorizedViewRoles column of the first configuration row in LoadPageDS
        ''' or LoadPageSR; the string is passed through without being parsed here.
        ''' </summary>
        Public ReadOnly Property AuthorizedViewRoles() As String
            Get
                Return _AuthorizedViewRoles
            End Get
        End Property 'AuthorizedViewRoles

        ''' <summary>
        ''' Loaded from the AlwaysShowEditButton column, not a column named after this property.
        ''' </summary>
        Public ReadOnly Property AutoLogin() As Boolean
            Get
                Return _AutoLogin
            End Get
        End Property 'AutoLogin

        Public ReadOnly Property BlankPortal() As Integer
            Get
                Return _BlankPortal
            End Get
        End Property ' BlankPortal

        Public ReadOnly Property Connection() As String
            Get
                Return _Connection
            End Get
        End Property 'Connection

        ''' <summary>
        ''' The setter assigns the field directly, like SetUser but with no exception handling;
        ''' SetIdentity uses SetUser, so both paths write the same field.
        ''' </summary>
        Public Property CurrentUser() As beldaVan.Security.UserProfile
            Get
                Return _CurrentUser
            End Get
            Set(ByVal Value As beldaVan.Security.UserProfile)
                _CurrentUser = Value
            End Set
        End Property 'CurrentUser

        ''' <summary>
        ''' Loaded from the FaceGroupsID column and also writable by callers, so a later
        ''' configuration load overwrites any value set here.
        ''' </summary>
        Public Property FaceGroupsID() As Integer
            Get
                Return _FaceGroupsID
            End Get
            Set(ByVal Value As Integer)
                _FaceGroupsID = Value
            End Set
        End Property 'FaceGroupsID

        Public ReadOnly Property IsFacable() As Boolean
            Get
                Return _IsFacable
            End Get
        End Property 'IsFacable

        Public ReadOnly Property IsProtect() As Boolean
            Get
                Return _IsProtect
            End Get
        End Property 'IsProtect

        Public ReadOnly Property IsSkinable() As Boolean
            Get
                Return _IsSkinable
            End Get
        End Property 'IsSkinable

        Public ReadOnly Property IsStrict() As Boolean
            Get
                Return _IsStrict
            End Get
        End Property 'IsStrict

        ''' <summary>
        ''' LoadPageDS and LoadPageSR set this True when they start and clear it on the failure
        ''' paths they detect. Initialize then uses it to choose between publishing these settings
        ''' under PortalSettings and redirecting to a missing or restricted page.
        ''' </summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                Return _IsValid
            End Get
        End Property 'IsValid

        ''' <summary>
        ''' Taken from the IDPortal column; LoadPageDS tells Utilities.SetElements whether it is
        ''' nonzero.
        ''' </summary>
        Public ReadOnly Property IDPortal() As Integer
            Get
                Return _IDPortal
            End Get
        End Property 'IDPortal

        Public ReadOnly Property PortalName() As String
            Get
                Return _PortalName
            End Get
        End Property 'PortalName

        Public ReadOnly Property PortalGUID() As String
            Get
                Return _PortalGUID
            End Get
        End Property 'PortalGUID

        Public ReadOnly Property PortalShortName() As String
            Get
                Return _PortalShortName
            End Get
        End Property 'PortalShortName

        Public ReadOnly Property PortalURL() As String
            Get
                Return _PortalURL
            End Get
        End Property 'PortalURL

        Public ReadOnly Property Release() As Boolean
            Get
                Return _Release
            End Get
        End Property 'Release


        ''' <summary>
        ''' Nothing until Initialize runs ConfigDB.SetSectionConfig, or until SetSectionTypes
        ''' supplies a collection.
        ''' </summary>
        Public ReadOnly Property SectionTypes() As Sections
            Get
                Return _SectionTypes
            End Get
        End Property

        ''' <summary>
        ''' Hands the page to the section collection; if the collection is still Nothing, the
        ''' resulting exception is published rather than rethrown, so callers get no signal.
        ''' </summary>
        Public Sub SetSectionTypePage(ByRef aPage As System.Web.UI.Page)
            Try
                _SectionTypes.Page = aPage
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        End Sub

        Public Property SkinsID() As Integer
            Get
                Return _SkinsID
            End Get
            Set(ByVal Value As Integer)
                _SkinsID = Value
            End Set
        End Property 'SkinsID

        ''' <summary>
        ''' The getter builds a Utilities instance on first use from the connection string and HTTP
        ''' objects. It needs the Application reference, so it works only after the HTTP
        ''' constructor; Initialize normally assigns the field before any read.
        ''' </summary>
        Public Property Utilities() As beldaVan.Core.Support.Utilities
            Get
                If _Utilities Is Nothing Then
                    _Utilities = New beldaVan.Core.Support.Utilities(_Connection, Context, Request, Application.Application, Server)
                End If
                Return _Utilities
            End Get
            Set(ByVal Value As beldaVan.Core.Support.Utilities)
                _Utilities = Value
            End Set
        End Property

#End Region

#Region " Set's "

        ''' <summary>
        ''' The assignment keeps the caller's reference, so later changes to the passed object show
        ''' through ActiveFace; the result is False only when an exception was published.
        ''' </summary>
        Public Function SetActiveFace(ByRef aFace As FaceSettings) As Boolean
            Dim bRet As Boolean = True
            Try
                _ActiveFace = aFace
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                bRet = False
            End Try
            Return bRet
        End Function 'SetActiveFace

        ''' <summary>
        ''' Same pattern as SetActiveFace for the skin; LoadPageDS fills the existing skin object in
        ''' place, so a skin set here can be overwritten by a later configuration load.
        ''' </summary>
        Public Function SetActiveSkin(ByRef aSkin As SkinSettings) As Boolean
            Dim bRet As Boolean = True
            Try
                _ActiveSkin = aSkin
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                bRet = False
            End Try
            Return bRet
        End Function 'SetActiveSkin

        ''' <summary>
        ''' Replaces the section collection used by SetContext mirroring and ScanSections; the
        ''' System.Sections context item stored by Initialize still points at the previous
        ''' collection.
        ''' </summary>
        Public Function SetSectionTypes(ByVal tSectionTypes As Sections) As Boolean
            Dim bRet As Boolean = True
            Try
                _SectionTypes = tSectionTypes
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                bRet = False
            End Try
            Return bRet
        End Function 'SetSectionTypes

        ''' <summary>
        ''' Replaces the current user used by RecordOperation and EditMode; SetIdentity calls this
        ''' only when the new profile loaded successfully.
        ''' </summary>
        Public Function SetUser(ByVal tCurrentUser As beldaVan.Security.UserProfile) As Boolean
            Dim bRet As Boolean = True
            Try
                _CurrentUser = tCurrentUser
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                bRet = False
            End Try
            Return bRet
        End Function 'SetUser

        ''' <summary>
        ''' Walks up the Parent chain, starting at the control's parent rather than the control
        ''' itself, until it finds a PortalModuleControl. It returns Nothing once the chain runs
        ''' out. Example: a Label inside a Panel inside a module control yields Panel, which is not
        ''' a module, so the search recurses on Panel, whose parent is the module, and that module
        ''' is returned. The parent is returned without a cast, which relies on late-bound
        ''' conversion.
        ''' </summary>
        Public Function ReturnPM(Optional ByRef Control As System.Web.UI.Control = Nothing) As PortalModuleControl
            If Control Is Nothing Then Return Nothing
            If TypeOf Control.Parent Is PortalModuleControl Then
                Return Control.Parent
            Else
                Return ReturnPM(Control.Parent)
            End If
        End Function

#End Region

#Region " Rest of Public Sub's and Function's "

#Region " Edit Control Support "
        ''' <summary>
        ''' With no control, or a control with no enclosing module, edit mode needs the SYS role
        ''' and, unless IgnoreState is set, a nonzero StateModule on the current user. Inside a
        ''' module the module's own EditMode decides. When no branch returns, the function ends and
        ''' yields the Boolean default False.
        ''' </summary>
        Public Function EditMode(Optional ByRef Control As System.Web.UI.Control = Nothing, Optional ByVal IgnoreState As Boolean = False) As Boolean
            If Control Is Nothing Then
                ' And and Or here evaluate both operands, so CurrentUser.StateModule is read even
                ' when IgnoreState is True; CurrentUser must therefore be set before this runs.
                If Security.UserProfile.IsInRole("SYS") And (IgnoreState Or (Not IgnoreState And CurrentUser.StateModule <> 0)) Then Return True
            Else
                Dim PM As PortalModuleControl = ReturnPM(Control)

                If PM Is Nothing Then
                    If Security.UserProfile.IsInRole("SYS") And (IgnoreState Or (Not IgnoreState And CurrentUser.StateModule <> 0)) Then Return True
                Else
                    Return PM.EditMode("", IgnoreState)
                End If
            End If
        End Function
#End Region

#Region " Return's "

        ''' <summary>
        ''' Shared pass-through to Utilities.ReturnInt, so it can be called without a settings
        ''' instance; returnVal defaults to -1.
        ''' </summary>
        Public Shared Function ReturnInt(ByRef obj As Object, Optional ByVal returnVal As Integer = -1) As Integer
            Return beldaVan.Core.Support.Utilities.ReturnInt(obj, returnVal)
        End Function 'ReturnInt

#End Region

#Region " Utilities Access "

        ''' <summary>
        ''' Reads the _Utilities field directly, so it depends on Initialize having created it; the
        ''' IsVisible flag is passed ByRef so the callee can report visibility back to the caller.
        ''' </summary>
        Public Function BuildImagePath(ByVal filename As String, ByRef IsVisible As Boolean, Optional ByVal ReturnNothing As beldaVan.Core.Support.NothingTypes = NothingTypes.AutoImage, Optional ByVal ForceRefresh As Boolean = False, Optional ByVal ImageURL As String = "") As String
            Return _Utilities.BuildImagePath(filename, IsVisible, ReturnNothing, ForceRefresh, ImageURL)
        End Function

        ''' <summary>
        ''' Adds two fixed False arguments that this wrapper never lets callers change, and returns
        ''' the delegate's Boolean.
        ''' </summary>
        Public Function BuildDirectoryPath(ByVal filePath As String, Optional ByVal ReturnNothing As Boolean = False, Optional ByVal ForceRefresh As Boolean = False) As Boolean
            Return _Utilities.BuildDirectoryPath(filePath, ReturnNothing, ForceRefresh, False, False)
        End Function

        ''' <summary>
        ''' thePath is ByRef and forwarded as is, so the callee can rewrite the caller's path
        ''' string; the second argument is always False from here.
        ''' </summary>
        Public Function ValidateFile(ByRef thePath As String) As Boolean
            Return _Utilities.ValidateFile(thePath, False)
        End Function

#End Region

#Region " Context Objects "

        ''' <summary>
        ''' Stores the lower-cased file name as System.CurrentFile and builds System.CurrentPath
        ''' from System.CurrentRoot plus the file's directory, with backslashes turned into slashes
        ''' and a trailing slash added. Example: with no root yet and theFile "default.aspx", the
        ''' directory is empty, so the path becomes "/". Adding a key with Items.Add when the key
        ''' already exists would throw, which is why each key is checked first.
        ''' </summary>
        Public Function SetCurrentFile(ByVal theFile As String) As String
            Try
                If Context.Items("System.CurrentFile") Is Nothing Then
                    Context.Items.Add("System.CurrentFile", Path.GetFileName(theFile).ToLower)
                Else
                    Context.Items("System.CurrentFile") = Path.GetFileName(theFile).ToLower
                End If
                Dim theRoot As String = ""
                ' Concatenating a missing System.CurrentRoot yields an empty prefix, so the call
                ' from Initialize, made before the root is stored, records a path with no root.
                ' Later calls get the prefix.
                theRoot = Context.Items("System.CurrentRoot") & Path.GetDirectoryName(theFile).Replace("\", "/")
                If Not theRoot.EndsWith("/") Then
                    theRoot &= "/"
                ElseIf theRoot.EndsWith("//") Then
                    theRoot = theRoot.Substring(0, theRoot.Length - 1)
                End If
                If Context.Items("System.CurrentPath") Is Nothing Then
                    Context.Items.Add("System.CurrentPath", theRoot)
                Else
                    Context.Items("System.CurrentPath") = theRoot
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            ' Returns its argument unchanged so it can wrap a path inline; failures are only
            ' published, so Context may be left partly updated.
            Return theFile
        End Function 'SetCurrentFile

        Public Function IsRoot() As Boolean
            Dim IsRootSite As Boolean
            Dim theAddress As String = Context.Items("System.Address")
            If theAddress Is Nothing Then theAddress = ""
            theAddress = theAddress.Replace("http://", "")
            theAddress = theAddress.Replace("https://", "")
            If theAddress.StartsWith(Request.Url.Host.ToString) Then IsRootSite = True
            Return IsRootSite
        End Function 'IsRoot


        ''' <summary>
        ''' Searches key, key1, key2 and so on for the first entry that is an aType (or of a
        ''' subclass of it). Index returns the suffix where the match was found, and the search stops
        ''' at the first gap.
        ''' </summary>
        Public Function ReadObject(ByVal key As String, ByVal aType As Type, ByRef value As Object, Optional ByRef Index As Integer = 0) As Boolean
            ' A key whose entry is of the wrong type recurses only when key & (Index + 1) exists.
            ' Otherwise control leaves the If without a Return and the function yields the default
            ' False. value is left untouched on every False path.
            Try
                Dim tKey As String = key
                If Index > 0 Then tKey = key & Index
                If Context.Items(tKey) Is Nothing Then
                    Return False
                ElseIf aType.IsInstanceOfType(Context.Items(tKey)) Then
                    value = Context.Items(tKey)
                    Return True
                Else
                    If Not Context.Items(key & (Index + 1)) Is Nothing Then 'look to see if more exist
                        If ReadObject(key, aType, value, Index + 1) Then
                            Index += 1
                            Return True
                        End If
                    End If
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes to the first slot, key, key1, key2 and so on, that is empty or whose current
        ''' entry's runtime type accepts value. Example: storing a Utilities object under
        ''' "System.Utilities" overwrites an existing Utilities there, but if that slot holds some
        ''' other type the value goes to "System.Utilities1". The value is returned so the call can
        ''' be used inline.
        ''' </summary>
        Public Function SetObject(ByVal key As String, ByRef value As Object, Optional ByVal Index As Integer = 0) As Object
            Try
                Dim tKey As String = key
                If Index > 0 Then tKey = key & Index
                If Context.Items(tKey) Is Nothing Then
                    Context.Items.Add(tKey, value)
                ElseIf Context.Items(tKey).GetType.IsInstanceOfType(value) Then 'type match
                    Context.Items(tKey) = value
                Else
                    SetObject(key, value, Index + 1)
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            Return value
        End Function

        ''' <summary>
        ''' Adds or overwrites a Context.Items entry and keeps the section collection's Variables in
        ''' step once that collection exists. With NotIfExists True an existing entry and its mirror
        ''' are left alone, which Initialize uses to seed defaults. A Nothing key returns False, and
        ''' exceptions return False without being published.
        ''' </summary>
        Public Function SetContext(ByVal key As String, ByRef value As Object, Optional ByVal NotIfExists As Boolean = False) As Boolean
            Try
                If key Is Nothing Then Return False
                If Context.Items(key) Is Nothing Then
                    Context.Items.Add(key, value)
                    If Not _SectionTypes Is Nothing Then _SectionTypes.Variables.Add(key, value)
                Else
                    If NotIfExists = False Then
                        Context.Items(key) = value
                        If Not _SectionTypes Is Nothing Then
                            If _SectionTypes.Variables.ContainsKey(key) Then
                                _SectionTypes.Variables(key) = value
                            Else
                                _SectionTypes.Variables.Add(key, value)
                            End If
                        End If
                    End If
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function 'SetContext

        ''' <summary>
        ''' Returns False for a missing key and, unless FailZeroString is False, for an empty
        ''' string. In that case value has already received the empty string. Example: an item
        ''' holding "" sets value to "" and returns False, while a stored 0 is not a string and
        ''' returns True.
        ''' </summary>
        Public Function ReadContext(ByVal key As String, Optional ByRef value As Object = Nothing, Optional ByVal FailZeroString As Boolean = True) As Boolean
            Try
                If Context.Items(key) Is Nothing Then
                    Return False
                Else
                    value = Context.Items(key)
                    If TypeOf value Is String And FailZeroString = True Then
                        If CType(value, String).Length = 0 Then Return False
                    End If
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try
        End Function 'ReadContext

#End Region

#Region " Initialize "

        ''' <summary>
        ''' The whole body runs only in HTML mode, that is, through the HTTP constructor.
        ''' </summary>
        Public Sub Initialize()
            If _HTMLMode Then
                Dim tabID As Integer = 0
                Dim elementID As Integer = 0
                Dim PortalID As Integer = 0
                ' Default site name and port, replaced by the request's host and port once the
                ' request has been read; the name is what the XML site lookup uses.
                Dim PortalName As String = "p_default"
                Dim PortalPort As Integer = 80
                ' GotStart stays True only when neither tabid nor elid came with the request; only
                ' then may the site node's elementsid and tabid attributes choose the start page.
                Dim GotStart As Boolean = True
                Dim s As String = ""
                Try
                    ' Ends the response for a URL containing that page name. Response.End raises
                    ' ThreadAbortException, and any exception here is cleared so it cannot stop
                    ' initialization.
                    If Request.Url.AbsoluteUri.IndexOf("get_aspx_ver.aspx") >= 0 Then Response.End()
                Catch ex As Exception
                    Err.Clear()
                End Try
                Dim force As Boolean = False
                Try
                    ' Seeds an empty connection string without overwriting one already in the
                    ' request's items; the real value is written once a hub is found.
                    SetContext("connectionString", "", True)
                    ' The Request indexer searches query string, form, cookies and server
                    ' variables, so tabid and elid can come from any of them; a numeric value
                    ' means the request names its own page.
                    If Not Request("tabid") Is Nothing AndAlso IsNumeric(Request("tabid")) Then ''save on header space
                        tabID = CInt(Request("tabid"))
                        GotStart = False
                    End If
                    If Not Request("elid") Is Nothing AndAlso IsNumeric(Request("elid")) Then
                        elementID = CInt(Request("elid"))
                        pageElementsID = elementID
                        GotStart = False
                    ElseIf Not Request("elid") Is Nothing Then
                        force = True
                        GotStart = False
                    End If
                    ' An existing System.elID wins: ReadContext copies it into elementID through
                    ' the ByRef argument, and only when it is absent or empty is elementID stored.
                    If Not ReadContext("System.elID", elementID, True) Then SetContext("System.elID", elementID)
                    ' Passes the request path relative to the application. Example: application
                    ' "/shop" and local path "/shop/pages/a.aspx" give "/pages/a.aspx".
                    SetCurrentFile(Request.Url.LocalPath.ToLower.Substring(Request.ApplicationPath.ToLower.Length))
                    'Set user id and cust id to 0 as default
                    SetContext("User.UserID", 0, True)
                    SetContext("User.Key", "", True)
                    parseQueryString()

                    PortalName = Request.Url.Host.ToString.ToLower
                    PortalPort = Request.Url.Port
                    ' s holds the lower-cased application path, "/" for a root application, and is
                    ' used both in the site lookup and as System.CurrentRoot.
                    s = Request.ApplicationPath.ToLower
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    ' Any failure while reading the request sends the browser to the error page.
                    ' Response.Redirect ends the response by throwing ThreadAbortException, which
                    ' is expected and not published.
                    Try
                        Response.Redirect("/Error.aspx")
                    Catch eu As Exception
                        If Not eu.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(eu)
                    End Try
                End Try
                Try
                    ' LicenseManager.Validate throws LicenseException when no valid license is
                    ' granted, so success is the only path that copies the key from the license.
                    _license = LicenseManager.Validate(GetType(PortalSettings), Me)
                    _LicenseKey = _license.LicenseKey
                    _DemoOnly = False
                Catch ex As Exception
                    ' And binds tighter than Or, so this reads as localhost, or the machine's own
                    ' host name when it does not start with www; those hosts keep the starting key
                    ' and are not published as errors.
                    If PortalName = "localhost" Or PortalName = System.Net.Dns.GetHostName And Not PortalName.StartsWith("www") Then
                        _LicenseKey = "DEMO"
                        _DemoOnly = False
                    Else
                        ExceptionManager.Publish(ex)
                    End If
                End Try
                ' The redirect goes to an external purchase page carrying the license serial
                ' number reported by Utilities; a ThreadAbortException from the redirect is
                ' expected.
                If _DemoOnly = True Then
                    Try
                        Response.Redirect("http://www.portal-vendor.example/go.aspx?PAGE=BuyLicense&License=" & _Utilities.LicenseInfo.AbsoluteSerialNumber)
                    Catch ex As Exception
                        If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex)
                    End Try
                End If
                If IsNumeric(PortalName.Substring(0, 1)) Then PortalName = "ip" & PortalName
                Try
                    Dim xmlDOM As New XmlDocument : Dim theSite As XmlElement
                    ' Uses the cached settings document if present, otherwise loads the file named
                    ' by the XMLSettings app setting. The cache entry depends on that file, so
                    ' editing the file evicts the cached document.
                    If Not Context.Cache.Get("XMLSettings") Is Nothing OrElse File.Exists(ConfigurationSettings.AppSettings("XMLSettings")) Then
                        If Context.Cache.Get("XMLSettings") Is Nothing Then
                            xmlDOM.Load(ConfigurationSettings.AppSettings("XMLSettings"))
                            Dim Settings As New CacheDependency(ConfigurationSettings.AppSettings("XMLSettings"))
                            Context.Cache.Insert("XMLSettings", xmlDOM, Settings)
                        Else
                            xmlDOM = Context.Cache.Get("XMLSettings")
                        End If
                        ' Only non-root applications try a site node named from host plus path
                        ' with slashes turned into underscores, matched on port. Example: host
                        ' "hosta", path "/shop" and port 80 select Sites/hosta_shop with port 80.
                        ' An invalid XPath expression is treated as no match.
                        If s.Length > 1 Then
                            Try
                                theSite = xmlDOM.SelectSingleNode("//root/Sites/" & (PortalName & s).Replace("/", "_") & "[@port='" & PortalPort & "']")
                            Catch ex As Exception
                                Err.Clear()
                                theSite = Nothing
                            End Try
                        End If
                        ' Fallback order: host plus path and port, then host and port, then the
                        ' Sites/default node.
                        If theSite Is Nothing Then theSite = xmlDOM.SelectSingleNode("//root/Sites/" & PortalName & "[@port='" & PortalPort & "']")
                        If theSite Is Nothing Then theSite = xmlDOM.SelectSingleNode("//root/Sites/default")
                        If Not theSite Is Nothing Then
                            ' The site node's text names the hub whose connection string, log
                            ' flags and defaults are used below.
                            Dim theHub As String = theSite.InnerText.Trim
                            ' A missing or non-numeric portalid attribute stores 0, so
                            ' System.PortalID is always written once a site is found.
                            If theSite.HasAttribute("portalid") AndAlso IsNumeric(theSite.GetAttribute("portalid")) Then
                                SetContext("System.PortalID", theSite.GetAttribute("portalid"))
                            Else
                                SetContext("System.PortalID", 0)
                            End If
                            ' The redirect attribute holds "True" or "False", as the factory's Site writes it.
                            If theSite.HasAttribute("redirect") AndAlso theSite.GetAttribute("redirect") <> "" Then
                                ' IIf evaluates both arguments, which is harmless here because
                                ' both are constants; any value other than "true", ignoring case,
                                ' means no redirect.
                                SetContext("Start.Redirect", IIf(theSite.GetAttribute("redirect").ToLower = "true", True, False))
                            Else
                                SetContext("Start.Redirect", False)
                            End If
                            ' Only requests that named no page take their start element and tab
                            ' from the site node; otherwise the requested ids stand.
                            If GotStart Then
                                If theSite.HasAttribute("elementsid") AndAlso IsNumeric(theSite.GetAttribute("elementsid")) Then
                                    elementID = CInt(theSite.GetAttribute("elementsid"))
                                    SetContext("System.elID", elementID)
                                End If
                                If theSite.HasAttribute("tabid") AndAlso IsNumeric(theSite.GetAttribute("tabid")) Then
                                    tabID = CInt(theSite.GetAttribute("tabid"))
                                    SetContext("System.tabID", tabID)
                                End If
                            End If

                            SetContext("Start.Custom", theSite.GetAttribute("custom"))
                            SetContext("Return.Address", theSite.GetAttribute("address"))
                            SetContext("Secure.Address", theSite.GetAttribute("secureaddress"))
                            If Not CType(Context.Items("Return.Address"), String).EndsWith("/") Then SetContext("Return.Address", theSite.GetAttribute("address") & "/")
                            If Not CType(Context.Items("Secure.Address"), String).EndsWith("/") Then SetContext("Secure.Address", theSite.GetAttribute("secureaddress") & "/")
                            ' When the site is set to redirect, the request goes to the custom
                            ' start page or to nocustom.htm and ends there, so hub lookup does not
                            ' run for it.
                            If CBool(Context.Items("Start.Redirect")) = True Then
                                Try
                                    If Context.Items("Start.Custom") <> "" Then
                                        Response.Redirect(CStr(Context.Items("Start.Custom")))
                                    Else
                                        Response.Redirect("nocustom.htm")
                                    End If
                                Catch eo As Exception
                                    If Not eo.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(eo)
                                End Try
                            End If
                            ' The hub is matched by its id attribute against the site node's text;
                            ' no match sends the request to the custom page or noaccess.htm.
                            Dim elHub As XmlElement = xmlDOM.SelectSingleNode("//root/Hubs/Hub[@id='" & theHub & "']")
                            If Not elHub Is Nothing Then
                                _Connection = elHub.GetAttribute("connectionstring")
                                SetContext("connectionString", _Connection)
                                If elHub.HasAttribute("log") Then
                                    Dim log As String = elHub.GetAttribute("log")
                                    ' Log targets are found by substring. Example: "db,file" sets
                                    ' LogDB and LogFile True and LogEvent False; with no log
                                    ' attribute none of the three keys is written.
                                    If log.IndexOf("db") > -1 Then SetContext("System.LogDB", True) Else SetContext("System.LogDB", False)
                                    If log.IndexOf("file") > -1 Then SetContext("System.LogFile", True) Else SetContext("System.LogFile", False)
                                    If log.IndexOf("event") > -1 Then SetContext("System.LogEvent", True) Else SetContext("System.LogEvent", False)
                                End If
                                ' Defaults come from the hub's Portal node for this portal id,
                                ' then from the hub-level Settings node. An empty or missing
                                ' mobile or desktop value becomes template.aspx, and having
                                ' neither Settings node redirects away.
                                Dim elDefaults As XmlElement = elHub.SelectSingleNode("Portal[@id='" & Context.Items("System.PortalID") & "']/Settings")
                                If Not elDefaults Is Nothing Then
                                    If elDefaults.HasAttribute("mobile") AndAlso elDefaults.GetAttribute("mobile").Trim <> "" Then
                                        SetContext("Start.Mobile", elDefaults.GetAttribute("mobile"))
                                    Else
                                        SetContext("Start.Mobile", "template.aspx")
                                    End If
                                    If elDefaults.HasAttribute("desktop") AndAlso elDefaults.GetAttribute("desktop").Trim <> "" Then
                                        SetContext("Start.Desktop", elDefaults.GetAttribute("desktop"))
                                    Else
                                        SetContext("Start.Desktop", "template.aspx")
                                    End If
                                Else
                                    elDefaults = elHub.SelectSingleNode("Settings")
                                    If Not elDefaults Is Nothing Then
                                        If elDefaults.HasAttribute("mobile") AndAlso elDefaults.GetAttribute("mobile").Trim <> "" Then
                                            SetContext("Start.Mobile", elDefaults.GetAttribute("mobile"))
                                        Else
                                            SetContext("Start.Mobile", "template.aspx")
                                        End If
                                        If elDefaults.HasAttribute("desktop") AndAlso elDefaults.GetAttribute("desktop").Trim <> "" Then
                                            SetContext("Start.Desktop", elDefaults.GetAttribute("desktop"))
                                        Else
                                            SetContext("Start.Desktop", "template.aspx")
                                        End If
                                    Else
                                        Try
                                            If Context.Items("Start.Custom") <> "" Then
                                                Response.Redirect(CStr(Context.Items("Start.Custom")))
                                            Else
                                                Response.Redirect("nocustom.htm")
                                            End If
                                        Catch ez As Exception
                                            If Not ez.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ez)
                                        End Try
                                    End If
                                End If
                            Else
                                ' A site whose hub is not found never gets a connection string, so
                                ' the request is redirected before any database work.
                                Try
                                    If Context.Items("Start.Custom") <> "" Then
                                        Response.Redirect(CStr(Context.Items("Start.Custom")))
                                    Else
                                        Response.Redirect("noaccess.htm")
                                    End If
                                Catch ey As Exception
                                    If Not ey.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ey)
                                End Try
                            End If
                        Else
                            ' Reached only when even Sites/default is missing; the request goes to
                            ' noportal.htm.
                            Try
                                Response.Redirect("noportal.htm")
                            Catch ex As Exception
                                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex)
                            End Try
                        End If
                        ' HTTPS requests use the secure address when one is set, and all others
                        ' use the return address; the result is what IsRoot compares with the
                        ' host.
                        If (Not Context.Items("Secure.Address") Is Nothing AndAlso Context.Items("Secure.Address") <> "") And Request.IsSecureConnection Then
                            SetContext("System.Address", Context.Items("Secure.Address"))
                        Else
                            SetContext("System.Address", Context.Items("Return.Address"))
                        End If
                        ' The root always ends in a slash, for example "/shop" becomes "/shop/",
                        ' so SetCurrentFile can append directories to it.
                        If Not s.EndsWith("/") Then s &= "/"
                        SetContext("System.CurrentRoot", s)

                        ' The section collection is built from the values stored above and
                        ' published as System.Sections, so it must follow the address and
                        ' start-page steps.
                        Dim cdb As ConfigDB = New ConfigDB(_Connection)
                        _SectionTypes = cdb.SetSectionConfig(CInt(Context.Items("System.PortalID")), _
                        CStr(Context.Items("Return.Address")), _
                        CStr(Context.Items("System.Address")), _
                        CStr(Context.Items("Start.Desktop")), _
                        CStr(Context.Items("Start.Mobile")), _
                        Context, _
                        Application.Application)
                        SetContext("System.Sections", _SectionTypes)
                        cdb = Nothing
                        ' Utilities and DropDowns are created only once the connection string is
                        ' known, and are stored with SetObject so code can find them by type under
                        ' these keys.
                        _Utilities = New beldaVan.Core.Support.Utilities(_Connection, Context, Request, Application.Application, Server)
                        _Dropdowns = New beldaVan.Core.Support.DropDowns(_Connection, Context, Request)
                        SetObject("System.Utilities", _Utilities)
                        SetObject("System.Dropdowns", _Dropdowns)


                        ' And evaluates both sides, so the page configuration is always loaded. A
                        ' failed load, or a non-numeric elid, goes to the error branch.
                        If LoadPageDS(elementID, CType(Context.Items("System.PortalID"), Integer), tabID) And Not force Then
                            ' A valid page lets the active face override the start pages when it
                            ' names its own sources, and then publishes this object as
                            ' PortalSettings.
                            If Me.IsValid Then
                                If ActiveFace.DesktopSrc.Length > 0 Then SetContext("Start.Desktop", ActiveFace.DesktopSrc)
                                If ActiveFace.MobileSrc.Length > 0 Then SetContext("Start.Mobile", ActiveFace.MobileSrc)
                                SetContext("PortalSettings", Me)
                            Else
                                Try
                                    ' An empty MissingPage setting, or a request already on that
                                    ' page, falls through to restricted.htm; the second case keeps
                                    ' the missing page from redirecting to itself.
                                    If Context.Items("Common.MissingPage") Is Nothing OrElse Context.Items("Common.MissingPage") = "" Then
                                    ElseIf Request.Url.AbsoluteUri.ToLower.IndexOf(CStr(Context.Items("Common.MissingPage")).ToLower) > -1 Then
                                    Else
                                        Dim theSendPage As String = ""
                                        If Not (Request.UrlReferrer Is Nothing) Then theSendPage = Request.UrlReferrer.Query
                                        ' The referrer's query has "&" replaced by "#" so it
                                        ' survives as one parameter value, and is then
                                        ' URL-encoded. For example, "?a=1&b=2" becomes
                                        ' "?a=1#b=2" before encoding.
                                        Response.Redirect(Utilities.BuildLink(Context.Items("Common.MissingPage"), "MissingID=" & elementID & "&PrevQuery=" & Server.UrlEncode(theSendPage.Replace("&", "#")), False, False))
                                        Exit Sub
                                    End If
                                    Response.Redirect(Context.Items("Return.Address") & "restricted.htm")
                                Catch exMP As Exception
                                    If Not exMP.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(exMP)
                                End Try
                            End If
                        Else
                            ' Same decision for load failures using Common.Error: redirect there
                            ' unless it is unset or already the current URL, otherwise go to
                            ' restricted.htm under the return address.
                            Try
                                If Context.Items("Common.Error") Is Nothing OrElse Context.Items("Common.Error") = "" Then
                                ElseIf Request.Url.AbsoluteUri.ToLower.IndexOf(CStr(Context.Items("Common.Error")).ToLower) > -1 Then
                                Else
                                    Response.Redirect(Utilities.BuildLink(Context.Items("Common.Error"), "", False, False))
                                    Exit Sub
                                End If
                                Response.Redirect(Context.Items("Return.Address") & "restricted.htm")
                            Catch exMP As Exception
                                If Not exMP.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(exMP)
                            End Try
                        End If
                    Else
                        ' Reached when neither a cached document nor the settings file exists.
                        Try
                            Response.Redirect("noconfig.htm")
                        Catch ex As Exception
                            If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex)
                        End Try
                    End If
                Catch ex As Exception
                    ' ThreadAbortException, raised by every Response.Redirect above, is expected
                    ' and kept out of the exception log.
                    If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex)
                End Try
            End If
        End Sub

#End Region

#Region " Authenticate "

        ''' <summary>
        ''' Resolves the user's roles and principal, the cart customer and the profile for this
        ''' request, and logs the page view. It relies on Initialize having set the connection
        ''' string and System.PortalID.
        ''' </summary>
        Public Sub Authenticate()
            Dim objUsers As UsersDB
            Dim CustID As Integer
            Dim userRolesCookie As FormsAuthenticationTicket
            Dim userRoles As ArrayList = New ArrayList
            Dim userID As Integer = 0
            Try
                ' Without a usable users database the request is sent to an external unauthorized
                ' page, and the rest of the method is not run.
                objUsers = New UsersDB(_Connection)
            Catch ex As Exception
                Try
                    Response.Redirect("http://www.portal-vendor.example/go.aspx?PAGE=UnAuthorized")
                Catch ext As Exception
                    If Not ext.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ext)
                End Try
            End Try
            Dim objPageHistory As StatsDB
            Dim objUser As beldaVan.Security.UserProfile
            Dim userEmail As String
            Dim roleSet As SqlDataReader
            Try
                ' Role work runs for authenticated requests and for requests carrying a tkey value
                ' in the request or a tkey header; otherwise the user stays as given and is
                ' treated as anonymous below.
                If Request.IsAuthenticated Or Not Request("tkey") Is Nothing Or Not Request.Headers("tkey") Is Nothing Then
                    userEmail = ""
                    ' Roles come from the database when there is no portalroles cookie or the
                    ' request is not authenticated. A tkey is turned into an email by Keyin;
                    ' otherwise the identity name is used.
                    If Request.Cookies("portalroles") Is Nothing Or Not Request.IsAuthenticated Then 'search roles
' Also the target when the roles cookie cannot be decrypted but a tkey is present, so the token
' decides the user.
Second:
                        If Not Request("tkey") Is Nothing Or Not Request.Headers("tkey") Is Nothing Then
                            If Not Request("tkey") Is Nothing Then
                                userEmail = objUsers.Keyin(Request("tkey"))
                            Else
                                userEmail = objUsers.Keyin(Request.Headers("tkey"))
                            End If
                        Else
                            userEmail = (Application.User.Identity.Name)
                        End If
                        roleSet = objUsers.GetRolesByEmail(userEmail, CType(Context.Items("System.PortalID"), Integer))
                    Else 'roles stored in cookie
                        Try
                            ' A roles cookie that fails to decrypt with no tkey present signs the
                            ' user out and jumps to the anonymous path.
                            userRolesCookie = FormsAuthentication.Decrypt(Context.Request.Cookies("portalroles").Value)
                        Catch eO As Exception
                            If Not Request("tkey") Is Nothing Or Not Request.Headers("tkey") Is Nothing Then
                                GoTo Second
                            Else
                                FormsAuthentication.SignOut()
                                GoTo ExitNoAnon
                            End If
                        End Try
                        ' Even with a valid cookie the roles are read again from the database; the
                        ' decrypted ticket is used only for the expiry check below.
                        roleSet = objUsers.GetRolesByEmail(Application.User.Identity.Name, CType(Context.Items("System.PortalID"), Integer))
                        userEmail = Application.User.Identity.Name
                    End If
                    ' Collects the RoleCode column of each row, and the reader is closed
                    ' afterwards whether or not it had rows.
                    If Not roleSet Is Nothing AndAlso roleSet.HasRows Then
                        Do While roleSet.Read()
                            userRoles.Add(roleSet.Item("RoleCode"))
                        Loop
                    End If
                    If Not roleSet Is Nothing Then roleSet.Close()

                    ' With no ticket or an expired one, the user id and cookie expiry are looked
                    ' up by email. A positive id rewrites the roles cookie, and anything else
                    ' signs out and continues as anonymous. With a valid ticket userID keeps its
                    ' initial 0.
                    If userRolesCookie Is Nothing OrElse userRolesCookie.Expired Then
                        Dim Expired As Boolean = objUsers.ReturnUserCookieByEmail(userEmail, userID)
                        If userID > 0 Then
                            beldaVan.Security.UserProfile.SetCookie(userEmail, userID, Expired, Context, Response, "NA", userRoles)
                        Else
                            FormsAuthentication.SignOut()
                            GoTo ExitNoAnon
                        End If
                    End If
                    ' The principal is rebuilt with the database role codes, so later IsInRole
                    ' checks, such as SYS in EditMode and SetIdentity, see exactly these roles.
                    If Context.User Is Nothing Then
                        AppDomain.CurrentDomain.SetPrincipalPolicy(PrincipalPolicy.UnauthenticatedPrincipal)
                        'used in pulling role info 
                        Context.User = New GenericPrincipal(New GenericIdentity(userEmail, "Custom"), userRoles.ToArray(GetType(String)))
                    Else
                        Context.User = New GenericPrincipal(Context.User.Identity, userRoles.ToArray(GetType(String)))
                    End If
                End If
                CustID = 0
                If Not Context.User Is Nothing Then
                    userEmail = Context.User.Identity.Name()
                Else
' Reached by falling through when Context.User is Nothing, or by GoTo from a failed sign-in; the
' empty email marks the visitor as anonymous for the cart steps.
ExitNoAnon:         'No login or anonymous can only be customers
                    userEmail = ""
                End If
                ' A missing or empty tempcart cookie creates a new cart customer and cookie;
                ' otherwise the customer id is read from the ticket's UserData.
                If Request.Cookies("tempcart") Is Nothing Then
                    createCustomer(CustID, userEmail)
                ElseIf Context.Request.Cookies("tempcart").Value = "" Then
                    createCustomer(CustID, userEmail)
                Else
                    Dim userCustomerCookie As FormsAuthenticationTicket
                    Try
                        userCustomerCookie = FormsAuthentication.Decrypt(Context.Request.Cookies("tempcart").Value)
                        CustID = CInt(userCustomerCookie.UserData)
                    Catch ex As Exception
                        ExceptionManager.Publish(New Exception("error decrypting tempcart cookie"))
                        CustID = 0
                    End Try
                    ' A customer that fails verification is replaced only when CustID is 0, which
                    ' happens after a failed decrypt. A nonzero id that fails keeps its value and
                    ' cookie.
                    If Not objUsers.VerifyCustomer(CustID, userID, userEmail) Then
                        If CustID = 0 Then
                            CustID = objUsers.AddCustomerShort(System.Guid.NewGuid.ToString(), userID)
                            ' The ticket inside is valid for one hour while the cookie itself
                            ' lasts 25 hours.
                            Dim newCookie As FormsAuthenticationTicket = New FormsAuthenticationTicket(1, userEmail, DateTime.Now, DateTime.Now.AddHours(1), False, CType(CustID, String))
                            Dim UserStream As String = FormsAuthentication.Encrypt(newCookie)
                            Response.Cookies("tempcart").Value = UserStream
                            Response.Cookies("tempcart").Path = "/"
                            Response.Cookies("tempcart").Expires = DateTime.Now.AddHours(25)
                        End If
                    End If
                End If
                SetContext("User.CustID", CustID)
                ' Roles are passed as Nothing, so SetIdentity loads the profile by user and
                ' customer id alone.
                objUser = SetIdentity(userID, CustID, Nothing)

                objPageHistory = New StatsDB(_Connection)
                If Request.UrlReferrer Is Nothing Then
                    ' URLs are stored after turning "&amp;" into "&", keeping only the last 250
                    ' characters. For example, a 300-character URL loses its first 50. User.UserID
                    ' was written by SetIdentity just above.
                    objPageHistory.AddPageHistory(CustID, CType(Context.Items("User.UserID"), Integer), CType(Context.Items("System.PortalID"), Integer), pageElementsID, "", Microsoft.VisualBasic.Right(Request.Url.AbsoluteUri.Replace("&amp;", "&"), 250), Request.UserHostAddress.ToString, Now(), 0, True)
                Else
                    ' Same record with the referrer, which is also cut to its last 250 characters
                    ' after turning "&amp;" into "&".
                    objPageHistory.AddPageHistory(CustID, CType(Context.Items("User.UserID"), Integer), CType(Context.Items("System.PortalID"), Integer), pageElementsID, Microsoft.VisualBasic.Right(Request.UrlReferrer.ToString.Replace("&amp;", "&"), 250), Microsoft.VisualBasic.Right(Request.Url.AbsoluteUri.Replace("&amp;", "&"), 250), Request.UserHostAddress.ToString, Now(), 0, True)
                End If
                ' Section counting is skipped for users whose ApproveLevel is 2, and when
                ' SetIdentity returned no profile.
                If Not objUser Is Nothing AndAlso objUser.ApproveLevel <> 2 Then
                    ScanSections(objPageHistory)
                End If
                objPageHistory = Nothing : objUsers = Nothing
            Catch ex As Exception
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Splits the lower-cased query into name=value pairs, looks up each name in the section
        ''' collection, and increments that section's count by the numeric value. Example:
        ''' "?news=5&amp;x=a" counts 5 for the news section when its Value is positive and skips
        ''' "x=a" as non-numeric. Any failure is published and ends the scan.
        ''' </summary>
        Private Sub ScanSections(ByVal objPageHistory As StatsDB)
            Dim UseSection As String : Dim objSection As Section
            Try
                Dim UseQS As String = Request.Url.Query
                If UseQS.StartsWith("?") Then UseQS = UseQS.TrimStart("?")
                Dim sectionValues() As String = UseQS.ToLower.Replace("&amp;", "&").Split("&")
                For Each UseSection In sectionValues
                    If UseSection.IndexOf("=") > -1 Then
                        objSection = _SectionTypes(UseSection.Substring(0, UseSection.IndexOf("=")), False)
                        If objSection.Value > 0 AndAlso IsNumeric(UseSection.Substring(UseSection.IndexOf("=") + 1)) Then
                            objPageHistory.IncrementSectionCounts(objSection.Value, CInt(UseSection.Substring(UseSection.IndexOf("=") + 1)))
                        End If
                    End If
                Next
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Creates a cart customer keyed by a new GUID, using User.UserID from context. When called
        ''' from Authenticate this runs before SetIdentity, so it sees the value seeded in
        ''' Initialize. The new id goes back through custID and into the tempcart cookie.
        ''' </summary>
        Private Sub createCustomer(ByRef custID As Integer, ByRef uIdentity As String)
            Try
                Dim objUsers As New UsersDB(_Connection)
                custID = objUsers.AddCustomerShort(System.Guid.NewGuid.ToString(), CType(Context.Items("User.UserID"), Integer))
                Dim newCookie As FormsAuthenticationTicket = New FormsAuthenticationTicket(1, uIdentity, DateTime.Now, DateTime.Now.AddHours(1), False, custID)
                Dim UserStream As String = FormsAuthentication.Encrypt(newCookie)
                ' The cookie is added first so the following indexer calls update that same
                ' response cookie.
                Response.Cookies.Add(New HttpCookie("tempcart"))
                Response.Cookies("tempcart").Value = UserStream
                Response.Cookies("tempcart").Path = "/"
                Response.Cookies("tempcart").Expires = DateTime.Now.AddHours(25)
                objUsers = Nothing
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Loads a profile for the given user and customer, with deep scanning controlled by
        ''' Common.DeepScan. On success it becomes the current user and is stored in context. The
        ''' profile is returned even when loading failed; it is Nothing only if the constructor
        ''' threw.
        ''' </summary>
        Public Function SetIdentity(ByVal UsersID As Integer, ByVal CustomersID As Integer, Optional ByVal userRoles As ArrayList = Nothing) As beldaVan.Security.UserProfile
            Dim objUser As beldaVan.Security.UserProfile
            Try

                objUser = New beldaVan.Security.UserProfile(_Connection, _Utilities)

                Dim Deep As Boolean
                ' A missing Common.DeepScan leaves Deep False; ReadContext copies a stored value
                ' into the Boolean through the ByRef argument.
                If Not ReadContext("Common.DeepScan", Deep, True) Then Deep = False


                If Not objUser.SetUser(UsersID, CustomersID, CInt(Context.Items("System.PortalID")), userRoles, True, Deep) Then

                Else
                    SetUser(objUser)
                    SetContext("User.Key", objUser.Key)
                    SetContext("System.User", objUser)
                End If

                ' SYS users can flush state with a FLUSH value: "0" clears application state, "2"
                ' clears the cache, and any other value clears both.
                If beldaVan.Security.UserProfile.IsInRole("SYS") Then
                    If Not Request("FLUSH") Is Nothing Then
                        Select Case Request("FLUSH".ToString)
                            Case "0"
                                ' Lock and UnLock keep other requests from writing application
                                ' state while it is cleared.
                                Application.Application.Lock()
                                Application.Application.Clear()
                                Application.Application.UnLock()
                                Try
                                    ' Clear removed these two fixed application values as well, so
                                    ' they are written back right away; a failure here is ignored.
                                    Application.Application("ComponentArtWebUI_AppKey") = "This edition of ComponentArt Web.UI is licensed for beldaVan Portal Framework only."
                                    Application.Application("ASPnetMenuLicenseKey") = "This edition of ASP.NET Menu is licensed for the beldaVan Portal Framework only."
                                Catch es As Exception
                                End Try

                            Case "2"
                                Dim eC As IDictionaryEnumerator = Context.Cache.GetEnumerator()
                                While eC.MoveNext()
                                    Context.Cache.Remove(eC.Key)
                                End While
                            Case Else
                                Application.Application.Lock()
                                Application.Application.Clear()
                                Dim eC As IDictionaryEnumerator = Context.Cache.GetEnumerator()
                                While eC.MoveNext()
                                    Context.Cache.Remove(eC.Key)
                                End While
                                Application.Application.UnLock()
                                Try
                                    Application.Application("ComponentArtWebUI_AppKey") = "This edition of ComponentArt Web.UI is licensed for beldaVan Portal Framework only."
                                    Application.Application("ASPnetMenuLicenseKey") = "This edition of ASP.NET Menu is licensed for the beldaVan Portal Framework only."
                                Catch es As Exception
                                End Try
                        End Select
                        Try
                            ' Redirects to the lower-cased URL with "flush" replaced by "done", so
                            ' reloading does not flush again. Example: "?FLUSH=2" becomes
                            ' "?done=2".
                            Response.Redirect(Request.Url.AbsoluteUri.ToLower.Replace("flush", "done"))
                        Catch ex As Exception
                            If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex)
                        End Try
                    End If
                End If
                ' User.UserID is set from the UsersID argument whether or not the profile loaded.
                SetContext("User.UserID", UsersID)
                ' Disabled users are sent to the page named by Common.AccessRestrict under the
                ' return address, or to restricted.htm when it is unset.
                If objUser.ApproveLevel = ApprovalTypes.Disabled Then
                    Try
                        If Context.Items("Common.AccessRestrict") Is Nothing OrElse (Context.Items("Common.AccessRestrict") = "") Then
                            Response.Redirect(Context.Items("Return.Address") & "restricted.htm")
                        Else
                            Response.Redirect(Context.Items("Return.Address") & Context.Items("Common.AccessRestrict"))
                        End If
                    Catch ey As Exception
                        If Not ey.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ey)
                    End Try
                End If
            Catch ex As Exception
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex)
            End Try
            Return objUser
        End Function

#End Region

#Region " Page Load's "

        ''' <summary>
        ''' Loads the configuration DataSet for an element, from the cache key "Config:" plus the id
        ''' or from the database. Table 0 is the portal row, then come element, tab, modules, file
        ''' path, skin and face, and table 9 is the element list. The return value is False only
        ''' after an exception; page validity is reported through _IsValid.
        ''' </summary>
        Private Function LoadPageDS(ByVal ElementsID As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal TabID As Integer = -1) As Boolean
            Dim bRet As Boolean = True
            _IsValid = True
            Dim dsData As DataSet
            Dim tb As DataView
            Try
                Dim objPortal As New PortalDB(_Connection)
                ' A cache hit skips the database. A miss stores the new DataSet, and a failed
                ' store is only published, so the load still goes on.
                If Me.Utilities.ReadCache("Config:" & ElementsID, dsData, -1) Then
                Else
                    dsData = objPortal.GetPortalConfigDS(ElementsID, PortalID, TabID)
                    ' A missing DataSet, or one with no tables, goes to the failure path, which
                    ' may build a start page.
                    If dsData Is Nothing Then GoTo GotFail
                    If Not Utilities.StoreCache("Config:" & ElementsID, dsData, -1, 0, False, Nothing) Then ExceptionManager.Publish(New Exception("Store cache failed for ElementsID:" & ElementsID))
                End If
                If dsData.Tables.Count = 0 Then GoTo GotFail
                tb = New DataView(dsData.Tables(0))
                If tb Is Nothing Then GoTo GotFail ' Failure
                ' Only the first row is read; the columns are assigned with implicit conversion,
                ' so a DBNull or missing column throws into the catch and returns False.
                With tb.Item(0)
                    _AuthorizedViewRoles = .Item("AuthorizedViewRoles")
                    _AutoLogin = .Item("AlwaysShowEditButton")
                    _FaceGroupsID = .Item("FaceGroupsID")
                    _IsFacable = .Item("IsFacable")
                    _IsProtect = .Item("IsProtect")
                    _IsSkinable = .Item("IsSkinable")
                    _IDPortal = .Item("IDPortal")
                    _PortalCount = .Item("PortalCount")
                    SetContext("System.PortalCount", _PortalCount)
                    _PortalName = .Item("PortalName")
                    _PortalGUID = .Item("ptGUID")
                    _PortalShortName = .Item("PortalShort")
                    _PortalURL = .Item("MainURL")
                    _Release = .Item("Release")
                    _SkinsID = .Item("SkinsID")
                End With
                ' An element table loads the active element and records its real id in
                ' System.elID. When its portal differs from the requested one, the browser is
                ' redirected to the row's MainURL with the same query.
                If dsData.Tables.Count > 1 AndAlso Not dsData.Tables(1) Is Nothing Then 'Tables
                    If Not _ActiveElement.LoadElement(New DataView(dsData.Tables(1)), _Connection, False) Then
                        ExceptionManager.Publish(New Exception("Load elements failed for ElementsID:" & ElementsID))
                        _IsValid = False
                        GoTo GotPassThrough : 'incase select picked up row below
                    End If
                    SetContext("System.elID", _ActiveElement.ElementID)
                    If PortalID <> _ActiveElement.PortalID Then
                        Try
                            Response.Redirect(tb.Item(0)("MainURL") & "/default.aspx" & Request.Url.Query)
                        Catch exx As Exception
                            If Not exx.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(exx)
                        End Try
                    End If
                Else
                    Dim objElement As ElementsDB = New ElementsDB(_Connection)
                    Dim dr As SqlDataReader = objElement.GetElementsSR(-1, PortalID, True, False)
                    If Not dr Is Nothing AndAlso dr.HasRows Then
                        _IsValid = False
                        dr.Close()
                    Else
                        If Not dr Is Nothing Then dr.Close()
                        ' buildStartPage updates TabID and ElementsID through ByRef, so the nested
                        ' call loads the new welcome element on tab 0.
                        If buildStartPage(TabID, ElementsID, PortalID) Then
                            _IsValid = LoadPageDS(ElementsID, PortalID, TabID) AndAlso _IsValid
                        Else
                            ExceptionManager.Publish(New Exception("Build start page failed"))
                            _IsValid = False
                        End If
                    End If
                    objElement = Nothing
                    GoTo GotPassThrough
                End If
                If dsData.Tables.Count > 2 AndAlso Not dsData.Tables(2) Is Nothing Then  'Tabs
                    ' Tab, skin and face load failures leave validity unchanged; only element and
                    ' module failures mark the page invalid.
                    If Not _ActiveTab.LoadTab(New DataView(dsData.Tables(2))) Then

                    End If
                End If
                If dsData.Tables.Count > 3 AndAlso Not dsData.Tables(3) Is Nothing Then  'modules
                    If Not _ActiveElement.LoadModules(New DataView(dsData.Tables(3))) Then
                        _IsValid = False
                        ExceptionManager.Publish(New Exception("Load modules failed for ElementsID:" & ElementsID))
                        GoTo GotPassThrough : 'incase select picked up row below
                    End If
                End If
                If dsData.Tables.Count > 4 AndAlso Not dsData.Tables(4) Is Nothing Then  'file path
                    If dsData.Tables(4).Rows.Count > 0 Then
                        ' The first row's FilePath goes to the active face; an empty table clears
                        ' it to "".
                        _ActiveFace.FilePath = dsData.Tables(4).Rows(0)("FilePath")
                    Else
                        _ActiveFace.FilePath = ""
                    End If
                End If
                If dsData.Tables.Count > 5 AndAlso Not dsData.Tables(5) Is Nothing Then  'Skin settings
                    If Not _ActiveSkin.LoadSkin(New DataView(dsData.Tables(5))) Then

                    End If
                End If
                If dsData.Tables.Count > 6 AndAlso Not dsData.Tables(6) Is Nothing Then  'Face settings
                    If Not _ActiveFace.LoadFace(dsData.Tables(6)) Then

                    End If
                End If
                If dsData.Tables.Count > 9 AndAlso Not dsData.Tables(9) Is Nothing Then
                    ' The element list goes to Utilities, together with whether the portal row's
                    ' IDPortal is nonzero; on success the section collection shares the resulting
                    ' view.
                    If _Utilities.SetElements(dsData.Tables(9), (_IDPortal <> 0)) Then
                        SectionTypes.dvElements = _Utilities.dvElements
                    End If
                End If
' Success paths jump over the failure block to EndBackHome.
GotPassThrough:                'Success
                GoTo EndBackHome
' Same check as above: existing elements mean the configuration is missing and is reported. An
' empty portal clears its cache entry, builds a start page and reloads. Example: id 0 on a new
' portal removes "Config:0", builds element 12, then removes "Config:12" before reloading.
GotFail:        'Failure
                Dim objFailElement As ElementsDB = New ElementsDB(_Connection)
                Dim drFail As SqlDataReader = objFailElement.GetElementsSR(-1, PortalID, True, False)
                If Not drFail Is Nothing AndAlso drFail.HasRows Then
                    _IsValid = False
                    drFail.Close()
                    ExceptionManager.Publish(New Exception("No portal data for: ElementsID:" & ElementsID & " TabID:" & TabID & " PortalID:" & PortalID))
                Else
                    If Not drFail Is Nothing Then drFail.Close()
                    Utilities.RemoveCache("Config:" & ElementsID)
                    If buildStartPage(TabID, ElementsID, PortalID) Then
                        ' ElementsID now holds the new element id, so this removes the entry for
                        ' the built page rather than the one cleared just before.
                        Utilities.RemoveCache("Config:" & ElementsID)
                        If _ActiveElement.IsStart Then
                            Utilities.RemoveCache("Config:0")
                        End If
                        _IsValid = LoadPageDS(ElementsID, PortalID, TabID) AndAlso _IsValid
                    Else
                        ExceptionManager.Publish(New Exception("Build start page failed"))
                        _IsValid = False
                    End If
                End If
                objFailElement = Nothing
EndBackHome:
                objPortal = Nothing
            Catch ex As Exception
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex)
                ' Any exception leaves through EndBack with False; ThreadAbortException from the
                ' redirect is not logged.
                bRet = False : GoTo EndBack
            End Try
EndBack:
            Return bRet

        End Function

        ''' <summary>
        ''' Reader-based form of LoadPageDS that walks the same result sets with NextResult instead
        ''' of a cached DataSet. A missing tab result stops the reading of all later sets, and its
        ''' fallback paths reload through LoadPageDS.
        ''' </summary>
        Private Function LoadPageSR(ByVal ElementsID As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal TabID As Integer = -1) As Boolean
            Dim bRet As Boolean = True
            _IsValid = True
            Try
                Dim objPortal As PortalDB = New PortalDB(_Connection)
                Dim dr As SqlDataReader = objPortal.GetPortalConfigSR(ElementsID, PortalID, TabID)
                ' Only a first result with a row sets the portal fields; a Nothing reader or an
                ' empty result goes to the fallback at the Else.
                If Not dr Is Nothing AndAlso dr.Read() Then
                    _AuthorizedViewRoles = dr("AuthorizedViewRoles")
                    _AutoLogin = dr("AlwaysShowEditButton")
                    _FaceGroupsID = dr("FaceGroupsID")
                    _IsFacable = dr("IsFacable")
                    _IsProtect = dr("IsProtect")
                    _IsSkinable = dr("IsSkinable")
                    _IDPortal = dr("IDPortal")
                    _PortalCount = dr("PortalCount")
                    SetContext("System.PortalCount", _PortalCount)
                    _PortalName = dr("PortalName")
                    _PortalGUID = dr("ptGUID")
                    _PortalShortName = dr("PortalShort")
                    _PortalURL = dr("MainURL")
                    _Release = dr("Release")
                    _SkinsID = dr("SkinsID")
                    If Not dr.NextResult() Then
                        'no elements
                    Else
                        If Not dr Is Nothing AndAlso dr.HasRows Then
                            ' Element loading reads from the same reader, so it must leave the
                            ' reader at the element result for the portal check that follows.
                            If Not _ActiveElement.LoadElement(dr, _Connection, False) Then
                                ExceptionManager.Publish(New Exception("Load elements failed for ElementsID:" & ElementsID))
                                _IsValid = False
                                GoTo GetOut : 'incase select picked up row below
                            End If
                            If PortalID <> _ActiveElement.PortalID Then
                                Try
                                    Response.Redirect(dr("MainURL") & "/default.aspx" & Request.Url.Query)
                                Catch exx As Exception
                                    If Not exx.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(exx)
                                End Try
                            End If
                        Else
                            Dim objElement As ElementsDB = New ElementsDB(_Connection)
                            Dim dro As SqlDataReader = objElement.GetElementsSR(-1, PortalID, True, False)
                            If Not dro Is Nothing AndAlso dro.HasRows Then
                                _IsValid = False
                                dro.Close()
                            Else
                                If Not dro Is Nothing Then dro.Close()
                                If buildStartPage(TabID, ElementsID, PortalID) Then
                                    _IsValid = LoadPageDS(ElementsID, PortalID, TabID) AndAlso _IsValid
                                Else
                                    ExceptionManager.Publish(New Exception("Build start page failed"))
                                    _IsValid = False
                                End If
                            End If
                            objElement = Nothing
                            GoTo GetOut
                        End If
                        If Not dr.NextResult() Then
                            'no tabs
                        Else
                            If Not dr Is Nothing AndAlso dr.HasRows Then
                                ' A failed tab load is published, but validity is unchanged.
                                If Not _ActiveTab.LoadTab(dr) Then ExceptionManager.Publish(New Exception("Load tabs failed for TabID:" & TabID))
                            End If
                            If Not dr.NextResult() Then
                                'no modules
                            Else
                                If Not dr Is Nothing AndAlso dr.HasRows Then
                                    If Not _ActiveElement.LoadModules(dr) Then
                                        _IsValid = False
                                        ExceptionManager.Publish(New Exception("Load modules failed for ElementsID:" & ElementsID))
                                        GoTo GetOut : 'incase select picked up row below
                                    End If
                                End If
                                If Not dr.NextResult() Then
                                    'no file path
                                Else
                                    If Not dr Is Nothing AndAlso dr.Read() Then
                                        _ActiveFace.FilePath = dr("FilePath")
                                    Else
                                        _ActiveFace.FilePath = ""
                                    End If
                                End If
                                If Not dr.NextResult() Then
                                    'no skins
                                Else
                                    If Not _ActiveSkin.LoadSkin(dr) Then

                                    End If
                                End If
                                If Not dr.NextResult() Then
                                    'no face
                                Else
                                    If Not _ActiveFace.LoadFace(dr) Then

                                    End If
                                End If
                                ' The last result, when present, is the element list handed to
                                ' Utilities, as with table 9 in LoadPageDS.
                                If dr.NextResult Then
                                    If _Utilities.SetElements(dr, (_IDPortal <> 0)) Then
                                        SectionTypes.dvElements = _Utilities.dvElements
                                    End If
                                End If
                            End If
                        End If
                    End If
GetOut:
                    ' Every path through the first branch, including the GoTo exits, closes the
                    ' reader here.
                    dr.Close()
                Else
                    ' No configuration row: the portal is reported when it already has elements,
                    ' otherwise a start page is built and loaded through LoadPageDS.
                    If Not dr Is Nothing Then dr.Close()
                    Dim objElement As New ElementsDB(_Connection)
                    Dim dro As SqlDataReader = objElement.GetElementsSR(-1, PortalID, True, False)
                    If Not dro Is Nothing AndAlso dro.HasRows Then
                        _IsValid = False
                        dro.Close()
                        ExceptionManager.Publish(New Exception("No portal data for: ElementsID:" & ElementsID & " TabID:" & TabID & " PortalID:" & PortalID))
                    Else
                        If Not dro Is Nothing Then dro.Close()
                        If buildStartPage(TabID, ElementsID, PortalID) Then
                            _IsValid = LoadPageDS(ElementsID, PortalID, TabID) AndAlso _IsValid
                        Else
                            ExceptionManager.Publish(New Exception("Build start page failed"))
                            _IsValid = False
                        End If
                    End If
                    objElement = Nothing
                End If
                objPortal = Nothing
            Catch ex As Exception
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex)
                bRet = False : GoTo EndItAll
            End Try


EndItAll:
            Return bRet
        End Function

        ''' <summary>
        ''' Seeds a minimal portal: default global types when none exist, a Welcome element, two
        ''' page layouts and one skin. TabID becomes 0 and ElementsID becomes the new element id for
        ''' the caller. It returns False with no connection string, on an exception, or when
        ''' AddElements returns 0.
        ''' </summary>
        Private Function buildStartPage(ByRef TabID As Integer, ByRef ElementsID As Integer, ByRef tPortalID As Integer) As Boolean
            If _Connection.Length = 0 Then Return False
            Dim bRet As Boolean = True
            Try
                Dim objGlobalTypes As New GlobalTypesDB(_Connection)
                Try
                    Dim dr As SqlDataReader = objGlobalTypes.GetGlobalTypesSR(-1, -1, False, False)
                    ' Seeding runs only when the reader exists and has no rows, so a Nothing
                    ' reader skips it.
                    If Not dr Is Nothing AndAlso dr.HasRows = False Then
                        objGlobalTypes.AddGlobalTypes("Page Types", "ALL;", 0, 1, "PGE:", 0, -1, "Page Types", 0, -1, "", 0, 0, "", -1, -1, 0)
                        objGlobalTypes.AddGlobalTypes("Not Defined", "ALL;", -1, 2, "N/A", -1, -1, "Used to ensure record retrieval for blank items", 0, 0, "", 0, 0, "", -1, -1, 0)
                        objGlobalTypes.AddGlobalTypes("Miscellaneous", "ALL;", 0, 1, "GNR:", 0, -1, "General Pages", 0, 0, "", 0, 0, "", -1, -1, 0)
                        objGlobalTypes.AddGlobalTypes("User", "ALL;", 0, 1, "USR:", 1, -1, "User Pages", 0, 0, "", 0, 0, "", -1, -1, 0)
                        objGlobalTypes.AddGlobalTypes("Company", "ALL;", 0, 1, "CMP:", 2, -1, "Company Pages", 0, 0, "", 0, 0, "", -1, -1, 0)
                    End If
                    ' A failure while seeding global types is published, but element creation
                    ' still goes ahead.
                    If Not dr Is Nothing Then dr.Close()
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                Finally
                    objGlobalTypes = Nothing
                End Try

                Dim objElement As ElementsDB = New ElementsDB(_Connection)
                TabID = 0
                ElementsID = objElement.AddElements(0, 0, "Welcome", "Welcome", "ALL;", True, tPortalID, 2, 0, 0, True)
                ' The cached element list is cleared after the new element is added, so the next
                ' read includes it; this uses the _Utilities field, which Initialize sets before
                ' LoadPageDS runs.
                _Utilities.ClearCache("Elements", True)
                objElement.AddFaces(-1, Now(), "Standard Layout", "Template used for majority of the site", tPortalID, 1, "standard.aspx", "standard.aspx", 1, 0, "", "", "", System.Guid.NewGuid().ToString(), "")
                objElement.AddFaces(-1, Now(), "Feature Layout", "Template used for feature presentations", tPortalID, 1, "feature.aspx", "feature.aspx", 1, 0, "", "", "", System.Guid.NewGuid().ToString(), "")
                objElement.AddSkins(-1, Now(), "Basic Skin", "The default skin installed", "FFFFFF", tPortalID, "portal.css", 1, "000000", "666666", "BDBDBD", "DCDCDC", "FDFEEA", "")
                If ElementsID = 0 Then bRet = False
                objElement = Nothing
            Catch ex As Exception
                ExceptionManager.Publish(ex) : bRet = False
            End Try
            Return bRet

        End Function

#End Region

        ''' <summary>
        ''' No HTTP objects are stored and Initialize is not run; the active element still gets this
        ''' object as its parent.
        ''' </summary>
        Public Sub New()
            _HTMLMode = False
            _ActiveElement.Parent = Me
        End Sub

        ''' <summary>
        ''' Stores the request objects before Initialize, because Initialize and every helper read
        ''' them. A ThreadAbortException from a redirect is re-raised by the runtime at the end of
        ''' this catch, so construction does not finish normally after a redirect.
        ''' </summary>
        Public Sub New(ByRef mApplication As HttpApplication, ByRef mContext As HttpContext, ByRef mRequest As HttpRequest, ByRef mResponse As HttpResponse, ByRef mServer As HttpServerUtility)
            Try
                _ActiveElement.Parent = Me
                _HTMLMode = True
                Application = mApplication
                Context = mContext
                Request = mRequest
                Response = mResponse
                Server = mServer
                Initialize()
            Catch ex As Exception
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex)
            End Try
        End Sub

#End Region

#Region " Flip's Toolbar "

        ''' <summary>
        ''' Runs the stored procedure lgk_FlipViewModules with the user id and flag as Int
        ''' parameters; the helper runs the command and closes its connection, and errors are only
        ''' published.
        ''' </summary>
        Public Sub FlipViewModule(ByVal IDUsers As Integer, ByVal ViewModules As Integer)
            Try
                Dim thecn As New SqlConnection(_Connection)
                Dim thecm As New SqlCommand("lgk_FlipViewModules", thecn)
                thecm.CommandType = CommandType.StoredProcedure
                Dim theIDUsers As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
                theIDUsers.Value = IDUsers
                thecm.Parameters.Add(theIDUsers)
                Dim theViewModules As New SqlParameter("@ViewModules", SqlDbType.Int, 4)
                theViewModules.Value = ViewModules
                thecm.Parameters.Add(theViewModules)
                thecn.Open()
                beldaVan.Data.Base.ExecuteNonQueryAndClose(thecm)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Same pattern with lgk_FlipStateModule; the value stored here is the StateModule that
        ''' EditMode checks when IgnoreState is False.
        ''' </summary>
        Public Sub FlipStateModule(ByVal IDUsers As Integer, ByVal StateModule As Integer)
            Try
                Dim thecn As New SqlConnection(_Connection)
                Dim thecm As New SqlCommand("lgk_FlipStateModule", thecn)
                thecm.CommandType = CommandType.StoredProcedure
                Dim theIDUsers As New SqlParameter("@IDUsers", SqlDbType.Int, 4)
                theIDUsers.Value = IDUsers
                thecm.Parameters.Add(theIDUsers)
                Dim theStateModule As New SqlParameter("@StateModule", SqlDbType.Int, 4)
                theStateModule.Value = StateModule
                thecm.Parameters.Add(theStateModule)
                thecn.Open()
                beldaVan.Data.Base.ExecuteNonQueryAndClose(thecm)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Always overwrites Edit.Operation for the request, with the EditOps value from query,
        ''' form, cookies or server variables, or with "" when absent.
        ''' </summary>
        Private Sub parseQueryString()
            Try
                If Not Request.Params("EditOps") Is Nothing Then
                    SetContext("Edit.Operation", Request.Params("EditOps"))
                Else
                    SetContext("Edit.Operation", "")
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        End Sub
#End Region

        ''' <summary>
        ''' Releases the validated license when there is one and clears the field, so a second call
        ''' does nothing.
        ''' </summary>
        Protected Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If _license IsNot Nothing Then
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub

    End Class 'PortalSettings
End Namespace
