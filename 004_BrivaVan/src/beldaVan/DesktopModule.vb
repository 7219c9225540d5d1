' Frames one portal module and loads the module's own user control into that frame. Init fetches
' or creates two helper objects cached in the portal settings, so Load can use them. Load binds
' the frame controls from whichever container the markup supplies, then sizes and titles it. It
' shows admin links by the user's mode and roles, then resolves the module's control file against
' the user's face, the active face and the site root before adding it to the body. The delete
' button's click handler marks the module not released, clears cached configuration and reloads
' the page.
Imports System
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan

Imports beldaVan.Settings
Imports beldaVan.Data
Imports beldaVan.Security
Imports beldaVan.Control
Imports beldaVan.Support
Imports beldaVan.Core.Support

Namespace beldaVan

Public MustInherit Class DesktopModule
    Inherits PortalModuleControl

    Public ShowExtended As Boolean
    Private objPageUtils As Support.Utilities
    Private objControlUtils As Support.DropDowns

    ''' <summary>
    ''' Read once when the control is constructed, from the request items; something earlier in the
    ''' request must have stored "PortalSettings" there, or every later use of this field throws.
    ''' </summary>
    Private _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Either container may be absent from a given module template; SetPanel, SetGroupBox and
    ''' Page_Load test each for Nothing and only touch the one that exists.
    ''' </summary>
    Protected WebPanelBar As Infragistics.WebUI.Misc.WebPanel
    Protected WebGroupBox As Infragistics.WebUI.Misc.WebGroupBox

#Region "Control declarations"
    ''' <summary>
    ''' These are wired by the markup when present at the top level; otherwise SetPanel or
    ''' SetGroupBox fill them by searching inside the container.
    ''' </summary>
    Protected WithEvents MobileMod As HyperLink
    Protected WithEvents TableMod As HtmlContainerControl
    Protected WithEvents BodyMod As HtmlContainerControl
        Protected WithEvents ModuleType As Label
        Protected WithEvents EditMod As System.Web.UI.WebControls.HyperLink
        Protected WithEvents ManageMod As System.Web.UI.WebControls.HyperLink
        Protected WithEvents ConfigMod As System.Web.UI.WebControls.HyperLink
        Protected WithEvents HelpMod As System.Web.UI.WebControls.HyperLink
    Protected WithEvents DelMod As ImageButton
    Protected WithEvents tblModule As HtmlContainerControl
    Protected WithEvents cellTitle As HtmlContainerControl
    Protected WithEvents cellExtend As HtmlContainerControl
    Protected WithEvents theSep As Label
#End Region

    ''' <summary>
    ''' Runs before Page_Load, so objPageUtils and objControlUtils are ready before SetPanel,
    ''' SetGroupBox and Page_Load call them.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Me.InitializeComponent()
        
        ' ReadObject reports False when nothing is cached under the key; a new helper is then
        ' built from the request's connection string and stored, so later modules on the same
        ' request reuse it.
        If _portalSettings.ReadObject("System.Utilities", GetType(Support.Utilities), objPageUtils, 0) = False Then
            objPageUtils = _portalSettings.SetObject("System.Utilities", New Support.Utilities(CType(Me.Context.Items("connectionString"), String), Context, Request, Application, Server), 0)
        End If

        If _portalSettings.ReadObject("System.Dropdowns", GetType(Support.DropDowns), objControlUtils, 0) = False Then
            objControlUtils = _portalSettings.SetObject("System.Dropdowns", New Support.DropDowns(CType(Me.Context.Items("connectionString"), String), Context, Context.Request), 0)
        End If
    End Sub

    ''' <summary>
    ''' Only fills fields still Nothing, so controls declared at top level win over ones nested in
    ''' the panel bar.
    ''' </summary>
    Private Sub SetPanel()
        If Not Me.WebPanelBar Is Nothing Then
            objPageUtils.SetInfragistics(Me.WebPanelBar, "")
            '1. Set Module pieces
            If MobileMod Is Nothing Then MobileMod = CType(Me.WebPanelBar.FindControl("MobileMod"), HyperLink)
            If TableMod Is Nothing Then TableMod = CType(Me.WebPanelBar.FindControl("TableMod"), HtmlContainerControl)
            If BodyMod Is Nothing Then BodyMod = CType(Me.WebPanelBar.FindControl("BodyMod"), HtmlContainerControl)
            If ModuleType Is Nothing Then ModuleType = CType(Me.WebPanelBar.FindControl("ModuleType"), Label)
            If EditMod Is Nothing Then EditMod = CType(Me.WebPanelBar.FindControl("EditMod"), HyperLink)
            If ManageMod Is Nothing Then ManageMod = CType(Me.WebPanelBar.FindControl("ManageMod"), HyperLink)
            If ConfigMod Is Nothing Then ConfigMod = CType(Me.WebPanelBar.FindControl("ConfigMod"), HyperLink)
            If HelpMod Is Nothing Then HelpMod = CType(Me.WebPanelBar.FindControl("HelpMod"), HyperLink)
            If DelMod Is Nothing Then DelMod = CType(Me.WebPanelBar.FindControl("DelMod"), ImageButton)
            If tblModule Is Nothing Then tblModule = CType(Me.WebPanelBar.FindControl("tblModule"), HtmlContainerControl)
            If cellTitle Is Nothing Then cellTitle = CType(Me.WebPanelBar.FindControl("cellTitle"), HtmlContainerControl)
            If cellExtend Is Nothing Then cellExtend = CType(Me.WebPanelBar.FindControl("cellExtend"), HtmlContainerControl)
            If theSep Is Nothing Then theSep = CType(Me.WebPanelBar.FindControl("theSep"), Label)
        End If
    End Sub
    ''' <summary>
    ''' Runs after SetPanel, so when both containers exist the panel bar's controls are kept and the
    ''' group box only supplies those still missing.
    ''' </summary>
    Private Sub SetGroupBox()
        'This is as simple as I can make it.
        If Not Me.WebGroupBox Is Nothing Then
            objPageUtils.SetInfragistics(Me.WebGroupBox, "")
            '1. Set Module pieces
            If MobileMod Is Nothing Then MobileMod = CType(Me.WebGroupBox.FindControl("MobileMod"), HyperLink)
            If TableMod Is Nothing Then TableMod = CType(Me.WebGroupBox.FindControl("TableMod"), HtmlContainerControl)
            If BodyMod Is Nothing Then BodyMod = CType(Me.WebGroupBox.FindControl("BodyMod"), HtmlContainerControl)
            If ModuleType Is Nothing Then ModuleType = CType(Me.WebGroupBox.FindControl("ModuleType"), Label)
            If EditMod Is Nothing Then EditMod = CType(Me.WebGroupBox.FindControl("EditMod"), HyperLink)
            If ManageMod Is Nothing Then ManageMod = CType(Me.WebGroupBox.FindControl("ManageMod"), HyperLink)
            If ConfigMod Is Nothing Then ConfigMod = CType(Me.WebGroupBox.FindControl("ConfigMod"), HyperLink)
            If HelpMod Is Nothing Then HelpMod = CType(Me.WebGroupBox.FindControl("HelpMod"), HyperLink)
            If DelMod Is Nothing Then DelMod = CType(Me.WebGroupBox.FindControl("DelMod"), ImageButton)
            If tblModule Is Nothing Then tblModule = CType(Me.WebGroupBox.FindControl("tblModule"), HtmlContainerControl)
            If cellTitle Is Nothing Then cellTitle = CType(Me.WebGroupBox.FindControl("cellTitle"), HtmlContainerControl)
            If cellExtend Is Nothing Then cellExtend = CType(Me.WebGroupBox.FindControl("cellExtend"), HtmlContainerControl)
            If theSep Is Nothing Then theSep = CType(Me.WebGroupBox.FindControl("theSep"), Label)
        End If
    End Sub

    ''' <summary>
    ''' Any exception here, including a NullReferenceException when the template lacks one of the
    ''' frame controls, ends the rest of the setup and is published by the outer Catch rather than
    ''' shown to the user.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SetPanel()
            SetGroupBox()
            '2. We will show the table holding the module properties by default
            theSep.Visible = True
            ' Every admin link starts hidden; the role checks below switch on only those the
            ' current user may use.
            ConfigMod.Visible = False
            HelpMod.Visible = False
            ManageMod.Visible = False
            MobileMod.Visible = False
            EditMod.Visible = False
            DelMod.Visible = False
            If Not Me.WebGroupBox Is Nothing Then
                If ModuleConfiguration.TitleVisible = True Then
                    Me.WebGroupBox.Text = ModuleConfiguration.ModuleTitle
                End If

                ' SetUnit turns the configured string into a Unit; an empty width or height leaves
                ' the container's own size untouched.
                If ModuleConfiguration.ModuleWidth.Length > 0 Then Me.WebGroupBox.Width = objPageUtils.SetUnit(ModuleConfiguration.ModuleWidth)
                If ModuleConfiguration.ModuleHeight.Length > 0 Then Me.WebGroupBox.Height = objPageUtils.SetUnit(ModuleConfiguration.ModuleHeight)
            End If
            If Not Me.WebPanelBar Is Nothing Then
                Me.WebPanelBar.ExpandEffect = Infragistics.WebUI.Misc.ExpandEffect.Fade
                If ModuleConfiguration.ModuleWidth.Length > 0 Then Me.WebPanelBar.Width = objPageUtils.SetUnit(ModuleConfiguration.ModuleWidth)
                If ModuleConfiguration.ModuleHeight.Length > 0 Then Me.WebPanelBar.Height = objPageUtils.SetUnit(ModuleConfiguration.ModuleHeight)

                'Text Values
                If ModuleConfiguration.TitleVisible = True Then
                    Me.WebPanelBar.Text = ModuleConfiguration.ModuleTitle
                End If
                'Expanded Collapsable
                If ModuleConfiguration.Collapsible <> 2 Then
                    Me.WebPanelBar.Expanded = False
                Else
                    Me.WebPanelBar.Expanded = True
                End If
            End If

            ' The sign picks the shape of the 1-pixel spacer image: hrSep = -20 gives width="20"
            ' height="1", hrSep = 15 gives height="15" width="1", and 0 hides the separator.
            Select Case ModuleConfiguration.hrSep
                Case 0 : theSep.Visible = False
                Case Is < 0 : theSep.Text = "<img src=""" & _portalSettings.Utilities.BuildImagePath("1x1.gif", False, NothingTypes.None, False, "") & """ width=""" & CType(Math.Abs(ModuleConfiguration.hrSep), String) & """ height=""1"">"
                Case Is > 0 : theSep.Text = "<img src=""" & _portalSettings.Utilities.BuildImagePath("1x1.gif", False, NothingTypes.None, False, "") & """ height=""" & CType(ModuleConfiguration.hrSep, String) & """ width=""1"">"
            End Select
            ModuleType.text = ModuleConfiguration.FriendlyName
            ' The CSS class on the admin table reflects release state: Release 2 gives "IsShow",
            ' any other value "NoShow".
            Select Case ModuleConfiguration.Release
                Case 2 : tblModule.Attributes.Add("CLASS", "IsShow")
                Case Else : tblModule.Attributes.Add("CLASS", "NoShow")
            End Select
            DelMod.Visible = False
            ' The admin table is shown only when StateModule is 1; otherwise it is hidden outright
            ' and none of the links below are prepared.
            If _portalSettings.CurrentUser.StateModule = 1 Then
                If UserProfile.IsInRoles(ModuleConfiguration.AuthorizedEditRoles) Then
                    tblModule.Visible = True
                    ' The startup key keeps the script to one registration per page, even though
                    ' every module on the page runs this code.
                    If Not Page.IsStartupScriptRegistered("launchScriptMOD") Then Page.RegisterStartupScript("launchScriptMOD", objPageUtils.Scripts.launchWindow("MOD", True, 600, 350))
                    ' The manage link needs a target element; with DefElementsID 0 it stays hidden
                    ' even for editors.
                    If ModuleConfiguration.DefElementsID <> 0 Then
                        ManageMod.Visible = ModuleConfiguration.AllowEdit
                        ' The module ID is appended to the built link so the target page knows
                        ' which module called it.
                        ManageMod.NavigateUrl = _portalSettings.Utilities.BuildLink(ModuleConfiguration.DefInternal, 0, 0, ModuleConfiguration.DefElementsID, ModuleConfiguration.DefTabID, "", ModuleConfiguration.DefPortalID, "", False) & "&ModID=" & ModuleConfiguration.IDModules
                        ManageMod.ToolTip = "Manage the item"
                        ManageMod.ImageUrl = _portalSettings.Utilities.BuildImagePath("admin/modmanage.gif", False, NothingTypes.None, False, "")
                    End If
                End If
                ' Delete rights depend on ViewModules, not on the edit roles; the button's
                ' CommandArgument carries the module ID that DelMod_Click later checks.
                If _portalSettings.CurrentUser.ViewModules >= 2 Then
                    DelMod.ToolTip = "Delete the module"
                    DelMod.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
                    DelMod.Visible = ModuleConfiguration.AllowDelete
                    DelMod.ImageUrl = _portalSettings.Utilities.BuildImagePath("admin/moddel.gif", False, NothingTypes.None, False, "")
                    DelMod.CommandArgument = IDModules.ToString
                End If
                ' SYS users see the extended cell and, from here, the mobile, help, edit and
                ' configure links.
                If UserProfile.IsInRole("SYS") Then
                    tblModule.Visible = True
                    cellExtend.Visible = True
                    If ModuleConfiguration.MobileSrc.Trim.Length > 0 Then
                        MobileMod.ToolTip = "Mobile version offered"
                        MobileMod.Visible = True
                        MobileMod.ImageUrl = _portalSettings.Utilities.BuildImagePath("admin/modmobile.gif", False, NothingTypes.None, False, "")
                    End If
                    If _portalSettings.CurrentUser.ViewModules >= 1 Then
                        ' ReturnHelpLink sets up HelpMod itself; its True result means a help
                        ' target exists, so the help script is registered once per page.
                        If objPageUtils.ReturnHelpLink(HelpMod, ModuleConfiguration.mdGUID) Then
                            If Not Page.IsStartupScriptRegistered("launchHelp") Then Page.RegisterStartupScript("launchHelp", objPageUtils.Scripts.launchHelp)
                        End If
                        If ModuleConfiguration.EditSrc.Trim.Length > 0 And UserProfile.IsInRole("SYS") Then
                            EditMod.Visible = ModuleConfiguration.AllowEdit
                            ' Single-item modules also pass their ItemID, so the editor opens that
                            ' item; other modules pass only mid.
                            If ModuleConfiguration.SingleItem Then
                                EditMod.NavigateUrl = Core.Support.Utilities.prepPath(ModuleConfiguration.EditSrc, CType(Me.Context.Items("System.Address"), String), "/") & "&mid=" & IDModules.ToString & "&itemid=" & ModuleConfiguration.ItemID.ToString
                            Else
                                EditMod.NavigateUrl = Core.Support.Utilities.prepPath(ModuleConfiguration.EditSrc, CType(Me.Context.Items("System.Address"), String), "/") & "&mid=" & IDModules.ToString
                            End If
                            EditMod.ToolTip = "Edit the item"
                            EditMod.ImageUrl = _portalSettings.Utilities.BuildImagePath("admin/modedit.gif", False, NothingTypes.None, False, "")
                        End If
                        ConfigMod.ToolTip = "Configure the module"
                        ConfigMod.Visible = ModuleConfiguration.AllowConfig
                        ConfigMod.ImageUrl = _portalSettings.Utilities.BuildImagePath("admin/command.gif", False, NothingTypes.None, False, "")
                        ' The link calls launchWindowMOD in the browser, passing the module ID
                        ' both in the query string and as the second argument.
                        ConfigMod.NavigateUrl = "javascript:launchWindowMOD('" & Me.Context.Items("System.Address") & "EditModules/EditModule.aspx?ID=" & IDModules.ToString & "','" & IDModules.ToString & "');"
                    End If
                Else
                    ' Users in StateModule 1 who are not SYS never get the configure link.
                    ConfigMod.Visible = False
                End If
            Else
                tblModule.Visible = False
            End If

            'Check if a extended property is not set
            If ModuleConfiguration.HideAdmin Then
                tblModule.Visible = False
            End If
            '3. Set Body image
            If Not Me.BodyMod Is Nothing Then
                If ModuleConfiguration.cssBody.Length > 0 Then Me.BodyMod.Attributes.Add("CLASS", ModuleConfiguration.cssBody)
                ' The background image is applied only to table cells; other container types get
                ' just the CSS class and ALIGN attribute.
                If TypeOf BodyMod Is HtmlTableCell Then
                    If ModuleConfiguration.ModuleImgBody.Length > 0 Then
                        Dim bodyback As String = _portalSettings.BuildImagePath(ModuleConfiguration.ModuleImgBody, False, NothingTypes.EmptyString, False, "")
                        If bodyback.Length > 0 Then Me.BodyMod.Attributes.Add("BACKGROUND", bodyback)
                    End If
                End If
                If TypeOf BodyMod Is HtmlTableCell Then
                    CType(Me.BodyMod, HtmlTableCell).Align = Core.Support.DropDowns.AlignPrint(ModuleConfiguration.ModuleAlign)
                Else
                    Me.BodyMod.Attributes.Add("ALIGN", Core.Support.DropDowns.AlignPrint(ModuleConfiguration.ModuleAlign))
                End If
                If TypeOf BodyMod Is HtmlTableCell Then
                    CType(Me.BodyMod, HtmlTableCell).VAlign = Core.Support.DropDowns.vAlignPrint(ModuleConfiguration.ModuleVAlign)
                End If
            End If
            '4. Set Table Module properties
            If Not Me.TableMod Is Nothing Then
                ' TableMod takes the raw width and height strings, unlike the containers above,
                ' which get them through SetUnit.
                TableMod.Visible = ModuleConfiguration.ModuleVisible
                If ModuleConfiguration.ModuleWidth.Length > 0 Then
                    If TypeOf TableMod Is HtmlTable Then CType(Me.TableMod, HtmlTable).Width = ModuleConfiguration.ModuleWidth
                    If TypeOf TableMod Is HtmlTableCell Then CType(Me.TableMod, HtmlTableCell).Width = ModuleConfiguration.ModuleWidth
                End If
                If ModuleConfiguration.ModuleHeight.Length > 0 Then
                    If TypeOf TableMod Is HtmlTable Then CType(Me.TableMod, HtmlTable).Height = ModuleConfiguration.ModuleHeight
                    If TypeOf TableMod Is HtmlTableCell Then CType(Me.TableMod, HtmlTableCell).Height = ModuleConfiguration.ModuleHeight
                End If
            End If
            '5. Load Desktop Module
            Dim path As String = ""
            ' Tried first: the user's face folder, but only when faces are enabled for both user
            ' and portal and the file exists there, e.g. root "/site/" + "faces/blue/" +
            ' "mods/news.ascx" gives "/site/faces/blue/mods/news.ascx".
            If _portalSettings.CurrentUser.Face.Enable And _portalSettings.IsFacable AndAlso _portalSettings.ValidateFile(Me.Context.Items("System.CurrentRoot") & _portalSettings.CurrentUser.Face.FilePath & ModuleConfiguration.DesktopSrc) Then
                path = Me.Context.Items("System.CurrentRoot") & _portalSettings.CurrentUser.Face.FilePath & ModuleConfiguration.DesktopSrc
            Else
                ' Fallback order is the active face's folder, then the bare site root; if neither
                ' file exists the path still fails the test below.
                path = Me.Context.Items("System.CurrentRoot") & _portalSettings.ActiveFace.FilePath & ModuleConfiguration.DesktopSrc
                If Not _portalSettings.ValidateFile(path) Then path = Me.Context.Items("System.CurrentRoot") & ModuleConfiguration.DesktopSrc
            End If
            If _portalSettings.ValidateFile(path) Then
                Try
                    ' The resolved path is shown as the module type's tooltip, so an admin can see
                    ' which file was loaded.
                    Me.ModuleType.ToolTip = path
                    Dim objModule As PortalModuleControl = CType(Page.LoadControl(path), PortalModuleControl)
                    objModule.RootModule = Me.RootModule
                    ' The child receives the same root module, portal settings and configuration
                    ' as this frame.
                    objModule.PrepModule(_portalSettings, ModuleConfiguration)
                    ' Applied after PrepModule so it overrides whatever visibility the child set
                    ' up for any user whose ViewModules is 0 or more.
                    If _portalSettings.CurrentUser.ViewModules > -1 Then objModule.ModuleConfiguration.ModuleVisible = True
                    If Not BodyMod Is Nothing Then BodyMod.Controls.Add(objModule)
                Catch ex As Exception
                    ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
                    ExceptionManager.Publish(New Exception("Module Path: " & path))
                    If (Not Me.Parent Is Nothing) And UserProfile.IsInRole("SYS") Then
                        Dim message As New MessageControl
                        message.MessageType = TypMessages.Failure
                        message.TextMessage = "Control failed: " & path & "<br><strong>Error: " & ex.Message & "</strong>"
                        Dim errormessage As String = Core.Support.Utilities.ReturnErrorMessage(ex)
                        ' ReturnErrorMessage may return an empty string, in which case no "Best
                        ' Guess" line is added.
                        If errormessage.Length > 0 Then message.TextMessage &= "<br>Best Guess: " & errormessage
                        If Not BodyMod Is Nothing Then BodyMod.Controls.Add(message)
                    End If
                End Try
            ElseIf (ModuleConfiguration.DesktopSrc.Length = 0 And ModuleConfiguration.ModuleDefID <= 0) Then
                'Check if this is in StartMode
                If _portalSettings.CurrentUser.StateModule = 1 Then
                    If Not BodyMod Is Nothing Then BodyMod.Visible = True
                Else
                    If Not TableMod Is Nothing Then TableMod.Visible = False
                    If Not BodyMod Is Nothing Then BodyMod.Visible = False
                End If
            Else
                If (Not Me.Parent Is Nothing) And UserProfile.IsInRole("SYS") Then
                    Dim message As New MessageControl
                    message.MessageType = TypMessages.Failure
                    message.TextMessage = "Control failed: " & ModuleConfiguration.DesktopSrc & "<br><strong>Error: Missing page module source file</strong> - listed in IDElement:" & _portalSettings.ActiveElement.ElementID
                    If Not BodyMod Is Nothing Then BodyMod.Controls.Add(message)
                End If
            End If
        Catch objException As Exception
            ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Me.Context))
        End Try
    End Sub

    ''' <summary>
    ''' Does not delete the module: it records the operation and flips its release flag to 0, which
    ''' hides it from normal views.
    ''' </summary>
    Private Sub DelMod_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles DelMod.Click
        Try
            ' The ID comes from CommandArgument, set during Page_Load, which runs before this
            ' click handler; a missing, non-numeric or non-positive value does nothing.
            If IsNumeric(DelMod.CommandArgument) AndAlso CInt(DelMod.CommandArgument) > 0 Then
                _portalSettings.RecordOperation(Core.Support.OperationFunction.Flip, "Module set to not released", IDModules)
                Dim objModules As New ModulesDB(CType(Me.Context.Items("connectionString"), String))
                objModules.FlipModulesRelease(CType(DelMod.CommandArgument, Integer), 0)
                ' Cached configuration for the current element is dropped so the reload reflects
                ' the change; a start element also drops the cache under "Config:0".
                objPageUtils.RemoveCache("Config:" & PortalSettings.ActiveElement.ElementID.ToString)
                If PortalSettings.ActiveElement.IsStart Then
                    objPageUtils.RemoveCache("Config:0")
                End If
                ' Redirecting to the same URL rebuilds the page without the module and avoids a
                ' repeated postback.
                Me.Response.Redirect(Me.Request.RawUrl)
            End If
        Catch objException As Exception
            ' Response.Redirect ends the request with a ThreadAbortException; that one is expected
            ' and not published.
            If Not objException.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Me.Context))
        End Try
    End Sub

    Private Sub Page_Refresh() Handles MyBase.Refresh

    End Sub

End Class

End Namespace
