' Code-behind event handlers for an admin editor of menu bars and their items. The item edit
' handler reads one menu item record through a data reader and copies every column into the edit
' form, then fills the role list from a second reader and sets up the type and selector controls.
' Other handlers toggle an item's release state, clear the bar form for add mode, and delete a
' bar. Every handler writes the same text and type to both theMessage and theMessage2 and shows
' both SystemMSG panels, and all but the add handler finish with SetReturn.
#Region " Imports "
Imports System
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports beldaVan
Imports beldaVan.Data
Imports beldaVan.Core
Imports beldaVan.Support

Imports System.Web.UI.WebControls.WebControl

Imports Microsoft.ApplicationBlocks.ExceptionManagement

#End Region

Namespace BrivaVan.EditMods
#Region " Menu Bar Editor "
Partial Public Class EditMenuBar
    Inherits beldaVan.PortalModuleControl

#Region " Menu Item State "

    ''' <summary>
    ''' Loads the item chosen in MenuItemList into EditMenuItemPane, or shows a warning and hides
    ''' the pane when nothing is chosen. The reader is opened before the Try, so the Finally closes
    ''' it after a successful load, after a missing row, and when any column conversion throws.
    ''' </summary>
    Private Sub MenuItemEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles MenuItemEditBtn.Click
        Dim dr As SqlDataReader
        Dim item As ListItem
        Dim ib As ListItem

        'Check for a valid seleced node
        If MenuItemList.SelectedItem Is Nothing = False Then

            ' Bind a datareader to the sproc
            dr = objHub.MenuBar.GetSingleMenuItem(MenuItemList.SelectedValue)
            Try

            ' ***** Read the datareader *************************************
            If dr Is Nothing = False AndAlso dr.Read() Then

                ' Load the form items
                ' ***** Save the Current Menu ID ******
                curMenuItemID.Text = CStr(dr("IDMenuItem"))
                ' Most columns are converted with CStr, CInt or CBool, so each named column must
                ' exist in the reader's result.
                miiName.Text = CStr(dr("iName"))
                miTitle.Text = CStr(dr("Title"))
                ' Both the plain text box and the HTML box get the Title column, and the check
                ' below decides which one is visible.
                miHTML.Text = CStr(dr("Title"))

                ' A title that contains a "<" is edited as HTML. For example, "<b>Home</b>" shows
                ' miHTML with setTitle "HTML", and "Home" shows miTitle with setTitle "Text".
                If miTitle.Text.IndexOfAny("<") >= 0 Then
                    miTitle.Visible = False
                    miHTML.Visible = True
                    setTitle.Text = "HTML"
                Else
                    miTitle.Visible = True
                    miHTML.Visible = False
                    setTitle.Text = "Text"
                End If

                miAppendVars.Text = CStr(dr("AppendVars"))
                miSortOrder.Text = CStr(dr("Sort"))
                ' These dropdown helpers are given the stored value as the selection, plus the
                ' label texts they should use.
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(miRelease, CInt(dr("Release")), True, "Internal Only", "")
                beldaVan.Core.Support.DropDowns.AlignDropdown(miiTextAlign, CInt(dr("iTextAlign")), "Select alignment")
                miSearchText.Text = CStr(dr("iSearchText"))
                miiShortcut.Text = CStr(dr("iShortCut"))
                miShowTitle.Checked = CBool(dr("ShowTitle"))
                miShowImage.Checked = CBool(dr("ShowImage"))
                beldaVan.Support.DropDowns.SelectedDropdown(miSelected, CInt(dr("Selected")), "Select a method")
                miNoWrap.Checked = CBool(dr("NoWrap"))
                miIsDisabled.Checked = CBool(dr("iIsDisabled"))
                beldaVan.Core.Support.DropDowns.LoginDropdown(miRequireLogin, CInt(dr("RequireLogin")), "Select login")
                miGroupID.Text = CStr(dr("GroupID"))
                migCss.Text = CStr(dr("gCss"))
                migSelectedCss.Text = CStr(dr("gSelectedCss"))
                migItemSpacing.Text = CStr(dr("gItemSpacing"))
                migChildSelectedCss.Text = CStr(dr("gChildSelectedCss"))
                ' The group effect, direction and orientation values are passed as raw reader
                ' objects, not converted with CInt like the dropdowns above.
                beldaVan.Support.DropDowns.MenuExpandEffectDropdown(migExpandEffect, dr("gExpandEffect"))
                beldaVan.Support.DropDowns.MenuExpandDirectionDropdown(migExpandDirection, dr("gExpandDirection"))
                beldaVan.Support.DropDowns.MenuOrientationDropdown(migOrientation, dr("gOrientation"))
                miExpandOffsetX.Text = CStr(dr("gExpandOffsetX"))
                miExpandOffsetY.Text = CStr(dr("gExpandOffsetY"))
                migHeight.Text = CStr(dr("gHeight"))
                migWidth.Text = CStr(dr("gWidth"))

                'Images
                miiID.Text = CStr(dr("iID"))
                beldaVan.Support.DropDowns.MenuItemTypeDropdown(miiItemType, dr("iItemType"))
                ' The iShortcut column is read twice, once here and once for miiShortcut above.
                miiItemShortcut.Text = CStr(dr("iShortcut"))
                miiCss.Text = CStr(dr("iCss"))
                miiCssDown.Text = CStr(dr("iCssDown"))
                miiCssOver.Text = CStr(dr("iCssOver"))
                miiAlt.Text = CStr(dr("iAlt"))

                'Menu Icon Sizes
                miiLIconWidth.Text = CStr(dr("iLIconWidth"))
                miiLIconHeight.Text = CStr(dr("iLIconHeight"))
                miiRIconWidth.Text = CStr(dr("iRIconWidth"))
                miiRIconHeight.Text = CStr(dr("iRIconHeight"))

                miiCausesValidation.Checked = CBool(dr("iCausesValidation"))
                miiClientSideOnClick.Text = CStr(dr("iClientSideOnClick"))
                miiHeight.Text = CStr(dr("iHeight"))
                miiWidth.Text = CStr(dr("iWidth"))
                miiSCss.Text = CStr(dr("iSCss"))
                miiSCssDown.Text = CStr(dr("iSCssDown"))
                miiSCssOver.Text = CStr(dr("iSCssOver"))

                'Child Items
                miiChildExpandedCss.Text = CStr(dr("iChildExpandedCss"))
                miiChildSelectedCss.Text = CStr(dr("iChildSelectedCss"))
                miiChildSelectedCssDown.Text = CStr(dr("iChildSelectedCssDown"))
                miiChildSelectedCssOver.Text = CStr(dr("iChildSelectedCssOver"))
                miiURLTarget.Text = CStr(dr("iURLTarget"))
                ' From here on, the image and icon columns are assigned without CStr and depend on
                ' implicit conversion of the reader's Object value to the Text property.
                miiImage.Text = dr("iImage")
                miiImageDown.Text = dr("iImageDown")
                miiImageOver.Text = dr("iImageOver")
                miiLIcon.Text = dr("iLIcon")
                miiLIconDown.Text = dr("iLIconDown")
                miiLIconOver.Text = dr("iLIconOver")
                miiRIcon.Text = dr("iRIcon")
                miiRIconDown.Text = dr("iRIconDown")
                miiRIconOver.Text = dr("iRIconOver")
                miiSImage.Text = dr("iSImage")
                miiSImageDown.Text = dr("iSImageDown")
                miiSImageOver.Text = dr("iSImageOver")
                miiSLIcon.Text = dr("iSLIcon")
                miiSLIconDown.Text = dr("iSLIconDown")
                miiSLIconOver.Text = dr("iSLIconOver")
                miiSRIcon.Text = dr("iSRIcon")
                miiSRIconDown.Text = dr("iSRIconDown")
                miiSRIconOver.Text = dr("iSRIconOver")
                miiChildExpandedImage.Text = dr("iChildExpandedImage")
                miiChildExpandedLIcon.Text = dr("iChildExpandedLIcon")
                miiChildExpandedRIcon.Text = dr("iChildExpandedRIcon")
                miiChildSelectedImage.Text = dr("iChildSelectedImage")
                miiChildSelectedImageDown.Text = dr("iChildSelectedImageDown")
                miiChildSelectedImageOver.Text = dr("iChildSelectedImageOver")
                miiChildLSelectedIcon.Text = dr("iChildLSelectedIcon")
                miiChildLSelectedIconDown.Text = dr("iChildLSelectedIconDown")
                miiChildLSelectedIconOver.Text = dr("iChildLSelectedIconOver")
                miiChildRSelectedIcon.Text = dr("iChildRSelectedIcon")
                miiChildRSelectedIconDown.Text = dr("iChildRSelectedIconDown")
                miiChildRSelectedIconOver.Text = dr("iChildRSelectedIconOver")

                ' Authorized Roles
                Dim dr2 As SqlDataReader
                ' Roles are listed for the portal selected in TreePortal, and the item's
                ' AuthorizedRoles column decides which of them are pre-selected.
                dr2 = objHub.User.GetRolesSR(TreePortal.SelectedValue)
                ' The nested Try covers only the role list, so the role reader is closed even when
                ' building the list throws.
                Try
                ' The list is cleared first, so reloading another item does not add its roles on
                ' top of the previous item's entries.
                mViewRoles.Items.Clear()

                item = New ListItem
                item.Text = "All Users"
                item.Value = "ALL"

                ' This check looks for "ALL" anywhere in the string. For example, "Admins;ALL"
                ' selects the "All Users" entry.
                If CStr(dr("AuthorizedRoles")).LastIndexOf("ALL") > -1 Then
                    item.Selected = True
                End If

                mViewRoles.Items.Add(item)

                Do While dr2.Read()
                    ib = New ListItem
                    ib.Text = CStr(dr2("RoleName"))
                    ib.Value = dr2("RoleCode").ToString
                    mViewRoles.Items.Add(ib)

                    ' Both sides are wrapped in semicolons so that only whole codes match. For
                    ' example, AuthorizedRoles "3;17" becomes ";3;17;", which contains ";17;" but
                    ' not ";7;", so role 7 stays unselected.
                    If (";" & CStr(dr("AuthorizedRoles")) & ";").IndexOf(";" & ib.Value & ";") > -1 Then
                        ib.Selected = True
                    End If
                Loop
                Finally
                ' dr2 is closed here on every path, before dr is closed further down.
                If dr2 Is Nothing = False Then
                    dr2.Close()
                End If
                End Try

                ' Set type extenders *****************************************
                miPageType.URL = CStr(dr("iURL"))
                miPageType.TabID = CInt(dr("tabid"))
                miPageType.PortalID = CInt(dr("PortalID"))
                miPageType.Internal = CInt(dr("Internal"))
                miPageType.ElementsID = CInt(dr("Elementsid"))
                ' SetState is called only after URL, TabID, PortalID, Internal and ElementsID are
                ' all assigned, so it works with the loaded record's values.
                miPageType.SetState()

                ' ***** Set Selector Type ***********************************
                miSelectType.ResetSelector()
                miSelectType.UnKnownTitle = "Default Item"
                ' The connection string and the current portal come from Context.Items, while
                ' PortalID comes from the TreePortal selection.
                miSelectType.Connection = Context.Items("connectionString")
                miSelectType.PortalID = CInt(TreePortal.SelectedValue)
                miSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
                miSelectType.SectionID = CInt(dr("tabItemID"))
                miSelectType.SectionType = CInt(dr("tabType"))

                ' ***** Set span count *************************************
                mispCountType.Text = CStr(dr("spCountType"))

                'Show Count Style
                beldaVan.Core.Support.DropDowns.ItemCountDropdown(miEnableCount, dr("EnableCounts"), "Select display style")

                ' ***** Load the Top Menu Item List *************************
                objControlUtils.MenuDropdown(miParentNode, dr("ParentItemID"), CInt(curMenuBar.SelectedValue), False, CInt(TreePortal.SelectedValue), "Empty Menu", "", dr("IDMenuItem"))

                ' Set display state
                EditMenuItemPane.Visible = True

                ' Success and error paths write identical type and text to both message controls,
                ' which keeps the two message areas in step.
                theMessage.MessageType = (TypMessages.InfoMessage)
                theMessage.TextMessage = "node edit-mode enabled."
                theMessage2.MessageType = (TypMessages.InfoMessage)
                theMessage2.TextMessage = "node edit-mode enabled."
            Else
                theMessage.MessageType = (TypMessages.ErrorMessage)
                theMessage.TextMessage = "Error reading the node."
                theMessage2.MessageType = (TypMessages.ErrorMessage)
                theMessage2.TextMessage = "Error reading the node."
                ' When the reader returns no row, the pane is hidden so that fields from an
                ' earlier load are not shown as if they belonged to this item.
                EditMenuItemPane.Visible = False
            End If
            Finally
            ' ***** Manage the datareader ***********************************
            If dr Is Nothing = False Then
                ' A reader is closed only when GetSingleMenuItem returned one, since a Nothing
                ' reader takes the error branch without being closed.
                dr.Close()
            End If
            End Try
        Else
            ' If no tab was selected kill the form
            theMessage.MessageType = (TypMessages.WarningMessage)
            theMessage.TextMessage = "Please select a node to edit first"
            theMessage2.MessageType = (TypMessages.WarningMessage)
            theMessage2.TextMessage = "Please select a node to edit first"
            EditMenuItemPane.Visible = False
        End If

        ' Set system message display
        SystemMSG1.Visible = True
        ' Both message panels are made visible on every path, because each branch above sets
        ' message text.
        SystemMSG2.Visible = True
        ' SetReturn(MenuItem) runs on every path, including the warning path.
        SetReturn(MenuItem)
    End Sub

    ''' <summary>
    ''' Changes the release state of the selected item through FlipMenuItemRelease. The call's
    ''' result is not inspected, so the success message follows whenever the call returns without
    ''' throwing.
    ''' </summary>
    Private Sub MenuItemReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles MenuItemReleaseBtn.Click
        ' ***** Enter/Exit release state on menu item
        ' Check for a valid node selection
        If MenuItemList.SelectedItem Is Nothing = False Then
            ' Enable update to affect the state the button represents
            objHub.MenuBar.FlipMenuItemRelease(MenuItemList.SelectedValue)
            theMessage.MessageType = (TypMessages.SuccessMessage)
            theMessage.TextMessage = "The node was updated"
            theMessage2.MessageType = (TypMessages.SuccessMessage)
            theMessage2.TextMessage = "The node was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Else
            theMessage.MessageType = (TypMessages.WarningMessage)
            theMessage.TextMessage = "Please select a node to enable/disable"
            theMessage2.MessageType = (TypMessages.WarningMessage)
            theMessage2.TextMessage = "Please select a node to enable/disable"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End If
        ' SetReturn(MenuItem) runs after both the success and the warning branch.
        SetReturn(MenuItem)
    End Sub

#End Region

#Region " Menu State "

    ''' <summary>
    ''' Puts the menu bar form into add mode by setting the current ID to "0" and resetting every
    ''' field to a default. Unlike the other handlers, it does not call SetReturn.
    ''' </summary>
    Private Sub MenuBarAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles MenuBarAddBtn.Click
        curMenuBarID.Text = "0"

        ' Dispay info message
        theMessage.MessageType = (TypMessages.InfoMessage)
        theMessage.TextMessage = "Add-mode enabled"
        theMessage2.MessageType = (TypMessages.InfoMessage)
        theMessage2.TextMessage = "Add-mode enabled"

        ' Clear the form
        objControlUtils.PortalDropdown(tbPortalID, -1, "All Portals", True, ReturnInt(Context.Items("Common.PortalID"), -1))

        mbTitle.Text = ""

        ' A new bar starts with release value 1 selected, while a loaded item uses the release
        ' value stored in its record.
        beldaVan.Core.Support.DropDowns.ReleaseDropdown(tbRelease, 1, True, "Internal Only", "")
        tbAppendVars.Text = ""

        ' Layout

        beldaVan.Support.DropDowns.MenuAlignDropdown(mbAlignment, -1, "Select alignment")
        mbCauseValidation.Checked = False
        ' Numeric fields get "0" and the effect duration gets "250", where text fields are cleared
        ' to empty strings.
        mbEffectDuration.Text = "250"
        beldaVan.Support.DropDowns.MenuExpandEffectDropdown(mbExpandEffect, 0)
        mbExpandDelay.Text = "0"
        mbCss.Text = ""
        beldaVan.Support.DropDowns.MenuAlignDropdown(mbFloatingAlignment, -1, "Select alignment")
        mbFloatingOffsetX.Text = "0"
        mbFloatingOffsetY.Text = "0"
        mbHeight.Text = ""
        mbWidth.Text = ""
        ' In add mode, hiding select elements and highlighting the selected path start checked,
        ' and the other flags start unchecked.
        mbHideSelectElements.Checked = True
        mbHighlightExpandPath.Checked = False
        mbHighlightSelectedPath.Checked = True
        mbIsContextMenu.Checked = False
        mbIsMovable.Checked = False
        mbMenuData.Text = ""
        beldaVan.Support.DropDowns.MenuStyleDropdown(mbMenuStyle, 0)
        mbOffsetX.Text = "0"
        mbOffsetY.Text = "0"
        mbShadowColor.Text = ""
        mbShadowEnabled.Checked = False
        mbShadowOffset.Text = "0"
        mbDefaultGChildSelectedCss.Text = ""
        mbDefaultIChildExpandedCss.Text = ""
        mbDefaultIChildSelectedCss.Text = ""
        mbDefaultISelectedCssDown.Text = ""
        mbDefaultISelectedCssOver.Text = ""
        mbDefaultGroupCss.Text = ""
        mbDefaultGroupSelectedCss.Text = ""
        mbDefaultItemCss.Text = ""
        mbDefaultItemCssDown.Text = ""
        mbDefaultItemCssOver.Text = ""
        mbDefaultISelectCss.Text = ""
        mbDefaultISelectCssDown.Text = ""
        mbDefaultISelectCssOver.Text = ""
        mbDefaultItemSpacing.Text = "0"
        mbDefaultTarget.Text = ""

        ' The start node list is built with -1 for both the selection and the menu, labelled "New
        ' Menu", for the portal in TreePortal.
        objControlUtils.MenuDropdown(tbStartNode, -1, -1, True, CInt(TreePortal.SelectedValue), "New Menu", "New Menu", -1)
        ' The start node dropdown is explicitly enabled in add mode.
        tbStartNode.Enabled = True

        ' Display the form
        EditMenuBarPane.Visible = True

        ' Display heading
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Deletes the bar selected in MenuBarList. No confirmation step happens in this handler; the
    ''' delete call runs as soon as a selection exists.
    ''' </summary>
    Private Sub MenuBarDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles MenuBarDeleteBtn.Click

        ' Check for a valid selection (insurance)
        If MenuBarList.SelectedItem Is Nothing = False Then
            ' The call's result is not checked, so the success message is shown whenever the call
            ' returns without throwing.
            objHub.MenuBar.DeleteMenuBar(MenuBarList.SelectedValue)
            theMessage.MessageType = (TypMessages.SuccessMessage)
            theMessage.TextMessage = "Menu deleted"
            theMessage2.MessageType = (TypMessages.SuccessMessage)
            theMessage2.TextMessage = "Menu deleted"
        Else
            ' No menu was selected from the active list
            theMessage.MessageType = (TypMessages.WarningMessage)
            theMessage.TextMessage = "Please select a Menu to delete first"
            theMessage2.MessageType = (TypMessages.WarningMessage)
            theMessage2.TextMessage = "Please select a Menu to delete first"
            ' The edit pane is hidden only on the warning path and keeps its visibility after a
            ' successful delete.
            EditMenuBarPane.Visible = False
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        ' SetReturn receives 0 here, while the item handlers pass MenuItem.
        SetReturn(0)
    End Sub

#End Region

End Class
#End Region
End Namespace
