' Sets up the toolbar edit page. At Init it makes sure three helper objects (dropdown support,
' page utilities and the hub) are available from the portal module's object store. At Load it
' binds fields to the controls nested in tabList, tabTool and tabItem. On a first request it reads
' the query string and calls GetProperty; on a postback it configures the two section selectors
' instead. It then passes the selected item and sub item to reSetBar, or hides both tab levels
' when no item is chosen. Load depends on Init having run, because every tab-setup routine and the
' help-script logic go through objPageUtils.
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI.WebControls
Imports beldaVan.Support
Imports beldaVan.Core.Support


Imports Infragistics.WebUI.UltraWebNavigator
Imports Infragistics.WebUI.UltraWebTab
Imports Infragistics.WebUI.WebSchedule


Namespace BrivaVan.EditMods
Partial Public Class EditToolbar
    Inherits beldaVan.PortalModuleControl


#Region " Web Form Designer Generated Code "

    ''' <summary>
    ''' Runs before Page_Load, so the three helper fields are ready when Load first uses them. Each
    ''' block follows one pattern: look the object up under a fixed key. Only when that lookup
    ''' converts to False is a fresh instance built from the connection string held in Context.Items
    ''' and handed to SetObject, whose return value is cast back and kept in the field.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        ' CType throws InvalidCastException if SetObject hands back an object of another type. A
        ' Nothing result passes through and leaves the field Nothing.
        If Not CBool(Me.portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), Me.objControlUtils, 0)) Then
            Me.objControlUtils = CType(Me.portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CStr(Me.Context.Items("connectionString")), Me.Context, Me.Request), 0), beldaVan.Support.DropDowns)
        End If

        ' Must be in place before Page_Load, which calls SetInfragistics, ReturnHelpEditLink and
        ' Scripts on this object.
        If Not CBool(Me.portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), Me.objPageUtils, 0)) Then
            Me.objPageUtils = CType(Me.portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CStr(Me.Context.Items("connectionString")), Me.Context, Me.Request, Me.Application, Me.Server), 0), beldaVan.Support.Utilities)
        End If

        ' The Hub is built from the connection string alone, without the request objects the other
        ' two receive.
        If Not CBool(Me.portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), Me.objHub, 0)) Then
            Me.objHub = CType(Me.portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(CStr(Me.Context.Items("connectionString"))), 0), BrivaVan.Data.Hub)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Resolves the list-tab controls by ID from inside tabList, after SetInfragistics has been
    ''' applied to the tab, so each field points at the instance nested in that tab. FindControl
    ''' yields Nothing for an unknown ID and CType passes that through, so a renamed control only
    ''' surfaces later as a NullReferenceException. A control of the wrong type throws
    ''' InvalidCastException right here.
    ''' </summary>
    Private Sub SetListTab()
        Me.objPageUtils.SetInfragistics(Me.tabList, "")
        tbPortalID = CType(tabList.FindControl("tbPortalID"), DropDownList)
        mbTitle = CType(tabList.FindControl("mbTitle"), TextBox)
        tbRelease = CType(tabList.FindControl("tbRelease"), DropDownList)
        tbAppendVars = CType(tabList.FindControl("tbAppendVars"), TextBox)
        mbAlignment = CType(tabList.FindControl("mbAlignment"), DropDownList)
        mbCauseValidation = CType(tabList.FindControl("mbCauseValidation"), CheckBox)
        mbCss = CType(tabList.FindControl("mbCss"), beldaVan.Support.CssControl)
        mbFloatingAlignment = CType(tabList.FindControl("mbFloatingAlignment"), DropDownList)
        mbFloatingOffsetX = CType(tabList.FindControl("mbFloatingOffsetX"), TextBox)
        mbFloatingOffsetY = CType(tabList.FindControl("mbFloatingOffsetY"), TextBox)
        mbHeight = CType(tabList.FindControl("mbHeight"), TextBox)
        mbWidth = CType(tabList.FindControl("mbWidth"), TextBox)
        mbHideSelectElements = CType(tabList.FindControl("mbHideSelectElements"), CheckBox)
        mbHighlightExpandPath = CType(tabList.FindControl("mbHighlightExpandPath"), CheckBox)
        mbHighlightSelectedPath = CType(tabList.FindControl("mbHighlightSelectedPath"), CheckBox)
        mbIsContextMenu = CType(tabList.FindControl("mbIsContextMenu"), CheckBox)
        mbIsMovable = CType(tabList.FindControl("mbIsMovable"), CheckBox)
        mbMenuData = CType(tabList.FindControl("mbMenuData"), TextBox)
        mbMenuStyle = CType(tabList.FindControl("mbMenuStyle"), DropDownList)
        mbOffsetX = CType(tabList.FindControl("mbOffsetX"), TextBox)
        mbOffsetY = CType(tabList.FindControl("mbOffsetY"), TextBox)
        mbShadowColor = CType(tabList.FindControl("mbShadowColor"), beldaVan.Support.ColorControl)
        mbShadowEnabled = CType(tabList.FindControl("mbShadowEnabled"), CheckBox)
        mbShadowOffset = CType(tabList.FindControl("mbShadowOffset"), TextBox)

        mbDefaultISelectedCssDown = CType(tabList.FindControl("mbDefaultISelectedCssDown"), beldaVan.Support.CssControl)
        mbDefaultISelectedCssOver = CType(tabList.FindControl("mbDefaultISelectedCssOver"), beldaVan.Support.CssControl)

        mbDefaultGroupCss = CType(tabList.FindControl("mbDefaultGroupCss"), beldaVan.Support.CssControl)
        mbDefaultGroupSelectedCss = CType(tabList.FindControl("mbDefaultGroupSelectedCss"), beldaVan.Support.CssControl)
        mbDefaultItemCss = CType(tabList.FindControl("mbDefaultItemCss"), beldaVan.Support.CssControl)
        mbDefaultItemCssDown = CType(tabList.FindControl("mbDefaultItemCssDown"), beldaVan.Support.CssControl)
        mbDefaultItemCssOver = CType(tabList.FindControl("mbDefaultItemCssOver"), beldaVan.Support.CssControl)

        mbDefaultISelectCss = CType(tabList.FindControl("mbDefaultISelectCss"), beldaVan.Support.CssControl)
        mbDefaultISelectCssDown = CType(tabList.FindControl("mbDefaultISelectCssDown"), beldaVan.Support.CssControl)
        mbDefaultISelectCssOver = CType(tabList.FindControl("mbDefaultISelectCssOver"), beldaVan.Support.CssControl)
        mbDefaultItemSpacing = CType(tabList.FindControl("mbDefaultItemSpacing"), TextBox)
        mbDefaultTarget = CType(tabList.FindControl("mbDefaultTarget"), TextBox)

    End Sub

    ''' <summary>
    ''' Same lookup pattern for tabTool. Page_Load calls this on every request, first load and
    ''' postback alike, so these fields are only valid after it has run.
    ''' </summary>
    Private Sub SetToolTab()
        Me.objPageUtils.SetInfragistics(Me.tabTool, "")

        miiName = CType(tabTool.FindControl("miiName"), TextBox)
        miHTML = CType(tabTool.FindControl("miHTML"), beldaVan.Support.EditorControl)
        setTitle = CType(tabTool.FindControl("setTitle"), Button)
        ' Event wiring added in code is not kept between requests, so it is attached again on each
        ' Load. Because postback events are raised after Load, the Click from a submitted form
        ' still reaches setTitle_Click.
        AddHandler setTitle.Click, AddressOf setTitle_Click
        miTitle = CType(tabTool.FindControl("miTitle"), TextBox)
        miAppendVars = CType(tabTool.FindControl("miAppendVars"), TextBox)
        miSortOrder = CType(tabTool.FindControl("miSortOrder"), Label)
        miRelease = CType(tabTool.FindControl("miRelease"), DropDownList)
        miiTextAlign = CType(tabTool.FindControl("miiTextAlign"), DropDownList)
        miSearchText = CType(tabTool.FindControl("miSearchText"), TextBox)
        miiShortcut = CType(tabTool.FindControl("miiShortcut"), TextBox)
        miShowTitle = CType(tabTool.FindControl("miShowTitle"), CheckBox)
        miShowImage = CType(tabTool.FindControl("miShowImage"), CheckBox)
        miNoWrap = CType(tabTool.FindControl("miNoWrap"), CheckBox)
        miIsDisabled = CType(tabTool.FindControl("miIsDisabled"), CheckBox)
        miRequireLogin = CType(tabTool.FindControl("miRequireLogin"), DropDownList)
        miGroupID = CType(tabTool.FindControl("miGroupID"), TextBox)

        migCss = CType(tabTool.FindControl("migCss"), beldaVan.Support.CssControl)
        migSelectedCss = CType(tabTool.FindControl("migSelectedCss"), beldaVan.Support.CssControl)
        migItemSpacing = CType(tabTool.FindControl("migItemSpacing"), TextBox)
        miSelected = CType(tabTool.FindControl("miSelected"), DropDownList)
        migHeight = CType(tabTool.FindControl("migHeight"), TextBox)
        migWidth = CType(tabTool.FindControl("migWidth"), TextBox)

        miiID = CType(tabTool.FindControl("miiID"), TextBox)
        miiItemType = CType(tabTool.FindControl("miiItemType"), DropDownList)
        miiItemShortcut = CType(tabTool.FindControl("miiItemShortcut"), TextBox)
        miiCss = CType(tabTool.FindControl("miiCss"), beldaVan.Support.CssControl)
        miiCssDown = CType(tabTool.FindControl("miiCssDown"), beldaVan.Support.CssControl)
        miiCssOver = CType(tabTool.FindControl("miiCssOver"), beldaVan.Support.CssControl)
        miiAlt = CType(tabTool.FindControl("miiAlt"), TextBox)
        miiLIconWidth = CType(tabTool.FindControl("miiLIconWidth"), TextBox)
        miiLIconHeight = CType(tabTool.FindControl("miiLIconHeight"), TextBox)
        miiRIconWidth = CType(tabTool.FindControl("miiRIconWidth"), TextBox)
        miiRIconHeight = CType(tabTool.FindControl("miiRIconHeight"), TextBox)
        miiCausesValidation = CType(tabTool.FindControl("miiCausesValidation"), CheckBox)
        miiClientSideOnClick = CType(tabTool.FindControl("miiClientSideOnClick"), TextBox)
        miiHeight = CType(tabTool.FindControl("miiHeight"), TextBox)
        miiWidth = CType(tabTool.FindControl("miiWidth"), TextBox)
        miiSCss = CType(tabTool.FindControl("miiSCss"), beldaVan.Support.CssControl)
        miiSCssDown = CType(tabTool.FindControl("miiSCssDown"), beldaVan.Support.CssControl)
        miiSCssOver = CType(tabTool.FindControl("miiSCssOver"), beldaVan.Support.CssControl)
        miiURLTarget = CType(tabTool.FindControl("miiURLTarget"), TextBox)
        miiImage = CType(tabTool.FindControl("miiImage"), beldaVan.Support.ImageControl)
        miiImageDown = CType(tabTool.FindControl("miiImageDown"), beldaVan.Support.ImageControl)
        miiImageOver = CType(tabTool.FindControl("miiImageOver"), beldaVan.Support.ImageControl)
        miiLIcon = CType(tabTool.FindControl("miiLIcon"), beldaVan.Support.ImageControl)
        miiLIconDown = CType(tabTool.FindControl("miiLIconDown"), beldaVan.Support.ImageControl)
        miiLIconOver = CType(tabTool.FindControl("miiLIconOver"), beldaVan.Support.ImageControl)
        miiRIcon = CType(tabTool.FindControl("miiRIcon"), beldaVan.Support.ImageControl)
        miiRIconDown = CType(tabTool.FindControl("miiRIconDown"), beldaVan.Support.ImageControl)
        miiRIconOver = CType(tabTool.FindControl("miiRIconOver"), beldaVan.Support.ImageControl)
        miiSImage = CType(tabTool.FindControl("miiSImage"), beldaVan.Support.ImageControl)
        miiSImageDown = CType(tabTool.FindControl("miiSImageDown"), beldaVan.Support.ImageControl)
        miiSImageOver = CType(tabTool.FindControl("miiSImageOver"), beldaVan.Support.ImageControl)
        miiSLIcon = CType(tabTool.FindControl("miiSLIcon"), beldaVan.Support.ImageControl)
        miiSLIconDown = CType(tabTool.FindControl("miiSLIconDown"), beldaVan.Support.ImageControl)
        miiSLIconOver = CType(tabTool.FindControl("miiSLIconOver"), beldaVan.Support.ImageControl)
        miiSRIcon = CType(tabTool.FindControl("miiSRIcon"), beldaVan.Support.ImageControl)
        miiSRIconDown = CType(tabTool.FindControl("miiSRIconDown"), beldaVan.Support.ImageControl)
        miiSRIconOver = CType(tabTool.FindControl("miiSRIconOver"), beldaVan.Support.ImageControl)

        ' These count settings are resolved next to the roles list and page selector below, all
        ' from the same tab.
        miEnableCount = CType(tabTool.FindControl("miEnableCount"), DropDownList)
        mispCountType = CType(tabTool.FindControl("mispCountType"), TextBox)

        mViewRoles = CType(tabTool.FindControl("mViewRoles"), CheckBoxList)
        miPageType = CType(tabTool.FindControl("miPageType"), beldaVan.Support.PageControl)

        miSelectType = CType(tabTool.FindControl("miSelectType"), beldaVan.Support.SectionControl)
    End Sub

    ''' <summary>
    ''' Mirrors SetToolTab for tabItem. miGroupID and the mig group fields have no counterpart here,
    ''' while msParentNode exists only on this tab, and Checkboxlist1 takes the place of mViewRoles.
    ''' </summary>
    Private Sub SetItemTab()
        Me.objPageUtils.SetInfragistics(Me.tabItem, "")
        msiName = CType(tabItem.FindControl("msiName"), TextBox)
        msHTML = CType(tabItem.FindControl("msHTML"), beldaVan.Support.EditorControl)
        setSubTitle = CType(tabItem.FindControl("setSubTitle"), Button)
        ' Re-attached on every request for the same reason as setTitle, so setSubTitle_Click fires
        ' on postback.
        AddHandler setSubTitle.Click, AddressOf setSubTitle_Click
        msTitle = CType(tabItem.FindControl("msTitle"), TextBox)
        msAppendVars = CType(tabItem.FindControl("msAppendVars"), TextBox)
        msSortOrder = CType(tabItem.FindControl("msSortOrder"), Label)
        msRelease = CType(tabItem.FindControl("msRelease"), DropDownList)
        msiTextAlign = CType(tabItem.FindControl("msiTextAlign"), DropDownList)
        msSearchText = CType(tabItem.FindControl("msSearchText"), TextBox)
        msiShortcut = CType(tabItem.FindControl("msiShortcut"), TextBox)
        msShowTitle = CType(tabItem.FindControl("msShowTitle"), CheckBox)
        msShowImage = CType(tabItem.FindControl("msShowImage"), CheckBox)
        msNoWrap = CType(tabItem.FindControl("msNoWrap"), CheckBox)
        msIsDisabled = CType(tabItem.FindControl("msIsDisabled"), CheckBox)
        msRequireLogin = CType(tabItem.FindControl("msRequireLogin"), DropDownList)
        msSelected = CType(tabItem.FindControl("msSelected"), DropDownList)

        msiID = CType(tabItem.FindControl("msiID"), TextBox)
        msiItemType = CType(tabItem.FindControl("msiItemType"), DropDownList)
        msiItemShortcut = CType(tabItem.FindControl("msiItemShortcut"), TextBox)
        msiCss = CType(tabItem.FindControl("msiCss"), beldaVan.Support.CssControl)
        msiCssDown = CType(tabItem.FindControl("msiCssDown"), beldaVan.Support.CssControl)
        msiCssOver = CType(tabItem.FindControl("msiCssOver"), beldaVan.Support.CssControl)
        msiAlt = CType(tabItem.FindControl("msiAlt"), TextBox)
        msiLIconWidth = CType(tabItem.FindControl("msiLIconWidth"), TextBox)
        msiLIconHeight = CType(tabItem.FindControl("msiLIconHeight"), TextBox)
        msiRIconWidth = CType(tabItem.FindControl("msiRIconWidth"), TextBox)
        msiRIconHeight = CType(tabItem.FindControl("msiRIconHeight"), TextBox)
        msiCausesValidation = CType(tabItem.FindControl("msiCausesValidation"), CheckBox)
        msiClientSideOnClick = CType(tabItem.FindControl("msiClientSideOnClick"), TextBox)
        msiHeight = CType(tabItem.FindControl("msiHeight"), TextBox)
        msiWidth = CType(tabItem.FindControl("msiWidth"), TextBox)

        msiSCss = CType(tabItem.FindControl("msiSCss"), beldaVan.Support.CssControl)
        msiSCssDown = CType(tabItem.FindControl("msiSCssDown"), beldaVan.Support.CssControl)
        msiSCssOver = CType(tabItem.FindControl("msiSCssOver"), beldaVan.Support.CssControl)
        msiURLTarget = CType(tabItem.FindControl("msiURLTarget"), TextBox)
        msiImage = CType(tabItem.FindControl("msiImage"), beldaVan.Support.ImageControl)
        msiImageDown = CType(tabItem.FindControl("msiImageDown"), beldaVan.Support.ImageControl)
        msiImageOver = CType(tabItem.FindControl("msiImageOver"), beldaVan.Support.ImageControl)
        msiLIcon = CType(tabItem.FindControl("msiLIcon"), beldaVan.Support.ImageControl)
        msiLIconDown = CType(tabItem.FindControl("msiLIconDown"), beldaVan.Support.ImageControl)
        msiLIconOver = CType(tabItem.FindControl("msiLIconOver"), beldaVan.Support.ImageControl)
        msiRIcon = CType(tabItem.FindControl("msiRIcon"), beldaVan.Support.ImageControl)
        msiRIconDown = CType(tabItem.FindControl("msiRIconDown"), beldaVan.Support.ImageControl)
        msiRIconOver = CType(tabItem.FindControl("msiRIconOver"), beldaVan.Support.ImageControl)
        msiSImage = CType(tabItem.FindControl("msiSImage"), beldaVan.Support.ImageControl)
        msiSImageDown = CType(tabItem.FindControl("msiSImageDown"), beldaVan.Support.ImageControl)
        msiSImageOver = CType(tabItem.FindControl("msiSImageOver"), beldaVan.Support.ImageControl)
        msiSLIcon = CType(tabItem.FindControl("msiSLIcon"), beldaVan.Support.ImageControl)
        msiSLIconDown = CType(tabItem.FindControl("msiSLIconDown"), beldaVan.Support.ImageControl)
        msiSLIconOver = CType(tabItem.FindControl("msiSLIconOver"), beldaVan.Support.ImageControl)
        msiSRIcon = CType(tabItem.FindControl("msiSRIcon"), beldaVan.Support.ImageControl)
        msiSRIconDown = CType(tabItem.FindControl("msiSRIconDown"), beldaVan.Support.ImageControl)
        msiSRIconOver = CType(tabItem.FindControl("msiSRIconOver"), beldaVan.Support.ImageControl)

        msEnableCount = CType(tabItem.FindControl("msEnableCount"), DropDownList)
        msspCountType = CType(tabItem.FindControl("msspCountType"), TextBox)

        Checkboxlist1 = CType(tabItem.FindControl("Checkboxlist1"), CheckBoxList)
        msPageType = CType(tabItem.FindControl("msPageType"), beldaVan.Support.PageControl)

        msSelectType = CType(tabItem.FindControl("msSelectType"), beldaVan.Support.SectionControl)

        msSelectType = CType(tabItem.FindControl("msSelectType"), beldaVan.Support.SectionControl)
        msParentNode = CType(tabItem.FindControl("msParentNode"), DropDownList)
    End Sub

    ''' <summary>
    ''' Order matters here. The three tab-setup calls come before anything that touches miHTML,
    ''' msHTML or the section selectors, because those fields are assigned only inside them. Each
    ''' delete button gets a browser confirm: when the user cancels, the handler returns false and
    ''' the browser does not submit, so no server-side delete event is raised.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Add Delete Confirmation Messages
        ToolBarDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        ToolItemDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        ToolSubItemDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        SetListTab()
        SetToolTab()
        SetItemTab()

        ' Placed after SetToolTab and SetItemTab; before those calls both editor fields would
        ' still be Nothing.
        miHTML.Maxlength = 4000
        msHTML.Maxlength = 4000

        ' The startup script is registered only when ReturnHelpEditLink(helpImage) returns True.
        ' The key check keeps it from being emitted twice if another control has already
        ' registered it under the same key.
        If objPageUtils.ReturnHelpEditLink(helpImage) Then
            'CONTROL CLIENT SCRIPT
            If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp())
            End If
        End If
        ' Query-string values are read only on the first request. On postbacks itemId and the
        ' module ID label keep what they were given then, and the selectors are reconfigured
        ' instead.
        If Not Page.IsPostBack Then

            If Not Request.Item("itemid") Is Nothing Then
                ' Integer.Parse throws FormatException on a non-numeric value such as "abc". When
                ' the key is absent, itemId keeps its current value.
                Me.itemId = Integer.Parse(Request.Item("itemid"))
            End If
            If Not Request.Item("Mid") Is Nothing Then
                ' Parsing before converting back to text normalises and validates the value. For
                ' example, "007" is stored as "7", while "x7" throws instead of reaching the
                ' label.
                Me.curModuleID.Text = CStr(Integer.Parse(Request.Item("Mid")))
            End If

            ' AndAlso stops SingleItem from being read when ModuleConfiguration is Nothing. In
            ' single-item mode the configuration's ItemID is used and any itemid from the query
            ' string is ignored.
            If Not portalModule.ModuleConfiguration Is Nothing AndAlso portalModule.ModuleConfiguration.SingleItem Then
                Me.GetProperty(Me.portalModule.ModuleConfiguration.ItemID, 0)
            Else
                Me.GetProperty(itemId, 0)
            End If

        Else
            ' Both section selectors get the same connection string and the portal chosen in
            ' PortalList. CInt fails if PortalList has no selection or a non-numeric value, so
            ' PortalList must be populated by the time a postback arrives.
            miSelectType.Connection = CStr(Context.Items("connectionString"))
            miSelectType.PortalID = CInt(PortalList.SelectedValue)
            ' Context.Items("Common.PortalID") is passed through ReturnInt with -1 as its second
            ' argument.
            miSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)

            msSelectType.Connection = CStr(Context.Items("connectionString"))
            msSelectType.PortalID = CInt(PortalList.SelectedValue)
            msSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)

        End If
        Dim localInt As Integer

        ' Runs on every request, after either branch above. AndAlso keeps CInt from running when
        ' nothing is selected, and a value of 0 or below is treated like no selection.
        If Not curToolItem.SelectedItem Is Nothing AndAlso CInt(curToolItem.SelectedValue) > 0 Then

            localInt = 0
            ' With no sub item selected, localInt stays 0. For example, curToolItem value "12" and
            ' no sub item gives reSetBar(12, 0, SelectedItem).
            If Not Me.curToolSubItem.SelectedItem Is Nothing Then
                localInt = CInt(Me.curToolSubItem.SelectedValue)
            End If

            reSetBar(CInt(curToolItem.SelectedValue), localInt, SelectedItem)

            ' With an item chosen, the blank message is hidden and lblNoPreview is shown.
            blankMessage.Visible = False
            lblNoPreview.Visible = True
        Else
            ' With no item chosen, only the blank message is shown and both tab levels are hidden,
            ' so there is nothing to edit.
            blankMessage.Visible = True
            lblNoPreview.Visible = False
            Level1Tabs.Visible = False
            Level2Tabs.Visible = False
        End If

    End Sub

End Class
End Namespace
