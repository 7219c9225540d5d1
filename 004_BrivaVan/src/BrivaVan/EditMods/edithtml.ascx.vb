' Manages HTML text records for a portal through a paged, filterable and sortable grid, a combo
' list (aList) and an edit pane used for both adding and updating. Page_Init gets shared helper
' objects, creating and storing any that are missing. Page_Load binds the edit fields out of the
' tab control and, on the first request only, calls LoadData with any ItemId from the query
' string. LoadData fills the portal and type dropdowns, loads a record into the edit pane when
' asked, and then rebuilds the grid through HTMLListings. Most event handlers change control state
' (page index, sort text, filter, current record ID) and then call LoadData again, so that state
' is carried between postbacks by the controls themselves.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan.Data
Imports System.Enum
Imports System.Type
Imports System.Math
Imports System.Web.UI.WebControls
Imports beldaVan
Imports beldaVan.Core
Imports beldaVan.Support

Namespace BrivaVan.EditMods
Partial Public MustInherit Class EditHTML
    Inherits PortalModuleControl

#Region " Global Variables "

    ''' <summary>
    ''' -1 means no record is requested; LoadData only loads a record for an ID above zero.
    ''' </summary>
    Dim ItemID As Integer = -1
    ''' <summary>
    ''' Set from the filtered row count each time HTMLListings runs.
    ''' </summary>
    Dim ResultCount As Integer
    Dim objUtils As PriteLix.Support.DBConvertNulls
    Dim objControlUtils As beldaVan.Support.DropDowns
    Dim objPageUtils As beldaVan.Support.Utilities
    Dim objHub As Data.Hub
    ''' <summary>
    ''' Alias for this control, used to call the base-class members ReadObject, SetObject,
    ''' SectionTypes, PortalID and CurrentUser.
    ''' </summary>
    Private portalModule As PortalModuleControl = Me

#End Region

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        ' If ReadObject finds no DropDowns object stored under this key, one is built from the
        ' connection string in Context.Items and stored with SetObject, and its return value
        ' becomes the field.
        If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils) Then
            objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CType(Context.Items("connectionString"), String), Context, Request))
        End If

        ' Same read-or-create pattern as above, keyed "System.Utilities"; this constructor also
        ' takes Application and Server.
        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils) Then
            objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Context.Items("connectionString"), String), Context, Request, Application, Server))
        End If

        ' Same read-or-create pattern for the data hub, which every load, add, update, copy,
        ' delete and release here goes through.
        If Not portalModule.ReadObject("System.Hub", GetType(Data.Hub), objHub) Then
            objHub = portalModule.SetObject("System.Hub", New Data.Hub(CType(Context.Items("connectionString"), String)))
        End If
    End Sub

#End Region

#Region " Page & Core Rountines "

    ''' <summary>
    ''' Must run before any edit field is used, because the fields live inside tabHTML and are only
    ''' reachable through FindControl; Page_Load calls it first on every request, postbacks
    ''' included.
    ''' </summary>
    Private Sub SetHTMLTab()
        ' The link calls the client-side flipInfo with both client IDs, so the hideCB section
        ' shows and hides in the browser without a postback.
        flipCB.NavigateUrl = "javascript:flipInfo('" & hideCB.ClientID & "','" & flipCB.ClientID & "');"
        flipCB.ImageUrl = objPageUtils.BuildImagePath("misc/minus.gif")
        ' The section starts expanded, to match the minus image set just above.
        hideCB.Attributes.Add("style", "display:block;")

        ' Applied to the tab control before its child controls are looked up below.
        objPageUtils.SetInfragistics(tabHTML)

        ' Step 1: Get Fields
        hTitle = CType(tabHTML.FindControl("hTitle"), TextBox) ' Infra
        ' The edit pane's portal picker; this is separate from PortalList, which drives the
        ' listings.
        hPortalID = CType(tabHTML.FindControl("hPortalID"), DropDownList) ' Infra 
        hDesktop = CType(tabHTML.FindControl("hDesktop"), Support.EditorControl) ' Infra
        hMobileSummary = CType(tabHTML.FindControl("hMobileSummary"), TextBox) ' Infra
        hMobile = CType(tabHTML.FindControl("hMobile"), Support.EditorControl) ' Infra
        hAutoActivate = CType(tabHTML.FindControl("hAutoActivate"), CheckBox) ' Infra
        hSuggestedFlag = CType(tabHTML.FindControl("hSuggestedFlag"), TextBox) ' Infra
        cssContainer = CType(tabHTML.FindControl("cssContainer"), Support.CssControl)
        hRelease = CType(tabHTML.FindControl("hRelease"), DropDownList) ' Infra
        hHTMLType = CType(tabHTML.FindControl("hHTMLType"), Support.GlobalControl) ' Infra
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Put user code to initialize the page here

        SetHTMLTab()
        ' Both editor limits are set again on every request, not only on the first load.
        hMobile.Maxlength = 40000
        hDesktop.Maxlength = 40000
        ' The help startup script is registered only when ReturnHelpEditLink returns True, and
        ' only once per page.
        If objPageUtils.ReturnHelpEditLink(helpImage) Then
            If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
            End If
        End If
        ' Query-string handling runs only on the first request; postbacks are driven by the event
        ' handlers instead.
        If Not (Page.IsPostBack) Then

            If Not Request("ItemId") Is Nothing Then
                ' Integer.Parse is used here, so a non-numeric ItemId raises an exception rather
                ' than falling back to -1.
                ItemID = Integer.Parse(Request("ItemId"))
            Else
                ' Without an ItemId the Select and Exit buttons are hidden, and LoadData runs with
                ' -1, so only the lists are built.
                SelectBtn.Visible = False
                ExitBtn.Visible = False
            End If
            LoadData(ItemID)
        End If
    End Sub

    ''' <summary>
    ''' Handlers call this without an argument, so the lists are rebuilt while the edit pane keeps
    ''' whatever values were posted.
    ''' </summary>
    Private Sub LoadData(Optional ByVal TheID As Integer = -1)
        Dim aItem As ListItem

        ' Load the portals
        objControlUtils.PortalDropdown(PortalList, ReturnInt(PortalList.SelectedValue, portalModule.PortalID), "No Portals", False, CType(Context.Items("Common.PortalID"), Integer))

        ' Load the types
        If itemFilter.SelectedItem Is Nothing Then
            ' With nothing selected yet, -1 ("All Types") is preselected; otherwise the current
            ' selection is passed back in so it survives the refill.
            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("HTML").GlobalType, -1, itemFilter, PortalList.SelectedValue, "All Types")
        Else
            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("HTML").GlobalType, itemFilter.SelectedValue, itemFilter, PortalList.SelectedValue, "All Types")
        End If

        ' Only bother if one exists to load
        If TheID > 0 Then
            ' Loaded before HTMLListings so the record appears in the edit pane on the same
            ' request as the grid.
            loadHTML(TheID)
        End If

        ' Runs last so the grid uses the portal just selected in PortalList.
        HTMLListings()
    End Sub

    ''' <summary>
    ''' Fetches every HTML text for the selected portal, then filters, sorts and pages it in memory
    ''' through a DataView bound to EnumGrid.
    ''' </summary>
    Private Sub HTMLListings()
        ' PortalList must already hold a numeric selection, which LoadData makes sure of by
        ' filling it first.
        Dim dsHTML As DataSet = objHub.HTML.GetHtmlTextDS(CType(PortalList.SelectedValue, Integer))
        Dim dvHTML As DataView = New DataView(dsHTML.Tables(0))
        Dim sPageCriteria As String()
        Dim iTotalResults As Integer

        ' htmlFilter is refilled on each call; it also serves as the ID-to-name lookup that
        ' EnumGrid_ItemDataBound uses for the type column.
        If htmlFilter.SelectedItem Is Nothing Then
            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("HTML").GlobalType, -1, htmlFilter, PortalList.SelectedValue, "All Types")
        Else
            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("HTML").GlobalType, htmlFilter.SelectedValue, htmlFilter, PortalList.SelectedValue, "All Types")
        End If

        ' -1 is the "All Types" entry and clears the filter; any other value filters by type, e.g.
        ' 7 gives "HTMLTypeID=7".
        If CType(htmlFilter.SelectedValue, Integer) = -1 Then
            dvHTML.RowFilter = ""
        Else
            dvHTML.RowFilter = "HTMLTypeID=" & htmlFilter.SelectedValue
        End If

        ' Sort!
        dvHTML.Sort = curSort.Text

        ' Bind data and show number found
        EnumGrid.DataSource = dvHTML
        ' Counted after RowFilter has been applied, so the total shown matches the filtered rows.
        iTotalResults = dvHTML.Count

        lblPageCount.Visible = True
        RecordCount.Visible = True
        ResultCount = iTotalResults
        ' 1 gives "1 html found" and 3 gives "3 htmls found"; zero hides the grid and the page
        ' labels and shows both no-records labels instead.
        If ResultCount > 0 Then
            If ResultCount = 1 Then
                RecordCount.Text = iTotalResults & " html found"
            Else
                RecordCount.Text = iTotalResults & " htmls found"
            End If
            lblNoRecords_1.Visible = False
            lblNoRecords_2.Visible = False
            EnumGrid.Visible = True
        Else
            lblPageCount.Visible = False
            RecordCount.Visible = False
            lblNoRecords_1.Visible = True
            lblNoRecords_2.Visible = True
            EnumGrid.Visible = False
        End If

        ' Repopulates the per-page dropdown and keeps the current selection, using 0 when the
        ' value is missing or not numeric.
        beldaVan.Core.Support.DropDowns.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")

        ' The first request always starts at page 0 with 10 rows per page.
        If Not Page.IsPostBack Then
            EnumGrid.PageSize = 10
            EnumGrid.CurrentPageIndex = 0
        Else
            ' On postback the selection is a multiplier of 10, so a selection of 3 gives 30 rows
            ' per page.
            If IsNumeric(ps.SelectedValue) Then
                EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
            Else
                EnumGrid.PageSize = 10
            End If
            ' Clamps a page index that now lies past the end, e.g. after filtering or resizing:
            ' with 25 rows, 10 per page and index 5, 50 >= 25 gives (25-1)\10 = 2, the third page;
            ' with 0 rows Max keeps the index at 0.
            If EnumGrid.CurrentPageIndex * EnumGrid.PageSize >= iTotalResults Then
                EnumGrid.CurrentPageIndex = Math.Max(0, (iTotalResults - 1) \ EnumGrid.PageSize)
            End If
        End If

        ' Bound only after PageSize and CurrentPageIndex are final, so PageCount below reflects
        ' this binding.
        EnumGrid.DataBind()

        ' Make sure First & Prev buttons are hidden if necessary
        If EnumGrid.CurrentPageIndex <> 0 Then
            Firstbutton.Visible = True
            Prevbutton.Visible = True
        Else
            Firstbutton.Visible = False
            Prevbutton.Visible = False
        End If

        ' Make sure Next & Last buttons are hidden if necessary
        If EnumGrid.CurrentPageIndex <> (EnumGrid.PageCount - 1) Then
            Nextbutton.Visible = True
            Lastbutton.Visible = True
        Else
            Nextbutton.Visible = False
            Lastbutton.Visible = False
        End If

        ' Update the display of the current page
        lblPageCount.Text = "Page " & (EnumGrid.CurrentPageIndex + 1) & " of " _
        & EnumGrid.PageCount & " - "
        PageOptions.Visible = True
        ps.Visible = True
        updatebutton.Visible = True
    End Sub

    ''' <summary>
    ''' The direction comes from the clicked button's CommandArgument through late binding. "next"
    ''' and "prev" stay within range, "last" jumps to PageCount - 1, and any other value, "first"
    ''' included, goes to page 0. LoadData then rebinds the grid at the new index.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
        Dim arg As String = sender.CommandArgument
        Select Case arg
            Case "next" : If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then EnumGrid.CurrentPageIndex += 1
            Case "prev" : If EnumGrid.CurrentPageIndex > 0 Then EnumGrid.CurrentPageIndex -= 1
            Case "last" : EnumGrid.CurrentPageIndex = EnumGrid.PageCount - 1
            Case Else : EnumGrid.CurrentPageIndex = 0
        End Select
        LoadData()
    End Sub

    ''' <summary>
    ''' Changing the page size or the filter makes the old page index meaningless, so both buttons
    ''' reset it to 0 before rebinding.
    ''' </summary>
    Private Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click, filterbutton.Click
        EnumGrid.CurrentPageIndex = 0
        LoadData()
    End Sub

    ''' <summary>
    ''' The sort expression is kept in the curSort label so that every later rebind in HTMLListings
    ''' reapplies it.
    ''' </summary>
    Private Sub Sort_Grid(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        curSort.Text = e.SortExpression
        LoadData()
    End Sub

    ''' <summary>
    ''' Only data rows are handled; header, footer and pager items are skipped.
    ''' </summary>
    Private Sub EnumGrid_ItemDataBound(ByVal Sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
            Dim iSuggestedLabel As Label = CType(e.Item.FindControl("eStatus"), Label)
            Dim htmlTypeLabel As Label = CType(e.Item.FindControl("eType"), Label)
            Dim titleLink As LinkButton = CType(e.Item.FindControl("eTitle"), LinkButton)
            Dim suggestLabel As Label = CType(e.Item.FindControl("eSuggest"), Label)
            Dim dateLabel As Label = CType(e.Item.FindControl("eDate"), Label)
            Dim autoActivateItem As Label = CType(e.Item.FindControl("eActivate"), Label)
            Dim deleteLink As LinkButton = CType(e.Item.FindControl("eDelete"), LinkButton)
            Dim dataGridItem As ListItem

            ' Release value 1 shows "Internal Only", 0 shows "Not Released", and any other value
            ' shows "External".
            Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                Case 1
                    iSuggestedLabel.Text = "Internal Only"
                Case 0
                    iSuggestedLabel.Text = "Not Released"
                Case Else
                    iSuggestedLabel.Text = "External"
            End Select

            ' The hover class is swapped in on mouse-over, and mouse-out restores the grid's own
            ' class for that row kind so alternating rows keep their style.
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            If e.Item.ItemType = ListItemType.AlternatingItem Then
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
            End If

            ' Set the HTML Type 
            dataGridItem = htmlFilter.Items.FindByValue(CType(DataBinder.Eval(e.Item.DataItem, "HTMLTypeID"), String))
            ' A type ID with no matching entry in htmlFilter is shown as "unknown".
            If dataGridItem Is Nothing Then
                htmlTypeLabel.Text = "unknown"
            Else
                htmlTypeLabel.Text = dataGridItem.Text
            End If

            ' Setup the Title column
            If CType(PriteLix.Support.DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), PriteLix.Support.DBConvertNulls.DBDataTypes.dbString), String) = "" Then
                titleLink.Text = "blank title"
            Else
                titleLink.Text = CType(DataBinder.Eval(e.Item.DataItem, "Title"), String)
            End If
            ' The record ID carried here is read back by Title_Click.
            titleLink.CommandArgument = CType(DataBinder.Eval(e.Item.DataItem, "IDHTMLText"), String)

            ' Setup suggested column
            suggestLabel.Text = CType(DataBinder.Eval(e.Item.DataItem, "SuggestedFlag"), String)

            ' Setup Auto-activate column
            autoActivateItem.Text = CType(DataBinder.Eval(e.Item.DataItem, "AutoActivate"), String)

            ' Add date
            dateLabel.Text = CType(DataBinder.Eval(e.Item.DataItem, "LastUpdated"), String)

            ' Add the delete link with confirmation
            deleteLink.Text = "Delete"
            ' Read back by Delete_Click in the same way.
            deleteLink.CommandArgument = CType(DataBinder.Eval(e.Item.DataItem, "IDHTMLText"), String)
            ' When the browser confirm returns false, the click is cancelled and no postback
            ' happens.
            deleteLink.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        End If
    End Sub

    ''' <summary>
    ''' Takes the record ID from the clicked link's CommandArgument, set in EnumGrid_ItemDataBound,
    ''' and deletes it through the hub. Every outcome writes the same text to both message controls
    ''' and shows both.
    ''' </summary>
    Public Sub Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sArgument As String = sender.CommandArgument

        ' A non-numeric argument produces a warning and no delete is attempted.
        If IsNumeric(sArgument) Then
            If objHub.HTML.DeleteHtmlText(CType(sArgument, Integer)) Then
                theMessage.MessageType = TypMessages.Updated
                theMessage.TextMessage = "The html text was deleted."
                theMessage2.MessageType = TypMessages.Updated
                theMessage2.TextMessage = "The html text was deleted."
                ' Both lists are refreshed after a successful delete, so the record disappears
                ' from the combo list and from the grid.
                aList.Refetch(-1)
                LoadData()
            Else
                theMessage.MessageType = TypMessages.Failed
                theMessage.TextMessage = "The html text could not be deleted."
                theMessage2.MessageType = TypMessages.Failed
                theMessage2.TextMessage = "The html text could not be deleted."
            End If
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Unknown item to delete."
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Unknown item to delete."
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Loads the clicked record into the edit pane; the success or failure message follows the
    ''' Boolean returned by loadHTML.
    ''' </summary>
    Public Sub Title_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sArgument As String = sender.CommandArgument

        If IsNumeric(sArgument) Then
            If loadHTML(CType(sArgument, Integer)) Then
                theMessage.MessageType = TypMessages.Updated
                theMessage.TextMessage = "Edit-mode enabled for the html text."
                theMessage2.MessageType = TypMessages.Updated
                theMessage2.TextMessage = "Edit-mode enabled for the html text."
            Else
                theMessage.MessageType = TypMessages.Failed
                theMessage.TextMessage = "HTML Text failed to load."
                theMessage2.MessageType = TypMessages.Failed
                theMessage2.TextMessage = "HTML Text failed to load."
            End If
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Unknown item to load."
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Unknown item to load."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the edit pane without saving anything, then rebuilds the lists.
    ''' </summary>
    Private Sub cancelHTML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelHTML.Click
        EditHTMLPane.Visible = False
        theMessage.MessageType = TypMessages.Updated
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = TypMessages.Updated
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData()
    End Sub

    ''' <summary>
    ''' Saves the edit pane as a new record or as an update to the current one, clears that record's
    ''' cache entry, then hides the pane and rebuilds the lists.
    ''' </summary>
    Private Sub updateHTML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateHTML.Click
        ' A non-numeric suggested flag is replaced with "0" so the Integer conversion in the add
        ' and update calls succeeds.
        If Not (IsNumeric(hSuggestedFlag.Text)) Then
            hSuggestedFlag.Text = "0"
        End If

        ' An empty title fails validation; nothing is saved and the edit pane stays open.
        If hTitle.Text.Length = 0 Then
            theMessage.MessageType = TypMessages.Failed
            theMessage.TextMessage = "You must enter a title"
            theMessage2.MessageType = TypMessages.Failed
            theMessage2.TextMessage = "You must enter a title"
        Else
            ' "0" is set by aList_Add to mark add mode, and an empty value means no record was
            ' loaded; either one leads to an add.
            If curHTMLTextID.Text = "0" Or curHTMLTextID.Text = "" Then
                ' Adding new HTML
                curHTMLTextID.Text = CStr(objHub.HTML.AddHtmlText(portalModule.CurrentUser.UserID, portalModule.CurrentUser.UserID, Now(), _
                                                                  hTitle.Text, hDesktop.Text, hMobileSummary.Text, hMobile.Text, _
                                                                  CType(hPortalID.SelectedValue, Integer), _
                                                                  CType(hRelease.SelectedValue, Integer), _
                                                                  hHTMLType.IDGlobalType, CType(hSuggestedFlag.Text, Integer), _
                                                                  hAutoActivate.Checked, cssContainer.Text))
                ' AddHtmlText's return value is stored as the current ID on the line above, so the
                ' cache clear below uses the new record's ID.
                theMessage.TextMessage = "The html text was added."
                theMessage2.TextMessage = "The html text was added."
            Else
                ' The current user's ID is passed for both user parameters, as in the add call.
                objHub.HTML.UpdateHtmlText(CType(curHTMLTextID.Text, Integer), portalModule.CurrentUser.UserID, portalModule.CurrentUser.UserID, DateTime.Now, _
                                           hTitle.Text, hDesktop.Text, hMobileSummary.Text, hMobile.Text, _
                                           CType(hPortalID.SelectedValue, Integer), _
                                           CType(hRelease.SelectedValue, Integer), _
                                           hHTMLType.IDGlobalType, CType(hSuggestedFlag.Text, Integer), _
                                           hAutoActivate.Checked, cssContainer.Text)

                theMessage.TextMessage = "The html text was updated."
                theMessage2.TextMessage = "The html text was updated."
            End If

            ' Now clear the item from the cache
            portalModule.SectionTypes.Section("HTML", True).ClearCache(CInt(curHTMLTextID.Text))

            ' Runs only after a successful add or update: the pane closes, both messages are
            ' marked Updated, and the grid rebinds.
            EditHTMLPane.Visible = False
            theMessage.MessageType = TypMessages.Updated
            theMessage2.MessageType = TypMessages.Updated
            LoadData()
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a row is read. A missing row returns False, and any exception is
    ''' published and also returns False; the reader is always closed in Finally.
    ''' </summary>
    Private Function loadHTML(ByVal TheID As Integer) As Boolean
        Dim hReader As SqlClient.SqlDataReader
        Dim bSuccess As Boolean

        Try
            ' The Try covers this call as well, so a failure to fetch the reader is also published
            ' and returns False.
            hReader = objHub.HTML.GetSingleHtmlText(TheID)

            ' Only when a row exists is the edit pane shown and filled; otherwise its fields are
            ' left as they were.
            If Not hReader Is Nothing AndAlso hReader.Read Then
                EditHTMLPane.Visible = True
                curHTMLTextID.Text = CType(hReader("IDHTMLText"), String)
                ' Columns are converted with CType directly, so a null column throws here and the
                ' method returns False through the Catch.
                hTitle.Text = CType(hReader("Title"), String)

                ' The edit pane's portal picker preselects the record's own portal.
                objControlUtils.PortalDropdown(hPortalID, CType(hReader("PortalID"), Integer), "No Portals", _
                                               True, ReturnInt(Context.Items("Common.PortalID")))

                hDesktop.Text = CType(hReader("DesktopHtml"), String)
                hMobileSummary.Text = CType(hReader("MobileSummary"), String)
                hMobile.Text = CType(hReader("MobileDetails"), String)
                hAutoActivate.Checked = CBool(hReader("AutoActivate"))
                hSuggestedFlag.Text = CType(hReader("SuggestedFlag"), String)
                cssContainer.Text = CType(hReader("cssContainer"), String)

                beldaVan.Core.Support.DropDowns.ReleaseDropdown(hRelease, CType(hReader("Release"), Integer))
                ' The type control is scoped to the portal selected in PortalList, not to the
                ' record's own portal.
                hHTMLType.SetType(CType(hReader("HTMLTypeID"), Integer), "HTML", CType(PortalList.SelectedValue, Integer))

                bSuccess = True
            End If
        Catch ex As Exception
            ' Errors are published rather than rethrown, so callers only see the False result.
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        Finally
            If Not hReader Is Nothing Then
                hReader.Close()
            End If
        End Try

        Return bSuccess
    End Function

    ''' <summary>
    ''' Sends the user back through the page returned by ReturnToPage for the current user and
    ''' portal.
    ''' </summary>
    Private Sub ExitBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitBtn.Click
        Try
            ' Response.Redirect ends the request by aborting the thread, so the
            ' ThreadAbortException is caught and ignored while any other error is published.
            Response.Redirect(objPageUtils.ReturnToPage(portalModule.CurrentUser.UserID, CType(Context.Items("System.PortalID"), Integer)))
        Catch th As System.Threading.ThreadAbortException
            ' Do nothing.. EVAR!
        Catch ex As Exception
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' A new portal closes the edit pane, starts the grid at page 0, and refreshes both lists for
    ''' that portal.
    ''' </summary>
    Private Sub PortalList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
        EditHTMLPane.Visible = False
        EnumGrid.CurrentPageIndex = 0
        LoadData()
        aList.Refetch(-1)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Puts the edit pane into add mode: curHTMLTextID becomes "0", which tells updateHTML_Click to
    ''' insert. Defaults are the listing's portal, auto-activate on, suggested flag 0, release 0 and
    ''' type -1; BeforeID, Refresh and NewID are left unchanged.
    ''' </summary>
    Private Sub aList_Add(ByVal BeforeID As Integer, ByRef Refresh As Boolean, ByRef NewID As Integer) Handles aList.Add
        Try
            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "Add-mode enabled for the html text."
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "Add-mode enabled for the html text."
            EditHTMLPane.Visible = True
            curHTMLTextID.Text = "0"
            hTitle.Text = ""
            objControlUtils.PortalDropdown(hPortalID, CType(PortalList.SelectedValue, Integer), "No Portals", _
                                           True, ReturnInt(Context.Items("Common.PortalID")))
            hDesktop.Text = ""
            cssContainer.Text = ""
            hMobileSummary.Text = ""
            hMobile.Text = ""
            hAutoActivate.Checked = True
            hSuggestedFlag.Text = "0"
            beldaVan.Core.Support.DropDowns.ReleaseDropdown(hRelease, 0)
            hHTMLType.SetType(-1, "HTML", CType(PortalList.SelectedValue, Integer))
        Catch ex As Exception
            ' Errors while resetting the pane are published rather than rethrown.
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' The copy's new ID is handed back to aList through NewID, and Refresh is set to True.
    ''' </summary>
    Private Sub aList_Copy(ByVal ID As Integer, ByRef Refresh As Boolean, ByRef NewID As Integer) Handles aList.Copy
        NewID = objHub.HTML.CopyHtmlText(ID)
        Refresh = True

        theMessage.MessageType = TypMessages.Updated
        theMessage.TextMessage = "The html text was copied."
        theMessage2.MessageType = TypMessages.Updated
        theMessage2.TextMessage = "The html text was copied."
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Refresh is set to True only when the delete succeeds; a failure leaves it as passed in.
    ''' </summary>
    Private Sub aList_Delete(ByVal ID As Integer, ByRef Refresh As Boolean) Handles aList.Delete
        If Not objHub.HTML.DeleteHtmlText(ID) Then
            theMessage.MessageType = TypMessages.Failed
            theMessage.TextMessage = "Please select a html text to delete."
            theMessage2.MessageType = TypMessages.Failed
            theMessage2.TextMessage = "Please select a html text to delete."
        Else
            theMessage.MessageType = TypMessages.Updated
            theMessage.TextMessage = "The html text was deleted."
            theMessage2.MessageType = TypMessages.Updated
            theMessage2.TextMessage = "The html text was deleted."
            Refresh = True
            EditHTMLPane.Visible = False
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Loads the record through loadHTML; on failure the edit pane is hidden as well as reporting
    ''' the error.
    ''' </summary>
    Private Sub aList_Edit(ByVal ID As Integer) Handles aList.Edit
        If loadHTML(ID) Then
            theMessage.MessageType = TypMessages.Updated
            theMessage.TextMessage = "Edit-mode enabled for the html text."
            theMessage2.MessageType = TypMessages.Updated
            theMessage2.TextMessage = "Edit-mode enabled for the html text."
        Else
            theMessage.MessageType = TypMessages.Failed
            theMessage.TextMessage = "Please select a html text to edit."
            theMessage2.MessageType = TypMessages.Failed
            theMessage2.TextMessage = "Please select a html text to edit."
            EditHTMLPane.Visible = False
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Only reports that no selection was made; no data is changed.
    ''' </summary>
    Private Sub aList_NoSelection() Handles aList.NoSelection
        theMessage.MessageType = TypMessages.Failed
        theMessage.TextMessage = "No selection made"
        theMessage2.MessageType = TypMessages.Failed
        theMessage2.TextMessage = "No selection made"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Configures aList and supplies its data through the ByRef parameters: the ID and title
    ''' columns, the list settings, and the server-state values that aList_FilterDynamic reads back
    ''' later.
    ''' </summary>
    Private Sub aList_Refresh(ByRef Dataset As System.Data.DataSet, ByRef FieldID As String, ByRef FieldTitle As String, ByRef FieldSort As String, ByRef CurrentRecord As Integer) Handles aList.Refresh
        Dim itemFilterID As Integer
        Dim objProtoHTML As New BrivaVan.Data.HtmlTextDB(CType(Context.Items("connectionString"), String))

        FieldID = "DbComboValue"
        FieldTitle = "DbComboText"
        FieldSort = "DbComboText"
        aList.ListSelectionMode = ListSelectionMode.Multiple
        aList.numItems = 40
        aList.Sort = False
        ' The image path and the server dir are both built from Context.Items("System.Address").
        aList.CurrentPath = CType(Context.Items("System.Address") & "image/admin/", String)
        aList.ServerDir = CType(Context.Items("System.Address"), String)
        aList.ShowDisabled = False
        aList.Allow.ReleaseAll = False
        aList.Allow.SyncAll = False
        aList.Allow.Link = False
        aList.Allow.View = False
        ' These server-state entries (EnumValue, GlobalType, Connection, PortalID, ItemFilter) are
        ' stored so aList_FilterDynamic can rebuild the query from variableHash alone, without
        ' reading this page's controls.
        aList.AddServerState("EnumValue", portalModule.SectionTypes.Section("HTML").Value)
        aList.AddServerState("GlobalType", portalModule.SectionTypes.Section("HTML").GlobalType)
        aList.AddServerState("Connection", CType(Context.Items("connectionString"), String))
        ' With no portal selected yet, the portal in Context.Items("Common.PortalID") is used
        ' instead.
        If PortalList.SelectedItem Is Nothing Then
            aList.AddServerState("PortalID", CType(Context.Items("Common.PortalID"), String))
        Else
            aList.AddServerState("PortalID", CStr(CType(PortalList.SelectedValue, Integer)))
        End If

        ' A missing or non-numeric type filter is stored as "-1".
        If Not itemFilter.SelectedValue Is Nothing AndAlso IsNumeric(itemFilter.SelectedValue) Then
            aList.AddServerState("ItemFilter", itemFilter.SelectedValue)
        Else
            aList.AddServerState("ItemFilter", CStr(-1))
        End If
        ' The same fallback to -1 is applied to the filter ID used in the query below.
        itemFilterID = -1
        If Not itemFilter.SelectedValue Is Nothing AndAlso IsNumeric(itemFilter.SelectedValue) Then
            itemFilterID = CType(itemFilter.SelectedValue, Integer)
        End If

        ' Same portal fallback as above; the query asks for up to 999 rows with an empty
        ' partial-text filter.
        If PortalList.SelectedItem Is Nothing Then
            Dataset = objProtoHTML.GetAllHTML(portalModule.SectionTypes.Section("HTML").GlobalType, 999, "", CType(Context.Items("Common.PortalID"), Integer), _
            itemFilterID, False)
        Else
            Dataset = objProtoHTML.GetAllHTML(portalModule.SectionTypes.Section("HTML").GlobalType, 999, "", CType(PortalList.SelectedValue, Integer), _
            itemFilterID, False)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list data from the values stored in aList_Refresh, with the row limit and
    ''' partial text supplied by the caller as Top and Partial.
    ''' </summary>
    Private Sub aList_FilterDynamic(ByRef Dataset As System.Data.DataSet, ByRef variableHash As Cambro.Web.DbCombo.SecureHashtable, ByVal [Partial] As String, ByVal Top As Integer) Handles aList.FilterDynamic
        Dim objProtoHTML As New BrivaVan.Data.HtmlTextDB(CType(variableHash("Connection"), String))
        Dataset = objProtoHTML.GetAllHTML(CType(variableHash("GlobalType"), Integer), Top, [Partial], CType(variableHash("PortalID"), Integer), _
        CType(variableHash("ItemFilter"), Integer), False)
    End Sub

    ''' <summary>
    ''' Calls FlipHtmlTextRelease for the ID without checking a result, so the update message and
    ''' Refresh = True are set in every case.
    ''' </summary>
    Private Sub aList_Release(ByVal ID As Integer, ByRef Refresh As Boolean) Handles aList.Release
        objHub.HTML.FlipHtmlTextRelease(ID)
        theMessage.MessageType = TypMessages.Updated
        theMessage.TextMessage = "The html text was updated."
        theMessage2.MessageType = TypMessages.Updated
        theMessage2.TextMessage = "The html text was updated."
        Refresh = True
        EditHTMLPane.Visible = False
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

#End Region

End Class
End Namespace
