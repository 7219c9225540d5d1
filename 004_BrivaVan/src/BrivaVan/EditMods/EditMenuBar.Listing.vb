' Handles the listing and editing events of the menu bar admin control: a paged, sortable grid of
' menu bars, per-row title and delete links, and the add, delete and cancel actions for menu
' items. EnumGrid_ItemDataBound stores each row's IDMenuBar in the CommandArgument of its title
' and delete links, and Title_Click and Delete_Click read that value back from the sender. State
' shared between handlers lives in page controls such as curMenuBarID, curMenuItemID, curSort and
' the curMenuBar and TreePortal selections, not in fields. Most handlers finish by calling
' SetReturn and showing both message panels, and the two message controls are always given the
' same text.
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports PriteLix
Imports PriteLix.ModuleCreate
Imports System.Web.Mail
Imports ActiveUp.Mail
Imports System.Web
Imports System.Web.Mobile
Imports System.Data.SqlClient
Imports beldaVan.Support
Imports beldaVan.Data.Support
Imports beldaVan.Support.FileSystem
Imports beldaVan
Imports PriteLix.Support
Imports PriteLix.Modules
Imports PriteLix.cssBELDANIA
Imports beldaVan.Core
Imports PriteLix.httpModule
Imports System.Security.Cryptography
Imports System.Web.HttpRuntime
Imports System.Web.HttpApplication
Imports System.Web.caching
Imports Infragistics.WebUI.UltraWebNavigator
Imports Infragistics.WebUI.UltraWebTab
Imports EeekSoft.Web.PopupWin
Imports System.Security.Permissions
Imports BrivaVan.Data
Imports ASPnetMenu
Imports beldaVan.Control
Imports Infragistics.WebUI.WebSchedule
Imports Infragistics.WebUI.WebCombo
Imports Infragistics.WebUI.WebDataInput


Namespace BrivaVan.EditMods
Partial Class EditMenuBar
    Inherits beldaVan.PortalModuleControl

#Region "Private Declarations"

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Runs for both the update and the filter button. Going back to page 0 keeps a smaller, newly
    ''' filtered result from keeping a page index past its last page, and this happens before
    ''' SetReturn(0) is called.
    ''' </summary>
    Private Sub Repage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updatebutton.Click, filterbutton.Click
        EnumGrid.CurrentPageIndex = 0
        SetReturn(0)
    End Sub

    ''' <summary>
    ''' Keeps the clicked column's sort expression in the curSort label, so it lasts across
    ''' postbacks. Unlike Repage, this leaves the current page index unchanged.
    ''' </summary>
    Private Sub Sort_Grid(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        curSort.Text = e.SortExpression
        SetReturn(0)
    End Sub

    Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
        Dim curStatus As Label
        Dim curTitle As LinkButton
        Dim curMode As Label
        Dim curDock As Label
        Dim curEffect As Label
        Dim curDelete As LinkButton
        Dim curDate As Label

        ' Only data rows are decorated, because header, footer and pager items carry no data item
        ' to evaluate.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            curStatus = CType(e.Item.FindControl("eStatus"), Label)
            curMode = CType(e.Item.FindControl("eMode"), Label)
            curTitle = CType(e.Item.FindControl("eTitle"), LinkButton)
            curDock = CType(e.Item.FindControl("eDock"), Label)
            curEffect = CType(e.Item.FindControl("eEffect"), Label)
            curDelete = CType(e.Item.FindControl("eDelete"), LinkButton)
            curDate = CType(e.Item.FindControl("eDate"), Label)

            ' Release codes map to status labels. A value of 1 gives Internal Only, 0 gives Not
            ' Released, and any other value, such as 2, falls through to External.
            Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                Case 1
                    curStatus.Text = "Internal Only"
                Case 0
                    curStatus.Text = "Not Released"
                Case Else
                    curStatus.Text = "External"
            End Select

            ' Hover highlighting happens in the browser. Mouseover sets the SelectColor class, and
            ' mouseout restores the grid's normal or alternating item class, so each row gets its
            ' own style back.
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            If e.Item.ItemType = ListItemType.Item Then
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
            End If

            ' The title goes through CDBNull before the empty check, and any title that then
            ' equals an empty string is shown as blank title, so the link never renders with
            ' nothing to click.
            If DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                curTitle.Text = "blank title"
            Else
                curTitle.Text = DataBinder.Eval(e.Item.DataItem, "Title")
            End If
            ' The menu bar key is carried in CommandArgument, and Title_Click reads it back from
            ' the sender.
            curTitle.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDMenuBar")

            ' MenuStyle 1 shows Horizontal, 2 shows Vertical, and any other code shows FreeStyle.
            Select Case DataBinder.Eval(e.Item.DataItem, "MenuStyle")
                Case 1
                    curMode.Text = "Horizontal"
                Case 2
                    curMode.Text = "Vertical"
                Case Else
                    curMode.Text = "FreeStyle"
            End Select


            ' Alignment codes 1 to 3 name the top positions from left to right, and 4 to 6 the
            ' bottom ones, so 4 is BottomLeft. Any other code shows None.
            Select Case DataBinder.Eval(e.Item.DataItem, "Alignment")
                Case 1
                    curDock.Text = "TopLeft"
                Case 2
                    curDock.Text = "TopMiddle"
                Case 3
                    curDock.Text = "TopRight"
                Case 4
                    curDock.Text = "BottomLeft"
                Case 5
                    curDock.Text = "BottomMiddle"
                Case 6
                    curDock.Text = "BottomRight"
                Case Else
                    curDock.Text = "None"
            End Select

            ' ExpandEffect codes 1 to 7 map to named transitions; for example, 6 shows Dissolve. A
            ' code of 0, or any code not listed, shows None.
            Select Case DataBinder.Eval(e.Item.DataItem, "ExpandEffect")
                Case 1
                    curEffect.Text = "Fade"
                Case 2
                    curEffect.Text = "Inset"
                Case 3
                    curEffect.Text = "Pixelate"
                Case 4
                    curEffect.Text = "StretchLeftRight"
                Case 5
                    curEffect.Text = "StretchTopDown"
                Case 6
                    curEffect.Text = "Dissolve"
                Case 7
                    curEffect.Text = "SquareIris"
                Case Else
                    curEffect.Text = "None"
            End Select
            ' LastUpdated is converted to text implicitly, so the date follows the current
            ' culture's format.
            curDate.Text = DataBinder.Eval(e.Item.DataItem, "LastUpdated")

            curDelete.Text = "Delete"
            ' The delete link carries the same IDMenuBar key as the title link, and Delete_Click
            ' parses it.
            curDelete.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDMenuBar")

            ' The browser's confirm returns false when the user cancels, which stops the postback,
            ' so Delete_Click runs only after the user confirms.
            curDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        End If
    End Sub

    ''' <summary>
    ''' Deletes the menu bar whose id came from the row's delete link. The sender is late-bound, so
    ''' it must expose CommandArgument, as the LinkButtons set up in EnumGrid_ItemDataBound do.
    ''' </summary>
    Public Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim itemDel As String
        itemDel = sender.CommandArgument
        ' IsNumeric guards the integer conversion. For example, "12" becomes 12 and that bar is
        ' deleted, while a non-numeric argument only produces a warning.
        If IsNumeric(itemDel) Then
            objHub.MenuBar.DeleteMenuBar(CType(itemDel, Integer))
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "The menubar was deleted."
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "The menubar was deleted."
            ' After a delete, curMenuBarID is set to 0 and curMenuItemID is cleared, so neither
            ' still refers to the removed bar, and then SetReturn(0) is called. On the warning
            ' path, SetReturn is not called.
            curMenuBarID.Text = "0"
            curMenuItemID.Text = ""
            SetReturn(0)
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Unknown item to delete."
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Unknown item to delete."
        End If
        ' Both message panels are shown on either path.
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Loads the menu bar picked by its title link, reading the id from the sender's
    ''' CommandArgument in the same way Delete_Click does.
    ''' </summary>
    Public Sub Title_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim itemLoad As String
        itemLoad = sender.CommandArgument
        If IsNumeric(itemLoad) Then
            curMenuBarID.Text = itemLoad
            ' Clearing the selection first leaves only the loaded bar selected. If FindByValue
            ' returns Nothing, the list is simply left with nothing selected.
            curMenuBar.ClearSelection()
            Dim myItem As ListItem = curMenuBar.Items.FindByValue(itemLoad)
            If Not myItem Is Nothing Then
                myItem.Selected = True
            End If
            ' curMenuItemID is set to 0, and both edit panes are hidden, so the loaded bar opens
            ' without a leftover edit form.
            curMenuItemID.Text = "0"
            EditMenuBarPane.Visible = False
            EditMenuItemPane.Visible = False
            SetReturn(0)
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
    ''' Hides only the menu item pane and returns with MenuItem, while cancelMenuBar_Click returns
    ''' with 0. Neither cancel saves any data.
    ''' </summary>
    Private Sub cancelMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelMenuItem.Click
        EditMenuItemPane.Visible = False
        theMessage.MessageType = TypMessages.Success
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = TypMessages.Success
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(MenuItem)
    End Sub

    Private Sub cancelMenuBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelMenuBar.Click
        EditMenuBarPane.Visible = False
        theMessage.MessageType = TypMessages.Success
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = TypMessages.Success
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(0)
    End Sub

    ''' <summary>
    ''' Prepares the menu item pane for adding. A curMenuItemID of 0 marks add mode, every field is
    ''' reset to its default, and the role, page and parent-node selectors are reloaded for the
    ''' portal selected in TreePortal.
    ''' </summary>
    Private Sub MenuItemAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles MenuItemAddBtn.Click
        Dim curRow As ListItem
        Dim allUsers As SqlDataReader
        Dim curRole As ListItem

        curMenuItemID.Text = "0"
        theMessage.MessageType = TypMessages.Information
        theMessage.TextMessage = "Add-mode enabled"
        theMessage2.MessageType = TypMessages.Information
        theMessage2.TextMessage = "Add-mode enabled"
        EditMenuItemPane.Visible = True

        ' Text mode is the default: the plain title box is shown, the HTML box is hidden, and both
        ' are emptied.
        miTitle.Visible = True
        miHTML.Visible = False
        setTitle.Text = "Text"
        miTitle.Text = ""
        miHTML.Text = ""

        miAppendVars.Text = ""
        ' New items start with a sort order of 999, and each dropdown is refilled with its own
        ' default value or prompt.
        miSortOrder.Text = "999"
        beldaVan.Core.Support.DropDowns.ReleaseDropdown(miRelease, 0, True, "Internal Only", "")
        beldaVan.Core.Support.DropDowns.AlignDropdown(miiTextAlign, -1, "Select alignment")
        miSearchText.Text = ""
        miiShortcut.Text = ""
        miShowTitle.Checked = True
        miShowImage.Checked = True
        miNoWrap.Checked = True
        miIsDisabled.Checked = False
        beldaVan.Core.Support.DropDowns.LoginDropdown(miRequireLogin, -1, "Select login")
        miGroupID.Text = ""
        migCss.Text = ""
        migSelectedCss.Text = ""
        migItemSpacing.Text = ""
        migChildSelectedCss.Text = ""
        beldaVan.Support.DropDowns.SelectedDropdown(miSelected, -1, "Select a method")
        beldaVan.Support.DropDowns.MenuExpandEffectDropdown(migExpandEffect, 0)
        beldaVan.Support.DropDowns.MenuExpandDirectionDropdown(migExpandDirection, 0)
        beldaVan.Support.DropDowns.MenuOrientationDropdown(migOrientation, 1)
        miExpandOffsetX.Text = ""
        miExpandOffsetY.Text = ""
        migHeight.Text = ""
        migWidth.Text = ""
        miiID.Text = ""
        beldaVan.Support.DropDowns.MenuItemTypeDropdown(miiItemType, 0)
        miiItemShortcut.Text = ""

        miiCss.Text = ""
        miiCssDown.Text = ""
        miiCssOver.Text = ""
        miiAlt.Text = ""
        miiLIconWidth.Text = ""
        miiLIconHeight.Text = ""
        miiRIconWidth.Text = ""
        miiRIconHeight.Text = ""
        miiCausesValidation.Checked = False
        miiClientSideOnClick.Text = ""
        miiHeight.Text = ""
        miiWidth.Text = ""
        miiSCss.Text = ""
        miiSCssDown.Text = ""
        miiSCssOver.Text = ""
        miiChildExpandedCss.Text = ""
        miiChildSelectedCss.Text = ""
        miiChildSelectedCssDown.Text = ""
        miiChildSelectedCssOver.Text = ""
        miiURLTarget.Text = ""
        miiImage.Text = ""
        miiImageDown.Text = ""
        miiImageOver.Text = ""
        miiLIcon.Text = ""
        miiLIconDown.Text = ""
        miiLIconOver.Text = ""
        miiRIcon.Text = ""
        miiRIconDown.Text = ""
        miiRIconOver.Text = ""
        miiSImage.Text = ""
        miiSImageDown.Text = ""
        miiSImageOver.Text = ""
        miiSLIcon.Text = ""
        miiSLIconDown.Text = ""
        miiSLIconOver.Text = ""
        miiSRIcon.Text = ""
        miiSRIconDown.Text = ""
        miiSRIconOver.Text = ""
        miiChildExpandedImage.Text = ""
        miiChildExpandedLIcon.Text = ""
        miiChildExpandedRIcon.Text = ""
        miiChildSelectedImage.Text = ""
        miiChildSelectedImageDown.Text = ""
        miiChildSelectedImageOver.Text = ""
        miiChildLSelectedIcon.Text = ""
        miiChildLSelectedIconDown.Text = ""
        miiChildLSelectedIconOver.Text = ""
        miiChildRSelectedIcon.Text = ""
        miiChildRSelectedIconDown.Text = ""
        miiChildRSelectedIconOver.Text = ""
        beldaVan.Core.Support.DropDowns.ItemCountDropdown(miEnableCount, -1, "Select display style")
        mispCountType.Text = ""

        ' The role list is rebuilt from scratch. An All Users entry with the value ALL comes first
        ' and is preselected, followed by one entry per role row, with RoleCode as each entry's
        ' value.
        allUsers = objHub.User.GetRolesSR(CType(TreePortal.SelectedValue, Integer))
        mViewRoles.Items.Clear()
        curRow = New ListItem
        curRow.Text = "All Users"
        curRow.Value = "ALL"
        curRow.Selected = True
        mViewRoles.Items.Add(curRow)
        While allUsers.Read()
            curRole = New ListItem
            curRole.Text = CType(allUsers("RoleName"), String)
            curRole.Value = allUsers("RoleCode").ToString
            mViewRoles.Items.Add(curRole)
        End While
        ' The reader is closed once the loop has read all of it.
        If Not allUsers Is Nothing Then
            allUsers.Close()
        End If

        ' The page selector is reset to an empty internal link for the selected portal, and
        ' SetState is called only after all of its properties are set.
        miPageType.URL = ""
        miPageType.TabID = 0
        miPageType.PortalID = CType(TreePortal.SelectedValue, Integer)

        miPageType.Internal = 1
        miPageType.ElementsID = 0
        miPageType.SetState()

        miSelectType.ResetSelector()

        miSelectType.UnKnownTitle = "Default Node"
        miSelectType.Connection = CType(Context.Items("connectionString"), String)
        miSelectType.PortalID = CType(TreePortal.SelectedValue, Integer)
        miSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
        miSelectType.SectionID = 0
        miSelectType.SectionType = 0

        ' Fills the parent-node dropdown from the current MenuIndex, menu bar and portal
        ' selections. All three must hold integer text, or the CType conversions throw.
        objControlUtils.MenuDropdown(miParentNode, CType(MenuIndex.SelectedValue, Integer), CType(curMenuBar.SelectedValue, Integer), False, CType(TreePortal.SelectedValue, Integer), "Empty Menu", "", -1)

        SetReturn(MenuItem)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Deletes the node selected in MenuItemList, then calls SetPreview with the current menu bar
    ''' id. If no node is selected, it shows a hint and hides the menu bar pane instead.
    ''' </summary>
    Private Sub MenuItemDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles MenuItemDeleteBtn.Click
        ' SelectedItem is Nothing when no node is selected, so SelectedValue is converted only
        ' after this check.
        If Not MenuItemList.SelectedItem Is Nothing Then
            objHub.MenuBar.DeleteMenuItem(CType(MenuItemList.SelectedValue, Integer))
            SetPreview(CType(curMenuBar.SelectedValue, Integer))
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "Node deleted"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "Node deleted"
        Else
            theMessage.MessageType = TypMessages.Hint
            theMessage.TextMessage = "Please select a node to delete first"
            theMessage2.MessageType = TypMessages.Hint
            theMessage2.TextMessage = "Please select a node to delete first"
            EditMenuBarPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(MenuItem)
    End Sub
#End Region


End Class
End Namespace
