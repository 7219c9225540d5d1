' Rebuilds the toolbar editor's lists and grid after each action, using text controls
' curToolBarID, curToolItemID and curSort to carry state between requests. Handlers for paging,
' sorting, loading, deleting and cancelling update those controls and then call SetReturn.
' SetReturn chooses whether to reload from the current tool item or the current toolbar. It hands
' off to GetProperty, which refills the portal dropdown, toolbar list, item and sub-item dropdowns
' and lists in a fixed order and ends with ToolListing binding the paged toolbar grid. reSetBar
' separately renders a tab preview of one toolbar.
Imports System
Imports System.Web
Imports System.Web.HttpServerUtility
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Security
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.collections
Imports BrivaVan.Data
Imports beldaVan.WebControls
Imports beldaVan.Control
Imports beldaVan.Support
Imports beldaVan
Imports PriteLix.Support


Namespace BrivaVan.EditMods
Partial Public Class EditToolbar
    Inherits beldaVan.PortalModuleControl

#Region " -- Page Reload Algorithms -- "
    ''' <summary>
    ''' Reloads by the tool item only when aSection equals ToolItem and curToolItemID holds a
    ''' number; every other call reloads by curToolBarID with section 0, which may overwrite
    ''' curToolBarID and default curToolItemID.
    ''' </summary>
    Private Sub SetReturn(Optional ByVal aSection As Integer = 0)

        ' *********************************************************************
        '  Procedure:      SetReturn
        '  Parameters:     aSection AS INTEGER
        '  Returns:        Nothing
        '  Description:    Decides on which piece to render based on UserControl state
        '  Modification:   Name          Date        Reason
        ' *********************************************************************

        If IsNumeric(curToolItemID.Text) And aSection = ToolItem Then
            ' If it was an item, then open item and get parent bar
            GetProperty(curToolItemID.Text, ToolItem)
        Else
            ' Section 0 makes GetProperty take theID as the toolbar ID and set curToolItemID to
            ' "-1" when it is blank or not numeric.
            GetProperty(curToolBarID.Text, 0)
        End If
    End Sub

    ''' <summary>
    ''' Renders a preview of toolbar TheID into Level1Tabs and Level2Tabs through buildToobars,
    ''' passing the displayTabs setting and the sub-item and selected-item values through unchanged;
    ''' an ID of zero or less shows blankMessage and hides all preview parts instead.
    ''' </summary>
    Private Sub reSetBar(ByVal TheID As Integer, ByVal SubItem As Integer, ByVal SelectedItem As Integer)

        ' *********************************************************************
        '  Procedure:      reSetBar
        '  Parameters:     TheID AS INTEGER, SubItem AS INTEGER, SelectedItem AS INTEGER
        '  Returns:        Nothing
        '  Description:    allows the page to load an item and it's level and item
        '  Modification:   Name          Date        Reason
        ' *********************************************************************

        Dim strCMD As String = ""
        Dim strReturn As String = ""
        If TheID > 0 Then

            objHub.ToolBar.buildToobars(TheID, Level1Tabs, objPageUtils, "", Level2Tabs, strCMD, strReturn, _
                                        displayTabs.Checked, SubItem, SelectedItem)

            ' Drops the cache entry for this toolbar after building, e.g. TheID 7 removes key
            ' "ToolBar:7", so later reads under that key do not return the earlier cached copy.
            Me.objPageUtils.RemoveCache("ToolBar:" & TheID)

            blankMessage.Visible = False
            lblNoPreview.Visible = True
            Level1Tabs.Visible = True
            ' The second tab row stays visible only if displaySubItems is checked and buildToobars
            ' left Level2Tabs visible; otherwise it is hidden.
            If displaySubItems.Checked And Level2Tabs.Visible Then
                Level2Tabs.Visible = True
            Else
                Level2Tabs.Visible = False
            End If
        Else
            ' No toolbar to preview: show the blank message and hide the preview label and both
            ' tab rows.
            blankMessage.Visible = True
            lblNoPreview.Visible = False
            Level1Tabs.Visible = False
            Level2Tabs.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The section decides which ID is taken as given: ToolItem takes theID as the item and looks
    ''' up the toolbar if needed, 0 takes theID as the toolbar. The rest must run in this order,
    ''' because each list reads the selection left by the one before: portal, then toolbars of that
    ''' portal, then items of the toolbar selected in curToolItem, then sub-items of the item
    ''' selected in curToolSubItem, and finally the grid.
    ''' </summary>
    Private Sub GetProperty(ByVal theID As Integer, Optional ByVal aSection As Integer = 0)

        ' *********************************************************************
        '  Procedure:      GetProperty
        '  Parameters:     theID AS INTEGER
        '  Returns:        Nothing
        '  Description:    Loads record into EditSection1 (Toolbar Properties)
        '  Modification:   Name          Date        Reason
        ' *********************************************************************
        Select Case aSection
            ' An existing numeric curToolBarID is kept; the toolbar is looked up from the item
            ' only when curToolBarID is blank or not numeric.
            Case ToolItem
                If curToolBarID.Text = "" Or Not IsNumeric(curToolBarID.Text) Then
                    curToolBarID.Text = objHub.ToolBar.GetToolBarByToolItem(theID)
                End If
                curToolItemID.Text = theID

                tblToolItem.Visible = True
                tblToolBar.Visible = True

            ' Toolbar path: curToolBarID is always overwritten with theID, while curToolItemID is
            ' only replaced, with "-1", when it is blank or not numeric.
            Case 0
                If curToolItemID.Text = "" Or Not IsNumeric(curToolItemID.Text) Then
                    curToolItemID.Text = "-1"
                End If

                curToolBarID.Text = theID

                tblToolItem.Visible = True
                tblToolBar.Visible = True

        End Select

        ' Keeps the current portal selection as parsed by ReturnInt, with portalModule.PortalID as
        ' the fallback, and passes the portal in Context.Items("Common.PortalID"), or -1 when
        ' absent.
        objControlUtils.PortalDropdown(PortalList, ReturnInt(PortalList.SelectedValue, portalModule.PortalID), "No Portals", False, ReturnInt(Context.Items("Common.PortalID"), -1))
        ToolBarList.Items.Clear()

        ' The reader is closed in Finally so it is released even if reading a row throws.
        Dim tmpSR As SqlClient.SqlDataReader = objHub.ToolBar.GetToolBarSR(PortalList.SelectedValue)
        Try
        If Not tmpSR Is Nothing AndAlso tmpSR.HasRows Then
            Do While tmpSR.Read
                ' Rows with Release of 1 or more are prefixed "( ON ) ", others "(OFF) "; e.g.
                ' Release 2 and title Main give "( ON ) Main" with IDToolBar as the value.
                If tmpSR("Release") >= 1 Then
                    ToolBarList.Items.Add(New ListItem("( ON ) " & tmpSR("Title"), tmpSR("IDToolBar")))
                Else
                    ToolBarList.Items.Add(New ListItem("(OFF) " & tmpSR("Title"), tmpSR("IDToolBar")))
                End If

                ' previewName takes the title of the row whose IDToolBar equals curToolBarID; if
                ' none matches it keeps its previous text.
                If tmpSR("IDToolBar") = CInt(curToolBarID.Text) Then
                    previewName.Text = tmpSR("Title").ToString()
                End If
            Loop
        Else
            ' Placeholder text entry, added when the reader is Nothing or has no rows.
            ToolBarList.Items.Add("No ToolBars")
        End If
        Finally
        If Not tmpSR Is Nothing Then
            tmpSR.Close()
        End If
        End Try


        ' curToolItem is filled with toolbars, so its value is a toolbar ID; with nothing selected
        ' yet it selects curToolBarID, otherwise it keeps the current selection.
        If curToolItem.SelectedItem Is Nothing Then
            objControlUtils.ToolBarDropdown(curToolItem, CInt(curToolBarID.Text), PortalList.SelectedValue, "No ToolBars", "")
        Else
            objControlUtils.ToolBarDropdown(curToolItem, curToolItem.SelectedValue, PortalList.SelectedValue, "No ToolBars", "")
        End If

        ' ** REFRESH THE ITEM LISTBOX
        ToolItemList.Items.Clear()
        ' The item move buttons are shown again on every rebuild.
        ToolItemDownBtn.Visible = True
        ToolItemUpBtn.Visible = True

        ' Items come from the toolbar selected in curToolItem, which can differ from curToolBarID
        ' once the user has picked another entry.
        Dim tmpSR1 As SqlClient.SqlDataReader = objHub.ToolBar.GetToolItemSR(curToolItem.SelectedValue)
        If Not tmpSR1 Is Nothing AndAlso tmpSR1.HasRows Then
            Do While tmpSR1.Read
                If tmpSR1("Release") >= 1 Then
                    ToolItemList.Items.Add(New ListItem("( ON ) " & tmpSR1("iName"), tmpSR1("IDToolItem")))
                Else
                    ToolItemList.Items.Add(New ListItem("(OFF) " & tmpSR1("iName"), tmpSR1("IDToolItem")))
                End If
            Loop
        Else
            ToolItemList.Items.Add("No items")
        End If
        If Not tmpSR1 Is Nothing Then
            tmpSR1.Close()
        End If


        '****************************************
        '** SUB-ITEMS
        '****************************************

        If curToolSubItem.SelectedItem Is Nothing Then
            ' Lists the tool items of the toolbar chosen in curToolItem; with no selection, -1 is
            ' passed as the selected value.
            objControlUtils.ToolItemDropdown(curToolSubItem, -1, curToolItem.SelectedValue, "No ToolItems", "")
        Else
            objControlUtils.ToolItemDropdown(curToolSubItem, curToolSubItem.SelectedValue, curToolItem.SelectedValue, "No ToolItems", "")
        End If

        ' ** REFRESH THE SUB ITEM LISTBOX
        ToolSubItemList.Items.Clear()
        ToolSubItemDownBtn.Visible = True
        ToolSubItemUpBtn.Visible = True

        ' Reset to 0 and then set to the ID of the first sub-item read, so it stays 0 when the
        ' selected item has no sub-items.
        SelectedItem = 0

        Dim tmpSR2 As SqlClient.SqlDataReader = objHub.ToolBar.GetToolSubItemSR(curToolSubItem.SelectedValue)
        If Not tmpSR2 Is Nothing AndAlso tmpSR2.HasRows Then
            Do While tmpSR2.Read
                If SelectedItem = 0 Then
                    SelectedItem = tmpSR2("IDToolSubItem")
                End If
                If tmpSR2("Release") >= 1 Then
                    ToolSubItemList.Items.Add(New ListItem("( ON ) " & tmpSR2("iName"), tmpSR2("IDToolSubItem")))
                Else
                    ToolSubItemList.Items.Add(New ListItem("(OFF) " & tmpSR2("iName"), tmpSR2("IDToolSubItem")))
                End If
            Loop
        Else
            ToolSubItemList.Items.Add("No sub-items")
        End If
        If Not tmpSR2 Is Nothing Then
            tmpSR2.Close()
        End If

        ' The grid is bound last so it uses the same portal selection as the lists above.
        ToolListing()

    End Sub

    ''' <summary>
    ''' Loads all toolbars of the selected portal, sorts them by curSort, binds them to EnumGrid
    ''' with the chosen page size and a page index clamped to the data, then sets pager labels and
    ''' button visibility.
    ''' </summary>
    Private Sub ToolListing()

        ' *********************************************************************
        '  Procedure:      ToolListing
        '  Parameters:     None
        '  Returns:        Nothing
        '  Description:    lists all the toolbars in DataGrid.
        '  Modification:   Name          Date        Reason
        ' *********************************************************************

        Dim myResult As DataSet
        Dim myView As DataView
        Dim RecordNo As Integer

        myResult = objHub.ToolBar.GetToolBarDS(PortalList.SelectedValue)
        myView = New DataView(myResult.Tables(0))
        ' curSort holds the expression stored by Sort_Grid, so the order persists across rebinds;
        ' an empty string leaves the view unsorted.
        myView.Sort = curSort.Text

        EnumGrid.DataSource = myView
        RecordNo = myView.Count
        lblPageCount.Visible = True
        RecordCount.Visible = True
        ResultCount = RecordNo
        If ResultCount > 0 Then
            If ResultCount = 1 Then
                RecordCount.Text = RecordNo & " ToolBar found"
            Else
                RecordCount.Text = RecordNo & " ToolBars found"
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

        Call beldaVan.Core.Support.DropDowns.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")
        ' First load uses 10 rows from page 0; on postback the page size is the ps value times
        ' ten, e.g. 3 gives 30 rows, and a non-numeric value falls back to 10.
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
        ' Pulls the index back when it points past the data, e.g. 25 records, page size 10, index
        ' 5: 5*10 >= 25, so the index becomes (25-1)\10 = 2, the last page; with no records it
        ' becomes 0.
        If EnumGrid.CurrentPageIndex > 0 And EnumGrid.CurrentPageIndex * EnumGrid.PageSize >= RecordNo Then
            EnumGrid.CurrentPageIndex = Math.Max(0, (RecordNo - 1) \ EnumGrid.PageSize)
        End If
        EnumGrid.DataBind()

        ' First and Prev buttons appear only when not on the first page.
        If Not EnumGrid.CurrentPageIndex = 0 Then
            Firstbutton.Visible = True
            Prevbutton.Visible = True
        Else
            Firstbutton.Visible = False
            Prevbutton.Visible = False
        End If
        ' Next and Last buttons hide only when on the last page.
        If Not EnumGrid.CurrentPageIndex = EnumGrid.PageCount - 1 Then
            Nextbutton.Visible = True
            Lastbutton.Visible = True
        Else
            Nextbutton.Visible = False
            Lastbutton.Visible = False
        End If
        ' Index 1 of 3 pages shows "Page 2 of 3 - ".
        lblPageCount.Text = "Page " & EnumGrid.CurrentPageIndex + 1 & " of " & EnumGrid.PageCount & " - "
        PageOptions.Visible = True
        ps.Visible = True
        updatebutton.Visible = True

    End Sub
#End Region

#Region " -- Custom Sorting Functions -- "

    ''' <summary>
    ''' The clicked button's CommandArgument picks the page: "next" and "prev" move one step within
    ''' bounds, "last" jumps to the end, and any other value goes to the first page; SetReturn then
    ''' rebinds everything.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click

        ' *********************************************************************
        '  Procedure:      PagerButtonClick
        '  Parameters:     (Event Args)
        '  Returns:        (Event Args)
        '  Description:    Pages the DataGrid based on the requested page
        '  Modification:   Name          Date        Reason
        ' *********************************************************************

        Dim arg As String = sender.CommandArgument
        Select Case arg
            Case "next" : If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then EnumGrid.CurrentPageIndex += 1
            Case "prev" : If EnumGrid.CurrentPageIndex > 0 Then EnumGrid.CurrentPageIndex -= 1
            Case "last" : EnumGrid.CurrentPageIndex = EnumGrid.PageCount - 1
            Case Else : EnumGrid.CurrentPageIndex = 0
        End Select
        SetReturn()
    End Sub

    ''' <summary>
    ''' Returns to the first page and rebinds, so ToolListing applies the new ps page size from page
    ''' 0.
    ''' </summary>
    Private Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click

        ' *********************************************************************
        '  Procedure:      Repage
        '  Parameters:     (Event Args)
        '  Returns:        (Event Args)
        '  Description:    Hard Resets DataGrid to item one.  (Used for Pagecount Change)
        '  Modification:   Name          Date        Reason
        ' *********************************************************************

        EnumGrid.CurrentPageIndex = 0
        SetReturn()
    End Sub

    ''' <summary>
    ''' Stores the clicked column's sort expression for ToolListing to apply on this rebind and
    ''' later ones.
    ''' </summary>
    Private Sub Sort_Grid(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        ' *********************************************************************
        '  Procedure:      Sort_Grid
        '  Parameters:     (Event Args)
        '  Returns:        (Event Args)
        '  Description:    Easy Hook for ColumnSort Command
        '  Modification:   Name          Date        Reason
        ' *********************************************************************

        curSort.Text = e.SortExpression
        SetReturn()
    End Sub

    ''' <summary>
    ''' Fills the label and link controls of each data row from its toolbar record and adds hover
    ''' styling.
    ''' </summary>
    Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
        ' *********************************************************************
        '  Procedure:      EnumGrid_ItemDataBound
        '  Parameters:     (Event Args)
        '  Returns:        (Event Args)
        '  Description:    Requests items for stateful release and display
        '  Modification:   Name          Date        Reason
        ' *********************************************************************

        Dim eTitle As LinkButton
        Dim eDelete As LinkButton

        Dim eDate As Label
        Dim eDock As Label
        Dim eMode As Label
        Dim eStatus As Label

        ' Header, footer and pager rows are skipped; only data rows hold these controls.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then

            eStatus = e.Item.FindControl("eStatus")
            eMode = e.Item.FindControl("eMode")
            eTitle = e.Item.FindControl("eTitle")
            eDock = e.Item.FindControl("eDock")
            eDelete = e.Item.FindControl("eDelete")
            eDate = e.Item.FindControl("eDate")

            ' Release 0 shows "Not Released"; any other value shows "External".
            Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                Case 0 : eStatus.Text = "Not Released"
                Case Else : eStatus.Text = "External"
            End Select

            ' On mouse-out each row returns to its own grid style class, which differs between
            ' plain and alternating rows.
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            If e.Item.ItemType = ListItemType.Item Then
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
            End If

            ' A null or empty title is shown as "blank title" so the link still has text to click.
            If DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), DBConvertNulls.DBDataTypes.DBstring) = "" Then
                eTitle.Text = "blank title"
            Else
                eTitle.Text = CStr(DataBinder.Eval(e.Item.DataItem, "Title"))
            End If

            ' The toolbar ID goes into the link's CommandArgument, the value Title_Click parses to
            ' load it.
            eTitle.CommandArgument = CStr(DataBinder.Eval(e.Item.DataItem, "IDToolBar"))

            ' MenuStyle 1 and 2 map to Horizontal and Vertical; any other value shows FreeStyle.
            Select Case DataBinder.Eval(e.Item.DataItem, "MenuStyle")
                Case 1 : eMode.Text = "Horizontal"
                Case 2 : eMode.Text = "Vertical"
                Case Else : eMode.Text = "FreeStyle"
            End Select

            ' Alignment 1 to 6 map to the six dock positions; any other value shows None.
            Select Case DataBinder.Eval(e.Item.DataItem, "Alignment")
                Case 1 : eDock.Text = "TopLeft"
                Case 2 : eDock.Text = "TopMiddle"
                Case 3 : eDock.Text = "TopRight"
                Case 4 : eDock.Text = "BottomLeft"
                Case 5 : eDock.Text = "BottomMiddle"
                Case 6 : eDock.Text = "BottomRight"
                Case Else : eDock.Text = "None"
            End Select
            eDate.Text = CStr(DataBinder.Eval(e.Item.DataItem, "LastUpdated"))
            eDelete.Text = "Delete"
            eDelete.CommandArgument = CStr(DataBinder.Eval(e.Item.DataItem, "IDToolBar"))
            ' The browser confirm returns false on cancel, which stops the delete postback.
            eDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        End If
    End Sub

#End Region

#Region " Item editing "

    ''' <summary>
    ''' A numeric command argument deletes that toolbar, then sets curToolBarID to "0" and clears
    ''' curToolItemID before SetReturn reloads the lists; a non-numeric one only reports an error.
    ''' Both message panels are shown in either case.
    ''' </summary>
    Public Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' *********************************************************************
        '  Procedure:      Delete_Click
        '  Parameters:     sender As Object, e As EventArgs
        '  Returns:        Nothing
        '  Description:    Deletes the toolbar named by the command argument.
        '  Modification:   Name          Date        Reason
        ' *********************************************************************

        Dim strCmd As String = sender.CommandArgument

        If IsNumeric(strCmd) Then

            objHub.ToolBar.DeleteToolBar(strCmd)
            theMessage.MessageType = TypMessages.Good
            theMessage.TextMessage = "The ToolBar was deleted."
            theMessage2.MessageType = TypMessages.Good
            theMessage2.TextMessage = "The ToolBar was deleted."
            curToolBarID.Text = "0"
            curToolItemID.Text = ""
            SetReturn()
        Else
            theMessage.MessageType = TypMessages.Bad
            theMessage.TextMessage = "Unknown item to delete."
            theMessage2.MessageType = TypMessages.Bad
            theMessage2.TextMessage = "Unknown item to delete."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub

    ''' <summary>
    ''' A numeric command argument becomes the current toolbar, the matching curToolItem entry is
    ''' selected so the item list follows it, and curToolItemID is cleared so SetReturn reloads by
    ''' toolbar.
    ''' </summary>
    Public Sub Title_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' *********************************************************************
        '  Procedure:      Title_Click
        '  Parameters:     sender As Object, e As EventArgs
        '  Returns:        Nothing
        '  Description:    Loads the toolbar named by the command argument.
        '  Modification:   Name          Date        Reason
        ' *********************************************************************

        Dim strCmd As String = sender.CommandArgument

        If IsNumeric(strCmd) Then
            curToolBarID.Text = strCmd
            curToolItem.ClearSelection()
            Dim myItem As ListItem = curToolItem.Items.FindByValue(strCmd)
            If Not myItem Is Nothing Then
                myItem.Selected = True
            End If
            curToolItemID.Text = ""

            SetReturn()
        Else
            theMessage.MessageType = TypMessages.Bad
            theMessage.TextMessage = "Unknown item to load."
            theMessage2.MessageType = TypMessages.Bad
            theMessage2.TextMessage = "Unknown item to load."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub

#End Region

#Region " Cancel Buttons "

    ''' <summary>
    ''' Hides the item pane and reports the cancel, then reloads by item so a numeric curToolItemID
    ''' keeps its item context.
    ''' </summary>
    Private Sub cancelToolItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelToolItem.Click
        EditToolItemPane.Visible = False
        theMessage.MessageType = TypMessages.Good
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = TypMessages.Good
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(ToolItem)
    End Sub

    ''' <summary>
    ''' A cancelled sub-item edit also reloads by item, returning to the parent item's context.
    ''' </summary>
    Private Sub cancelToolSubItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelToolSubItem.Click
        EditToolSubItemPane.Visible = False
        theMessage.MessageType = TypMessages.Good
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = TypMessages.Good
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(ToolItem)
    End Sub

    ''' <summary>
    ''' A cancelled toolbar edit reloads by toolbar, using curToolBarID.
    ''' </summary>
    Private Sub cancelToolBar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelToolBar.Click
        EditToolBarPane.Visible = False
        theMessage.MessageType = TypMessages.Good
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = TypMessages.Good
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn()
    End Sub

#End Region


End Class
End Namespace
