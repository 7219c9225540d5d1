' Lists a portal's groups in a paged, sortable DataGrid and handles the row actions for editing,
' viewing items and deleting. GroupListings is the hub: the paging, sorting, row-action and
' clearing handlers end by calling it to rebuild the data view, filters, record count and pager. A
' value above zero in clearGroup.CommandName switches it from filter mode, driven by the grpFilter
' and grpSection dropdowns, to item mode, which lists the groups tied to the item picked in
' tItems. pageIndex, curSort and curGroupID hold the page, sort expression and current group
' between postbacks, and the handlers show or hide tblGroupList, tblGroupEdit and tblItemList
' through inline display styles.
Option Strict Off
Option Explicit On 

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace BrivaVan.Manage

Partial Public Class Group
    Inherits beldaVan.PortalModuleControl

 
    ''' <summary>
    ''' Picks the data source by mode, filters and sorts it, then sets the record count, page size,
    ''' current page and pager buttons before binding EnumGrid.
    ''' </summary>
    Private Sub GroupListings()
        Dim grpIndex As Integer
        Dim mySource As DataView
        Dim mySource2 As DataSet
        Dim mySource3 As DataSet
        Dim rowCount, findPos As Integer


        ' Item mode: the filter dropdowns are disabled and the groups come from the section in
        ' groupLink plus the item id in clearGroup.CommandName, with no row filter or sort
        ' applied.
        If IsNumeric(clearGroup.CommandName) AndAlso CType(clearGroup.CommandName, Integer) > 0 Then
            grpFilter.Enabled = False
            grpSection.Enabled = False
            mySource2 = objHub.Group.GetSectionGroup(CType(groupLink.SelectedValue, Integer), CType(clearGroup.CommandName, Integer), -1, ReturnInt(Me.Context.Items("Common.PortalID"), -1), True)
            mySource = New DataView(mySource2.Tables(0))
        Else
            grpFilter.Enabled = True
            grpSection.Enabled = True
            ' Each dropdown is refilled with its current selection kept, or 0 when nothing is
            ' selected yet, so the SelectedValue reads below have an item to use.
            If groupLink.SelectedItem Is Nothing Then portalModule.SectionTypes.FillSectionTypes(groupLink, 0, "All Types", "", False) Else portalModule.SectionTypes.FillSectionTypes(groupLink, CType(groupLink.SelectedValue, Integer), "All Types", "", False)
            If grpFilter.SelectedItem Is Nothing Then portalModule.SectionTypes.FillSectionTypes(grpFilter, 0, "All Types", "", False) Else portalModule.SectionTypes.FillSectionTypes(grpFilter, CType(grpFilter.SelectedValue, Integer), "All Types", "", False)
            If grpSection.SelectedItem Is Nothing Then beldaVan.Support.DropDowns.GroupTypeDropdown(grpSection, 0) Else beldaVan.Support.DropDowns.GroupTypeDropdown(grpSection, CType(grpSection.SelectedValue, Integer))

            ' Keeps tItems loaded with the items of the section chosen in groupLink.
            tItems.SetSectionData(CType(groupLink.SelectedValue, Integer), "", ReturnInt(Me.Context.Items("Common.PortalID"), -1), "", -1, True, False, 3, "SuggestedFlag")
            mySource3 = objHub.Group.GetSectionGroup(CType(grpFilter.SelectedValue, Integer), -1, CType(grpSection.SelectedValue, Integer), ReturnInt(Me.Context.Items("Common.PortalID"), -1), True)
            mySource = New DataView(mySource3.Tables(0))

            ' grpFilter 0 means all types and grpSection -1 means all sections; type 3 with
            ' section 2, for example, gives the filter "GroupType=3 AND GroupSection=2".
            If CType(grpFilter.SelectedValue, Integer) = 0 Then
                If CType(grpSection.SelectedValue, Integer) = -1 Then mySource.RowFilter = "" Else mySource.RowFilter = "GroupSection=" & grpSection.SelectedValue
            Else
                If CType(grpSection.SelectedValue, Integer) = -1 Then mySource.RowFilter = "GroupType=" & grpFilter.SelectedValue Else mySource.RowFilter = "GroupType=" & grpFilter.SelectedValue & " AND GroupSection=" & grpSection.SelectedValue
            End If

            ' Defaults the sort to IDGroups when no sort has been chosen yet.
            If curSort.Text.Length = 0 Then curSort.Text = "IDGroups"
            mySource.Sort = curSort.Text

            ' Find searches the sort key for curGroupID and its position becomes a page at 10 rows
            ' per page: position 23 gives page 2, and a miss (-1) gives -1 \ 10 = 0. If Find
            ' throws, grpIndex stays at 0.
            Try
                findPos = mySource.Find(curGroupID.Text)
                grpIndex = findPos \ 10
            Catch ex As Exception
            End Try
        End If


        EnumGrid.DataSource = mySource
        rowCount = mySource.Count

        RecordCount.Visible = True
        ' ResultCount keeps the row count after filtering; RecordCount is hidden when nothing
        ' matches.
        ResultCount = rowCount
        If ResultCount > 0 Then
            If ResultCount = 1 Then RecordCount.Text = rowCount & " group found" Else RecordCount.Text = rowCount & " groups found"
        Else : RecordCount.Visible = False
        End If

        ' Rebuilds the rows-per-page dropdown around its current value.
        beldaVan.Core.Support.DropDowns.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 20, " Products/page")
        If IsNumeric(pageIndex.Text) = False Then pageIndex.Text = "0"

        ' On first load the page size is fixed at 10 and the grid opens on the page holding the
        ' current group; grpIndex is only computed in filter mode and is 0 otherwise.
        If Not Page.IsPostBack Then
            EnumGrid.PageSize = 10
            EnumGrid.CurrentPageIndex = grpIndex
        Else
            ' The ps value is a multiple of 10 rows: a value of 2 gives 20 rows per page.
            If IsNumeric(ps.SelectedValue) Then EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10 Else EnumGrid.PageSize = 10
            ' Clamps a stored page that no longer exists, as after a filter or page-size change:
            ' 25 rows at 20 per page gives lastPage (25 - 1) \ 20 = 1, so a stored page 3 becomes
            ' 1.
            Dim lastPage As Integer = Math.Max(0, (rowCount - 1) \ EnumGrid.PageSize)
            If ReturnInt(pageIndex.Text, 0) > lastPage Then pageIndex.Text = lastPage
            EnumGrid.CurrentPageIndex = ReturnInt(pageIndex.Text, 0)
        End If

        If rowCount > 0 Then
            EnumGrid.Visible = True
            ' First and Previous only show when the grid is past page 0.
            If EnumGrid.CurrentPageIndex <> 0 Then
                Firstbutton.Visible = True
                Prevbutton.Visible = True
                Firstbutton.CommandArgument = "0"
                Prevbutton.CommandArgument = "prev"
            Else : Firstbutton.Visible = False
                Prevbutton.Visible = False
            End If

            ' Next and Last stay visible while a later page exists. With 25 rows at 10
            ' per page, (25 - 1) \ 10 is 2, so they show on pages 0 and 1.
            If EnumGrid.CurrentPageIndex < (mySource.Count - 1) \ EnumGrid.PageSize Then
                Nextbutton.Visible = True
                Lastbutton.Visible = True
                Nextbutton.CommandArgument = "next"
                Lastbutton.CommandArgument = "last"
            Else
                Nextbutton.Visible = False
                Lastbutton.Visible = False
            End If

            PageOptions.Visible = True
            ps.Visible = True
            ' pageCount feeds the Last button: 25 rows at 10 gives Floor(2.5) = 2, the last page
            ' index. With 20 rows it gives 2 while lastPage is 1, and the clamp above brings the
            ' Last click back to page 1.
            pageCount.Text = Math.Floor(mySource.Count / EnumGrid.PageSize)
            lblNoRecords_1.Visible = False
            EnumGrid.DataSource = mySource
            EnumGrid.DataBind()
        Else
            ' With no rows the pager bar stays but every button is hidden and the no-records label
            ' replaces the grid.
            PageOptions.Visible = True
            Firstbutton.Visible = False
            Prevbutton.Visible = False
            Nextbutton.Visible = False
            Lastbutton.Visible = False

            lblNoRecords_1.Visible = True
            EnumGrid.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Shared by all four pager buttons; the clicked button's CommandArgument picks the move and
    ''' the result is written to pageIndex, which GroupListings applies.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
        Dim arg As String = CType(sender.CommandArgument, String)
        Select Case arg
            Case "next"
                ' Next and Previous stay inside 0 to PageCount - 1, so repeated clicks at either
                ' end leave the page unchanged.
                If EnumGrid.CurrentPageIndex < EnumGrid.PageCount - 1 Then pageIndex.Text = EnumGrid.CurrentPageIndex + 1
            Case "prev"
                If EnumGrid.CurrentPageIndex > 0 Then pageIndex.Text = EnumGrid.CurrentPageIndex - 1
            Case "last"
                ' Last copies pageCount; GroupListings clamps it if it points past the last page.
                pageIndex.Text = pageCount.Text
            ' First carries "0", so it lands here and resets to page 0.
            Case Else
                pageIndex.Text = 0
        End Select

        GroupListings()
        ' After rebuilding, the list table is shown and the edit table hidden.
        tblGroupEdit.Attributes.Add("style", "display:none;")
        tblGroupList.Attributes.Add("style", "display:block;")
    End Sub

    ''' <summary>
    ''' The update button applies a new rows-per-page choice; it returns to page 0 so the old page
    ''' index is not read against the new size.
    ''' </summary>
    Private Sub Repage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updatebutton.Click
        EnumGrid.CurrentPageIndex = 0
        pageIndex.Text = "0"
        GroupListings()
        tblGroupEdit.Attributes.Add("style", "display:none;")
        tblGroupList.Attributes.Add("style", "display:block;")
    End Sub


    ''' <summary>
    ''' Stores the clicked column's sort expression in curSort so GroupListings sorts by it on this
    ''' and later postbacks.
    ''' </summary>
    Private Sub Sort_Grid2(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        curSort.Text = e.SortExpression
        GroupListings()
        tblGroupEdit.Attributes.Add("style", "display:none;")
        tblGroupList.Attributes.Add("style", "display:block;")
    End Sub

    ''' <summary>
    ''' Fills each data row's labels and buttons from its record; header, footer and pager rows are
    ''' skipped.
    ''' </summary>
    Private Sub EnumGrid_ItemDataBound(ByVal Sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
        Dim eSelect As HyperLink
        Dim eStatus As Label
        Dim eType As Label
        Dim eSection As Label
        Dim eTitle As Label
        Dim eItems As Label

        Dim eEdit As ImageButton
        Dim eItem As ImageButton
        Dim eDelete As ImageButton
        Dim Status As Object

        If ((e.Item.ItemType = ListItemType.AlternatingItem) Or (e.Item.ItemType = ListItemType.Item)) Then
            eSelect = e.Item.FindControl("eSelect")
            eStatus = e.Item.FindControl("eStatus")
            eType = e.Item.FindControl("eType")
            eSection = e.Item.FindControl("eSection")
            eTitle = e.Item.FindControl("eTitle")
            eItems = e.Item.FindControl("eItems")

            eEdit = e.Item.FindControl("eEdit")
            eItem = e.Item.FindControl("eItem")
            eDelete = e.Item.FindControl("eDelete")

            ' Release 1 shows as Protected, 0 as Not Released, and any other value as External.
            Status = DataBinder.Eval(e.Item.DataItem, "Release")
            Select Case Status
                Case 1
                    eStatus.Text = "Protected"
                Case 0
                    eStatus.Text = "Not Released"
                Case Else
                    eStatus.Text = "External"
            End Select
            ' The status tooltip carries the group id so it can be compared with curGroupID to
            ' star the current group's row.
            eStatus.ToolTip = DataBinder.Eval(e.Item.DataItem, "IDGroups")

            If curGroupID.Text = eStatus.ToolTip Then
                eSelect.ImageUrl = objPageUtils.BuildImagePath("admin/star.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
            End If

            ' Hover highlighting: mouseout restores the plain or alternating row class so the
            ' striping survives.
            e.Item.Attributes.Add("onmouseover", "this.className='" + "SelectColor" + "'")
            If e.Item.ItemType = ListItemType.Item Then
                e.Item.Attributes.Add("onmouseout", "this.className='" + EnumGrid.ItemStyle.CssClass.ToString + "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" + EnumGrid.AlternatingItemStyle.CssClass.ToString + "'")
            End If

            ' The section name is looked up among the grpSection dropdown entries; a section not
            ' listed there shows as unknown.
            If Not eSection Is Nothing Then
                Dim sItem As ListItem = grpSection.Items.FindByValue(DataBinder.Eval(e.Item.DataItem, "GroupSection"))
                If sItem Is Nothing Then eSection.Text = "unknown" Else eSection.Text = sItem.Text
            End If
            eType.Text = portalModule.SectionTypes.Section(DataBinder.Eval(e.Item.DataItem, "GroupType"), True).Title
            eItems.Text = DataBinder.Eval(e.Item.DataItem, "Items")
            eTitle.Text = DataBinder.Eval(e.Item.DataItem, "iName")
            eTitle.ToolTip = DataBinder.Eval(e.Item.DataItem, "Title")

            eEdit.ImageUrl = objPageUtils.BuildImagePath("admin/open.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
            ' Edit, Items and Delete each carry the group id in CommandArgument; their click
            ' handlers parse it back.
            eEdit.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDGroups")

            eItem.ImageUrl = objPageUtils.BuildImagePath("misc/items.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
            eItem.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDGroups")

            eDelete.ImageUrl = objPageUtils.BuildImagePath("admin/delete.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
            eDelete.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDGroups")
            ' Asks for confirmation in the browser; cancelling stops the postback, so Delete_Click
            ' does not run.
            eDelete.Attributes.Add("onClick", "Javascript:return confirm('Are you sure?');")

        End If

    End Sub

    ''' <summary>
    ''' Loads the group into gPanel and, if it loads, opens the edit table in place of the list; the
    ''' listing is rebuilt whether or not it loads.
    ''' </summary>
    Public Sub Edit_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim grpid As String = CType(sender.CommandArgument, String)

        If IsNumeric(grpid) Then
            If gPanel.LoadGroup(CType(grpid, Integer), "", False) = True Then
                IsInfo.Visible = True
                NoInfo.Visible = False
                LoadGroup(CType(grpid, Integer))

                setMessage("Edit-Mode for Group.", beldaVan.TypMessages.InfoMessage)
                CloseLists()
                tblGroupList.Attributes.Add("style", "display:none;")
                tblGroupEdit.Attributes.Add("style", "display:block;")
                tblGroupEdit.Visible = True
                tblGroupList.Visible = True
                tablePanel.Attributes.Add("style", "display:block;")
            Else
                IsInfo.Visible = False
                NoInfo.Visible = True
            End If

            GroupListings()

        Else
            setMessage("Unknown item to select.", beldaVan.TypMessages.ErrorMessage)
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    Public Sub Item_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim grpid As String = CType(sender.CommandArgument, String)

        If IsNumeric(grpid) Then
            If gPanel.LoadGroup(CType(grpid, Integer), "", False) = True Then
                IsInfo.Visible = True
                NoInfo.Visible = False
                ' Setting curGroupID marks this group's row with the star in the rebuilt listing.
                curGroupID.Text = grpid
                ItemITitle.Text = gPanel.Title
                setMessage("View item list for group.", beldaVan.TypMessages.InfoMessage)
                CloseLists()
                ItemListings()
                tblGroupList.Attributes.Add("style", "display:none;")
                tblItemList.Attributes.Add("style", "display:block;")
                tblGroupEdit.Attributes.Add("style", "display:none;")
                tblItemList.Visible = True
                tblGroupList.Visible = True
                tablePanel.Attributes.Add("style", "display:block;")
            Else
                IsInfo.Visible = False
                NoInfo.Visible = True
            End If

            GroupListings()

        Else
            setMessage("Unknown item to select.", beldaVan.TypMessages.ErrorMessage)
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    Public Sub Delete_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim grpid As String = CType(sender.CommandArgument, String)

        If IsNumeric(grpid) Then
            ' After a successful delete, gPanel is cleared with id -1 and curGroupID set to -1 so
            ' no row is starred before the listing is rebuilt.
            If objHub.Group.DeleteGroups(CType(grpid, Integer)) = True Then
                gPanel.LoadGroup(-1, "", False)
                curGroupID.Text = "-1"
                IsInfo.Visible = False
                NoInfo.Visible = True
                GroupListings()
                tblGroupEdit.Visible = False
            End If

        Else
            setMessage("Unknown group to select.", beldaVan.TypMessages.ErrorMessage)
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Leaves item mode: CommandName 0 makes GroupListings use the filter dropdowns again, and
    ''' tItems is emptied.
    ''' </summary>
    Private Sub clearGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearGroup.Click
        groupList.Attributes.Add("style", "display:block;")

        clearGroup.CommandName = 0
        tItems.Reset()
        tItems.Text = ""
        tItems.Value = 0
        GroupListings()
    End Sub

    ''' <summary>
    ''' Reloads tItems with the items of the newly chosen section; the group listing itself is not
    ''' rebuilt here.
    ''' </summary>
    Private Sub groupLink_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles groupLink.SelectedIndexChanged
        tblGroupList.Attributes.Add("style", "display:block;")

        CloseLists()
        groupList.Attributes.Add("style", "display:block;")
        tItems.SetSectionData(CType(groupLink.SelectedValue, Integer), "", ReturnInt(Me.Context.Items("Common.PortalID"), -1), "", -1, True, False, 3, "SuggestedFlag")
    End Sub

    ''' <summary>
    ''' Storing the picked item's value in clearGroup.CommandName switches GroupListings into item
    ''' mode, listing only the groups tied to that item.
    ''' </summary>
    Private Sub tItems_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        groupList.Attributes.Add("style", "display:block;")
        tblGroupList.Attributes.Add("style", "display:block;")
        CloseLists()
        clearGroup.CommandName = tItems.Value
        GroupListings()
    End Sub

End Class
End Namespace
