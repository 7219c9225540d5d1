' Shows the review history of one portal element to users in the REV or SYS role, and lets them
' record a status change with notes. Page_Init gets shared helper objects from the portal settings
' and binds the control fields to the controls inside the reviewer tab. On the first request,
' Page_Load reads the element ID and loads the view. LoadReview filters the reviewer rows and
' pages them eight at a time into the history repeater, and HistoryRepeater_ItemDataBound formats
' each row. The element ID and the paging state live in ViewState, so the pager, filter, refresh
' and save handlers can all rebuild the view through LoadReview on later postbacks.
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Support
Imports beldaVan.Core.Support
Imports System.Web.Mail
Imports beldaVan
Imports BrivaVan.Data
Imports PriteLix.Support.DBConvertNulls
Imports System.Web.UI
Imports Infragistics.WebUI.UltraWebChart
Imports Infragistics.WebUI.UltraWebGrid
Imports Infragistics.WebUI.Shared
Imports Infragistics.WebUI.UltraWebNavigator
Imports Infragistics.Shared
Imports Infragistics.WebUI.UltraWebTab

Namespace BrivaVan.EditMods
    Public Class EditReview
        Inherits System.Web.UI.Page
        ''' <summary>
        ''' LoadReview fills this with a TITLE element that names the reviewed element ID.
        ''' </summary>
        Public PageDefs As String = ""
        Dim objUtils As PriteLix.Support.DBConvertNulls
        Dim objControlUtils As beldaVan.Support.DropDowns
        Dim objHub As Hub
        Dim objPageUtils As beldaVan.Support.Utilities
        ''' <summary>
        ''' The portal settings are taken from the current request's context items when the page
        ''' object is built, so the host must place them there before the page is created.
        ''' </summary>
        Private _portalSettings As beldaVan.Settings.PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), beldaVan.Settings.PortalSettings)
        Private _IsLoaded As Boolean = False
        ''' <summary>
        ''' The ID of the element under review. It is kept in ViewState under a key prefixed with
        ''' the page's UniqueID, so it survives postbacks. If nothing was stored, CType turns the
        ''' missing entry into 0.
        ''' </summary>
        Public Property IDElements() As Integer
            Get
                Return CType(ViewState(UniqueID & "_IDElements"), Integer)
            End Get
            Set(ByVal Value As Integer)
                ViewState(UniqueID & "_IDElements") = Value
            End Set
        End Property

        ''' <summary>
        ''' The zero-based page of history now shown. It reads 0 until a pager or filter handler
        ''' stores a value, so the first load shows the first page.
        ''' </summary>
        Property pageIndex() As Integer
            Get
                Return CType(ViewState(UniqueID & "_pageIndex"), Integer)
            End Get
            Set(ByVal Value As Integer)
                ViewState(UniqueID & "_pageIndex") = Value
            End Set
        End Property
        ''' <summary>
        ''' LoadReview stores the page count here so that PagerButtonClick can clamp "next" and jump
        ''' to "last" without reloading the data.
        ''' </summary>
        Property pageCount() As Integer
            Get
                Return CType(ViewState(UniqueID & "_pageCount"), Integer)
            End Get
            Set(ByVal Value As Integer)
                ViewState(UniqueID & "_pageCount") = Value
            End Set
        End Property


#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents ModulesID As System.Web.UI.WebControls.DropDownList
        Protected WithEvents ElStatus As System.Web.UI.WebControls.DropDownList
        Protected WithEvents enumList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents rowNoHistory As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents EditorNotes As System.Web.UI.WebControls.TextBox
        Protected WithEvents refreshScreen As System.Web.UI.WebControls.Button

        Protected WithEvents buttonEditSet As System.Web.UI.WebControls.Button
        Protected WithEvents HistoryRepeater As System.Web.UI.WebControls.Repeater
        Protected WithEvents modIcon As System.Web.UI.WebControls.Image
        Protected WithEvents tabReviewer As Infragistics.WebUI.UltraWebTab.UltraWebTab
        Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
        Protected WithEvents sysCSS As System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents pdCSS As System.Web.UI.HtmlControls.HtmlGenericControl
        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        ''' <summary>
        ''' SetObjects runs here, before Load, so the helper objects and the tab's controls are
        ''' ready for Page_Load and for the postback event handlers.
        ''' </summary>
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            '//-- init objects
            SetObjects()

        End Sub
#End Region
        '*- FUNCTION SetObjects ----------------------------------------------------*
        '* Title:        SetObjects
        '* Objective:    setup classes in order to have no nothing expression for each of
        Private Sub SetObjects()

            ' Each helper is first looked up in the portal settings under a fixed key. Only if
            ' that lookup fails is a new instance built from the request's connection string and
            ' stored, so later requests can reuse the stored instance.
            Try
                ' The flag makes a repeated call do nothing, so the helpers and control bindings
                ' are set up only once for each page instance.
                If Not _IsLoaded Then

                    _IsLoaded = True

                    If Not _portalSettings.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then _
                       objControlUtils = _
                       _portalSettings.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Context.Request), 0)

                    If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then _
                        objPageUtils = _
                        _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Context.Request, Context.Application, Context.Server), 0)

                    If Not _portalSettings.ReadObject("System.Hub", GetType(Hub), objHub, 0) Then _
                      objHub = _
                      _portalSettings.SetObject("System.Hub", New Hub(Context.Items("connectionString")), 0)


                    ' The tab must be bound after the helpers exist, because SetModuleTab calls
                    ' objPageUtils first.
                    SetModuleTab()
                End If

            Catch ex As Exception
                ' Errors are published rather than thrown. If setup fails, the helper fields may
                ' stay Nothing and later calls that use them will fail.
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' On a postback, only the script and the icon are set here, and the event handlers rebuild
        ''' the view.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' The check stops the toggle script from being registered twice. The repeater's note
            ' links call the flipBarnote function with the panel and link IDs.
            If Not Me.Page.IsStartupScriptRegistered("flipBarScript") Then Me.Page.RegisterStartupScript("flipBarScript", objPageUtils.Scripts.flipBar("note", "user/more.gif", "user/less.gif"))
            modIcon.ImageUrl = objPageUtils.BuildImagePath("manager/reviewicon.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")

            If Not Page.IsPostBack Then

                ' The ID is read only on the first request and then kept in ViewState. A missing
                ' or non-numeric ID leaves IDElements at 0, and 0 is then loaded.
                If Not Request("ID") Is Nothing AndAlso IsNumeric(Request("ID")) Then
                    IDElements = CInt(Request("ID"))
                End If
                LoadReview(IDElements)
                SetPageDirectives()
            End If
        End Sub
        '*- FUNCTION SetPageDirectives --------------------------------------------*
        '* Title:         SetPageDirectives
        '* Objective:     setup page directives like css and others.
        Private Function SetPageDirectives() As Boolean
            ' Picks one stylesheet for pdCSS in this order: the user's own skin, the active skin,
            ' the active element's skin, and finally portal.css. The Try returns True only when it
            ' finishes. After a published exception the function ends with its default value,
            ' False.
            Try
                If Not pdCSS Is Nothing Then

                    ' The user's skin is used only if it is enabled, the page allows skins, and
                    ' the skin's CSS link builds to a non-empty string.
                    If _portalSettings.CurrentUser.Skin.Enable And Not _portalSettings.IsSkinable = False AndAlso _
                        objPageUtils.BuildLink(_portalSettings.CurrentUser.Skin.CSSPath, "", True, True, False, False).Length > _
                        0 Then
                        If _portalSettings.CurrentUser.Skin.Enable And Not _portalSettings.IsSkinable = False And _
                            _portalSettings.CurrentUser.Skin.IDSkins > 0 Then
                            ' A positive skin ID is also saved as the portal's current skin ID.
                            _portalSettings.SkinsID = _portalSettings.CurrentUser.Skin.IDSkins
                        End If
                        pdCSS.Attributes("HREF") = _
                            objPageUtils.BuildLink(_portalSettings.CurrentUser.Skin.CSSPath, "", True, True, False, False)
                    Else
                        ' The root from the context items is joined to the skin's CSS path. Each
                        ' candidate file must pass ValidateFile before it is used.
                        If Not _portalSettings.ValidateFile(Context.Items("System.CurrentRoot") & _
                            _portalSettings.ActiveSkin.CSSPath) Then
                            If Not _
                                _portalSettings.ValidateFile(Context.Items("System.CurrentRoot") & _
                                _portalSettings.ActiveElement.ActiveSkin.CSSPath) Then
                                pdCSS.Attributes("HREF") = objPageUtils.BuildLink("portal.css", "", True, False, False, False)
                            Else
                                ' Joining the root and the path can produce a doubled slash, so
                                ' "//" is collapsed to "/". For example, "/site/" joined with
                                ' "/skins/a.css" becomes "/site/skins/a.css".
                                pdCSS.Attributes("HREF") = _
                                    CStr(Context.Items("System.CurrentRoot") & _
                                    _portalSettings.ActiveElement.ActiveSkin.CSSPath).Replace("//", "/")
                            End If
                        Else
                            pdCSS.Attributes("HREF") = _
                                CStr(Context.Items("System.CurrentRoot") & _portalSettings.ActiveSkin.CSSPath).Replace _
                                    ("//", "/")
                        End If
                    End If

                    pdCSS.Attributes("TYPE") = "text/css"
                    pdCSS.Attributes("REL") = "stylesheet"
                End If

                ' The system stylesheet is always linked, separately from the skin stylesheet
                ' chosen above.
                If Not sysCSS Is Nothing Then
                    sysCSS.Attributes("TYPE") = "text/css"
                    sysCSS.Attributes("REL") = "stylesheet"
                    sysCSS.Attributes("HREF") = objPageUtils.BuildLink("system.css", "", True, False, False, False)
                End If
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Function

        '*- SUB SetModuleTab -------------------------------------------------------*
        Private Sub SetModuleTab()
            ' The tab's child controls are not reached directly through the declared fields, so
            ' each field is reassigned from FindControl. Because the fields are WithEvents, these
            ' assignments also attach the Handles-based handlers. This must happen in Init, before
            ' postback events are raised.
            objPageUtils.SetInfragistics(tabReviewer, "")
            ElStatus = CType(tabReviewer.FindControl("ElStatus"), DropDownList)
            enumList = CType(tabReviewer.FindControl("enumList"), DropDownList)
            filterbutton = CType(tabReviewer.FindControl("filterbutton"), LinkButton)
            Firstbutton = CType(tabReviewer.FindControl("Firstbutton"), LinkButton)
            Prevbutton = CType(tabReviewer.FindControl("Prevbutton"), LinkButton)
            Nextbutton = CType(tabReviewer.FindControl("Nextbutton"), LinkButton)
            Lastbutton = CType(tabReviewer.FindControl("Lastbutton"), LinkButton)
            rowNoHistory = CType(tabReviewer.FindControl("rowNoHistory"), System.Web.UI.HtmlControls.HtmlTableRow)
            PageOptions = CType(tabReviewer.FindControl("PageOptions"), System.Web.UI.HtmlControls.HtmlTable)

            EditorNotes = CType(tabReviewer.FindControl("EditorNotes"), TextBox)
            buttonEditSet = CType(tabReviewer.FindControl("buttonEditSet"), Button)
            HistoryRepeater = CType(tabReviewer.FindControl("HistoryRepeater"), Repeater)
            ModulesID = CType(tabReviewer.FindControl("ModulesID"), DropDownList)
        End Sub

        ''' <summary>
        ''' Rebuilds the whole view for one element. The pager, filter, refresh and save handlers
        ''' all call it after they change state. It keeps the current dropdown selections and reads
        ''' pageIndex from ViewState.
        ''' </summary>
        Private Sub LoadReview(ByVal TheID As Integer)
            Try
                ' The ID is placed inside the title text. The padding spaces are part of the
                ' string.
                PageDefs = _
                    "<TITLE>Reviewer's Control Panel: " & TheID & _
                    "                                    </TITLE>"

                ' Both dropdowns are rebuilt with their current selection passed back in. An
                ' unreadable selection falls back to -2 for the operation type, shown as "All
                ' Types", and to -1 for the module.
                beldaVan.Core.Support.DropDowns.ReviewOpDropdown(enumList, beldaVan.Settings.PortalSettings.ReturnInt(enumList, -2), "All Types")
                objControlUtils.ModulePageDropdown(ModulesID, TheID, beldaVan.Settings.PortalSettings.ReturnInt(ModulesID.SelectedValue, -1), -1, "No Modules", "Not Applicable")

                ' Only the REV or SYS role sees the history and the edit controls. Every other
                ' user gets the denied branch below.
                If beldaVan.Security.UserProfile.IsInRole("REV") Or beldaVan.Security.UserProfile.IsInRole("SYS") Then
                    Dim MyDataGrid As New PagedDataSource
                    Dim ds As DataSet = objHub.Reviewer.GetReviewerDS(TheID)
                    ' A DataView over the first table of the reviewer data set allows filtering
                    ' without querying the data again.
                    Dim dv As DataView = New DataView(ds.Tables(0))

                    ' The value -2 is the "All Types" default and applies no filter. Any other
                    ' value filters on the operation column. For example, a selection of 3 gives
                    ' the filter "operation=3".
                    If beldaVan.Settings.PortalSettings.ReturnInt(enumList, -2) <> -2 Then
                        dv.RowFilter = "operation=" & beldaVan.Settings.PortalSettings.ReturnInt(enumList, -2)
                    End If

                    MyDataGrid.DataSource = dv
                    MyDataGrid.AllowPaging = True
                    ' With eight rows to a page, 20 matching rows give a PageCount of 3, so pages
                    ' 0, 1 and 2.
                    MyDataGrid.PageSize = 8
                    MyDataGrid.CurrentPageIndex = pageIndex

                    ' First and Prev appear only when the current page is not page 0.
                    If MyDataGrid.CurrentPageIndex <> 0 Then
                        Firstbutton.Visible = True
                        Prevbutton.Visible = True
                    Else
                        Firstbutton.Visible = False
                        Prevbutton.Visible = False
                    End If

                    ' Next and Last are hidden only when the current page is the last one. With
                    ' PageCount 3 they are hidden on page 2.
                    If MyDataGrid.CurrentPageIndex <> MyDataGrid.PageCount - 1 Then
                        Nextbutton.Visible = True
                        Lastbutton.Visible = True
                    Else
                        Nextbutton.Visible = False
                        Lastbutton.Visible = False
                    End If

                    PageOptions.Visible = True

                    ' The count is taken after filtering. If no rows match, the "no history" row
                    ' is shown in place of the repeater.
                    If dv.Count > 0 Then
                        rowNoHistory.Visible = False
                        HistoryRepeater.DataSource = MyDataGrid
                        HistoryRepeater.DataBind()
                        HistoryRepeater.Visible = True
                    Else
                        rowNoHistory.Visible = True
                        HistoryRepeater.Visible = False
                    End If

                    pageCount = MyDataGrid.PageCount

                    ' buttonEditSet_Click calls this method first and then replaces this message
                    ' with its own result.
                    theMessage2.setMessage("module edit-mode enabled.", beldaVan.TypMessages.Information)

                    ' The notes box is emptied on every load, so a saved note is not submitted a
                    ' second time.
                    EditorNotes.Text = ""
                    beldaVan.Core.Support.DropDowns.ReviewStatusDropdown(ElStatus, beldaVan.Settings.PortalSettings.ReturnInt(ElStatus, -2), "No status change")

                Else
                    ' The denied view hides all pager buttons and then hides the whole tab.
                    PageOptions.Visible = True
                    Firstbutton.Visible = False
                    Prevbutton.Visible = False
                    Nextbutton.Visible = False
                    Lastbutton.Visible = False
                    rowNoHistory.Visible = True
                    HistoryRepeater.Visible = True

                    theMessage2.setMessage("Access denied to the module for editing.", beldaVan.TypMessages.Error)
                    tabReviewer.Visible = False

                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try

        End Sub
        ''' <summary>
        ''' All four pager buttons share this handler, and each button's CommandArgument chooses the
        ''' action. "next" and "prev" move by one page but stay within 0 to pageCount-1. "last"
        ''' jumps to pageCount-1, and any other argument returns to page 0. For example, with
        ''' pageCount 3 and pageIndex 2, "next" leaves the index at 2.
        ''' </summary>
        Public Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
            ' The sender is late-bound, so CommandArgument is resolved at run time.
            Dim arg As String = sender.CommandArgument
            Select Case arg
                Case "next" : If (pageIndex < pageCount - 1) Then pageIndex += 1
                Case "prev" : If (pageIndex > 0) Then pageIndex -= 1
                Case "last" : pageIndex = pageCount - 1
                Case Else : pageIndex = 0
            End Select
            LoadReview(IDElements)

        End Sub
        'HISTORY REPEATER----------------------------------------------------

        Private Sub HistoryRepeater_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles HistoryRepeater.ItemDataBound
            Try
                ' Only data rows are formatted. Header, footer and separator items pass through
                ' unchanged.
                If e.Item.ItemType = ListItemType.Item _
                   Or e.Item.ItemType = ListItemType.AlternatingItem Then

                    ' The label with ID "eDate" receives the created date, and the label with ID
                    ' "eOperation" receives the printed operation type.
                    Dim MyOperation As Label = CType(e.Item.FindControl("eDate"), Label)
                    Dim MyDate As Label = CType(e.Item.FindControl("eOperation"), Label)
                    Dim MyUser As HyperLink = CType(e.Item.FindControl("eUser"), HyperLink)
                    Dim MyModule As Label = CType(e.Item.FindControl("eModule"), Label)

                    Dim MyMessageLink As HyperLink = CType(e.Item.FindControl("linkMessage"), HyperLink)
                    Dim MyMessagePanel As HtmlTable = CType(e.Item.FindControl("tblMessage"), HtmlTable)
                    Dim MyMessage As Label = CType(e.Item.FindControl("eMessage"), Label)

                    Dim MyRowRepeater As System.Web.UI.HtmlControls.HtmlTableRow = _
                            CType(e.Item.FindControl("rowRepeater"), System.Web.UI.HtmlControls.HtmlTableRow)
                    Dim MyRowMessage As System.Web.UI.HtmlControls.HtmlTableRow = _
                            CType(e.Item.FindControl("rowMessage"), System.Web.UI.HtmlControls.HtmlTableRow)

                    ' Each control found is checked for Nothing, so a template without that
                    ' control is simply skipped. The row's class switches on hover.
                    If Not MyRowRepeater Is Nothing Then
                        MyRowRepeater.Attributes.Add("onmouseover", "this.className='SelectColor'")
                        MyRowRepeater.Attributes.Add("onmouseout", "this.className='tableBody1'")
                    End If

                    If Not MyOperation Is Nothing Then MyOperation.Text = DataBinder.Eval(e.Item.DataItem, "CreatedDate")
                    If Not MyDate Is Nothing Then MyDate.Text = beldaVan.Core.Support.DropDowns.ReviewOpPrint(DataBinder.Eval(e.Item.DataItem, "Operation"))

                    ' A ModulesID of -1 marks a review that belongs to no module, and it is shown
                    ' as "n/a". Otherwise the module's friendly name is formatted into the label
                    ' with 20 as a length argument.
                    If DataBinder.Eval(e.Item.DataItem, "ModulesID") = -1 Then
                        If Not MyModule Is Nothing Then MyModule.Text = "n/a"
                    Else
                        If Not MyModule Is Nothing Then beldaVan.Core.Support.Utilities.FormatLabel(DataBinder.Eval(e.Item.DataItem, "FriendlyName"), MyModule, 20, "", True)
                    End If

                    If Not MyUser Is Nothing Then
                        ' The user name becomes a link to the "User" section only when the context
                        ' item "User.Info" is set. Otherwise the link has no target, and its
                        ' tooltip says why.
                        If Not Context.Items("User.Info") = "" Then
                            MyUser.ToolTip = "Click to view the user details"
                            MyUser.NavigateUrl = _portalSettings.SectionTypes.Section("User").PrintLink(DataBinder.Eval(e.Item.DataItem, "UsersID"), -1, -1, False)
                        Else
                            MyUser.ToolTip = "The 'User.Info' id is not set."
                            MyUser.NavigateUrl = ""
                        End If
                        ' The full name and the notes are HTML-encoded before display, because
                        ' they come from stored data.
                        MyUser.Text = Server.HtmlEncode(Convert.ToString(DataBinder.Eval(e.Item.DataItem, "FullName")))
                    End If

                    'test per il messaggio
                    If DataBinder.Eval(e.Item.DataItem, "Notes") <> "" Then

                        ' The note panel is hidden with a display:none style rather than with
                        ' Visible=False. This way it is still rendered, and the client script can
                        ' toggle it with the more/less images.
                        If Not MyMessageLink Is Nothing Then MyMessageLink.NavigateUrl = "javascript:flipBarnote('" & MyMessagePanel.ClientID & "','" & MyMessageLink.ClientID & "');"
                        If Not MyMessagePanel Is Nothing Then MyMessagePanel.Attributes.Add("style", "display:none;")
                        If Not MyMessageLink Is Nothing Then MyMessageLink.ImageUrl = objPageUtils.BuildImagePath("user/more.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
                        If Not MyMessage Is Nothing Then MyMessage.Text = Server.HtmlEncode(Convert.ToString(DataBinder.Eval(e.Item.DataItem, "Notes")))
                        If Not MyRowMessage Is Nothing Then MyRowMessage.Visible = True
                    Else
                        ' With no notes, the panel and its row are not rendered at all, and the
                        ' link is disabled and shows the "none" image.
                        If Not MyMessagePanel Is Nothing Then MyMessagePanel.Visible = False
                        If Not MyRowMessage Is Nothing Then MyRowMessage.Visible = False
                        If Not MyMessageLink Is Nothing Then MyMessageLink.ImageUrl = objPageUtils.BuildImagePath("user/none.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
                        If Not MyMessageLink Is Nothing Then MyMessageLink.Enabled = False
                    End If

                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub


        Private Sub buttonEditSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonEditSet.Click
            ' Users without either role get the access denied view and nothing is recorded.
            If Not (beldaVan.Security.UserProfile.IsInRole("REV") Or beldaVan.Security.UserProfile.IsInRole("SYS")) Then
                LoadReview(IDElements)
                Exit Sub
            End If
            ' Records one review entry: the current time, the element, the current user, the
            ' chosen status (0 if unreadable), the notes text, and the chosen module (-1 if
            ' unreadable). The -1 and 1 in between are passed as they stand. The method returns
            ' whether the entry was stored.
            Dim recorded As Boolean = objHub.Reviewer.AddReviewer(Now, IDElements, _portalSettings.CurrentUser.UserID, -1, beldaVan.Settings.PortalSettings.ReturnInt(ElStatus, 0), EditorNotes.Text, 1, beldaVan.Settings.PortalSettings.ReturnInt(ModulesID.SelectedValue, -1))
            ' The view is reloaded before the message is set. This shows the new entry and clears
            ' the notes, and it lets the result message below replace the one that LoadReview
            ' sets.
            LoadReview(IDElements)
            If recorded Then
                theMessage2.MessageType = beldaVan.TypMessages.Success
                theMessage2.TextMessage = "Status set and notes recorded."
            Else
                theMessage2.MessageType = beldaVan.TypMessages.Error
                theMessage2.TextMessage = "Error recording notes."
            End If
        End Sub

        ''' <summary>
        ''' Reloads the view with the current page index and the current filter unchanged.
        ''' </summary>
        Private Sub refreshScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles refreshScreen.Click
            LoadReview(IDElements)
        End Sub

        ''' <summary>
        ''' The page index returns to 0 because a new filter can match fewer pages than the page
        ''' that was shown.
        ''' </summary>
        Private Sub filterbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles filterbutton.Click
            pageIndex = 0
            LoadReview(IDElements)
        End Sub
    End Class
End Namespace
