' Code-behind for the item-link part of a group management page: it lists the items linked to the
' current group, or all items of a chosen section type, and lets the user link, unlink, edit,
' delete and reorder them. ItemListings builds the DataView from the itemLink dropdown and the
' paging fields, then binds ItemGrid. ItemGrid_ItemDataBound fills each row and stores row state
' in the buttons' CommandName and CommandArgument. The click handlers read that state back, change
' the data through objHub.Group, call ItemListings again and show the item-list panel.
' ItemListings must set GroupsCount, CurrentGroups and dvList before binding, because the row
' handler relies on them.
Imports BrivaVan.Data
Imports beldaVan
Imports PriteLix.Validations
Imports beldaVan.Data
Imports PriteLix.Support.Utilities
Imports beldaVan.Support.Utilities
Imports BrivaVan.Languages.Support
Imports beldaVan.Core.Support
Imports beldaVan.Support

Namespace BrivaVan.Manage

Partial Public Class Group
    Inherits beldaVan.PortalModuleControl


#Region " Item links methods"


    ''' <summary>
    ''' Rebuilds the item grid. A selected value of 0 in itemLink lists the group's own links; any
    ''' other value lists every item of that section type, with dvList holding the group's links so
    ''' each row can tell whether it is already linked.
    ''' </summary>
    Private Sub ItemListings()
        Dim dvItem As DataView
        Dim dsGroup As DataSet = objHub.Group.GetGroupLinkDS(curGroupID.Text)
        dvItem = New DataView(dsGroup.Tables(0))
        ' Fills the section dropdown and keeps the current choice, or 0 when nothing is selected
        ' yet.
        If itemLink.SelectedItem Is Nothing Then
            portalModule.SectionTypes.FillSectionTypes(itemLink, 0, "Actual Group Items", "")
        Else
            portalModule.SectionTypes.FillSectionTypes(itemLink, CType(itemLink.SelectedValue, Int32), "Actual Group Items", "")
        End If
        If CType(itemLink.SelectedValue, Int32) = 0 Then
            dsGroup = objHub.Group.GetGroupLinkDS(curGroupID.Text)
            dvItem = New DataView(dsGroup.Tables(0))
            dvItem.Sort = curItemSort.Text
            ItemGrid.DataSource = dvItem
            If Not IsNumeric(curItemID.Text) Then curItemID.Text = -1
        Else
            ' In section mode, dvList keeps the group's links for the row handler, and dvItem is
            ' replaced by all items of the chosen section type.
            dsGroup = objHub.Group.GetGroupLinkDS(curGroupID.Text)
            dvList = New DataView(dsGroup.Tables(0))
            dsGroup = portalModule.SectionTypes.Section(CType(itemLink.SelectedValue, Integer)).ReadAllSections(0)
            dvItem = New DataView(dsGroup.Tables(0))
            dvItem.Sort = curItemSort.Text
            ItemGrid.DataSource = dvItem
            If Not IsNumeric(curItemID.Text) Then curItemID.Text = -1
        End If

        ' GroupsCount is the total row count across all pages, not just the current page; the row
        ' handler compares positions against it to hide the up and down arrows.
        GroupsCount = dvItem.Count

        'check for items
        ItemCount.Visible = True
        ResultCount = GroupsCount

        If ResultCount > 0 Then
            If ResultCount = 1 Then
                ItemCount.Text = GroupsCount & " item found"
            Else
                ItemCount.Text = GroupsCount & " items found"
            End If
        Else
            ItemCount.Visible = False
        End If

        If Not IsNumeric(pageIndex.Text) Then pageIndex.Text = "0"
        ' The first load always uses 10 rows and page 0. Postbacks read the size from psItem and
        ' the index from pageIndex.
        If Not Page.IsPostBack Then
            ItemGrid.PageSize = 10
            ItemGrid.CurrentPageIndex = 0
        Else
            If IsNumeric(psItem.SelectedValue) Then
                ' The dropdown value is multiplied by 10, so a value of 2 gives 20 rows per page.
                ItemGrid.PageSize = ReturnInt(psItem.SelectedValue, 1) * 10
            Else
                ItemGrid.PageSize = 10
            End If
            'check pageindex
            Dim lastPage As Integer = Math.Max(0, (GroupsCount - 1) \ ItemGrid.PageSize)
            ' Clamps a stale page index after rows are removed. For example, 25 rows at 10 per
            ' page give (24 \ 10) = 2, so an index of 5 becomes 2. With 0 rows, (-1 \ 10)
            ' truncates to 0, and Max keeps it at 0.
            If ReturnInt(pageIndex.Text) > lastPage Then
                pageIndex.Text = lastPage
            End If
            ItemGrid.CurrentPageIndex = ReturnInt(pageIndex.Text)
        End If

        'listing per page switch list
        beldaVan.Core.Support.DropDowns.PerPageDropdown(psItem, ReturnInt(psItem.SelectedValue, 0), 10, 20, " pages/page")

        If GroupsCount > 0 Then
            ItemGrid.Visible = True
            ' First and Previous only appear after the first page.
            If ItemGrid.CurrentPageIndex <> 0 Then
                FirstIbutton.Visible = True
                PrevIbutton.Visible = True
                FirstIbutton.CommandArgument = "0"
                PrevIbutton.CommandArgument = "prev"
            Else
                FirstIbutton.Visible = False
                PrevIbutton.Visible = False
            End If
            ' The quotient is rounded up to the page count. So 25 rows at 10 per page give 3, and
            ' Next/Last show on page indexes 0 and 1.
            If ItemGrid.CurrentPageIndex < CInt(Math.Ceiling(dvItem.Count / ItemGrid.PageSize)) - 1 Then
                NextIbutton.Visible = True
                LastIbutton.Visible = True
                NextIbutton.CommandArgument = "next"
                LastIbutton.CommandArgument = "last"
            Else
                NextIbutton.Visible = False
                LastIbutton.Visible = False
            End If
            pageItem.Visible = True
            psItem.Visible = True
            lblNoItem_1.Visible = False
            ItemGrid.DataSource = dvItem

            ' Sets CurrentGroups to the number of rows before this page. The row handler adds 1
            ' before each row, so the rows are numbered from 1 across all pages: page index 1 at
            ' 10 rows per page starts at 11.
            CurrentGroups = ItemGrid.CurrentPageIndex * ItemGrid.PageSize
            ItemGrid.DataBind()
        Else
            ' With no rows, only the pager area and the "no item" label stay visible.
            pageItem.Visible = True
            FirstIbutton.Visible = False
            PrevIbutton.Visible = False
            NextIbutton.Visible = False
            LastIbutton.Visible = False
            lblNoItem_1.Visible = True
            ItemGrid.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Fills one data row. The branch is chosen by the same itemLink value that ItemListings used,
    ''' so the columns read here match the DataView that was bound.
    ''' </summary>
    Private Sub ItemGrid_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles ItemGrid.ItemDataBound
        Dim SrcItem As String = ""
        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
            Dim iSelect As HyperLink = CType(e.Item.FindControl("iSelect"), HyperLink)

            Dim iStatus As Label = CType(e.Item.FindControl("iStatus"), Label)
            Dim iSection As Label = CType(e.Item.FindControl("iSection"), Label)
            Dim iTitle As Label = CType(e.Item.FindControl("iTitle"), Label)
            Dim iLinkTo As HyperLink = CType(e.Item.FindControl("iLinkTo"), HyperLink)
            Dim iEdit As ImageButton = CType(e.Item.FindControl("iEdit"), ImageButton)
            Dim iLink As ImageButton = CType(e.Item.FindControl("iLink"), ImageButton)
            Dim iDelete As ImageButton = CType(e.Item.FindControl("iDelete"), ImageButton)
            Dim iUp As ImageButton = CType(e.Item.FindControl("iUp"), ImageButton)
            Dim iDown As ImageButton = CType(e.Item.FindControl("iDown"), ImageButton)

            ' Group-link mode: rows come from the group's link table, so the fixed column names
            ' apply.
            If CType(itemLink.SelectedValue, Integer) <= 0 Then
                CurrentGroups += 1
                Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                    Case 0 : iStatus.Text = "OFF"
                    Case Else : iStatus.Text = "ON"
                End Select
                ' The tooltip holds IDGroupLink and is compared with curItemID to star the
                ' selected link.
                iStatus.ToolTip = DataBinder.Eval(e.Item.DataItem, "IDGroupLink")
                If curItemID.Text = iStatus.ToolTip Then
                    iSelect.ImageUrl = objPageUtils.BuildImagePath("admin/star.gif")
                End If
                iSection.Text = portalModule.SectionTypes.Section(CType(DataBinder.Eval(e.Item.DataItem, "GroupType"), Integer)).Title
                ' An empty ShortTitle falls back to the title that the section type looks up from
                ' GroupItemID.
                If DataBinder.Eval(e.Item.DataItem, "ShortTitle") = "" Then
                    iTitle.Text = portalModule.SectionTypes.Section(CType(DataBinder.Eval(e.Item.DataItem, "GroupType"), Integer)).GetSectionTitle(DataBinder.Eval(e.Item.DataItem, "GroupItemID"))
                Else
                    iTitle.Text = DataBinder.Eval(e.Item.DataItem, "ShortTitle")
                End If

                iLinkTo.NavigateUrl = portalModule.SectionTypes.Section(CType(DataBinder.Eval(e.Item.DataItem, "GroupType"), Integer)).PrintLink(CType(DataBinder.Eval(e.Item.DataItem, "GroupItemID"), Integer))

                ' An empty URL from PrintLink is shown as "no link".
                If iLinkTo.NavigateUrl.Length = 0 Then
                    iLinkTo.Text = "no link"
                Else
                    iLinkTo.Text = "link"
                End If
                iLinkTo.ToolTip = iLinkTo.NavigateUrl

                iEdit.ImageUrl = objPageUtils.BuildImagePath("admin/open.gif")
                iEdit.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDGroupLink")

                iDelete.ImageUrl = objPageUtils.BuildImagePath("admin/delete.gif")
                iDelete.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDGroupLink")
                iDelete.Attributes.Add("onClick", "Javascript:return confirm('Are you sure?');")

                iLink.Visible = False

                ' Up and down carry "position:total" in CommandName; for example, the fourth of
                ' seven rows gets "4:7". The first row hides up and the last hides down. A single
                ' row shows neither.
                If GroupsCount > 1 Then
                    If CurrentGroups = 1 Then
                        iUp.Visible = False
                    ElseIf CurrentGroups = GroupsCount Then
                        iDown.Visible = False
                    End If
                    iUp.ImageUrl = objPageUtils.BuildImagePath("admin/up.gif")
                    iDown.ImageUrl = objPageUtils.BuildImagePath("admin/down.gif")
                    iUp.CommandName = CurrentGroups & ":" & GroupsCount
                    iDown.CommandName = CurrentGroups & ":" & GroupsCount
                Else
                    iUp.Visible = False
                    iDown.Visible = False
                End If
            Else
                ' Section mode: column names for the list, title and ID fields come from the
                ' chosen section type, not from fixed names.
                Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                    Case 0 : iStatus.Text = "OFF"
                    Case Else : iStatus.Text = "ON"
                End Select

                iSelect.Visible = False
                ' With no ListField set, the section column has no lookup and shows "n/a".
                If Me.portalModule.SectionTypes.Section(CType(itemLink.SelectedValue, Integer)).ListField = "" Then
                    iSection.Text = "n/a"
                Else
                    iSection.Text = objHub.GlobalType.GetGlobalTitleByNumber(CType(DataBinder.Eval(e.Item.DataItem, portalModule.SectionTypes.Section(CType(itemLink.SelectedValue, Integer), True).ListField), Integer), portalModule.SectionTypes.Section(CType(itemLink.SelectedValue, Integer), True).GlobalType, Context.Items("Common.PortalID"))
                End If
                If DataBinder.Eval(e.Item.DataItem, portalModule.SectionTypes.Section(CType(itemLink.SelectedValue, Integer), True).TitleField) = "" Then
                    iTitle.Text = "blank"
                Else
                    iTitle.Text = DataBinder.Eval(e.Item.DataItem, portalModule.SectionTypes.Section(CType(itemLink.SelectedValue, Integer), True).TitleField)
                End If

                iLinkTo.NavigateUrl = portalModule.SectionTypes.Section(CType(itemLink.SelectedValue, Integer), True).PrintLink(CType(DataBinder.Eval(e.Item.DataItem, portalModule.SectionTypes.Section(CType(itemLink.SelectedValue, Integer), True).IDField), Integer))
                If iLinkTo.NavigateUrl.Length = 0 Then
                    iLinkTo.Text = "no link"
                Else
                    iLinkTo.Text = "link"
                End If

                iLinkTo.ToolTip = iLinkTo.NavigateUrl
                iEdit.Visible = False
                Dim intID As Integer = CType(DataBinder.Eval(e.Item.DataItem, portalModule.SectionTypes.Section(CType(itemLink.SelectedValue, Integer), True).IDField), Integer)
                ' Filters dvList to this item and section type to see whether the group already
                ' links to it. CommandName 0 makes the button unlink, and 1 makes it link.
                dvList.RowFilter = "GroupItemID=" & intID & " AND GroupType=" & CType(itemLink.SelectedValue, Integer)
                If dvList.Count > 0 Then
                    iLink.ImageUrl = objPageUtils.BuildImagePath("admin/linkdelete.gif")
                    iLink.CommandName = 0
                    iLink.CommandArgument = intID
                Else
                    iLink.ImageUrl = objPageUtils.BuildImagePath("admin/linkadd.gif")
                    iLink.CommandName = 1
                    iLink.CommandArgument = intID
                End If

                ' Clears the filter so the next row starts from the group's full link list.
                dvList.RowFilter = ""

                ' Delete and reorder only apply to group links, so they are hidden for section
                ' items.
                iDelete.Visible = False
                iUp.Visible = False
                iDown.Visible = False

            End If
            ' Hover highlight; on mouseout, the row gets back the item or alternating CSS class
            ' from EnumGrid's styles.
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            If SrcItem.Length > 0 Then
                e.Item.Attributes.Add("onmouseout", "this.className='" & SrcItem & "'")
            Else
                If e.Item.ItemType = ListItemType.Item Then
                    e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString() & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString() & "'")
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Handles the link button set in the row handler. CommandName "0" removes the link between the
    ''' group and the item of the selected section type, and any other value adds it.
    ''' CommandArgument holds the item ID.
    ''' </summary>
    Public Sub LinkItem_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim intID As String = sender.CommandArgument
        Select Case sender.CommandName
            Case "0"
                If IsNumeric(intID) Then
                    If objHub.Group.DeleteGroupLinkByID(curGroupID.Text, itemLink.SelectedValue, CInt(intID)) Then
                        setMessage("link deleted.")
                    End If
                Else
                    setMessage("Unknown item to select.", TypMessages.Information)
                End If
            ' The fourth argument, 1, is passed to AddGroupLinkByID unchanged.
            Case Else
                If IsNumeric(intID) Then
                    If objHub.Group.AddGroupLinkByID(curGroupID.Text, itemLink.SelectedValue, CInt(intID), 1) Then
                        setMessage("link added.")
                    End If
                Else
                    setMessage("Unknown item to select.", TypMessages.Information)
                End If
        End Select
        ' Relists so the row's icon flips between link and unlink, then keeps the item list panel
        ' showing.
        ItemListings()
        tblGroupList.Attributes.Add("style", "display:none;")
        tblItemEdit.Attributes.Add("style", "display:none;")
        tblItemList.Attributes.Add("style", "display:block;")
        tablePanel.Attributes.Add("style", "display:block;")
        tblItemEdit.Visible = True
        tblItemList.Visible = True

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub
    ''' <summary>
    ''' Opens the edit panel when LoadItem succeeds for the IDGroupLink in CommandArgument;
    ''' otherwise the item list stays shown.
    ''' </summary>
    Public Sub EditItem_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim intID As String = sender.CommandArgument
        If IsNumeric(intID) Then
            If LoadItem(CInt(intID)) Then
                tblGroupList.Attributes.Add("style", "display:none;")
                tblItemEdit.Attributes.Add("style", "display:block;")
                tblItemList.Attributes.Add("style", "display:none;")
                tablePanel.Attributes.Add("style", "display:block;")
            Else
                tblGroupList.Attributes.Add("style", "display:none;")
                tblItemEdit.Attributes.Add("style", "display:none;")
                tblItemList.Attributes.Add("style", "display:block;")
                tablePanel.Attributes.Add("style", "display:block;")
            End If
        Else
            setMessage("Unknown item to select.", TypMessages.Information)
            tblGroupList.Attributes.Add("style", "display:none;")
            tblItemEdit.Attributes.Add("style", "display:none;")
            tblItemList.Attributes.Add("style", "display:block;")
            tablePanel.Attributes.Add("style", "display:block;")
        End If

        ' Both tables stay rendered, and the display styles above decide which one is seen.
        tblItemEdit.Visible = True
        tblItemList.Visible = True

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub
    ''' <summary>
    ''' Deletes the group link by IDGroupLink and only relists when the delete reports success.
    ''' </summary>
    Public Sub DeleteItem_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim intID As String = sender.CommandArgument
        If IsNumeric(intID) Then
            If objHub.Group.DeleteGroupLink(intID) Then
                ItemListings()
            End If
        Else
            setMessage("Unknown item to select.", TypMessages.Information)
        End If
        ' The item list panel is shown whether or not the delete happened.
        tblGroupList.Attributes.Add("style", "display:none;")
        tblItemEdit.Attributes.Add("style", "display:none;")
        tblItemList.Attributes.Add("style", "display:block;")
        tablePanel.Attributes.Add("style", "display:block;")
        tblItemEdit.Visible = True
        tblItemList.Visible = True
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub
    ''' <summary>
    ''' Moves a group link up. It reads the row's 1-based position from CommandName
    ''' ("position:total"), lowers that item's Order by 3, lets OrderItems process the list, and
    ''' then saves every item's Order.
    ''' </summary>
    Public Sub UpItem_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim oItem1, oItem2 As GroupItem
        Dim intNewPosition As Integer = -1

        oItem2 = New GroupItem
        ' CommandName comes from the row handler; for example, "4:7" gives intO1 = 4.
        Dim arrItems As String() = CType(sender.CommandName, String).Split(New Char() {":"c})
        Dim intO1 As Integer = CType(arrItems(0), Integer)
        Dim intO2 As Integer = CType(arrItems(1), Integer)
        Dim intPos As Integer = -3

        If intO1 > 0 Then
            intNewPosition = intO1 - 1
        End If
        Dim arItems As ArrayList = oItem2.GetItems(Context.Items("connectionString"), curGroupID.Text)
        'move
        oItem1 = CType(arItems(intO1 - 1), GroupItem)
        oItem1.Order += intPos

        oItem2.OrderItems(arItems)

        Dim oItem As GroupItem
        ' Every item's order is written back, not only the moved one, since OrderItems may change
        ' the others as well.
        For Each oItem In arItems
            objHub.Group.UpdateGroupLinkOrder(oItem.Id, oItem.Order)
        Next

        ' Relists so the new order appears, then sets the success text on both message controls.
        ItemListings()
        theMessage.MessageType = TypMessages.Success
        theMessage.TextMessage = "Item has been moved."
        theMessage2.MessageType = TypMessages.Success
        theMessage2.TextMessage = "Item has been moved."

        tblGroupList.Attributes.Add("style", "display:none;")
        tblItemEdit.Attributes.Add("style", "display:none;")
        tblItemList.Attributes.Add("style", "display:block;")
        tablePanel.Attributes.Add("style", "display:block;")

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub


#End Region

End Class

End Namespace
