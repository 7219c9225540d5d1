Imports System.Web
Imports System.Web.UI
Imports Microsoft.ApplicationBlocks

Namespace BrivaVan
    ''' <summary>
    ''' Code-behind shared by the portal page templates. Every Protected WithEvents field binds to
    ''' the server control with the same ID in the markup. A template may leave any of them out, so
    ''' each one is checked against Nothing before use.
    ''' </summary>
    Public Class PageTemplate
        Inherits Page
#Region "User Interface"
        ''' <summary>
        ''' The five panes (Header, Left, Content, Right, Footer) are found again by name through
        ''' Page.FindControl(PaneName) when modules are placed. Their IDs must therefore match the
        ''' PaneName values stored in the module settings.
        ''' </summary>
        Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
        Protected WithEvents pdCSS As System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents pdBody As System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents cellEdit As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents cellExtras As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents HeaderPane As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents NavContainer As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents MainContainer As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents LeftPane As System.Web.UI.HtmlControls.HtmlContainerControl
        ''' <summary>
        ''' Spacer cells beside the side panes. They stay in their markup state until a module or
        ''' the sign-in control is placed in LeftPane or RightPane.
        ''' </summary>
        Protected WithEvents spLeftPane As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents ContentPane As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents spRightPane As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents RightPane As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents FooterPane As System.Web.UI.HtmlControls.HtmlContainerControl
        ''' <summary>
        ''' When the template declares this control, PreparePage hands pane building to it and
        ''' BuildCoreContent is skipped. Support content and admin controls are still added.
        ''' </summary>
        Protected WithEvents aDynamic As Control.DynamicControl
        ''' <summary>
        ''' Each row's visibility is copied from its pane at the end of BuildCoreContent, so a row
        ''' with nothing to show is hidden.
        ''' </summary>
        Protected WithEvents HeaderRow As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents LeftRow As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents ContentRow As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents RightRow As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents FooterRow As System.Web.UI.HtmlControls.HtmlContainerControl
        ''' <summary>
        ''' ConfigEdit and ElementEdit may come from the markup or be created in BuildSupportAdmin.
        ''' Only the created ones are added to cellExtras.
        ''' </summary>
        Protected WithEvents ConfigEdit As System.Web.UI.WebControls.HyperLink
        Protected WithEvents ElementEdit As System.Web.UI.WebControls.HyperLink
        Protected WithEvents PopupBar As Control.PopupControl
        Protected WithEvents MenuBar As ALSARO.WebControls.Navigation.ASPnetMenu
        Protected WithEvents StatusBar As beldaVan.Control.StatusBarControl
        Protected WithEvents NavBar As Coalesys.PanelBar.PanelBar
        Protected WithEvents QuickBar As Coalesys.PanelBar.PanelBar
        ''' <summary>
        ''' Posts back to switch the user between normal and module-edit view (StateModule 0 or 1).
        ''' See DisplayView_CheckedChanged.
        ''' </summary>
        Protected WithEvents DisplayView As System.Web.UI.WebControls.CheckBox
        Protected WithEvents VersionMessage As System.Web.UI.WebControls.Label
        Protected WithEvents cellLogo As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents cellMenu As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents cellStatus As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents cellMainMenu As System.Web.UI.HtmlControls.HtmlContainerControl

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub
#End Region
        ''' <summary>
        ''' Stylesheet URL chosen in Page_Init. It is both the suffix of the cache key for the
        ''' parsed stylesheet and the href written by SetPageDirectives. An empty value skips CSS
        ''' parsing.
        ''' </summary>
        Private currentCSS As String = ""
        ''' <summary>
        ''' Public so the template markup can write it into the head. It is rebuilt from scratch in
        ''' SetPageDirectives during PreRender.
        ''' </summary>
        Public PageDefs As String = ""
        ''' <summary>
        ''' These three helpers are kept in the portal settings object under fixed "System.*" keys.
        ''' A request reuses a stored instance and creates one only when ReadObject finds none.
        ''' </summary>
        Private objHub As BrivaVan.Data.Hub
        Private objPageUtils As beldaVan.Support.Utilities
        Private objControlUtils As beldaVan.Support.DropDowns
        Private _portalSettings As beldaVan.Settings.PortalSettings

        ''' <summary>
        ''' Work is done in Init, not Load, so module controls exist before view state and postback
        ''' events are processed. A redirect or transfer in here ends the request before PreparePage
        ''' runs.
        ''' </summary>
        Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
            Try
                'CODEGEN: This method call is required by the Web Form Designer
                'Do not modify it using the code editor.
                InitializeComponent()
                ' If no settings object was stored, this yields Nothing and the next call throws,
                ' which lands in the catch at the end of this method.
                _portalSettings = CType(HttpContext.Current.Items("PortalSettings"), beldaVan.Settings.PortalSettings)
                _portalSettings.SetSectionTypePage(Me)

                ' ReadObject fills the ByRef variable and returns True when the key exists.
                ' Otherwise SetObject stores a new instance and its return value becomes the local
                ' reference.
                If Not _portalSettings.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
                    objControlUtils = _portalSettings.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Context.Request), 0)
                End If
                If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                    objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
                End If
                If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                    objHub = _portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")), 0)
                End If

                ' The user's skin wins only if the user enabled it, the portal allows skins, and
                ' BuildLink produces a non-empty URL for its CSS path. BuildLink is called again
                ' below to keep the result.
                If (_portalSettings.CurrentUser.Skin.Enable And _portalSettings.IsSkinable) AndAlso objPageUtils.BuildLink(_portalSettings.CurrentUser.Skin.CSSPath, "", True, True, False, False).Length > 0 Then
                    ' The skin ID is copied into the settings only when it is positive, so a zero
                    ' or negative ID leaves SkinsID unchanged.
                    If _portalSettings.CurrentUser.Skin.Enable And _portalSettings.IsSkinable And _portalSettings.CurrentUser.Skin.IDSkins > 0 Then _portalSettings.SkinsID = _portalSettings.CurrentUser.Skin.IDSkins
                    currentCSS = objPageUtils.BuildLink(_portalSettings.CurrentUser.Skin.CSSPath, "", True, True, False, False)
                Else
                    ' Fallback order: the active skin's CSS under the current root, then the
                    ' active element's skin CSS, then portal.css built through BuildLink. A
                    ' fallback is taken only when ValidateFile rejects the earlier path.
                    If Not _portalSettings.ValidateFile(Context.Items("System.CurrentRoot") & _portalSettings.ActiveSkin.CSSPath) Then
                        If Not _portalSettings.ValidateFile(Context.Items("System.CurrentRoot") & _portalSettings.ActiveElement.ActiveSkin.CSSPath) Then
                            currentCSS = objPageUtils.BuildLink("portal.css", "", True, False, False, False)
                        Else
                            ' Replace("//", "/") removes the doubled slash where root and path
                            ' meet. For example, root "/site/" plus "/skins/a.css" gives
                            ' "/site//skins/a.css", which becomes "/site/skins/a.css". Every
                            ' double slash in the string is collapsed.
                            currentCSS = CType(Context.Items("System.CurrentRoot") & _portalSettings.ActiveElement.ActiveSkin.CSSPath, String).Replace("//", "/")
                        End If
                    Else
                        currentCSS = CType(Context.Items("System.CurrentRoot") & _portalSettings.ActiveSkin.CSSPath, String).Replace("//", "/")
                    End If
                End If
                If currentCSS.Length > 0 Then
                    ' The parsed stylesheet is cached application-wide under "CSS:" plus the URL.
                    ' A cached instance is shared by all requests that resolve to the same URL.
                    Dim cachedCSS As PriteLix.cssBELDANIA.CSS = CType(Context.Cache.Get("CSS:" & currentCSS), PriteLix.cssBELDANIA.CSS)
                    If cachedCSS Is Nothing Then
                        _portalSettings.CSS.Open(Server.MapPath(currentCSS))
                        ' The file dependency evicts the cache entry when the stylesheet changes
                        ' on disk, so the next request parses it again.
                        Dim dp As New System.Web.Caching.CacheDependency(Server.MapPath(currentCSS))
                        Context.Cache.Insert("CSS:" & currentCSS, _portalSettings.CSS, dp)
                    Else
                        ' This replaces the settings' own CSS object with the shared cached one.
                        ' Changes made to it later affect other requests using the same URL.
                        _portalSettings.CSS = cachedCSS
                    End If
                End If

                ' Face switching runs only on the first request, never on postbacks. A postback
                ' therefore stays on whatever file it was posted to.
                If Me.Page.IsPostBack = False Then
                    If Not Context.Items("System.CurrentFile") Is Nothing Then
                        ' Browser capabilities return strings, so this matches only the exact
                        ' lowercase text "true".
                        If Request.Browser("IsMobileDevice") = "true" Then
                            ' Switches to the mobile face when a mobile source is set and either
                            ' the file name or the face folder (root plus FilePath) differs from
                            ' the current one. Comparisons ignore case. For example, root "/",
                            ' FilePath "faces/m/" and current path "/faces/d/" differ, so the
                            ' switch happens.
                            If _portalSettings.ActiveFace.MobileSrc.Length <> 0 AndAlso (_portalSettings.ActiveFace.MobileSrc.ToLower() <> CType(Context.Items("System.CurrentFile"), String).ToLower() Or (CType(Context.Items("System.CurrentRoot"), String).ToLower() & _portalSettings.ActiveFace.FilePath.ToLower()) <> CType(Context.Items("System.CurrentPath"), String).ToLower()) Then
                                ' The context values are updated before the transfer so the target
                                ' page reads the new path and file. Passing False is left as the
                                ' settings API defines it.
                                _portalSettings.SetContext("System.CurrentPath", CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveFace.FilePath, False)
                                _portalSettings.SetContext("System.CurrentFile", _portalSettings.ActiveFace.MobileSrc, False)
                                _portalSettings.SetContext("Start.Mobile", _portalSettings.ActiveFace.MobileSrc, False)
                                ' At the root, Server.Transfer (preserving form and query) serves
                                ' the file without changing the browser URL. Elsewhere a full
                                ' redirect is sent with the original query appended. Both end the
                                ' request with a ThreadAbortException, which the catch below
                                ' ignores.
                                If _portalSettings.IsRoot() Then
                                    Server.Transfer(CType(Context.Items("System.CurrentPath"), String) & _portalSettings.ActiveFace.MobileSrc, True)
                                Else
                                    Response.Redirect(CType(Context.Items("System.Address"), String) & CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveFace.FilePath & _portalSettings.ActiveFace.MobileSrc & Request.Url.Query)
                                End If
                            ElseIf _portalSettings.ActiveFace.MobileSrc.ToLower <> CType(Context.Items("System.CurrentFile"), String).ToLower() Then
                                ' Reached when the folder already matches but the file name
                                ' differs. The mobile source is checked on its own, without the
                                ' root prefix, before switching.
                                If _portalSettings.ValidateFile(_portalSettings.ActiveFace.MobileSrc) Then
                                    _portalSettings.SetContext("System.CurrentFile", _portalSettings.ActiveFace.MobileSrc, False)
                                    _portalSettings.SetContext("Start.Mobile", _portalSettings.ActiveFace.MobileSrc, False)
                                    If _portalSettings.IsRoot() Then
                                        Server.Transfer(CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveFace.MobileSrc, True)
                                    Else
                                        Response.Redirect(CType(Context.Items("System.Address"), String) & _portalSettings.ActiveFace.MobileSrc & Request.Url.Query)
                                    End If
                                End If
                            End If

                        Else
                            ' The user's own face is tried first. This needs the user to have
                            ' enabled it, the portal to allow faces, and the active face to define
                            ' a desktop source.
                            If (_portalSettings.CurrentUser.Face.Enable And _portalSettings.IsFacable) And _portalSettings.ActiveFace.DesktopSrc.Length > 0 Then
                                ' Nothing happens when the current path is already the user's face
                                ' folder. This keeps an already-switched request from switching
                                ' again.
                                If CType(Context.Items("System.CurrentRoot"), String).ToLower() & _portalSettings.CurrentUser.Face.FilePath.ToLower() <> CType(Context.Items("System.CurrentPath"), String).ToLower() Then
                                    ' The desktop source must exist inside the user's face folder.
                                    ' If it does not, the next ElseIf may jump to the default-face
                                    ' handling below.
                                    If _portalSettings.ValidateFile(CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.CurrentUser.Face.FilePath & _portalSettings.ActiveFace.DesktopSrc) Then
                                        ' The face group ID is copied only when it is positive.
                                        If (_portalSettings.CurrentUser.Face.Enable And _portalSettings.IsFacable) And _portalSettings.CurrentUser.Face.IDFaceGroups > 0 Then _portalSettings.FaceGroupsID = _portalSettings.CurrentUser.Face.IDFaceGroups
                                        _portalSettings.SetContext("System.CurrentPath", CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.CurrentUser.Face.FilePath, False)

                                        _portalSettings.SetContext("System.CurrentFile", _portalSettings.ActiveFace.DesktopSrc, False)
                                        _portalSettings.SetContext("Start.Desktop", _portalSettings.ActiveFace.DesktopSrc, False)
                                        If _portalSettings.IsRoot() Then
                                            Server.Transfer(CType(Context.Items("System.CurrentPath"), String) & _portalSettings.ActiveFace.DesktopSrc, True)
                                        Else
                                            Response.Redirect(CType(Context.Items("System.Address"), String) & CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.CurrentUser.Face.FilePath & _portalSettings.ActiveFace.DesktopSrc & Request.Url.Query)
                                        End If
                                    ElseIf _portalSettings.ActiveFace.DesktopSrc.ToLower <> CType(Context.Items("System.CurrentFile"), String).ToLower() Or (CType(Context.Items("System.CurrentRoot"), String).ToLower() & _portalSettings.ActiveFace.FilePath.ToLower()) <> CType(Context.Items("System.CurrentPath"), String).ToLower() Then
                                        ' Reuses the default-face branch when the user's face
                                        ' folder lacks the file and the request is not already on
                                        ' the default face file and folder.
                                        GoTo defaultDesktop
                                    End If
                                Else
                                End If
                            ElseIf _portalSettings.ActiveFace.DesktopSrc.Length > 0 AndAlso (_portalSettings.ActiveFace.DesktopSrc.ToLower <> CType(Context.Items("System.CurrentFile"), String).ToLower() Or (CType(Context.Items("System.CurrentRoot"), String).ToLower() & _portalSettings.ActiveFace.FilePath.ToLower()) <> CType(Context.Items("System.CurrentPath"), String).ToLower()) Then
' Reached either directly, when no user face applies and the default face file or folder differs,
' or through the GoTo above. It tries root plus face folder plus file first, then the bare desktop
' source.
defaultDesktop:
                                If _portalSettings.ValidateFile(CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveFace.FilePath & _portalSettings.ActiveFace.DesktopSrc) Then
                                    _portalSettings.SetContext("System.CurrentPath", CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveFace.FilePath, False)
                                    _portalSettings.SetContext("System.CurrentFile", _portalSettings.ActiveFace.DesktopSrc, False)
                                    _portalSettings.SetContext("Start.Desktop", _portalSettings.ActiveFace.DesktopSrc, False)
                                    If _portalSettings.IsRoot() Then
                                        Server.Transfer(CType(Context.Items("System.CurrentPath"), String) & _portalSettings.ActiveFace.DesktopSrc, True)
                                    Else
                                        Response.Redirect(CType(Context.Items("System.Address"), String) & CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveFace.FilePath & _portalSettings.ActiveFace.DesktopSrc & Request.Url.Query)
                                    End If
                                ElseIf _portalSettings.ActiveFace.DesktopSrc.ToLower <> CType(Context.Items("System.CurrentFile"), String).ToLower() Then
                                    If _portalSettings.ValidateFile(_portalSettings.ActiveFace.DesktopSrc) Then
                                        _portalSettings.SetContext("System.CurrentFile", _portalSettings.ActiveFace.DesktopSrc, False)
                                        _portalSettings.SetContext("Start.Desktop", _portalSettings.ActiveFace.DesktopSrc, False)
                                        If _portalSettings.IsRoot() Then
                                            Server.Transfer(CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveFace.DesktopSrc, True)
                                        Else
                                            Response.Redirect(CType(Context.Items("System.Address"), String) & _portalSettings.ActiveFace.DesktopSrc & Request.Url.Query)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' A protected section needs one of its view roles. Otherwise the element's own
                ' AllowAccess result is checked, and any value below -2 denies access.
                ' SendDenied's redirect aborts the thread, so the checks below do not run after a
                ' denial.
                If _portalSettings.IsProtect AndAlso Not beldaVan.Security.UserProfile.IsInRoles(_portalSettings.AuthorizedViewRoles) Then
                    SendDenied()
                Else
                    'check access to specific module
                    Dim retVal As Integer = _portalSettings.CurrentUser.AllowAccess(_portalSettings.SectionTypes.Section("Elements", True).Value, _portalSettings.ActiveElement.ElementID, _portalSettings.CurrentUser.UserID, _portalSettings.ActiveElement.AuthorizedRoles, True, True, 0, 0, "", False, True)

                    'must have view access for both online and offline
                    If retVal < -2 Then
                        SendDenied()
                    End If
                End If

                ' An element with Release above 1 is open to all. Lower release values are shown
                ' only to users in the SYS or REV roles, passed as one semicolon-separated list.
                If _portalSettings.ActiveElement.Release > 1 Then

                ElseIf beldaVan.Security.UserProfile.IsInRoles("SYS;REV") Then

                Else
                    SendDenied()

                End If

                ' A negative UserID is treated as anonymous and sent to the logon page. A
                ' signed-in user whose profile is not approved is sent to the approval page.
                If _portalSettings.ActiveElement.RequireLogin Then
                    If _portalSettings.CurrentUser.UserID < 0 Then
                        Response.Redirect(objPageUtils.BuildLink(Context.Items("User.Logon"), "", False, False))
                    ElseIf Not _portalSettings.CurrentUser.ProfileApproved Then
                        Response.Redirect(objPageUtils.BuildLink(Context.Items("User.ApproveProfile"), "", False, False))
                    End If
                End If

                ' Runs only when a secure address is configured. The absolute URL is rewritten by
                ' swapping the Return.Address prefix for Secure.Address, or the reverse. The
                ' guards skip the redirect when both addresses are equal or when the request's
                ' scheme and host already equal the target address, which prevents a redirect
                ' loop.
                If Not Context.Items("Secure.Address") Is Nothing AndAlso Context.Items("Secure.Address") <> "" Then
                    If _portalSettings.ActiveElement.IsSecure And Not Request.IsSecureConnection And Context.Items("Return.Address") <> Context.Items("Secure.Address") And Request.Url.Scheme & Uri.SchemeDelimiter & Request.Url.Host <> Context.Items("Secure.Address") Then
                        Response.Redirect(Request.Url.AbsoluteUri.Replace(Context.Items("Return.Address"), Context.Items("Secure.Address")))
                    ElseIf Not _portalSettings.ActiveElement.IsSecure And Request.IsSecureConnection And Context.Items("Return.Address") <> Context.Items("Secure.Address") And Request.Url.Scheme & Uri.SchemeDelimiter & Request.Url.Host <> Context.Items("Return.Address") Then
                        Response.Redirect(Request.Url.AbsoluteUri.Replace(Context.Items("Secure.Address"), Context.Items("Return.Address")))
                    End If
                End If

                'Build the page.
                PreparePage()
            Catch ex As Exception
                ' Redirects and transfers raise ThreadAbortException as normal flow, so only other
                ' exceptions are published. SYS users see the error on the page; everyone else is
                ' sent to error.aspx.
                If ex.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                    ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                    If beldaVan.Security.UserProfile.IsInRole("SYS") Then
                        Try
                            Dim dbError As beldaVan.Control.MessageControl = New beldaVan.Control.MessageControl()
                            dbError.MessageType = beldaVan.TypMessages.Errors
                            Try
                                dbError.TextMessage = "Initialization failed:<br><strong>Error: " & ex.Message & "</strong>"
                                Dim ErrorMessage As String = beldaVan.Core.Support.Utilities.ReturnErrorMessage(ex)

                                If ErrorMessage.Length() > 0 Then
                                    dbError.TextMessage &= "<br>Best Guess: " & ErrorMessage
                                End If
                            Catch metaEx As Exception
                                dbError.TextMessage = "Initialization failed:<br><strong>Error: " & ex.Message & "</strong>"
                            End Try
                            ' The error is shown in ContentPane when the template has one,
                            ' otherwise at the end of the page's control tree.
                            If Not ContentPane Is Nothing Then
                                ContentPane.Controls.Add(dbError)
                                ContentPane.Visible = True
                            Else
                                Me.Page.Controls.Add(dbError)
                            End If
                        Catch rEx As Exception
                            ExceptionManagement.ExceptionManager.Publish(rEx, AdditionalInfo.SetInfo(Context))
                        End Try
                    Else
                        Response.Redirect("~/error.aspx")
                    End If
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Redirects a refused user. If Common.Denied is set and the request's query string already
        ''' equals "?" plus that value, the user is going to the denied page already, so
        ''' restricted.aspx is used instead of looping. The ThreadAbortException from the redirect
        ''' is caught here but is raised again at the end of the catch, so the caller stops.
        ''' </summary>
        Private Sub SendDenied()
            Try
                If Not (Context.Items("Common.Denied") Is Nothing OrElse Context.Items("Common.Denied") = "") Then
                    If ("?" & Context.Items("Common.Denied")) = Request.Url.Query Then
                        Response.Redirect("~/restricted.aspx")
                    Else
                        Response.Redirect(objPageUtils.BuildLink(Context.Items("Common.Denied"), "", False, False))
                    End If
                Else
                    Response.Redirect("~/restricted.aspx")
                End If
            Catch ex As Exception
                If ex.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                    ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Called in PreRender, after PreparePage has settled NavBar and QuickBar visibility. It
        ''' builds the body onload and onresize attributes. NavBar takes priority over QuickBar, and
        ''' neither adds anything when both are hidden or absent.
        ''' </summary>
        Private Function SetScriptBodyDirectives() As Boolean
            Try
                Dim strLoadHandler As String = ""
                Dim strResizeHandler As String = ""
                Dim pageTop As Integer = 0
                Dim tabListScript As String = ""

                ' The face's page-top offset applies unless the element sets its own. -1 means the
                ' element has no value of its own.
                pageTop = _portalSettings.ActiveFace.PageTop
                If _portalSettings.ActiveElement.PageTop > -1 Then pageTop = _portalSettings.ActiveElement.PageTop
                Dim Handlers As Integer = 0
                If Not pdBody Is Nothing Then
                    If Not NavBar Is Nothing AndAlso NavBar.Visible Then
                        If _portalSettings.ActiveElement.TabListID > 0 Then
                            ' Defines NavBarSetHeight, which sizes the NavBar to the window height
                            ' minus pageTop. For example, pageTop 120 with an inner height of 800
                            ' calls SetHeight(680). The bar's generated prefix names its own
                            ' SetHeight function.
                            tabListScript = "<script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> function NavBarSetHeight()" & vbCrLf & "{" & vbCrLf & _
                                    "              if (window.innerHeight)" & vbCrLf & " {" & vbCrLf & _
                                    vbTab & vbTab & NavBar.GeneratedPrefix() & "SetHeight(window.innerHeight-" & pageTop & _
                                    ");" & vbCrLf & vbTab & "}" & vbCrLf & _
                                    "               else if (document.body.clientHeight)" & vbCrLf & vbTab & "{" & vbCrLf & _
                                    vbTab & vbTab & NavBar.GeneratedPrefix() & "SetHeight(document.body.clientHeight-" & pageTop & _
                                    ");" & vbCrLf & vbTab & "}" & vbCrLf & "}</" & "script>"
                            ' The key check keeps the script from being registered twice on the
                            ' same page.
                            If Not IsStartupScriptRegistered("navbarScript") Then
                                RegisterStartupScript("navbarScript", tabListScript)
                            End If
                            strLoadHandler = "NavBarSetHeight();" & NavBar.GenerateOnLoadEvent() & ";"
                            strResizeHandler = "NavBarSetHeight();" & NavBar.GenerateOnResizeEvent() & ";"
                        Else
                            strLoadHandler = NavBar.GenerateOnLoadEvent() & ";"
                            strResizeHandler = NavBar.GenerateOnResizeEvent() & ";"
                        End If
                    ElseIf Not QuickBar Is Nothing AndAlso QuickBar.Visible Then
                        strLoadHandler = QuickBar.GenerateOnLoadEvent() & ";"
                        strResizeHandler = QuickBar.GenerateOnResizeEvent() & ";"
                    End If

                    ' Handler order is element script, then face script, then bar script. The bar
                    ' handler ends with ";", so the combined attribute is one statement list.
                    pdBody.Attributes("onload") = _portalSettings.ActiveElement.OnPageLoad & _portalSettings.ActiveFace.PageOnLoad + strLoadHandler
                    pdBody.Attributes("onresize") = _portalSettings.ActiveElement.OnPageRefresh & _portalSettings.ActiveFace.PageOnRefresh + strResizeHandler
                End If

            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Function

        ''' <summary>
        ''' Builds the head markup in PageDefs, one tag per line separated by vbCr. Title,
        ''' generator, Expires and revisit-after are always written, even when their values are
        ''' empty. The other tags appear only when their values are non-empty or, for refresh, not
        ''' -1.
        ''' </summary>
        Private Function SetPageDirectives() As Boolean
            Try
                ' The meta title overrides the public title, and Common.Title is added in
                ' parentheses. For example, "News" with "Portal" gives "<TITLE>News (Portal)
                ' </TITLE>".
                If _portalSettings.ActiveElement.MetaTag.Title.Length = 0 Then
                    PageDefs = "<TITLE>" & _portalSettings.ActiveElement.PublicTitle & " (" & Context.Items("Common.Title") & ") </TITLE>"
                Else
                    PageDefs = "<TITLE>" & _portalSettings.ActiveElement.MetaTag.Title & " (" & Context.Items("Common.Title") & ") </TITLE>"
                End If

                If _portalSettings.ActiveElement.MetaTag.Keyword.Length() <> 0 Then
                    PageDefs &= vbCr & "<META NAME=""keywords"" CONTENT=""" & _portalSettings.ActiveElement.MetaTag.Keyword & """>"
                End If

                If _portalSettings.ActiveElement.MetaTag.Description.Length() <> 0 Then
                    PageDefs &= vbCr & "<META NAME=""description"" CONTENT=""" & _portalSettings.ActiveElement.MetaTag.Description & """>"
                End If

                If _portalSettings.ActiveElement.MetaTag.Abstract.Length() <> 0 Then
                    PageDefs &= vbCr & "<META NAME=""abstract"" CONTENT=""" & _portalSettings.ActiveElement.MetaTag.Abstract & """>"
                End If

                PageDefs &= vbCr & "<META NAME=""Generator"" CONTENT=""beldaVan Portal Framework"">"

                If _portalSettings.ActiveElement.MetaTag.Author.Length() <> 0 Then
                    PageDefs &= vbCr & "<META NAME=""author"" CONTENT=""" & _portalSettings.ActiveElement.MetaTag.Author & """>"
                End If

                PageDefs &= vbCr & "<META HTTP-EQUIV=""Expires"" CONTENT=""" & _portalSettings.ActiveElement.MetaTag.Expire.ToString & """>"

                PageDefs &= vbCr & "<META NAME=""revisit-after"" CONTENT=""" & _portalSettings.ActiveElement.MetaTag.Revisit & """>"

                If _portalSettings.ActiveElement.MetaTag.Copyright.Length() <> 0 Then
                    PageDefs &= vbCr & "<META NAME=""copyright"" CONTENT=""" & _portalSettings.ActiveElement.MetaTag.Copyright & """>"
                End If

                ' A refresh value of 0 or more adds a refresh tag. Without a Location it reloads
                ' the current absolute URL; for example, 30 gives CONTENT="30;URL=" followed by
                ' the request URL.
                If _portalSettings.ActiveElement.MetaTag.Refresh > -1 Then
                    If _portalSettings.ActiveElement.MetaTag.Location.Length() = 0 Then
                        PageDefs &= vbCr & "<META HTTP-EQUIV=""refresh"" CONTENT=""" & _portalSettings.ActiveElement.MetaTag.Refresh & ";URL=" & Page.Request.Url.AbsoluteUri() & """>"
                    Else
                        PageDefs &= vbCr & "<META HTTP-EQUIV=""refresh"" CONTENT=""" & _portalSettings.ActiveElement.MetaTag.Refresh & ";URL=" & _portalSettings.ActiveElement.MetaTag.Location & """>"
                    End If
                End If

                ' Robots is stored as text: "0" gives FOLLOW,INDEX, "1" gives FOLLOW and "2" gives
                ' INDEX. Any other value writes no robots tag.
                Select Case _portalSettings.ActiveElement.MetaTag.Robots
                    Case CStr(0)
                        PageDefs &= vbCr & "<META NAME=""robots"" CONTENT=""FOLLOW,INDEX"">"
                    Case CStr(1)
                        PageDefs &= vbCr & "<META NAME=""robots"" CONTENT=""FOLLOW"">"
                    Case CStr(2)
                        PageDefs &= vbCr & "<META NAME=""robots"" CONTENT=""INDEX"">"
                End Select
                ' Points the template's stylesheet link at the URL chosen in Page_Init.
                If Not pdCSS Is Nothing Then
                    pdCSS.Attributes("HREF") = currentCSS
                    pdCSS.Attributes("TYPE") = "text/css"
                    pdCSS.Attributes("REL") = "stylesheet"
                End If
                Return True
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Function
        ''' <summary>
        ''' Lays out the five panes from the active element's settings and loads that element's
        ''' modules into them. aHash is shared ByRef with BuildSupportContent and counts how many
        ''' modules use each DesktopSrc. It returns False only when an error escapes the per-module
        ''' handling.
        ''' </summary>
        Private Function BuildCoreContent(ByRef aHash As beldaVan.Core.Support.KeyedList) As Boolean
            Dim bodyCenterModule As Boolean = False
            Dim mySettings As beldaVan.Settings.ModuleSettings
            Dim oControl As System.Web.UI.Control
            Dim oPortal As beldaVan.PortalModuleControl
            Dim pucPADDING As String
            Dim filePath As String
            Try

                If Not ContentPane Is Nothing Then
                    ' Each pane starts hidden. It becomes visible only when a module is placed in
                    ' it or show-regions mode marks it.
                    ContentPane.Visible = False
                    If _portalSettings.ActiveElement.ElColCenter <> "" AndAlso TypeOf ContentPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(ContentPane, System.Web.UI.HtmlControls.HtmlTableCell).Width = _portalSettings.ActiveElement.ElColCenter

                    ' Show-regions mode needs StateModule above 0 and a non-zero
                    ' Common.ShowRegions. In that mode a pane with no CSS class of its own gets
                    ' "NoShow" and is kept visible so empty regions can be seen. A pane that does
                    ' have its own class gets no class added in that mode.
                    If _portalSettings.CurrentUser.StateModule > 0 And beldaVan.Settings.PortalSettings.ReturnInt(Context.Items("Common.ShowRegions"), 0) <> 0 Then
                        If _portalSettings.ActiveElement.ElcssCenter = "" Then ContentPane.Attributes.Add("CLASS", "NoShow") : ContentPane.Visible = True
                    Else
                        If _portalSettings.ActiveElement.ElcssCenter <> "" Then ContentPane.Attributes.Add("CLASS", _portalSettings.ActiveElement.ElcssCenter)
                    End If
                    ' Alignment codes from the element are turned into HTML align and valign
                    ' values by the shared DropDowns helpers. This is done only when the pane is a
                    ' table cell.
                    If TypeOf ContentPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(ContentPane, System.Web.UI.HtmlControls.HtmlTableCell).Align = beldaVan.Core.Support.DropDowns.AlignPrint(_portalSettings.ActiveElement.ElColACenter)
                    If TypeOf ContentPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(ContentPane, System.Web.UI.HtmlControls.HtmlTableCell).VAlign = beldaVan.Core.Support.DropDowns.vAlignPrint(_portalSettings.ActiveElement.ElColVCenter)

                End If

                If Not LeftPane Is Nothing Then
                    LeftPane.Visible = False
                    If _portalSettings.ActiveElement.ElColLeft <> "" AndAlso TypeOf LeftPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(LeftPane, System.Web.UI.HtmlControls.HtmlTableCell).Width = _portalSettings.ActiveElement.ElColLeft

                    If _portalSettings.CurrentUser.StateModule > 0 And beldaVan.Settings.PortalSettings.ReturnInt(Context.Items("Common.ShowRegions"), 0) <> 0 Then
                        If _portalSettings.ActiveElement.ElcssLeft = "" Then LeftPane.Attributes.Add("CLASS", "NoShow") : LeftPane.Visible = True
                    Else
                        If _portalSettings.ActiveElement.ElcssLeft <> "" Then LeftPane.Attributes.Add("CLASS", _portalSettings.ActiveElement.ElcssLeft)
                    End If

                    If TypeOf LeftPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(LeftPane, System.Web.UI.HtmlControls.HtmlTableCell).Align = beldaVan.Core.Support.DropDowns.AlignPrint(_portalSettings.ActiveElement.ElColALeft)
                    If TypeOf LeftPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(LeftPane, System.Web.UI.HtmlControls.HtmlTableCell).VAlign = beldaVan.Core.Support.DropDowns.vAlignPrint(_portalSettings.ActiveElement.ElColVLeft)

                End If

                If Not RightPane Is Nothing Then
                    RightPane.Visible = False

                    ' An anonymous visitor on a portal with AutoLogin gets the sign-in control in
                    ' RightPane. The control is loaded from the site root when no current root is
                    ' set. A load failure is published and the page carries on.
                    If Not Request.IsAuthenticated And _portalSettings.AutoLogin Then
                        Try
                            If Context.Items("System.CurrentRoot") Is Nothing OrElse CType(Context.Items("System.CurrentRoot"), String).Length = 0 Then
                                RightPane.Controls.Add(Page.LoadControl("/commonmodules/signin.ascx"))
                            Else
                                RightPane.Controls.Add(Page.LoadControl(CType(Context.Items("System.CurrentRoot") & "commonmodules/signin.ascx", String)))
                            End If
                            RightPane.Visible = True
                            If Not spRightPane Is Nothing Then spRightPane.Visible = True
                        Catch ex As Exception
                            ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                        End Try
                    End If

                    If _portalSettings.ActiveElement.ElColRight <> "" AndAlso TypeOf RightPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(RightPane, System.Web.UI.HtmlControls.HtmlTableCell).Width = _portalSettings.ActiveElement.ElColRight

                    If _portalSettings.CurrentUser.StateModule > 0 And beldaVan.Settings.PortalSettings.ReturnInt(Context.Items("Common.ShowRegions"), 0) <> 0 Then
                        If _portalSettings.ActiveElement.ElcssRight = "" Then RightPane.Attributes.Add("CLASS", "NoShow") : RightPane.Visible = True
                    Else
                        If _portalSettings.ActiveElement.ElcssRight <> "" Then RightPane.Attributes.Add("CLASS", _portalSettings.ActiveElement.ElcssRight)
                    End If

                    If TypeOf RightPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(RightPane, System.Web.UI.HtmlControls.HtmlTableCell).Align = beldaVan.Core.Support.DropDowns.AlignPrint(_portalSettings.ActiveElement.ElColARight)
                    If TypeOf RightPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(RightPane, System.Web.UI.HtmlControls.HtmlTableCell).VAlign = beldaVan.Core.Support.DropDowns.vAlignPrint(_portalSettings.ActiveElement.ElColVRight)

                End If

                If Not HeaderPane Is Nothing Then
                    HeaderPane.Visible = False

                    If _portalSettings.ActiveElement.ElColHeader <> "" AndAlso TypeOf HeaderPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(HeaderPane, System.Web.UI.HtmlControls.HtmlTableCell).Width = _portalSettings.ActiveElement.ElColHeader

                    If _portalSettings.CurrentUser.StateModule > 0 And beldaVan.Settings.PortalSettings.ReturnInt(Context.Items("Common.ShowRegions"), 0) <> 0 Then
                        If _portalSettings.ActiveElement.ElcssHeader = "" Then HeaderPane.Attributes.Add("CLASS", "NoShow") : HeaderPane.Visible = True
                    Else
                        If _portalSettings.ActiveElement.ElcssHeader <> "" Then HeaderPane.Attributes.Add("CLASS", _portalSettings.ActiveElement.ElcssHeader)
                    End If

                    If TypeOf HeaderPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(HeaderPane, System.Web.UI.HtmlControls.HtmlTableCell).Align = beldaVan.Core.Support.DropDowns.AlignPrint(_portalSettings.ActiveElement.ElColAHeader)
                    If TypeOf HeaderPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(HeaderPane, System.Web.UI.HtmlControls.HtmlTableCell).VAlign = beldaVan.Core.Support.DropDowns.vAlignPrint(_portalSettings.ActiveElement.ElColVHeader)

                End If

                If Not FooterPane Is Nothing Then
                    FooterPane.Visible = False
                    If _portalSettings.ActiveElement.ElColFooter <> "" AndAlso TypeOf FooterPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(FooterPane, System.Web.UI.HtmlControls.HtmlTableCell).Width = _portalSettings.ActiveElement.ElColFooter

                    If _portalSettings.CurrentUser.StateModule > 0 And beldaVan.Settings.PortalSettings.ReturnInt(Context.Items("Common.ShowRegions"), 0) <> 0 Then
                        If _portalSettings.ActiveElement.ElcssFooter = "" Then FooterPane.Attributes.Add("CLASS", "NoShow") : FooterPane.Visible = True
                    Else
                        If _portalSettings.ActiveElement.ElcssFooter <> "" Then FooterPane.Attributes.Add("CLASS", _portalSettings.ActiveElement.ElcssFooter)
                    End If

                    If TypeOf FooterPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(FooterPane, System.Web.UI.HtmlControls.HtmlTableCell).Align = beldaVan.Core.Support.DropDowns.AlignPrint(_portalSettings.ActiveElement.ElColAFooter)
                    If TypeOf FooterPane Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(FooterPane, System.Web.UI.HtmlControls.HtmlTableCell).VAlign = beldaVan.Core.Support.DropDowns.vAlignPrint(_portalSettings.ActiveElement.ElColVFooter)

                End If

                If _portalSettings.ActiveElement.Count > 0 Then
                    For Each mySettings In _portalSettings.ActiveElement
                        ' Modules with ID 0 are skipped. The others must pass IsVisible and belong
                        ' to the active element, since the element's collection is filtered again
                        ' by ElementId here.
                        If mySettings.IDModules <> 0 Then
                            If IsVisible(mySettings.AuthorizedViewRoles, mySettings.AuthorizedEditRoles, mySettings.Release, mySettings.RequireLogin) And mySettings.ElementId = _portalSettings.ActiveElement.ElementID Then
                                ' The module's PaneName selects the target control by ID. When no
                                ' control has that ID, the module is skipped with no message.
                                oControl = Me.Page.FindControl(mySettings.PaneName)
                                If oControl Is Nothing Then
                                Else
                                    If bodyCenterModule And pucPADDING = mySettings.PaneName.ToLower() Then
                                    ElseIf pucPADDING = mySettings.PaneName.ToLower() Then
                                        bodyCenterModule = True
                                    Else
                                        bodyCenterModule = False
                                    End If

                                    ' Counts modules per DesktopSrc. For example, two modules with
                                    ' the same source leave a count of 2 under that key.
                                    If Not aHash.ContainsKey(mySettings.DesktopSrc) Then
                                        aHash.Add(mySettings.DesktopSrc, 1)
                                    Else
                                        aHash(mySettings.DesktopSrc) += 1
                                    End If
                                    ' Element modules get config, edit and delete rights, while
                                    ' face-level support modules below are not deletable.
                                    mySettings.AllowConfig = True
                                    mySettings.AllowDelete = True
                                    mySettings.AllowEdit = True
                                    Try

                                        ' Wrapper lookup order: the user's face folder (when faces
                                        ' are enabled for the user and allowed by the portal),
                                        ' then the active face folder, then the root, then root
                                        ' dModulePlain.ascx. For example, root "/", face
                                        ' "faces/a/" and wrapper "w.ascx" try "/faces/a/w.ascx",
                                        ' then "/w.ascx", then the plain default, which is loaded
                                        ' without a ValidateFile check.
                                        If _portalSettings.CurrentUser.Face.Enable And _portalSettings.IsFacable Then
                                            If _portalSettings.ValidateFile(CType(Context.Items("System.CurrentRoot") & _portalSettings.CurrentUser.Face.FilePath & mySettings.WrapperSrc, String)) Then
                                                filePath = CType(Context.Items("System.CurrentRoot") & _portalSettings.CurrentUser.Face.FilePath & mySettings.WrapperSrc, String)
                                                oPortal = CType(Page.LoadControl(filePath), beldaVan.PortalModuleControl)
                                                GoTo prepareModule
                                            End If
                                        End If

                                        filePath = CType(Context.Items("System.CurrentRoot") & _portalSettings.ActiveFace.FilePath & mySettings.WrapperSrc, String)
                                        If _portalSettings.ValidateFile(filePath) Then
                                            oPortal = CType(Page.LoadControl(filePath), beldaVan.PortalModuleControl)
                                        Else
                                            filePath = CType(Context.Items("System.CurrentRoot") & mySettings.WrapperSrc, String)
                                            If _portalSettings.ValidateFile(filePath) Then
                                                oPortal = CType(Page.LoadControl(filePath), beldaVan.PortalModuleControl)
                                            Else
                                                filePath = CType(Context.Items("System.CurrentRoot") & "dModulePlain.ascx", String)
                                                oPortal = CType(Page.LoadControl(filePath), beldaVan.PortalModuleControl)
                                            End If
                                        End If
prepareModule:
                                        ' The wrapper must be a PortalModuleControl, or the CType
                                        ' above throws into the catch. It is prepared with both
                                        ' settings objects before being added. ViewModules of -1
                                        ' or less leaves ModuleVisible as PrepModule set it.
                                        oPortal.PrepModule(_portalSettings, mySettings)
                                        oPortal.RootModule = oPortal
                                        If _portalSettings.CurrentUser.ViewModules > -1 Then oPortal.ModuleConfiguration.ModuleVisible = True
                                        oControl.Controls.Add(oPortal)
                                    Catch ex As Exception
                                        ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                                        ExceptionManagement.ExceptionManager.Publish(New Exception("Module Path: " & filePath))
                                        If Not oControl Is Nothing And beldaVan.Security.UserProfile.IsInRole("SYS") Then
                                            Dim dbError As beldaVan.Control.MessageControl = New beldaVan.Control.MessageControl()
                                            dbError.MessageType = beldaVan.TypMessages.Errors
                                            dbError.TextMessage = "Control failed: " & filePath & "<br><strong>Error: " & ex.Message & "</strong>"
                                            Dim ErrorMessage As String = beldaVan.Core.Support.Utilities.ReturnErrorMessage(ex)
                                            If ErrorMessage.Length() > 0 Then
                                                dbError.TextMessage &= "<br>Best Guess: " & ErrorMessage
                                            End If
                                            If Not oControl Is Nothing Then oControl.Controls.Add(dbError)
                                        End If
                                    End Try

                                    ' The pane is made visible even when loading failed, so the
                                    ' error message shows. The matching side spacer is shown as
                                    ' well.
                                    pucPADDING = mySettings.PaneName.ToLower
                                    If Not spLeftPane Is Nothing AndAlso mySettings.PaneName.ToLower() = "leftpane" Then spLeftPane.Visible = True
                                    If Not spRightPane Is Nothing AndAlso mySettings.PaneName.ToLower() = "rightpane" Then spRightPane.Visible = True
                                    oControl.Visible = True

                                End If
                            End If
                        End If
                    Next
                End If
                ' A visible pane with no children gets a non-breaking space so the cell still
                ' renders. Each row then takes its pane's visibility.
                If Not (HeaderPane Is Nothing) AndAlso (HeaderPane.Visible And HeaderPane.Controls.Count = 0) Then HeaderPane.Controls.Add(New LiteralControl("&nbsp;"))
                If Not (HeaderPane Is Nothing) And Not (HeaderRow Is Nothing) Then HeaderRow.Visible = HeaderPane.Visible
                If Not (LeftPane Is Nothing) AndAlso (LeftPane.Visible And LeftPane.Controls.Count = 0) Then LeftPane.Controls.Add(New LiteralControl("&nbsp;"))
                If Not (LeftPane Is Nothing) And Not (LeftRow Is Nothing) Then LeftRow.Visible = LeftPane.Visible
                If Not (ContentPane Is Nothing) AndAlso (ContentPane.Visible And ContentPane.Controls.Count = 0) Then ContentPane.Controls.Add(New LiteralControl("&nbsp;"))
                If Not (ContentPane Is Nothing) And Not (ContentRow Is Nothing) Then ContentRow.Visible = ContentPane.Visible
                If Not (RightPane Is Nothing) AndAlso (RightPane.Visible And RightPane.Controls.Count = 0) Then RightPane.Controls.Add(New LiteralControl("&nbsp;"))
                If Not (RightPane Is Nothing) And Not (RightRow Is Nothing) Then RightRow.Visible = RightPane.Visible
                If Not (FooterPane Is Nothing) AndAlso (FooterPane.Visible And FooterPane.Controls.Count = 0) Then FooterPane.Controls.Add(New LiteralControl("&nbsp;"))
                If Not (FooterPane Is Nothing) And Not (FooterRow Is Nothing) Then FooterRow.Visible = FooterPane.Visible


            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                Return False
            End Try

            Return True
        End Function
        ''' <summary>
        ''' RequireLogin 0 shows the module to everyone, 1 only to anonymous users, and 2 only to
        ''' signed-in users. Inside that audience, Release above 1 needs a view role and Release 1
        ''' needs an edit role. A SYS user in module-edit state (StateModule above 0) sees every
        ''' module, even outside its audience. For example, RequireLogin 1 for a signed-in non-SYS
        ''' user returns False.
        ''' </summary>
        Private Function IsVisible(ByVal ViewRoles As String, ByVal EditRoles As String, ByVal Release As Integer, ByVal RequireLogin As Integer) As Boolean
            If (RequireLogin = 2 And _portalSettings.CurrentUser.IsLoggedIn) Or (RequireLogin = 1 And Not _portalSettings.CurrentUser.IsLoggedIn) Or (RequireLogin = 0) Then
                If beldaVan.Security.UserProfile.IsInRoles(ViewRoles) And Release > 1 Then
                    Return True
                ElseIf Release = 1 And beldaVan.Security.UserProfile.IsInRoles(EditRoles) Then
                    Return True
                ElseIf beldaVan.Security.UserProfile.IsInRole("SYS") And (_portalSettings.CurrentUser.StateModule > 0) Then
                    Return True
                Else
                    Return False
                End If
            Else
                If beldaVan.Security.UserProfile.IsInRole("SYS") And (_portalSettings.CurrentUser.StateModule > 0) Then
                    Return True
                Else
                    Return False
                End If
            End If

        End Function
        ''' <summary>
        ''' Adds the active face's shared modules to the panes after the element modules. There is
        ''' no element filter here. Cell size and alignment come from each module, and every
        ''' instance is flagged IsSupport.
        ''' </summary>
        Private Function BuildSupportContent(ByRef aHash As beldaVan.Core.Support.KeyedList) As Boolean
            Dim mySettings As beldaVan.Settings.ModuleSettings
            Dim displayList As New Hashtable
            Dim oControl As System.Web.UI.Control
            Dim oPortal As beldaVan.PortalModuleControl
            Dim filePath As String
            Try
                If _portalSettings.ActiveFace.Count > 0 Then
                    For Each mySettings In _portalSettings.ActiveFace
                        If mySettings.IDModules <> 0 Then
                            If IsVisible(mySettings.AuthorizedViewRoles, mySettings.AuthorizedEditRoles, mySettings.Release, mySettings.RequireLogin) Then
                                oControl = Me.Page.FindControl(mySettings.PaneName)
                                If oControl Is Nothing Then
                                Else
                                    ' displayList counts support modules per pane within this
                                    ' call, so placement can be decided on top of any modules
                                    ' already in the pane.
                                    If Not displayList.ContainsKey(mySettings.PaneName) Then
                                        displayList.Add(mySettings.PaneName, 1)
                                    Else
                                        displayList(mySettings.PaneName) += 1
                                    End If
                                    If Not aHash.ContainsKey(mySettings.DesktopSrc) Then
                                        aHash.Add(mySettings.DesktopSrc, 1)
                                    Else
                                        aHash(mySettings.DesktopSrc) += 1
                                    End If
                                    mySettings.AllowConfig = True
                                    mySettings.AllowDelete = False
                                    mySettings.AllowEdit = True

                                    If TypeOf oControl Is System.Web.UI.HtmlControls.HtmlTableCell Then
                                        ' Width and height are set only when the module supplies
                                        ' them. Alignment is always written.
                                        If mySettings.ModuleWidth.Length > 0 Then CType(oControl, System.Web.UI.HtmlControls.HtmlTableCell).Width = mySettings.ModuleWidth
                                        If mySettings.ModuleHeight.Length > 0 Then CType(oControl, System.Web.UI.HtmlControls.HtmlTableCell).Height = mySettings.ModuleHeight
                                        CType(oControl, System.Web.UI.HtmlControls.HtmlTableCell).Align = beldaVan.Core.Support.DropDowns.AlignPrint(mySettings.ModuleAlign)
                                        CType(oControl, System.Web.UI.HtmlControls.HtmlTableCell).VAlign = beldaVan.Core.Support.DropDowns.vAlignPrint(mySettings.ModuleVAlign)
                                    End If
                                    Try
                                        If _portalSettings.CurrentUser.Face.Enable And _portalSettings.IsFacable Then
                                            If _portalSettings.ValidateFile(CType(Context.Items("System.CurrentRoot") & _portalSettings.CurrentUser.Face.FilePath & mySettings.WrapperSrc, String)) Then
                                                filePath = CType(Context.Items("System.CurrentRoot") & _portalSettings.CurrentUser.Face.FilePath & mySettings.WrapperSrc, String)
                                                oPortal = CType(Page.LoadControl(filePath), beldaVan.PortalModuleControl)
                                                GoTo prepareModule
                                            End If
                                        End If

                                        filePath = CType(Context.Items("System.CurrentRoot") & _portalSettings.ActiveFace.FilePath & mySettings.WrapperSrc, String)
                                        If _portalSettings.ValidateFile(filePath) Then
                                            oPortal = CType(Page.LoadControl(filePath), beldaVan.PortalModuleControl)
                                        Else
                                            filePath = CType(Context.Items("System.CurrentRoot") & mySettings.WrapperSrc, String)
                                            If _portalSettings.ValidateFile(filePath) Then
                                                oPortal = CType(Page.LoadControl(filePath), beldaVan.PortalModuleControl)
                                            Else
                                                filePath = CType(Context.Items("System.CurrentRoot") & "dModulePlain.ascx", String)
                                                oPortal = CType(Page.LoadControl(filePath), beldaVan.PortalModuleControl)
                                            End If
                                        End If
prepareModule:
                                        oPortal.PrepModule(_portalSettings, mySettings)
                                        oPortal.RootModule = oPortal
                                        oPortal.IsSupport = True
                                        If _portalSettings.CurrentUser.ViewModules > -1 Then oPortal.ModuleConfiguration.ModuleVisible = True
                                        'place on top

                                        If displayList(mySettings.PaneName) = 1 Then
                                            oControl.Controls.AddAt(0, oPortal)
                                        Else
                                            oControl.Controls.Add(oPortal)
                                        End If

                                    Catch ex As Exception
                                        ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                                        ExceptionManagement.ExceptionManager.Publish(New Exception("Module Path: " & filePath))
                                        If Not oControl Is Nothing And beldaVan.Security.UserProfile.IsInRole("SYS") Then
                                            Dim dbError As beldaVan.Control.MessageControl = New beldaVan.Control.MessageControl()
                                            dbError.MessageType = beldaVan.TypMessages.Errors
                                            dbError.TextMessage = "Control failed: " & filePath & "<br><strong>Error: " & ex.Message & "</strong>"
                                            Dim ErrorMessage As String = beldaVan.Core.Support.Utilities.ReturnErrorMessage(ex)
                                            If ErrorMessage.Length() > 0 Then
                                                dbError.TextMessage &= "<br>Best Guess: " & ErrorMessage
                                            End If
                                            If Not oControl Is Nothing Then oControl.Controls.Add(dbError)
                                        End If
                                    End Try
                                    oControl.Visible = True
                                End If
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                Return False
            End Try

            Return True
        End Function
        ''' <summary>
        ''' Sets up admin controls. The view-mode checkbox shows for signed-in users (UserID above
        ''' 0) with ViewModules above -1, or for any SYS user, because And binds tighter than Or.
        ''' The version label comes from the executing assembly. SYS users in a session with
        ''' ViewModules above -1 also get configuration and layout links.
        ''' </summary>
        Private Function BuildSupportAdmin(ByRef aHash As beldaVan.Core.Support.KeyedList) As Boolean
            'VERSION 1: Set admin UI for user based on their role
            Dim myName As System.Reflection.AssemblyName = Nothing
            Try
                If Not DisplayView Is Nothing Then
                    If _portalSettings.CurrentUser.ViewModules > -1 And _portalSettings.CurrentUser.UserID > 0 Or beldaVan.Security.UserProfile.IsInRole("SYS") Then
                        DisplayView.Visible = True
                        ' The box is checked whenever StateModule is non-zero, which keeps it in
                        ' line with the state that DisplayView_CheckedChanged writes.
                        DisplayView.Checked = (_portalSettings.CurrentUser.StateModule <> 0)
                    Else
                        DisplayView.Visible = False
                    End If
                End If
                Try
                    Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
                    myName = asm.GetName()
                    If Not VersionMessage Is Nothing Then
                        VersionMessage.Text = "beldaVan v." & myName.Version.ToString & " • 2.23.05"
                    End If
                Catch ex As Exception
                    If _portalSettings.DemoOnly Then
                        ExceptionManagement.ExceptionManager.Publish(New Exception("Version escaped - DEMO Violation"))
                        If Not VersionMessage Is Nothing Then VersionMessage = New System.Web.UI.WebControls.Label
                        If Not myName Is Nothing Then VersionMessage.Text = "beldaVan v." & myName.Version.ToString & " • 2.23.05"
                        Me.Controls.Add(VersionMessage)
                    End If
                End Try
                If beldaVan.Security.UserProfile.IsInRole("SYS") And _portalSettings.CurrentUser.ViewModules > -1 And _portalSettings.CurrentUser.IsLoggedIn Then

                    ' bConfig and bPage record which links were created here. Links already in the
                    ' markup only get their URLs, because they are already in the tree.
                    Dim bConfig As Boolean = False
                    If ConfigEdit Is Nothing Then
                        bConfig = True
                        ConfigEdit = New System.Web.UI.WebControls.HyperLink()
                        ConfigEdit.Target = "_top"
                        ConfigEdit.Text = "Configure Portal"
                        ConfigEdit.CssClass = "topsmllinks"
                        ConfigEdit.ToolTip = "Portal Configuration"
                    End If

                    Dim bPage As Boolean = False
                    If ElementEdit Is Nothing Then
                        bPage = True
                        ElementEdit = New System.Web.UI.WebControls.HyperLink()
                        ElementEdit.Text = "Page Layout"
                        ElementEdit.CssClass = "topsmllinks"
                        ElementEdit.ToolTip = "Edit Page Configuration"
                    End If

                    If Not Page.IsStartupScriptRegistered("launchScriptPAGE") Then
                        ' Registers the popup launcher used by the layout link, sized 750 by 500.
                        ' The link calls launchWindowPAGE with the layout editor URL for the
                        ' active element ID.
                        Page.RegisterStartupScript("launchScriptPAGE", objPageUtils.Scripts.launchWindow("PAGE", False, 750, 500))
                    End If
                    ElementEdit.NavigateUrl = "javascript:launchWindowPAGE('" & Context.Items("System.Address") & "EditModules/EditLayout.aspx?ID=" & _portalSettings.ActiveElement.ElementID & "','PAGE');"

                    ConfigEdit.NavigateUrl = objPageUtils.BuildLink("EditDefault.aspx", "EditOps=EditConfig", True, False, False, False)

                    If Not cellExtras Is Nothing Then
                        If bConfig Then
                            cellExtras.Controls.Add(New LiteralControl("&nbsp;"))
                            cellExtras.Controls.Add(ConfigEdit)
                        End If
                        ' The separator is added only when both links were created here, so one
                        ' created link stands alone.
                        If bConfig And bPage Then
                            cellExtras.Controls.Add(New LiteralControl("&nbsp;|&nbsp;"))
                        End If
                        If bPage Then
                            cellExtras.Controls.Add(ElementEdit)
                            cellExtras.Controls.Add(New LiteralControl("&nbsp;"))
                        End If
                    End If
                End If

            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                Return False
            End Try

            Return True
        End Function
        ''' <summary>
        ''' Runs at the end of Page_Init. The order matters: core panes first, then support modules
        ''' (which are placed relative to the core modules already in each pane), then admin
        ''' controls, then the bars. Each step publishes its own errors, and a False result does not
        ''' stop the later steps.
        ''' </summary>
        Private Sub PreparePage()
            Try
                'VERSION 1: Add ability to load modules dynamically
                Dim aHash As New beldaVan.Core.Support.KeyedList()

                ' The element and tab IDs are put in the context before any module loads so
                ' modules can read them. The tab ID is read back below for buildTabs.
                Context.Items("System.elID") = _portalSettings.ActiveElement.ElementID
                Context.Items("System.tabID") = _portalSettings.ActiveTab.TabID
                If aDynamic Is Nothing Then
                    If Not BuildCoreContent(aHash) Then

                    End If
                Else
                    aDynamic.LoadPageState(_portalSettings.ActiveElement.ElementID)

                End If

                If Not BuildSupportContent(aHash) Then

                End If
                If Not BuildSupportAdmin(aHash) Then

                End If

                Try
                    ' A tab list on the element fills NavBar, or QuickBar when the template has no
                    ' NavBar. NavBar's visibility after building decides the layout: a visible bar
                    ' gets its container and a column span of 1 for the main cell, and a hidden
                    ' bar gives the main cell both columns.
                    If _portalSettings.ActiveElement.TabListID > 0 AndAlso Not NavBar Is Nothing Then
                        Dim objTab As New BrivaVan.Data.TabsDB(Context.Items("connectionString"))
                        NavBar.InsertHandlers = True
                        objTab.buildTabs(_portalSettings.ActiveElement.TabListID, CInt(Context.Items("System.tabID")), _portalSettings.ActiveElement.ElementID, NavBar, objPageUtils, "")

                        'Unstable
                        If NavBar.Visible Then
                            If Not NavContainer Is Nothing Then
                                NavContainer.Visible = True
                                If TypeOf NavContainer Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(NavContainer, System.Web.UI.HtmlControls.HtmlTableCell).ColSpan = 1
                            End If
                            If Not MainContainer Is Nothing AndAlso TypeOf MainContainer Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(MainContainer, System.Web.UI.HtmlControls.HtmlTableCell).ColSpan = 1
                        Else
                            If Not NavContainer Is Nothing Then
                                NavContainer.Visible = False
                            End If
                            If Not MainContainer Is Nothing AndAlso TypeOf MainContainer Is System.Web.UI.HtmlControls.HtmlTableCell Then CType(MainContainer, System.Web.UI.HtmlControls.HtmlTableCell).ColSpan = 2
                        End If
                        'End UnStable
                    ElseIf _portalSettings.ActiveElement.TabListID > 0 AndAlso Not QuickBar Is Nothing Then
                        Dim objTab As New BrivaVan.Data.TabsDB(Context.Items("connectionString"))
                        QuickBar.InsertHandlers = True
                        objTab.buildTabs(_portalSettings.ActiveElement.TabListID, CInt(Context.Items("System.tabID")), _portalSettings.ActiveElement.ElementID, QuickBar, objPageUtils, "")
                    Else
                        ' With no tab list, an editor (StateModule 1 and ViewModules at least 1)
                        ' gets default editable bars. Otherwise NavBar is hidden and QuickBar
                        ' keeps its markup state.
                        If _portalSettings.CurrentUser.StateModule = 1 And _portalSettings.CurrentUser.ViewModules >= 1 And _portalSettings.ActiveElement.TabListID <= 0 Then
                            If Not NavBar Is Nothing Then
                                'Editor tabs should position left
                                NavBar.InsertHandlers = True
                                objHub.Tab.buildDefault(NavBar, objPageUtils, _portalSettings.ActiveElement.TabListID, _portalSettings.ActiveElement.ElementID, "NavBar", "Resizes to the (page height - page/face height).", _portalSettings.ActiveSkin())
                            End If
                            If Not QuickBar Is Nothing Then
                                'Editor tabs should position left
                                QuickBar.InsertHandlers = True
                                objHub.Tab.buildDefault(QuickBar, objPageUtils, _portalSettings.ActiveElement.TabListID, _portalSettings.ActiveElement.ElementID, "QuickBar", "Does not autosize like NavBar", _portalSettings.ActiveSkin())
                            End If
                        Else
                            'Not Unstable
                            If Not NavBar Is Nothing Then
                                NavBar.Visible = False
                            End If
                        End If
                    End If

                    ' The menu follows the same pattern: build from the configured ID, give
                    ' editors a default menu when there is none, or hide it.
                    If _portalSettings.ActiveElement.MenuBarID > 0 AndAlso Not MenuBar Is Nothing Then
                        'Populate ASPnet Menu from XML
                        objHub.MenuBar.buildMenus(_portalSettings.ActiveElement.MenuBarID, MenuBar, objPageUtils, Request.QueryString.ToString())
                    Else
                        If Not MenuBar Is Nothing Then
                            If _portalSettings.CurrentUser.StateModule = 1 And _portalSettings.CurrentUser.ViewModules >= 1 And _portalSettings.ActiveElement.MenuBarID <= 0 Then
                                'Editor tabs should position left
                                If Not MenuBar Is Nothing Then objHub.MenuBar.buildDefault(MenuBar, objPageUtils, _portalSettings.ActiveElement.MenuBarID, _portalSettings.ActiveElement.ElementID)
                            Else
                                MenuBar.Visible = False
                            End If
                        End If
                    End If
                    If _portalSettings.ActiveElement.StatusBarID > 0 AndAlso Not StatusBar Is Nothing Then
                        ' The status bar links are built from System.Address plus Start.Desktop,
                        ' which the face-switch code sets, followed by "?". The current query
                        ' string is passed so the bar can match the active entry.
                        StatusBar.DataSource = objHub.StatusBar.GetCompleteStatusBar(_portalSettings.ActiveElement.StatusBarID, True)
                        StatusBar.imagePath = CType(Context.Items("System.Address") & Context.Items("Common.ImageURL"), String)
                        StatusBar.CurrentMatch = Request.QueryString.ToString()

                        StatusBar.linkPath = CType(Context.Items("System.Address") & Context.Items("Start.Desktop") & "?", String)
                        StatusBar.Utilities = objPageUtils
                        StatusBar.Visible = True
                    Else
                        If Not StatusBar Is Nothing Then
                            If _portalSettings.CurrentUser.StateModule = 1 And _portalSettings.CurrentUser.ViewModules >= 1 And _portalSettings.ActiveElement.StatusBarID <= 0 Then
                                'Editor tabs should position left
                                If Not StatusBar Is Nothing Then StatusBar.buildDefault(objPageUtils, _portalSettings.ActiveElement.StatusBarID, _portalSettings.ActiveElement.ElementID)
                            Else
                                StatusBar.Visible = False
                            End If
                        End If
                    End If
                    If _portalSettings.ActiveElement.PopupBarID > 0 AndAlso Not PopupBar Is Nothing Then
                        PopupBar.LoadPopup(_portalSettings.ActiveElement.PopupBarID)
                    End If

                    ' Runs last so the scan covers every control added above.
                    _portalSettings.Utilities.ScanExistingImages(Me.Controls)
                Catch e As Exception
                    ExceptionManagement.ExceptionManager.Publish(e, AdditionalInfo.SetInfo(Context))
                End Try

            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub
        ''' <summary>
        ''' Stores the new view state for the user as 0 or 1, then redirects to the same URL. The
        ''' panes were built in Init with the old state before this event fired, so only a fresh
        ''' request shows the change.
        ''' </summary>
        Private Sub DisplayView_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayView.CheckedChanged
            Try
                If Not DisplayView.Checked Then
                    _portalSettings.FlipStateModule(_portalSettings.CurrentUser.UserID, 0)
                Else
                    _portalSettings.FlipStateModule(_portalSettings.CurrentUser.UserID, 1)
                End If
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
            Try
                Response.Redirect(Request.RawUrl)
            Catch ex As Exception
                ' The redirect always raises ThreadAbortException, which is expected and not
                ' published.
                If ex.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                    ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Drops the reference to the per-request settings object when the page is disposed.
        ''' </summary>
        Public Overrides Sub Dispose()
            _portalSettings = Nothing
        End Sub

        ''' <summary>
        ''' Runs after postback events and PreparePage, so NavBar and QuickBar visibility and the
        ''' element settings are final when the body handlers and head markup are written.
        ''' </summary>
        Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
            Me.SetScriptBodyDirectives()
            Me.SetPageDirectives()
        End Sub
    End Class
End Namespace
