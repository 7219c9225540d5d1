' Renders a site banner user control: it fills home, logout, login, return and cache links and
' their images, chooses the logo and menu images, and shows a skin dropdown. Field initializers
' read the connection string and the portal settings from the request's HttpContext.Items, so both
' must be stored there before the control is built. Page_Init calls SetObjects first so that the
' dropdown and page helpers exist before Page_Load and loadPageLinks use them. Errors in loading
' are published through ExceptionManager together with the request details from SetInfo(Context),
' and the page keeps rendering.
Imports System
Imports System.Web
Imports System.Web.Mail
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient

Imports BrivaVan.AdditionalInfo
Imports beldaVan.Utilities
Imports beldaVan.Settings
Imports beldaVan.Data

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace beldaVan
Public MustInherit Class DeskTopGenBanner
    Inherits System.Web.UI.UserControl
    Public siteName As String
    Public tabIndex As Integer
    Public ShowTabs As Boolean = True
    Dim result As SqlDataReader
    Dim objPageUtils As beldaVan.Support.Utilities
    Dim objControlUtils As beldaVan.Support.DropDowns
    Dim objUsers As New beldaVan.Data.UsersDB(Context.Items("connectionString"))

    ''' <summary>
    ''' Read once when the control is constructed; every method below assumes this is not Nothing.
    ''' </summary>
    Dim _portalSettings As beldaVan.Settings.PortalSettings = CType(System.Web.HttpContext.Current.Items("PortalSettings"), beldaVan.Settings.PortalSettings)

    ''' <summary>
    ''' Currently chosen skin id, taken from the dropdown's selected value, or -1 when no item is
    ''' selected, for example on an empty list.
    ''' </summary>
    Public Property IDSkins() As Integer
        Get
            If ddStyle.SelectedItem Is Nothing = False Then
                Return CType(ddStyle.SelectedValue, Integer)
            Else
                Return -1
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Makes sure objControlUtils exists, because this setter may run before Page_Init.
            Call SetObjects()
            ' Refills the dropdown for this portal with Value preselected.
            objControlUtils.SkinDropdown(ddStyle, Value, _portalSettings.IDPortal, "Default Skin", "Default Skin")
        End Set
    End Property

    Dim cellMSG As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WelcomeMessage As System.Web.UI.WebControls.Label

#Region "Web Form Designer Generated Code"

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents ReturnImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents ReturnLink As System.Web.UI.WebControls.HyperLink

    Protected WithEvents CacheLink As System.Web.UI.WebControls.HyperLink

    Protected WithEvents IsHeader As System.Web.UI.WebControls.Label

    Protected WithEvents rowExtras As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents MyMessage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents ddStyle As System.Web.UI.WebControls.DropDownList
    Protected WithEvents HomeLink As System.Web.UI.WebControls.HyperLink
    Protected WithEvents HomeImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents LogoutLink As System.Web.UI.WebControls.HyperLink
    Protected WithEvents LogoutImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents LoginLink As System.Web.UI.WebControls.HyperLink
    Protected WithEvents LoginImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents cellEdit As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents cellLogo As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents cellMenu As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents theLogo As System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents theMenu As System.Web.UI.HtmlControls.HtmlImage
#End Region

    Private _IsLoaded As Boolean = False
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        Call SetObjects()
    End Sub

    ''' <summary>
    ''' Reuses the DropDowns and Utilities helpers stored in the portal settings under fixed keys.
    ''' When ReadObject returns False, a new helper is built from the request context and stored
    ''' with SetObject, so later lookups find it.
    ''' </summary>
    Private Sub SetObjects()
        If Me._IsLoaded = False Then
            If Not _portalSettings.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
                objControlUtils = _portalSettings.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Context.Request), 0)
            End If
            If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Context.Request, Context.Application, Context.Server), 0)
            End If
        End If
    End Sub
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            siteName = _portalSettings.PortalName
            If ddStyle Is Nothing Then ddStyle = New DropDownList()

            ' The extra row is shown only when the markup contains the IsHeader label.
            If Not IsHeader Is Nothing Then
                rowExtras.Visible = True
            Else
                rowExtras.Visible = False
            End If

            Call Me.loadPageLinks()


            If Not HomeLink Is Nothing Then

                HomeLink.Visible = True
            End If


            If Not HomeImage Is Nothing Then

                HomeImage.Visible = True
            End If



            ' VB's And does not short-circuit, so CurrentUser.UserID is read even for anonymous
            ' requests. A user counts as logged in only when authenticated with an id above 0, and
            ' then logout replaces login.
            If (Request.IsAuthenticated = True And _portalSettings.CurrentUser.UserID > 0) Then
                If Not LogoutLink Is Nothing Then LogoutLink.Visible = True
                If Not LoginLink Is Nothing Then LoginLink.Visible = False
                If Not LogoutImage Is Nothing Then LogoutImage.Visible = True
                If Not LoginImage Is Nothing Then LoginImage.Visible = False
            Else
                If Not LogoutLink Is Nothing Then LogoutLink.Visible = False
                If Not LoginLink Is Nothing Then LoginLink.Visible = True
                If Not LogoutImage Is Nothing Then LogoutImage.Visible = False
                If Not LoginImage Is Nothing Then LoginImage.Visible = True
            End If


            ' The dropdown is filled only on the first request; on postback its items and
            ' selection come back from view state, so SelectedIndexChanged can fire.
            If Page.IsPostBack = False Then
                ' On first load the list is usually empty, so IDSkins yields -1 as the selection
                ' passed in.
                objControlUtils.SkinDropdown(ddStyle, IDSkins, _portalSettings.IDPortal, "Default Skin", "Default Skin")
            End If


        Catch ex As Exception
            ' Publishes the error with the assembly and request details from SetInfo instead of
            ' stopping the page.
            ExceptionManager.Publish(ex, SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Sets the target URLs and images of whichever banner controls the markup declares. Each
    ''' control is checked for Nothing, so a template may omit any of them.
    ''' </summary>
    Private Sub loadPageLinks()
        Dim _URL As String
        Try
            If Not HomeImage Is Nothing Then
                HomeImage.ImageUrl = _portalSettings.Utilities.BuildImagePath("home.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
                HomeImage.NavigateUrl = Context.Items("System.Address")
                HomeImage.Visible = True
            End If

            If Not HomeLink Is Nothing Then
                HomeLink.NavigateUrl = Context.Items("System.Address")
                HomeLink.Visible = True
            End If



            If Not LogoutImage Is Nothing Then
                LogoutImage.ImageUrl = _portalSettings.Utilities.BuildImagePath("logout.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
                ' The page name is appended directly to System.Address, so that value must end
                ' with a path separator.
                LogoutImage.NavigateUrl = Context.Items("System.Address") & "logoff.aspx"
            End If

            If Not LogoutLink Is Nothing Then
                LogoutLink.NavigateUrl = Context.Items("System.Address") & "logoff.aspx"
            End If

            ' One return URL, chosen for the current user and portal, serves both the return link
            ' and its image.
            _URL = objPageUtils.ReturnToPage(_portalSettings.CurrentUser.UserID, Context.Items("System.PortalID"))

            If Not ReturnLink Is Nothing Then ReturnLink.NavigateUrl = _URL
            If Not ReturnImage Is Nothing Then
                ReturnImage.ImageUrl = _portalSettings.Utilities.BuildImagePath("return.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
                ReturnImage.NavigateUrl = _URL
            End If

            If Not CacheLink Is Nothing Then CacheLink.NavigateUrl = Context.Items("System.Address") & "teleport/cache.aspx"

            If Not LoginImage Is Nothing Then
                LoginImage.ImageUrl = _portalSettings.Utilities.BuildImagePath("login.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
                ' With no User.Logon entry, the login target falls back to the configuration
                ' editor page.
                If Context.Items("User.Logon") Is Nothing = True Then
                    LoginImage.NavigateUrl = Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditConfig"
                Else
                    LoginImage.NavigateUrl = objPageUtils.BuildLink(Context.Items("User.Logon"), "", False, False)
                End If
            End If
            If Not LoginLink Is Nothing Then
                If Context.Items("User.Logon") Is Nothing = True Then
                    ' Shows the missing setting as the link text, so the gap is visible on the
                    ' page.
                    LoginLink.Text = "User.Logon Not Set"
                    LoginLink.NavigateUrl = Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditConfig"
                Else
                    LoginLink.NavigateUrl = objPageUtils.BuildLink(Context.Items("User.Logon"), "", False, False)
                End If
            End If


            If Not theLogo Is Nothing Then
                'check for a custom logo before the theme based logo
                If _portalSettings.Utilities.BuildImagePath("header/customLogo.gif", False, beldaVan.Core.Support.NothingTypes.Empty, False, "") <> "" Then
                    theLogo.Src = _portalSettings.Utilities.BuildImagePath("header/customLogo.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
                Else
                    theLogo.Src = _portalSettings.Utilities.BuildImagePath("header/themeLogo.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
                End If
            End If
            If Not theMenu Is Nothing Then
                'check for a custom menu before the theme based menu
                If _portalSettings.Utilities.BuildImagePath("header/custommenu.gif", False, beldaVan.Core.Support.NothingTypes.Empty, False, "") <> "" Then
                    theMenu.Src = _portalSettings.Utilities.BuildImagePath("header/custommenu.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
                Else
                    theMenu.Src = _portalSettings.Utilities.BuildImagePath("header/menu.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
                End If
                
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex, SetInfo(Context))
        End Try
    End Sub

    Private Sub ddStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddStyle.SelectedIndexChanged
        ' Caches the chosen skin id per user under a key of the form "section:user:skin". For
        ' example, section value "U" and user 42 give "U:42:skin".
        objPageUtils.StoreAnyCache(CType(_portalSettings.SectionTypes("User").Value, String) & ":" & CType(_portalSettings.CurrentUser.UserID, String) & ":skin", CInt(ddStyle.SelectedValue))
    End Sub


End Class
End Namespace
