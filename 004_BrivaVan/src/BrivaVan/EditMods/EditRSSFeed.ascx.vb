' Runs an admin screen for one portal's RSS feeds: a dropdown and a paged, sortable,
' section-filtered grid list the feeds, and a hidden edit pane adds, updates, deletes or toggles
' the release of a feed. Page_Init fetches or creates the shared dropdown, utility and data hub
' helpers, and Page_Load rebinds the edit fields, then loads data on the first request only. Every
' action handler sets both message panels, shows or hides the edit pane and usually ends with
' LoadData, which refills the dropdown and then calls FeedListings to rebind the grid. The feed
' being edited is kept as text in curRSSID, where "0" or empty means add mode, and the grid's sort
' expression is kept in curSort.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports BrivaVan.Data
Imports beldaVan
Imports beldaVan.Support

Namespace BrivaVan.EditMods
Partial Public Class EditRSSFeed
    Inherits beldaVan.PortalModuleControl

    'if ResultCount is greater than than 1 it displays "FOUND ## RECORDS" instead of "FOUND 1 RECORD"	
    Private ResultCount As Integer
    Private itemId As Integer = 0

    ''' <summary>
    ''' Null-converting helper whose only use here is in EnumGrid_ItemDataBound, where it turns a
    ''' missing title into an empty string.
    ''' </summary>
    Private objUtils As PriteLix.Support.DBConvertNulls
    ''' <summary>
    ''' Instance dropdown builder, used for the portal and language lists; the other dropdowns are
    ''' filled through methods called on the DropDowns type itself.
    ''' </summary>
    Private objControlUtils As DropDowns
    Private objPageUtils As beldaVan.Support.Utilities
    ''' <summary>
    ''' Data hub whose RSS member does every feed read, insert, update, delete and release flip on
    ''' this screen.
    ''' </summary>
    Private objHub As Hub

    ''' <summary>
    ''' Alias for this control seen as its base type, used for ReadObject/SetObject, SectionTypes,
    ''' PortalID and CurrentUser.
    ''' </summary>
    Private portalModule As beldaVan.PortalModuleControl = Me

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Init runs before Load and before any postback handler, so all three helpers exist before
    ''' anything uses them.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        ' Reuses a helper already registered under the key when ReadObject reports success;
        ' otherwise builds one from the connection string in Context.Items, registers it with
        ' SetObject and keeps the returned object.
        If Not portalModule.ReadObject("System.Dropdowns", GetType(DropDowns), Me.objControlUtils, 0) Then
            Me.objControlUtils = CType(portalModule.SetObject("System.Dropdowns", New DropDowns(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Request), 0), DropDowns)
        End If

        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), Me.objPageUtils, 0) Then
            Me.objPageUtils = CType(portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Request, Me.Application, Me.Server), 0), beldaVan.Support.Utilities)
        End If

        ' The hub takes only the connection string, unlike the other two helpers, which also get
        ' the request context.
        If Not portalModule.ReadObject("System.Hub", GetType(Hub), Me.objHub, 0) Then
            Me.objHub = CType(portalModule.SetObject("System.Hub", New Hub(CType(Me.Context.Items("connectionString"), String)), 0), Hub)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The edit fields sit inside tabItem, so after the utilities set the tab up each one is looked
    ''' up again by ID; this must run on every request before any handler reads or writes an r
    ''' field.
    ''' </summary>
    Private Sub SetTab()
        Me.objPageUtils.SetInfragistics(Me.tabItem, "")
        rSyndicateURL = tabItem.FindControl("rSyndicateURL")
        rCopyright = tabItem.FindControl("rCopyright")
        rTTLNumber = tabItem.FindControl("rTTLNumber")
        rSectionType = tabItem.FindControl("rSectionType")
        rFilterResponses = tabItem.FindControl("rFilterResponses")
        rTitle = tabItem.FindControl("rTitle")
        rNumElements = tabItem.FindControl("rNumElements")
        rListType = tabItem.FindControl("rListType")
        rUseGUID = tabItem.FindControl("rUseGUID")
        rDescription = tabItem.FindControl("rDescription")
        rRelease = tabItem.FindControl("rRelease")
        rLanguageID = tabItem.FindControl("rLanguageID")
        rUsers = tabItem.FindControl("rUsers")
        rRssImage = tabItem.FindControl("rRssImage")
        rAltTitle = tabItem.FindControl("rAltTitle")
        rSuggestedFlag = tabItem.FindControl("rSuggestedFlag")
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SetTab comes first because every later step and every postback handler uses the r fields
        ' it assigns.
        SetTab()
        'Add the confirm java script to be executed on the client side
        RSSDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        ' Reapplied on each request, so the description box accepts up to 40000 characters.
        rDescription.Maxlength = 40000

        ' The help script is registered under a fixed key, and only when the help link is set up,
        ' so it is added to the page once.
        If objPageUtils.ReturnHelpEditLink(helpImage) Then
            If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
            End If
        End If

        ' On postbacks nothing is loaded here; each event handler calls LoadData itself after
        ' changing the state it needs.
        If Not Page.IsPostBack Then 'only load data the first time the page loads.
            ' Integer.Parse throws on a non-numeric query value; the ids are kept as text in
            ' hidden labels so they survive later postbacks.
            If Not Request("itemid") Is Nothing Then curRSSID.Text = Integer.Parse(Request("itemid"))
            If Not Request("Mid") Is Nothing Then curModuleID.Text = Integer.Parse(Request("Mid"))
            Call LoadData()
        End If

    End Sub

#Region "Init data"

    Private Sub LoadData()
        ' Rebuilds the portal list, keeping the current selection and giving ReturnInt
        ' portalModule.PortalID as its fallback, so the list and the grid follow the same portal.
        objControlUtils.PortalDropdown(PortalList, ReturnInt(PortalList.SelectedValue, portalModule.PortalID), "No Portals", False, ReturnInt(Me.Context.Items("Common.PortalID"), -1))
        Me.RSSList.Items.Clear()
        ' Each dropdown entry is prefixed by release state, for example Release 2 gives "( ON )
        ' Title" and Release 0 gives "(OFF) Title", and its value is the feed id.
        Dim srFeeds As SqlDataReader = objHub.RSS.GetRSSFeedsSR(CType(Me.PortalList.SelectedValue, Integer), True)
        If Not srFeeds Is Nothing AndAlso srFeeds.HasRows Then
            Do While srFeeds.Read
                If srFeeds("Release") >= 1 Then
                    Me.RSSList.Items.Add(New ListItem(CType("( ON ) " & srFeeds("Title"), String), CType(srFeeds("IDRSSFeeds"), String)))
                Else
                    Me.RSSList.Items.Add(New ListItem(CType("(OFF) " & srFeeds("Title"), String), CType(srFeeds("IDRSSFeeds"), String)))
                End If
            Loop
        Else
            ' This placeholder's value equals its text, which is not numeric, so the IsNumeric
            ' checks in the edit, delete and release handlers reject it.
            Me.RSSList.Items.Add("No RSS Feeds")
        End If
        ' The reader is closed whether or not it had rows, before FeedListings runs its own query
        ' for the same portal.
        If Not srFeeds Is Nothing Then srFeeds.Close()
        Call FeedListings()
    End Sub

    Private Sub FeedListings()
        ' Fetched as a DataSet so the DataView can filter and sort in memory and the DataGrid can
        ' page it.
        Dim ds As DataSet = objHub.RSS.GetRSSFeedsDS(Me.PortalList.SelectedValue, True)
        Dim dv As New DataView(ds.Tables(0))

        ' With nothing selected yet, the section filter is filled with 0 ("All Types") selected;
        ' after that, the user's choice is kept while the list is refilled.
        If sectionFilter.SelectedItem Is Nothing Then
            portalModule.SectionTypes.FillSectionTypes(sectionFilter, 0, "All Types", "", False)
        Else
            portalModule.SectionTypes.FillSectionTypes(sectionFilter, CInt(sectionFilter.SelectedValue), "All Types", "", False)
        End If

        ' Zero or below shows all sections; a choice of 3, for example, becomes the filter
        ' "SectionType=3".
        If CInt(sectionFilter.SelectedValue) <= 0 Then
            dv.RowFilter = ""
        Else
            dv.RowFilter = "SectionType=" & sectionFilter.SelectedValue
        End If

        ' curSort holds the last header clicked; while it is empty the rows keep the order the
        ' query returned.
        dv.Sort = curSort.Text

        'Assign data to the grid
        EnumGrid.DataSource = dv
        Dim numrows As Integer = dv.Count

        lblPageCount.Visible = True
        RecordCount.Visible = True
        ' ResultCount only chooses the wording, for example 1 gives "1 feed found" and 7 gives "7
        ' feeds found".
        ResultCount = numrows

        If ResultCount > 0 Then 'If Records Exist
            If ResultCount = 1 Then
                RecordCount.Text = numrows & " feed found"
            Else
                RecordCount.Text = numrows & " feeds found"
            End If
            lblNoRecords_1.Visible = False
            EnumGrid.Visible = True
        Else 'If no records
            lblPageCount.Visible = False
            RecordCount.Visible = False

            lblNoRecords_1.Visible = True
            EnumGrid.Visible = False
        End If

        ' Refills the rows-per-page list, keeping its selection; the selected value is a
        ' multiplier of 10 rows.
        DropDowns.PerPageDropdown(Me.ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")

        ' The first load always shows 10 rows from the first page; on postbacks a selection of "3"
        ' gives 30 rows, and a non-numeric value falls back to 10.
        If Page.IsPostBack = False Then
            EnumGrid.PageSize = 10
            EnumGrid.CurrentPageIndex = 0
        Else
            If IsNumeric(ps.SelectedValue) Then
                EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
            Else
                EnumGrid.PageSize = 10
            End If
        End If

        'databind
        EnumGrid.DataBind()

        ' First and previous are hidden on the first page; next and last are hidden when the
        ' current index is the last page.
        If EnumGrid.CurrentPageIndex <> 0 Then
            Firstbutton.Visible = True
            Prevbutton.Visible = True
        Else
            Firstbutton.Visible = False
            Prevbutton.Visible = False
        End If

        If EnumGrid.CurrentPageIndex <> EnumGrid.PageCount - 1 Then
            Nextbutton.Visible = True
            Lastbutton.Visible = True
        Else
            Nextbutton.Visible = False
            Lastbutton.Visible = False
        End If

        ' The index is zero-based, so index 0 of 3 pages reads "Page 1 of 3 - ".
        lblPageCount.Text = "Page " & EnumGrid.CurrentPageIndex + 1 & " of " & EnumGrid.PageCount & " - "
        PageOptions.Visible = True
        ps.Visible = True
        updatebutton.Visible = True
    End Sub

    'Handle the events raised by the pager buttons
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
        ' The argument is read late-bound from the clicked button; "next" and "prev" move one page
        ' within bounds, "last" jumps to the end, and anything else, including the first button,
        ' goes to page 0.
        Dim arg As String = sender.CommandArgument
        Select Case arg
            Case "next" : If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then EnumGrid.CurrentPageIndex += 1
            Case "prev" : If EnumGrid.CurrentPageIndex > 0 Then EnumGrid.CurrentPageIndex -= 1
            Case "last" : EnumGrid.CurrentPageIndex = EnumGrid.PageCount - 1
            Case Else : EnumGrid.CurrentPageIndex = 0
        End Select
        ' The index has to be set before the rebind because FeedListings reads it to show or hide
        ' the pager buttons.
        LoadData() 'To keep it simple, All the data is reloaded
    End Sub

    Private Sub Repage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updatebutton.Click
        ' Goes back to page 0 because a larger page size can leave the old index past the new page
        ' count.
        EnumGrid.CurrentPageIndex = 0
        LoadData() 'kiss
    End Sub

    Private Sub Sort_Grid(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        ' Only the expression is stored, so clicking the same header again gives the same order,
        ' and it is reused by every later FeedListings call.
        curSort.Text = e.SortExpression
        LoadData()
    End Sub

#End Region

#Region " Template Generation"

    Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
        ' Only data rows are filled; header, footer and pager rows are skipped.
        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then

            Dim labelStatus As Label = CType(e.Item.FindControl("eStatus"), Label)
            Dim linkTitle As LinkButton = CType(e.Item.FindControl("eTitle"), LinkButton)
            Dim eListType As Label = CType(e.Item.FindControl("eListType"), Label)
            Dim eSectionType As Label = CType(e.Item.FindControl("eSectionType"), Label)
            Dim eLink As HyperLink = CType(e.Item.FindControl("eLink"), HyperLink)
            Dim linkDelete As LinkButton = CType(e.Item.FindControl("eDelete"), LinkButton)
            Dim labelDate As Label = CType(e.Item.FindControl("eDate"), Label)

            ' Each release code is matched as a number or as a string, so either column type
            ' works; any other value, for example 2, shows "External".
            Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                Case 1, "1" : labelStatus.Text = "Internal Only"
                Case 0, "0" : labelStatus.Text = "Not Released"
                Case Else : labelStatus.Text = "External"
            End Select

            'Style 
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            ' Mouse-out puts back the CSS class of the row's own kind, plain or alternating, which
            ' mouse-over replaced.
            If e.Item.ItemType = ListItemType.Item Then
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
            End If
            'Title
            If objUtils.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), PriteLix.Support.DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                linkTitle.Text = "blank title"
            Else
                linkTitle.Text = CType(DataBinder.Eval(e.Item.DataItem, "Title"), String)
            End If
            ' The feed id travels as the command argument; Title_Click and Delete_Click read it
            ' back and check it is numeric.
            linkTitle.CommandArgument = CType(DataBinder.Eval(e.Item.DataItem, "IDRSSFeeds"), String)
            'ListType
            Select Case DataBinder.Eval(e.Item.DataItem, "ListType")
                ' List type codes 0 to 3 get names; any other code leaves the label empty.
                Case 0 : eListType.Text = "Most Popular"
                Case 1 : eListType.Text = "Suggested"
                Case 2 : eListType.Text = "Most Recent"
                Case 3 : eListType.Text = "All"
            End Select
            'SectionType
            eSectionType.Text = portalModule.SectionTypes.Section(CType(DataBinder.Eval(e.Item.DataItem, "SectionType"), Integer)).Title
            'Link
            eLink.Text = "Link"
            ' The public link is built by the "RSS" section type from the feed id.
            eLink.NavigateUrl = portalModule.SectionTypes.Section("RSS", True).PrintLink(CType(DataBinder.Eval(e.Item.DataItem, "IDRSSFeeds"), Integer), -1, -1, False)
            'Date
            labelDate.Text = CType(DataBinder.Eval(e.Item.DataItem, "LastUpdated"), String)
            'Delete
            linkDelete.Text = "Delete"
            linkDelete.CommandArgument = CType(DataBinder.Eval(e.Item.DataItem, "IDRSSFeeds"), String)
            linkDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        End If
    End Sub

#End Region

#Region "Delete items"

    Public Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The id comes from the row's delete link; a non-numeric argument only gives a warning and
        ' deletes nothing.
        Dim strDelete As String = sender.CommandArgument
        If IsNumeric(strDelete) Then
            objHub.RSS.DeleteRSSFeeds(CType(strDelete, Integer))
            ' When the feed in the edit pane is the one deleted, the id goes back to "0", so a
            ' later save adds a new feed instead of updating the deleted one.
            If curRSSID.Text = strDelete Then Me.curRSSID.Text = "0"
            Me.theMessage.MessageType = TypMessages.System
            Me.theMessage.TextMessage = "The feed was deleted."
            Me.theMessage2.MessageType = TypMessages.System
            Me.theMessage2.TextMessage = "The feed was deleted."
            ' Back to page 0 because removing a row can shorten the page count.
            EnumGrid.CurrentPageIndex = 0
            LoadData()
        Else
            Me.theMessage.MessageType = TypMessages.Warning
            Me.theMessage.TextMessage = "Unknown item to delete."
            Me.theMessage2.MessageType = TypMessages.Warning
            Me.theMessage2.TextMessage = "Unknown item to delete."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

#End Region

#Region "Load feed"

    ''' <summary>
    ''' Loads the clicked row's feed into the edit pane; unlike the edit button, it does not call
    ''' LoadData afterwards.
    ''' </summary>
    Public Sub Title_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim strArg As String = sender.CommandArgument
        If IsNumeric(strArg) Then
            LoadFeed(CInt(strArg))
        Else
            Me.theMessage.MessageType = TypMessages.Warning
            Me.theMessage.TextMessage = "Unknown item to load."
            Me.theMessage2.MessageType = TypMessages.Warning
            Me.theMessage2.TextMessage = "Unknown item to load."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    Private Sub cancelRSS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelRSS.Click
        ' Hides the pane but leaves curRSSID as it was; the next add or load sets it again.
        Me.EditRSSPane.Visible = False
        Me.theMessage.MessageType = TypMessages.System
        Me.theMessage.TextMessage = "The operation was canceled"
        Me.theMessage2.MessageType = TypMessages.System
        Me.theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData()
    End Sub

    Private Sub RSSAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RSSAddBtn.Click
        ' "0" sends the next save into the add branch of updateRSS_Click.
        curRSSID.Text = "0"
        theMessage.MessageType = TypMessages.Details
        theMessage.TextMessage = "Add-mode enabled"
        theMessage2.MessageType = TypMessages.Details
        theMessage2.TextMessage = "Add-mode enabled"
        Me.EditRSSPane.Visible = True

        curRSSID.Text = "0"
        rTitle.Text = ""
        rNumElements.Text = ""
        DropDowns.ListTypeDropdown(Me.rListType, 0)
        DropDowns.TrueFalseDropdown(Me.rUseGUID, 0)
        rDescription.Text = ""
        DropDowns.ReleaseDropdown(rRelease, 0, False, "Internal Only", "")
        rSyndicateURL.Text = ""
        rCopyright.Text = ""
        ' The form starts with a TTL of 10; if the field is not numeric on save, 120 is used
        ' instead.
        rTTLNumber.Text = "10"
        ' Selected value -1 leaves the language on the "Not specified" entry, and the list is
        ' built for the selected portal.
        objControlUtils.LanguageDropdown(rLanguageID, -1, CType(Me.PortalList.SelectedValue, Integer), "No Languages", "Not specified", False)
        rUsers.ControlTitle.Text = "Owner of feed (Managing Editor)"
        ' No owner is chosen for a new feed.
        rUsers.IDUsers = 0
        rRssImage.Text = ""
        rAltTitle.Text = ""
        rSuggestedFlag.Text = ""
        portalModule.SectionTypes.FillSectionTypes(rSectionType, 0, "", "", False)
        DropDowns.TrueFalseDropdown(Me.rFilterResponses, 1)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData()
    End Sub

    Private Sub RSSDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RSSDeleteBtn.Click
        ' Rejects both no selection and the non-numeric "No RSS Feeds" placeholder.
        If Not Me.RSSList.SelectedItem Is Nothing AndAlso IsNumeric(RSSList.SelectedValue) Then
            objHub.RSS.DeleteRSSFeeds(CType(RSSList.SelectedValue, Integer))
            Me.theMessage.MessageType = TypMessages.System
            Me.theMessage.TextMessage = "RSS Feeds deleted"
            Me.theMessage2.MessageType = TypMessages.System
            Me.theMessage2.TextMessage = "RSS Feeds deleted"
            ' Cleared whatever feed was deleted, so the pane can no longer update a stale id.
            Me.curRSSID.Text = "0"
            EnumGrid.CurrentPageIndex = 0
        Else
            Me.theMessage.MessageType = TypMessages.Normal
            Me.theMessage.TextMessage = "Please select a RSS Feeds to delete first"
            Me.theMessage2.MessageType = TypMessages.Normal
            Me.theMessage2.TextMessage = "Please select a RSS Feeds to delete first"
            Me.EditRSSPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData()
    End Sub

    ''' <summary>
    ''' Reads one feed by id; when no row comes back it shows a warning and hides the pane instead
    ''' of filling it.
    ''' </summary>
    Private Sub LoadFeed(ByVal TheID As Integer)
        Dim srRSS As SqlDataReader

        srRSS = objHub.RSS.GetSingleRSSFeeds(TheID)
        If Not srRSS Is Nothing AndAlso srRSS.Read Then
            ' Storing the row's id puts the next save into the update branch.
            curRSSID.Text = CType(srRSS("IDRSSFeeds"), String)

            rTitle.Text = CType(srRSS("Title"), String)
            rNumElements.Text = CType(srRSS("NumElements"), String)
            DropDowns.ListTypeDropdown(Me.rListType, CInt(srRSS("ListType")))
            DropDowns.TrueFalseDropdown(Me.rUseGUID, CInt(srRSS("UseGUID")))
            rDescription.Text = CType(srRSS("Description"), String)

            DropDowns.ReleaseDropdown(rRelease, CInt(srRSS("Release")), False, "Internal Only", "")
            objControlUtils.LanguageDropdown(rLanguageID, CType(srRSS("LanguageID"), Integer), CType(Me.PortalList.SelectedValue, Integer), "No Languages", "Not specified", False)
            rUsers.ControlTitle.Text = "Owner of feed (Managing Editor)"
            rUsers.IDUsers = CType(srRSS("OwnerUsersID"), Integer)
            rRssImage.Text = srRSS("RssImage")
            rAltTitle.Text = CType(srRSS("AltTitle"), String)
            rSuggestedFlag.Text = CType(srRSS("SuggestedFlag"), String)
            rSyndicateURL.Text = CType(srRSS("SyndicateURL"), String)
            rCopyright.Text = CType(srRSS("Copyright"), String)
            rTTLNumber.Text = CType(srRSS("TTLNumber"), String)
            portalModule.SectionTypes.FillSectionTypes(rSectionType, CInt(srRSS("SectionType")), "", "", False)
            DropDowns.TrueFalseDropdown(Me.rFilterResponses, CInt(srRSS("FilterResponses")))
            Me.EditRSSPane.Visible = True
            theMessage.MessageType = TypMessages.Details
            theMessage.TextMessage = "RSS edit-mode enabled."
            theMessage2.MessageType = TypMessages.Details
            theMessage2.TextMessage = "RSS edit-mode enabled."
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Error reading the RSS."
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Error reading the RSS."
            Me.EditRSSPane.Visible = False
        End If
        If Not srRSS Is Nothing Then srRSS.Close()

    End Sub

    ''' <summary>
    ''' Same guard as delete; LoadFeed fills the pane and LoadData then refreshes both lists.
    ''' </summary>
    Private Sub RSSEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RSSEditBtn.Click
        If Not Me.RSSList.SelectedItem Is Nothing AndAlso IsNumeric(RSSList.SelectedValue) Then
            LoadFeed(CInt(RSSList.SelectedValue))
        Else
            Me.theMessage.MessageType = TypMessages.Normal
            Me.theMessage.TextMessage = "Please select a RSS to edit first"
            Me.theMessage2.MessageType = TypMessages.Normal
            Me.theMessage2.TextMessage = "Please select a RSS to edit first"
            Me.EditRSSPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData()
    End Sub

    Private Sub updateRSS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateRSS.Click
        ' The title is the only required field; when it is empty nothing is saved and the pane
        ' stays open.
        If rTitle.Text.Length = 0 Then
            theMessage.MessageType = TypMessages.Normal
            theMessage.TextMessage = "You must enter a title"
            theMessage2.MessageType = TypMessages.Normal
            theMessage2.TextMessage = "You must enter a title"
        Else
            ' Non-numeric entries are overwritten before the CInt conversions below, for example
            ' TTL "abc" becomes 120 and an empty element count becomes 0.
            If Not IsNumeric(rTTLNumber.Text) Then rTTLNumber.Text = "120"
            If Not IsNumeric(rNumElements.Text) Then rNumElements.Text = "0"

            ' Updates only when the id is neither empty nor "0"; any other id is treated as an
            ' existing feed.
            If Not curRSSID.Text = "" And Not curRSSID.Text = "0" Then
                'Edit
                objHub.RSS.UpdateRSSFeeds(CInt(curRSSID.Text), portalModule.CurrentUser.UserID, Now, CInt(Me.PortalList.SelectedValue), Me.rTitle.Text, CInt(rNumElements.Text), rDescription.Text, CInt(rListType.SelectedValue), CInt(rUseGUID.SelectedValue), CInt(rRelease.SelectedValue), CInt(rSectionType.SelectedValue), rSyndicateURL.Text, rCopyright.Text, CInt(rTTLNumber.Text), CInt(rFilterResponses.SelectedValue), CInt(rLanguageID.SelectedValue), Me.rUsers.IDUsers, rRssImage.Text, rAltTitle.Text, rSuggestedFlag.Text)
                theMessage.TextMessage = "The RSS Feeds was updated"
                theMessage2.TextMessage = "The RSS Feeds was updated"
            Else
                'Add
                Me.curRSSID.Text = CType(objHub.RSS.AddRSSFeeds(portalModule.CurrentUser.UserID, Now, CType(Me.PortalList.SelectedValue, Integer), Me.rTitle.Text, CInt(rNumElements.Text), rDescription.Text, CInt(rListType.SelectedValue), CInt(rUseGUID.SelectedValue), CInt(rRelease.SelectedValue), CInt(rSectionType.SelectedValue), rSyndicateURL.Text, rCopyright.Text, CInt(rTTLNumber.Text), CInt(rFilterResponses.SelectedValue), CInt(rLanguageID.SelectedValue), Me.rUsers.IDUsers, rRssImage.Text, rAltTitle.Text, rSuggestedFlag.Text), String)
                theMessage.TextMessage = "The RSS Feeds was added"
                theMessage2.TextMessage = "The RSS Feeds was added"
            End If

            ' After either save the pane closes and both panels switch to the System message type,
            ' keeping the text set above.
            Me.EditRSSPane.Visible = False
            theMessage.MessageType = TypMessages.System
            theMessage2.MessageType = TypMessages.System
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            LoadData()
        End If
    End Sub

#End Region

    Private Sub RSSReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RSSReleaseBtn.Click
        If Not Me.RSSList.SelectedItem Is Nothing AndAlso IsNumeric(RSSList.SelectedValue) Then
            ' Toggles the selected feed's release state; the ON/OFF prefix in the dropdown changes
            ' when LoadData runs below.
            objHub.RSS.FlipRSSFeedsRelease(Me.RSSList.SelectedValue)
            Me.theMessage.MessageType = TypMessages.System
            Me.theMessage.TextMessage = "The RSS Feeds was updated"
            Me.theMessage2.MessageType = TypMessages.System
            Me.theMessage2.TextMessage = "The RSS Feeds was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Else
            Me.theMessage.MessageType = TypMessages.Normal
            Me.theMessage.TextMessage = "Please select a RSS Feeds to enable/disable"
            Me.theMessage2.MessageType = TypMessages.Normal
            Me.theMessage2.TextMessage = "Please select a RSS Feeds to enable/disable"
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
        End If
        Me.EditRSSPane.Visible = False
        LoadData()
    End Sub

    ''' <summary>
    ''' Changing portal closes the pane and returns to page 0, and LoadData then requeries the
    ''' dropdown and grid for the new portal.
    ''' </summary>
    Private Sub StatusPortals_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
        Me.theMessage.MessageType = TypMessages.Details
        Me.theMessage.TextMessage = "Switched Portals"
        Me.theMessage2.MessageType = TypMessages.Details
        Me.theMessage2.TextMessage = "Switched Portals"
        Me.EditRSSPane.Visible = False
        EnumGrid.CurrentPageIndex = 0
        LoadData()
    End Sub

End Class
End Namespace
