' Builds the glossary editing screen's listings: the link list for the selected tree item and a
' paged, filtered, sortable grid of words. GetProperty works out the current list and glossary IDs
' from the section it is given, fills the portal, focus and list dropdowns, and picks either the
' link-editing layout or the word-detail layout. It then always calls GlossaryListing, which
' filters and sorts a DataView over the glossary DataSet, binds EnumGrid and sets the pager
' controls. The pager, filter, update and sort handlers change grid state (page index or curSort)
' and then call SetReturn with the Word section and -2. Delete_Click does the same after deleting
' a word. EnumGrid_ItemDataBound fills each row's labels during binding.
Option Explicit On 

Imports beldaVan.Support
Imports beldaVan.Data
Imports beldaVan.Documents
Imports PriteLix
Imports PriteLix.Support.DBConvertNulls
Imports BrivaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web.UI.WebControls
Imports System.Web

Namespace BrivaVan.EditMods
Partial Public Class EditGlossary
    Inherits beldaVan.PortalModuleControl


    ''' <summary>
    ''' What theID means depends on aSection: it is a glossary ID for the Word section and a list ID
    ''' for the Glossary section or 0. theSelectedItem 0 means "use the focused list's start item",
    ''' and -3 means "pick the tree entry at index 1".
    ''' </summary>
    Private Sub GetProperty(ByVal theID As Integer, Optional ByVal theSelectedItem As Integer = 0, Optional ByVal aSection As Integer = 0)
        Dim dbRead As SqlClient.SqlDataReader
        Dim intCount, intItem As Integer
        Dim mapStatus As String

        Try
            Select Case aSection
                ' The list ID is looked up from the glossary only when the current list field is
                ' empty or not numeric, so a list already chosen is kept.
                Case portalModule.SectionTypes("Word", True).Value
                    If curlistGlossaryID.Text = "" Or Not IsNumeric(curlistGlossaryID.Text) Then
                        curGlossaryname.Text = "None selected"
                        curlistGlossaryID.Text = CStr(objHub.Glossary.GetGlossaryListByGlossary(theID))
                    End If
                    curGlossaryID.Text = CStr(theID)
                    tblGlossary.Visible = True
                    tbllistGlossary.Visible = True
                ' Section 0 is handled like Glossary. If the glossary field holds no usable number
                ' it falls back to "0", and the name shows "None selected".
                Case portalModule.SectionTypes("Glossary", True).Value, 0
                    If curGlossaryID.Text = "" Or Not IsNumeric(curGlossaryID.Text) Then
                        curGlossaryID.Text = "0"
                        curGlossaryname.Text = "None selected"
                    End If
                    curlistGlossaryID.Text = CStr(theID)
                    tblGlossary.Visible = True
                    tbllistGlossary.Visible = True
            End Select

            ' Cleared first so that calling this again on a postback does not append duplicate
            ' entries.
            listGlossaryList.Items.Clear()
            ' On first load the portal dropdown is built without a preselection, and the glossary
            ' count is taken for whatever portal ends up selected. On postback it is rebuilt
            ' around the current selection.
            If Not Page.IsPostBack Then
                objControlUtils.PortalDropdown(PortalList, , "No Portals")
                GlossaryCount.Text = CStr(objHub.Glossary.CountGlossary(CType(PortalList.SelectedValue, Integer)))
            Else
                objControlUtils.PortalDropdown(PortalList, CType(PortalList.SelectedValue, Integer), "No Portals")
            End If

            ' Makes sure a portal is selected, because the CType(PortalList.SelectedValue,
            ' Integer) calls below need a value. This assumes the dropdown has at least one item.
            If PortalList.SelectedItem Is Nothing Then
                PortalList.Items(0).Selected = True
            End If

            ' A context portal ID other than -1 locks the portal picker.
            If Context.Items("Common.PortalID") <> -1 Then
                PortalList.Enabled = False
            Else
                PortalList.Enabled = True
            End If

            ' Rebuilds the focus dropdown and keeps the current focus if there is one. Otherwise
            ' -1 is passed as the selection.
            If curGlossaryFocus.SelectedItem Is Nothing Then
                objHub.Glossary.GlossaryFocusDropdown(-1, curGlossaryFocus, CType(PortalList.SelectedValue, Integer), "No Lists")
            Else
                objHub.Glossary.GlossaryFocusDropdown(CType(curGlossaryFocus.SelectedValue, Integer), curGlossaryFocus, CType(PortalList.SelectedValue, Integer), "No Lists")
            End If

            ' A single pass over the reader both fills listGlossaryList and sets the name for the
            ' row whose IDGlossaryList matches the current list ID. If no row matches, the name
            ' keeps its earlier text.
            If IsNumeric(curlistGlossaryID.Text) Then
                dbRead = objHub.Glossary.GetglossaryListSR(CType(PortalList.SelectedValue, Integer))

                If Not dbRead Is Nothing AndAlso dbRead.HasRows Then
                    While dbRead.Read
                        If dbRead.Item("IDGlossaryList") = CType(curlistGlossaryID.Text, Integer) Then
                            curGlossaryname.Text = CStr(dbRead.Item("iName"))
                        End If
                        listGlossaryList.Items.Add(New ListItem(CStr(dbRead.Item("iName")), CStr(dbRead.Item("IDGlossaryList"))))
                    End While
                Else
                    listGlossaryList.Items.Add("No Lists")
                End If
                ' Closed here because dbRead is reused for the link query below. The Finally block
                ' closes whatever reader it holds last.
                If Not dbRead Is Nothing Then dbRead.Close()
            Else
                listGlossaryList.Items.Add("No Lists")
            End If

            GlossaryList.Items.Clear()
            ' The start item of the focused list becomes the selected item when the caller passed
            ' 0. For example, if the start item is 12 and theSelectedItem is 0, the tree opens at
            ' 12.
            intItem = objHub.Glossary.GetStartItemByGlossaryList(CType(curGlossaryFocus.SelectedValue, Integer))
            If theSelectedItem = 0 Then theSelectedItem = intItem

            ' The two calls differ only in the trailing optional argument: it is left at its
            ' default when there is no start item (-1) and passed as False otherwise.
            If intItem = -1 Then
                objControlUtils.TreeDropdown(TreeIndex, theSelectedItem, intItem, True, CType(PortalList.SelectedValue, Integer), "All Items", "All Items")
            Else
                objControlUtils.TreeDropdown(TreeIndex, theSelectedItem, intItem, True, CType(PortalList.SelectedValue, Integer), "All Items", "All Items", , False)
            End If

            ' The -3 sentinel selects the entry at index 1. If the tree has fewer than two entries
            ' the error is swallowed and theSelectedItem stays -3, which then takes the no-item
            ' branch below.
            If theSelectedItem = -3 Then
                Try
                    TreeIndex.ClearSelection()
                    TreeIndex.Items(1).Selected = True
                    theSelectedItem = CType(TreeIndex.Items(1).Value, Integer)
                Catch ex As Exception
                End Try
            End If

            ' A tree value of "-1" shows the table layout and hides the link layout and both list
            ' items. Any other value does the reverse.
            If TreeIndex.SelectedValue <> "-1" Then
                ListItem1.Visible = True
                ListItem2.Visible = True
                tblLink.Visible = True
                tblTable.Visible = False
            Else
                ListItem1.Visible = False
                ListItem2.Visible = False
                tblTable.Visible = True
                tblLink.Visible = False
            End If

            ' Zero or below means no tree item is chosen. The ordering, view, release and sync
            ' buttons and the link list are hidden, the word-detail rows are shown, and the type
            ' filter uses the Glossary section's global type.
            If theSelectedItem <= 0 Then
                GlossaryDownBtn.Visible = False
                GlossaryUpBtn.Visible = False
                GlossaryViewBtn.Visible = False
                GlossaryReleaseAllBtn.Visible = False
                GlossarySyncAll.Visible = False
                rowList.Visible = False

                rowFilter.Visible = True
                rowCombo.Visible = True
                rowID.Visible = True
                rowType.Visible = True
                rowRelease.Visible = True
                rowTitle.Visible = True

                If itemFilter.SelectedItem Is Nothing Then
                    objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes("Glossary").GlobalType, , itemFilter, CType(PortalList.SelectedValue, Integer), "All Types")
                Else
                    objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes("Glossary").GlobalType, CType(itemFilter.SelectedValue, Integer), itemFilter, CType(PortalList.SelectedValue, Integer), "All Types")
                End If
                If itemFilter.SelectedItem Is Nothing Then
                    itemFilter.Items(0).Selected = True
                End If

                ' Placeholders are written only when the ID field is empty, so details already
                ' shown for a word are not wiped.
                If tGlossaryID.Text = "" Then
                    tGlossaryID.Text = "Unknown"
                    tGlossaryType.Text = "N/A"
                    tGlossaryTitle.Text = "N/A"
                    tGlossaryRelease.Text = "N/A"
                End If
            Else
                ' A tree item is chosen: show the link-management buttons and the link list, and
                ' hide the word-detail rows apart from the filter.
                GlossaryDownBtn.Visible = True
                GlossaryUpBtn.Visible = True
                GlossaryViewBtn.Visible = True
                GlossaryReleaseAllBtn.Visible = True
                GlossarySyncAll.Visible = True
                rowList.Visible = True

                rowFilter.Visible = True
                rowCombo.Visible = False
                rowID.Visible = False
                rowType.Visible = False
                rowRelease.Visible = False
                rowTitle.Visible = False

                If itemFilter.SelectedItem Is Nothing Then
                    ' In link mode the filter's type comes from the focused list, with the
                    ' Glossary section's global type also passed to the lookup.
                    objControlUtils.GlobalTypeDropdown(objHub.Glossary.GetGlobalTypeByGlossaryList(CType(curGlossaryFocus.SelectedValue, Integer), portalModule.SectionTypes("Glossary").GlobalType), , itemFilter, CType(PortalList.SelectedValue, Integer), "All Types")
                Else
                    objControlUtils.GlobalTypeDropdown(objHub.Glossary.GetGlobalTypeByGlossaryList(CType(curGlossaryFocus.SelectedValue, Integer), portalModule.SectionTypes("Glossary").GlobalType), CType(itemFilter.SelectedValue, Integer), itemFilter, CType(PortalList.SelectedValue, Integer), "All Types")
                End If
                If itemFilter.SelectedItem Is Nothing Then
                    itemFilter.Items(0).Selected = True
                End If
                ' Loads the links for the focused list, the chosen tree item and the selected type
                ' filter.
                dbRead = objHub.Glossary.GetGlossaryByTreeItem(CType(curGlossaryFocus.SelectedValue, Integer), theSelectedItem, CType(itemFilter.SelectedValue, Integer))

                If Not dbRead Is Nothing AndAlso dbRead.HasRows Then
                    While dbRead.Read
                        intCount = intCount + 1
                        ' The label starts from AltTitle when it is non-empty after null
                        ' conversion, otherwise from "<blank> - " and Title. A release prefix and
                        ' then an ON/OFF link prefix are added in front. For example, an empty
                        ' AltTitle, Title "Apple", Release 1 and a true LinkRelease give "( ON )
                        ' <INT> <blank> - Apple". Release values outside -1 to 2 get no release
                        ' prefix.
                        If CDBNull(dbRead.Item("AltTitle"), DBDataTypes.DBString) <> "" Then
                            mapStatus = dbRead.Item("AltTitle")
                        Else
                            mapStatus = "<blank> - " & dbRead.Item("Title")
                        End If

                        Select Case dbRead.Item("Release")
                            Case -1 ' Portal Types.New
                                mapStatus = "<NEW> " & mapStatus
                            Case 0
                                mapStatus = "<OFF> " & mapStatus
                            Case 1
                                mapStatus = "<INT> " & mapStatus
                            Case 2
                                mapStatus = "<EXT> " & mapStatus
                        End Select
                        If dbRead.Item("LinkRelease") Then
                            GlossaryList.Items.Add(New ListItem("( ON ) " & mapStatus, CStr(dbRead.Item("IDGlossaryLink"))))
                        Else
                            GlossaryList.Items.Add(New ListItem("(OFF) " & mapStatus, CStr(dbRead.Item("IDGlossaryLink"))))
                        End If
                    End While
                Else
                    ' The placeholder carries value "0" so the list still has a selectable item
                    ' with a numeric value.
                    GlossaryList.Items.Add(New ListItem("No Glossary links", "0"))
                End If
                ' Replaces the first-load glossary count with the number of links read, which is 0
                ' when there are no rows.
                GlossaryCount.Text = CStr(intCount)
            End If

            ' The word grid is rebuilt on every call, whichever layout was chosen above.
            GlossaryListing()
        Catch exc As Exception
            ' Failures are published with the request context rather than rethrown, so the page
            ' renders whatever state had been reached.
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
        Finally
            If Not dbRead Is Nothing Then dbRead.Close()
        End Try
    End Sub

    Private Sub GlossaryListing()
        'relocating this functionality into a function - so DS can be manipulated from multiple events.
        Dim GlossaryDS As DataSet = objHub.Glossary.GetGlossaryDS(0, CType(PortalList.SelectedValue, Integer))
        ' The view wraps the first table of the glossary DataSet for the selected portal, so
        ' filtering and sorting happen in memory.
        Dim dv As DataView = New DataView(GlossaryDS.Tables(0))
        Dim ItemCount As Integer

        ' Rebuilds the type filter and keeps its selection. ReturnInt falls back to -1 when the
        ' selected value is not an integer.
        If artFilter.SelectedItem Is Nothing Then
            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes("Glossary").GlobalType, , artFilter, CType(PortalList.SelectedValue, Integer), "All Types")
        Else
            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes("Glossary").GlobalType, ReturnInt(artFilter.SelectedValue, -1), artFilter, CType(PortalList.SelectedValue, Integer), "All Types")
        End If

        ' -1 clears the filter. Any other type builds a row filter; for example, a selected value
        ' of 4 gives "GlossaryTypeID=4".
        Select Case ReturnInt(artFilter.SelectedValue, -1)
            Case -1
                dv.RowFilter = ""
            Case Else
                dv.RowFilter = "GlossaryTypeID=" & artFilter.SelectedValue
        End Select
        ' curSort holds the last expression set by Sort_Grid. While it is empty, the view keeps
        ' its default order.
        dv.Sort = curSort.Text

        EnumGrid.DataSource = dv
        ItemCount = dv.Count

        lblPageCount.Visible = True
        RecordCount.Visible = True

        ResultCount = ItemCount

        If ResultCount > 0 Then
            If ResultCount = 1 Then
                RecordCount.Text = CType(ItemCount, String) & " word found"
            Else
                RecordCount.Text = CType(ItemCount, String) & " words found"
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

        ' On the first load the page size is fixed at 10. On postback it is the per-page dropdown
        ' value times 10, so a value of 3 gives 30 rows per page.
        objControlUtils.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")
        If Not Page.IsPostBack Then
            EnumGrid.PageSize = 10
            EnumGrid.CurrentPageIndex = 0
        Else
            If IsNumeric(ps.SelectedValue) Then
                EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
            Else
                EnumGrid.PageSize = 10
            End If
        End If
        ' Pulls the page index back when filtering or a smaller page size leaves it past the end.
        ' For example, with 25 items, a page size of 10 and index 5, 50 >= 25, so the index
        ' becomes (25 - 1) \ 10 = 2, the last page. With 0 items, Math.Max keeps the result at 0.
        If EnumGrid.CurrentPageIndex > 0 AndAlso EnumGrid.CurrentPageIndex * EnumGrid.PageSize >= ItemCount Then
            EnumGrid.CurrentPageIndex = Math.Max(0, (ItemCount - 1) \ EnumGrid.PageSize)
        End If
        EnumGrid.DataBind()

        ' First and Prev are shown only when not on the first page.
        If EnumGrid.CurrentPageIndex <> 0 Then
            Firstbutton.Visible = True
            Prevbutton.Visible = True
        Else
            Firstbutton.Visible = False
            Prevbutton.Visible = False
        End If

        ' Next and Last are hidden on the last page.
        If EnumGrid.CurrentPageIndex <> EnumGrid.PageCount - 1 Then
            Nextbutton.Visible = True
            Lastbutton.Visible = True
        Else
            Nextbutton.Visible = False
            Lastbutton.Visible = False
        End If

        ' The page label is 1-based, for example "Page 3 of 3 - ".
        lblPageCount.Text = "Page " & CStr(EnumGrid.CurrentPageIndex + 1) & " of " & CStr(EnumGrid.PageCount) & " - "
        PageOptions.Visible = True
        ps.Visible = True
        updatebutton.Visible = True
    End Sub

    ''' <summary>
    ''' The sender's CommandArgument chooses the move. "next" and "prev" are bounded by the page
    ''' count, and any value other than next, prev or last goes to the first page.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Lastbutton.Click, Nextbutton.Click, Prevbutton.Click, Firstbutton.Click
        Dim arg As String = CType(sender.CommandArgument, String)
        Select Case arg
            Case "next"
                If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then EnumGrid.CurrentPageIndex += 1
            Case "prev"
                If EnumGrid.CurrentPageIndex > 0 Then EnumGrid.CurrentPageIndex -= 1
            Case "last"
                EnumGrid.CurrentPageIndex = EnumGrid.PageCount - 1
            Case Else
                EnumGrid.CurrentPageIndex = 0
        End Select
        SetReturn(portalModule.SectionTypes("Word", True).Value, -2)
    End Sub

    ''' <summary>
    ''' Filtering or changing page size starts again from the first page, so the old index is not
    ''' applied to a different result set.
    ''' </summary>
    Private Sub Repage(ByVal sender As Object, ByVal e As System.EventArgs) Handles filterbutton.Click, updatebutton.Click
        EnumGrid.CurrentPageIndex = 0
        SetReturn(portalModule.SectionTypes("Word", True).Value, -2)
    End Sub

    ''' <summary>
    ''' Stores the grid's sort expression in curSort, which GlossaryListing applies to the view.
    ''' </summary>
    Private Sub Sort_Grid(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        curSort.Text = e.SortExpression
        SetReturn(portalModule.SectionTypes("Word", True).Value, -2)
    End Sub

    ''' <summary>
    ''' Only data rows, normal and alternating, are dressed. Header, footer and pager rows are
    ''' skipped.
    ''' </summary>
    Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
        Dim artDate As Label
        Dim artTitle As LinkButton
        Dim artStatus As Label
        Dim artType As Label
        Dim artDelete As LinkButton
        Dim artTypeitem As ListItem

        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            ' Hovering sets the SelectColor class. Mouse-out restores the grid's style class for
            ' that row kind, so alternating rows get their own class back.
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            If e.Item.ItemType = ListItemType.Item Then ' here you can choose the appropriate color for the unselected row
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString() & "'")
            Else ' here you can choose the appropriate color for the unselected alternateitem
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString() & "'")
            End If

            artStatus = CType(e.Item.FindControl("artStatus"), Label)

            artTitle = CType(e.Item.FindControl("artTitle"), LinkButton)
            artType = CType(e.Item.FindControl("artType"), Label)
            artDelete = CType(e.Item.FindControl("artDelete"), LinkButton)
            artDate = CType(e.Item.FindControl("artDate"), Label)

            If Not artTitle Is Nothing Then
                artTitle.Text = CStr(DataBinder.Eval(e.Item.DataItem, "Title"))
                artTitle.CommandArgument = CStr(DataBinder.Eval(e.Item.DataItem, "IDGlossary"))
            End If

            ' The type name is taken from artFilter's items by GlossaryTypeID. This works because
            ' GlossaryListing fills artFilter before it calls DataBind. A type with no entry shows
            ' "unknown".
            artTypeitem = artFilter.Items.FindByValue(CStr(DataBinder.Eval(e.Item.DataItem, "GlossaryTypeID")))
            If artTypeitem Is Nothing Then
                artType.Text = "unknown"
            Else
                artType.Text = artTypeitem.Text
            End If

            If Not artDate Is Nothing Then
                artDate.Text = CStr(DataBinder.Eval(e.Item.DataItem, "LastUpdated"))
            End If

            If Not artStatus Is Nothing Then
                ' Uses the same release codes as the link list prefixes: -1 New, 0 Hidden, 1
                ' Internal, 2 External.
                Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                    Case -1
                        artStatus.Text = "New"
                    Case 0
                        artStatus.Text = "Hidden"
                    Case 1
                        artStatus.Text = "Internal"
                    Case 2
                        artStatus.Text = "External"
                    Case Else
                        artStatus.Text = "Unknown"
                End Select
            End If

            If Not artDelete Is Nothing Then
                artDelete.Text = "Delete"
                artDelete.CommandArgument = CStr(DataBinder.Eval(e.Item.DataItem, "IDGlossary"))
                ' The confirm dialog returns false on cancel, which stops the delete postback.
                artDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            End If
        End If
    End Sub

    ''' <summary>
    ''' CommandArgument is the IDGlossary set during row binding. A non-numeric argument only shows
    ''' a validation message. A numeric one deletes the word, resets the preview with 0 and calls
    ''' SetReturn. Both message panels are made visible in either case.
    ''' </summary>
    Public Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim itemID As String
        itemID = CType(sender.CommandArgument, String)

        If IsNumeric(itemID) Then
            objHub.Glossary.DeleteGlossary(CType(itemID, Integer))
            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "The word was deleted."
            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "The word was deleted."
            SetGlossaryPreview(0)
            SetReturn(portalModule.SectionTypes("Word", True).Value, -2)
        Else
            theMessage.MessageType = beldaVan.TypMessages.Validation
            theMessage.TextMessage = "Unknown item to delete."
            theMessage2.MessageType = beldaVan.TypMessages.Validation
            theMessage2.TextMessage = "Unknown item to delete."
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub

End Class
End Namespace
