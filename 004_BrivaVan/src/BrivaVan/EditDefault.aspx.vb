Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan
Imports beldaVan.Security
Imports Coalesys.PanelBar

' Namespaces.

Namespace BrivaVan

    ''' <summary>
    ''' Default edit page.
    ''' </summary>
    Public Class EditDefault
        Inherits System.Web.UI.Page

        ' Declaration.
        Protected WithEvents Banner As beldaVan.DeskTopGenBanner
        Protected WithEvents LeftNav As Coalesys.PanelBar.PanelBar
        Protected WithEvents pdBody As System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents VersionMessage As System.Web.UI.WebControls.Label
        Protected WithEvents EditPane As System.Web.UI.HtmlControls.HtmlTableCell
        Protected WithEvents cellExtras As System.Web.UI.HtmlControls.HtmlTableCell
        Protected WithEvents sysCSS As System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents pdCSS As System.Web.UI.HtmlControls.HtmlGenericControl
        Private moduleId As Integer = 0
        Private itemId As Integer = 0
        Protected ItemHoverFont As Coalesys.PanelBar.Font
        Protected Group As Coalesys.PanelBar.Group
        Protected Item As Coalesys.PanelBar.Item
        Protected ButtonFont As Coalesys.PanelBar.Font
        Protected ItemFont As Coalesys.PanelBar.Font
        Private objHub As Data.Hub
        Private objPageUtils As beldaVan.Support.Utilities

        ''' <summary>
        ''' Portal reference.
        ''' </summary>
        Private _portalSettings As beldaVan.Settings.PortalSettings = HttpContext.Current.Items("PortalSettings")

#Region " Web Form Designer Generated Code "

        ''' <summary>
        ''' This call is required by the Web Form Designer.
        ''' </summary>
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

            ' CODEGEN: This method call is required by the Web Form Designer
            ' Do not modify it using the code editor.

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        ''' <summary>
        ''' The Page_Init event initializes the page and all its controls.
        ''' </summary>
        ''' <param name="sender">Source of the event.</param>
        ''' <param name="e">Event arguments.</param>
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init

            Try

                ' Required by the Web Form Designer.
                InitializeComponent()

                ' Try to retrieve utility object.  Add to cache if it has not been created.
                If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                    objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
                End If

                ' Try to retrieve hub object.  Add to cache if it has not been created.
                If Not _portalSettings.ReadObject("System.Hub", GetType(Data.Hub), objHub, 0) Then
                    objHub = _portalSettings.SetObject("System.Hub", New Data.Hub(Context.Items("connectionString")), 0)
                End If

                ' Test permissions.
                If Not UserProfile.IsInRole("SYS") Then
                    Try
                        If Context.Items("Common.Denied") Is Nothing OrElse Context.Items("Common.Denied") = "" Then
                            Response.Redirect(Context.Items("Return.Address") & "restricted.htm")
                        Else
                            Response.Redirect(_portalSettings.Utilities.BuildLink(Context.Items("Common.Denied"), "", False, False))
                        End If
                    Catch exc As Exception
                        If Not exc.GetType Is GetType(System.Threading.ThreadAbortException) Then
                            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
                        End If
                    End Try
                End If

                ' Retrieve application assembly information
                Try
                    Dim execAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
                    Dim execAssemblyName As AssemblyName = execAssembly.GetName()

                    VersionMessage.Text = "Conception v." & execAssemblyName.Version.ToString() & " • 11.20.03"
                Catch exc As Exception
                    ' Make the version go away in case we can't identify it.
                    ExceptionManager.Publish(New Exception("Version escaped - Portal Violation"))
                    Me.Page.Controls.Add(New LiteralControl("Version escaped - Portal Violation"))
                End Try

                ' Perform operation.
                If Not Context.Items("Edit.Operation") Is Nothing AndAlso Context.Items("Edit.Operation") <> "" Then
                    Dim pane As System.Web.UI.Control = Me.Page.FindControl("EditPane")
                    Try
                        Dim moduleControl As PortalModuleControl = Me.Page.LoadControl("~/EditModules/" & Context.Items("Edit.Operation") & ".ascx")
                        moduleControl.PrepModule(_portalSettings, Nothing)
                        moduleControl.RootModule = moduleControl
                        pane.Controls.Add(moduleControl)
                        pane.Visible = True
                    Catch ex As Exception
                        If Not pane Is Nothing Then
                            Dim portalMessage As New beldaVan.Control.MessageControl
                            portalMessage.MessageType = beldaVan.TypMessages.MessageBox
                            portalMessage.TextMessage = "Control failed: " & Context.Items("Edit.Operation") & ".ascx<br>Error: " & ex.Message

                            Dim strCompilerErrorList As String = ""
                            Try
                                Dim HCompEx As HttpCompileException = CType(beldaVan.Core.Support.Utilities.ReturnHTTPException(ex).GetBaseException, HttpCompileException)
                                Dim compilerError As System.CodeDom.Compiler.CompilerError
                                For Each compilerError In HCompEx.Results.Errors
                                    strCompilerErrorList = strCompilerErrorList + "<br><b>See line " & CStr(compilerError.Line) & " in the module</b><br>Error Number:" & compilerError.ErrorNumber & "<br>Message: " & compilerError.ErrorText
                                Next compilerError
                            Catch exc As Exception
                                ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
                            End Try

                            If strCompilerErrorList.Length > 0 Then
                                portalMessage.TextMessage += "<br>" & strCompilerErrorList
                            End If

                            pane.Controls.Add(portalMessage)
                        End If

                        ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                    End Try

                Else
                    ' Redirect to the default edit screen.
                    Try
                        If Context.Items("Common.Error") Is Nothing OrElse Context.Items("Common.Error") = "" Then
                            Response.Redirect(Context.Items("Return.Address") & "restricted.htm")
                        Else
                            Response.Redirect(_portalSettings.Utilities.BuildLink(Context.Items("Common.Error"), "", False, False))
                        End If
                    Catch exc As Exception
                        If Not exc.GetType Is GetType(System.Threading.ThreadAbortException) Then
                            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
                        End If
                    End Try

                End If

            Catch exc As Exception
                ' Some other error, log it.
                If Not exc.GetType Is GetType(System.Threading.ThreadAbortException) Then
                    ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
                End If
            End Try

        End Sub

#End Region

        Private Function returnCSSPath(ByVal theID As Integer) As String

            ' Declaration.
            Dim dtrSkin As SqlDataReader

            ' Retrieve location where the css resides.
            dtrSkin = objHub.Element.GetSingleSkins(theID)

            If Not dtrSkin Is Nothing Then
                If dtrSkin.Read Then
                    Return objPageUtils.BuildLink(dtrSkin("CssPath"), "", True, False)
                Else
                    Return objPageUtils.BuildLink("portal.css", "", True, False, False, False)
                End If
            Else
                Return objPageUtils.BuildLink("portal.css", "", True, False, False, False)
            End If

        End Function

        ''' <summary>
        ''' The Page_Load server event handler on this page is used
        ''' to set up the styles and navigation for the page.
        ''' </summary>
        ''' <param name="sender">Source of the event.</param>
        ''' <param name="e">Event arguments.</param>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            Try
                ' Start flipinfo script.
                If Not Page.IsStartupScriptRegistered("flipInfoScript") Then
                    Page.RegisterStartupScript("flipInfoScript", objPageUtils.Scripts.flipInfo)
                End If

                ' Check module id.
                If Not Request("mid") Is Nothing AndAlso IsNumeric(Request("mid")) Then
                    moduleId = CInt(Request("mid"))
                End If

                ' Check item id.
                If Not Request("itemId") Is Nothing AndAlso IsNumeric(Request("itemId")) Then
                    itemId = CInt(Request("itemId"))
                End If

                ' Try to set the system CSS path.
                If Not sysCSS Is Nothing Then
                    sysCSS.Attributes("TYPE") = "text/css"
                    sysCSS.Attributes("REL") = "stylesheet"
                    sysCSS.Attributes("HREF") = objPageUtils.BuildLink("system.css", "", True, False, False, False)
                End If

                ' Try to set the page CSS path.
                If Not pdCSS Is Nothing Then
                    ' If we are loading the page for the first time, look for a cookie or possible setting.
                    If Not Page.IsPostBack Then
                        ' Check for a cookie.
                        objPageUtils.ReadAnyCache(_portalSettings.SectionTypes.Section("User").Value & ":" & _portalSettings.CurrentUser.UserID & ":skin", Banner.IDSkins, 30)

                        ' Now set the CSS file based on information from the database.
                        If Banner.IDSkins = -1 Then
                            pdCSS.Attributes("HREF") = objPageUtils.BuildLink("portal.css", "", True, False, False, False)
                        Else
                            pdCSS.Attributes("HREF") = returnCSSPath(Banner.IDSkins)
                        End If

                        ' Ensure proper attributes are set.
                        pdCSS.Attributes("TYPE") = "text/css"
                        pdCSS.Attributes("REL") = "stylesheet"
                    Else
                        If Banner.IDSkins = -1 Then
                            pdCSS.Attributes("HREF") = objPageUtils.BuildLink("portal.css", "", True, False, False, False)
                        Else
                            pdCSS.Attributes("HREF") = returnCSSPath(Banner.IDSkins)
                        End If

                        ' Ensure proper attributes are set.
                        pdCSS.Attributes("TYPE") = "text/css"
                        pdCSS.Attributes("REL") = "stylesheet"
                    End If
                End If

                ' Build hyperlink tabs.
                Dim intEditTabListID As Integer = objHub.Tab.GetEditTabList(Context.Items("System.PortalID"))

                If intEditTabListID <> 0 Then
                    ' Begin working on current Url.
                    Dim strCurrentUrl As String = Request.Url.AbsoluteUri.ToString

                    If strCurrentUrl Is Nothing Then
                        strCurrentUrl = "http://"
                    End If

                    ' Select tab subset.
                    If Not objHub.Tab.buildTabs(_portalSettings.ActiveElement.TabListID, Context.Items("System.tabID"), _portalSettings.ActiveElement.ElementID, LeftNav, objPageUtils, strCurrentUrl) Then
                        GoTo edit
                    Else
                        GoTo general
                    End If
                End If

edit:
                ' List can not be constructed using current section type.  Pass in the current action (edit folder).
                Dim strAction As String = Context.Items("Edit.Operation")
                If strAction Is Nothing Then
                    strAction = ""
                End If
                If Not objHub.Tab.buildTabs(strAction, LeftNav, objPageUtils, Context.Items("System.PortalID"), -1) Then
                    If Not LeftNav Is Nothing Then LeftNav.Visible = False
                Else
                    If Not LeftNav Is Nothing Then
                        LeftNav.FollowYScroll = True
                        LeftNav.ExpandMode = ExpandModeConstants.None
                    End If
                End If

general:
                ' Generate things for listening to the window resize event.
                If Not LeftNav Is Nothing Then
                    ' Declaration.
                    Dim strScript As String

                    strScript = "<script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> " & _
                                "function t" & LeftNav.GeneratedPrefix & "SetHeight()" & vbCrLf & _
                                "{" & vbCrLf & _
                                "              if (window.innerHeight)" & vbCrLf & _
                                " {" & vbCrLf & _
                                "		" & LeftNav.GeneratedPrefix & "SetHeight(window.innerHeight-10);" & vbCrLf & _
                                "	}" & vbCrLf & _
                                "               else if (document.body.clientHeight)" & vbCrLf & _
                                "	{" & vbCrLf & _
                                "		" & LeftNav.GeneratedPrefix & "SetHeight(document.body.clientHeight-10);" & vbCrLf & _
                                "	}" & vbCrLf & _
                                "}" & "<"

                    ' If we don't close the script tag in this fashion, the VS editor will show the html as red.
                    ' DO NOT CHANGE OR YOU WILL REGRET IT!
                    strScript = strScript + "/"
                    strScript = strScript + "script>"

                    If Not Page.IsStartupScriptRegistered(LeftNav.GeneratedPrefix & "Script") Then Page.RegisterStartupScript(LeftNav.GeneratedPrefix & "Script", strScript)
                    pdBody.Attributes("onresize") = "t" & LeftNav.GeneratedPrefix & "SetHeight();" & LeftNav.GenerateOnResizeEvent() & ";"
                    pdBody.Attributes("onload") = "t" & LeftNav.GeneratedPrefix & "SetHeight();" & LeftNav.GenerateOnLoadEvent()
                End If

            Catch exc As Exception
                ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
            End Try

        End Sub

    End Class

    Public Class beldaVanTokenManager

        Inherits Microsoft.Web.Services2.Security.Tokens.UsernameTokenManager

        Public Sub New()
        End Sub

        Public Sub New(ByVal nodes As XmlNodeList)
            MyBase.New(nodes)
        End Sub


        Protected Overrides Function AuthenticateToken(ByVal token As _
            Microsoft.Web.Services2.Security.Tokens.UsernameToken) As String

            ' Declaration
            Dim strPassword As String = ""
            Dim elmHub As XmlElement
            Dim strConnectionString As String = ""
            Dim strSiteName As String = "p_default"
            Dim strEmail As String = ""
            Dim intPort As Integer = 80
            Dim xmlHubs As New XmlDocument

            Try
                xmlHubs.Load(ConfigurationSettings.AppSettings("XMLSettings"))

                strSiteName = CStr(token.Username.Substring(0, token.Username.IndexOf(":")))
                intPort = CInt(token.Username.Substring(token.Username.IndexOf(":") + 1, token.Username.IndexOf("~") - (token.Username.IndexOf(":") + 1)))
                strEmail = token.Username.Substring(token.Username.IndexOf("~") + 1)

                ' Find specified site.
                If elmHub Is Nothing Then
                    elmHub = xmlHubs.SelectSingleNode("//root/Sites/" & strSiteName & "[@port='" & intPort & "']")
                End If

                ' Return back to default.
                If elmHub Is Nothing Then
                    elmHub = xmlHubs.SelectSingleNode("//root/Sites/default")
                End If

                If Not elmHub Is Nothing Then
                    Dim elmConnectionString As XmlElement = xmlHubs.SelectSingleNode("//root/Hubs/Hub[@id='" & elmHub.InnerText.Trim & "']")

                    If Not elmConnectionString Is Nothing Then
                        strConnectionString = elmConnectionString.GetAttribute("connectionstring")

                        If strConnectionString.Length > 0 Then
                            ' Create Instance of Connection and Command Object.
                            Dim objUsers As New beldaVan.Data.UsersDB(strConnectionString)
                            Dim dtrUserSecurity As SqlDataReader = objUsers.GetRolesByEmail(strEmail, -1)

                            ' Ensure the user is in the webservice role.
                            If Not dtrUserSecurity Is Nothing AndAlso dtrUserSecurity.HasRows Then
                                Do While dtrUserSecurity.Read
                                    If CStr(dtrUserSecurity("RoleCode")).ToLower = "wse" Then
                                        ' We're OK, get the password.
                                        strPassword = objUsers.ReturnUserPassword(strEmail)
                                    End If
                                Loop
                            End If
                            If Not dtrUserSecurity Is Nothing Then
                                dtrUserSecurity.Close()
                            End If

                        End If
                    End If
                End If

            Catch exc As Exception
                ' Catch any errors - no password is found, so the token is refused.
                ExceptionManager.Publish(exc)
            End Try

            ' Return key as strPassword; Nothing when none was found, which refuses the token.
            If strPassword = "" Then Return Nothing
            Return strPassword

        End Function

        Protected Overrides Sub VerifyHashedPassword(ByVal token As _
            Microsoft.Web.Services2.Security.Tokens.UsernameToken, _
            ByVal authenticatedPassword As String)
            Dim intPort As Integer = 80
            MyBase.VerifyHashedPassword(token, authenticatedPassword)
        End Sub

    End Class

End Namespace
