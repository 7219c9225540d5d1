' Saves the three kinds of record edited on this control: a tab item, a tab (either a normal tab
' or a link to an existing tab), and a tab list with its display settings. Each click handler
' fills in defaults for non-numeric fields and checks required text, then picks add or update from
' the hidden current-ID field being empty or "0", and calls objHub.Tab. After a save, each handler
' clears the cached "TabList:" entry for the current tab list, hides all three edit panes and
' shows the result in both message areas. It then reloads the view with LoadData(-1). A failed
' check exits before any write and leaves the panes open for correction.
Imports System
Imports System.Net.Mail
Imports System.Web.HttpContext
Imports Microsoft.VisualBasic
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports CMSDALFramework.DataObjects
Imports BrivaVan.Tabs
Imports beldaVan
Imports beldaVan.Core.Support
Imports Infragistics.WebUI.UltraWebNavigator
Imports BrivaVan.DAL
Imports BrivaVan.API
Imports BrivaVan.Entities

Namespace BrivaVan.EditMods
    Partial Public Class EditTab
        Inherits beldaVan.PortalModuleControl

        ''' <summary>
        ''' Saves the tab item being edited, creating it when no item ID is held yet.
        ''' </summary>
        Private Sub updateTabItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateTabItem.Click
            Dim li As ListItem

            'gather roles
            Dim roles As String = ""

            ' Builds the roles string from the selected list values, each followed by ";".
            ' Selecting values "3" and "7" gives "3;7;", and selecting nothing gives an empty
            ' string, which is passed on unchanged.
            For Each li In tiViewRoles.Items
                If li.Selected Then
                    roles &= li.Value & ";"
                End If
            Next


            ' The title is the only required field. Returning here skips the save, the cache clear
            ' and the reload, so the edit pane stays as the user left it.
            If tiTitle.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.MINOR
                theMessage.TextMessage = "You must enter a title"
                theMessage2.MessageType = TypMessages.MINOR
                theMessage2.TextMessage = "You must enter a title"
                Exit Sub
            End If

            ' IsNumeric is False for empty text as well, so a blank or non-numeric sort box is
            ' rewritten to "0" on the form before it is passed to the save call.
            If IsNumeric(tiSort.Text) = False Then tiSort.Text = "0"


            ' An empty or "0" ID means the item does not exist yet. The ID returned by AddTabItem
            ' is written back, so pressing save again updates that item instead of adding a second
            ' one.
            If curTabItemID.Text = "" Or curTabItemID.Text = "0" Then
                curTabItemID.Text = objHub.Tab.AddTabItem(TabItemIndex.SelectedValue, tiTitle.Text, tiSort.Text, tiSelectType.SectionType, tiSelectType.SectionID, tiIcon.Text, tiIconOn.Text, tiImage.Text, tiImageOn.Text, tiPageType.URL, roles, tiPageType.Internal, tiPageType.TabID, tiPageType.ElementsID, tiPageType.PortalID, tiAppendVars.Text, tiRelease.SelectedValue, tiRequireLogin.SelectedValue, tiItemCssOff.Text, tiItemCssOn.Text, tiURLTarget.Text)
            Else
                ' The stored ID is converted with CInt, so this branch relies on curTabItemID
                ' holding a whole number, as AddTabItem or the loader put it there.
                objHub.Tab.UpdateTabItem(CInt(curTabItemID.Text), TabItemIndex.SelectedValue, tiTitle.Text, tiSort.Text, tiSelectType.SectionType, tiSelectType.SectionID, tiIcon.Text, tiIconOn.Text, tiImage.Text, tiImageOn.Text, tiPageType.URL, roles, tiPageType.Internal, tiPageType.TabID, tiPageType.ElementsID, tiPageType.PortalID, tiAppendVars.Text, tiRelease.SelectedValue, tiRequireLogin.SelectedValue, tiItemCssOff.Text, tiItemCssOn.Text, tiURLTarget.Text)
            End If

            ' The cache key is built from the tab list ID, not the item ID, so a change to any
            ' item or tab in a list clears that list's cached entry.
            objPageUtils.RemoveCache("TabList:" & curTabListID.Text)

            ' All edit panes are hidden and both message panels are shown, so the user is returned
            ' to the list view with the confirmation.
            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False
            theMessage.MessageType = TypMessages.NoError
            theMessage.TextMessage = "The item was updated"
            theMessage2.MessageType = TypMessages.NoError
            theMessage2.TextMessage = "The item was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            ' Reloads the control's data after the save so the change shows at once.
            Call LoadData(-1)
        End Sub

        ''' <summary>
        ''' Saves a tab. A TabIndex selection other than -1 makes it a link to another tab; -1 makes
        ''' it a normal tab with its own name and settings.
        ''' </summary>
        Private Sub updateTab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateTab.Click
            Dim li As ListItem


            'gather roles
            Dim roles As String = ""

            ' Same role gathering as for tab items, giving a ";"-terminated list of the selected
            ' values.
            For Each li In mViewRoles.Items
                If li.Selected Then
                    roles &= li.Value & ";"
                End If
            Next

            ' The div height is later converted with CInt, so a blank or non-numeric entry is
            ' replaced with "0" first.
            If IsNumeric(ltDivHeight.Text) = False Then ltDivHeight.Text = "0"

            ' ltState is cleared at the start of every save, including saves that then fail the
            ' checks below.
            ltState.Text = ""

            ' The selected TabIndex value is converted with CInt, so the list's values are
            ' expected to be integers.
            If CInt(TabIndex.SelectedValue) <> -1 Then
                ' A link needs a target tab. A missing value or "0" in ltTabs counts as no
                ' selection.
                If ltTabs.Value Is Nothing OrElse ltTabs.Value = "0" Then
                    theMessage.MessageType = TypMessages.MINOR
                    theMessage.TextMessage = "A tab must be selected to link to"
                    theMessage2.MessageType = TypMessages.MINOR
                    theMessage2.TextMessage = "A tab must be selected to link to"
                    Exit Sub
                End If

                'do a tab link
                If curTabID.Text = "" Or curTabID.Text = "0" Then
                    ' New links are added with a fixed sort value of 999. The returned ID is
                    ' stored so a later save updates this link.
                    curTabID.Text = objHub.Tab.AddTabLink(CInt(ltTabs.Value), CInt(TabIndex.SelectedValue), ltAltTitle.Text, 999, ltRelease.SelectedValue, CInt(ltDivHeight.Text), ltDivColor.Text, ltPreHTML.Text, ltPostHTML.Text, ltTabCssOff.Text, ltTabCssOn.Text, ltDefaultItemCssOff.Text, ltDefaultItemCssOn.Text)
                Else
                    ' Updates take the sort order from ltSort, converted with CInt, instead of the
                    ' fixed 999 used when adding.
                    objHub.Tab.UpdateTabLink(CInt(curTabID.Text), CInt(ltTabs.Value), CInt(TabIndex.SelectedValue), ltAltTitle.Text, CInt(ltSort.Text), ltRelease.SelectedValue, CInt(ltDivHeight.Text), ltDivColor.Text, ltPreHTML.Text, ltPostHTML.Text, ltTabCssOff.Text, ltTabCssOn.Text, ltDefaultItemCssOff.Text, ltDefaultItemCssOn.Text)
                End If


                'clean up
                ltTabs.Reset()


            Else
                ' A normal tab requires a name. The link branch above does not check it.
                If tName.Text.Length = 0 Then
                    theMessage.MessageType = TypMessages.MINOR
                    theMessage.TextMessage = "You must enter a tab name"
                    theMessage2.MessageType = TypMessages.MINOR
                    theMessage2.TextMessage = "You must enter a tab name"
                    Exit Sub
                End If

                ' An empty mobile name falls back to the tab name, so the mobile title is never
                ' sent blank.
                If tMobile.Text.Length = 0 Then tMobile.Text = tName.Text

                ' Blank or non-numeric max items becomes "0" before the save.
                If IsNumeric(tMaxItems.Text) = False Then tMaxItems.Text = "0"


                'do a normal tab
                If curTabID.Text = "" Or curTabID.Text = "0" Then
                    ' New tabs are added with order 999. Updates instead pass the order from
                    ' tOrder converted with CInt.
                    curTabID.Text = objHub.Tab.AddTab(999, tPortalID.SelectedValue, tName.Text, tMobile.Text, roles, tMobileVisible.Checked, tImageOff.Text, tImageOn.Text, tTabVisible.SelectedValue, tType.SelectedValue, tMaxItems.Text, tGroupsID.IDGroup, tSectionsID.SelectedValue, tTabCssOff.Text, tTabCssOn.Text, tDefaultItemCssOff.Text, tDefaultItemCssOn.Text, tRequireLogin.SelectedValue)
                Else
                    objHub.Tab.UpdateTab(CInt(curTabID.Text), CInt(tOrder.Text), tPortalID.SelectedValue, tName.Text, tMobile.Text, roles, tMobileVisible.Checked, tImageOff.Text, tImageOn.Text, tTabVisible.SelectedValue, tType.SelectedValue, tMaxItems.Text, tGroupsID.IDGroup, tSectionsID.SelectedValue, tTabCssOff.Text, tTabCssOn.Text, tDefaultItemCssOff.Text, tDefaultItemCssOn.Text, tRequireLogin.SelectedValue)
                End If
            End If

            ' Both branches clear the same tab list cache key before the view is reset.
            objPageUtils.RemoveCache("TabList:" & curTabListID.Text)

            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False
            theMessage.MessageType = TypMessages.NoError
            theMessage.TextMessage = "The item was updated"
            theMessage2.MessageType = TypMessages.NoError
            theMessage2.TextMessage = "The item was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            Call LoadData(-1)
        End Sub


        ''' <summary>
        ''' Saves a tab list with all of its colour, font, image, size and behaviour settings.
        ''' </summary>
        Private Sub updateTabList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateTabList.Click


            'first check and see it's numbers
            If IsNumeric(tbItemFontPadLeft.Text) = False Then tbItemFontPadLeft.Text = "0"
            ' Non-numeric size and padding fields are reset to defaults: padding, z-index,
            ' spacing, border size and divider height to 0, button height to 20, button border to
            ' 1, and icon size and section height to 32. The new values are written back into the
            ' text boxes.
            If IsNumeric(tbItemFontPadRight.Text) = False Then tbItemFontPadRight.Text = "0"
            If IsNumeric(tbButtonFontPadLeft.Text) = False Then tbButtonFontPadLeft.Text = "0"
            If IsNumeric(tbButtonFontPadRight.Text) = False Then tbButtonFontPadRight.Text = "0"
            If IsNumeric(tbHoverFontPadLeft.Text) = False Then tbHoverFontPadLeft.Text = "0"
            If IsNumeric(tbHoverFontPadRight.Text) = False Then tbHoverFontPadRight.Text = "0"
            If IsNumeric(tbButtonHeight.Text) = False Then tbButtonHeight.Text = "20"
            If IsNumeric(tbButtonBorder.Text) = False Then tbButtonBorder.Text = "1"
            If IsNumeric(tbZIndex.Text) = False Then tbZIndex.Text = "0"
            If IsNumeric(tbPanelTop.Text) = False Then tbPanelTop.Text = "0"
            If IsNumeric(tbItemSpacing.Text) = False Then tbItemSpacing.Text = "0"
            If IsNumeric(tbDividerHeight.Text) = False Then tbDividerHeight.Text = "0"
            If IsNumeric(tbIconHeight.Text) = False Then tbIconHeight.Text = "32"
            If IsNumeric(tbIconWidth.Text) = False Then tbIconWidth.Text = "32"
            If IsNumeric(tbBorderSize.Text) = False Then tbBorderSize.Text = "0"
            If IsNumeric(tbSectionHeight.Text) = False Then tbSectionHeight.Text = "32"
            If IsNumeric(tbSectionHeight.Text) = False Then tbSectionHeight.Text = "0"
            If IsNumeric(tbBHoverFontPadLeft.Text) = False Then tbBHoverFontPadLeft.Text = "0"
            If IsNumeric(tbBHoverFontPadRight.Text) = False Then tbBHoverFontPadRight.Text = "0"

            ' The defaults above are applied before this title check, so the corrected values
            ' remain on the form even when the save is rejected.
            If tbTitle.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.MINOR
                theMessage.TextMessage = "You must enter a title"
                theMessage2.MessageType = TypMessages.MINOR
                theMessage2.TextMessage = "You must enter a title"
                Exit Sub
            End If

            ' As with items and tabs, an empty or "0" tab list ID selects add. The returned ID is
            ' kept for later saves.
            If curTabListID.Text = "" Or curTabListID.Text = "0" Then
                ' The current user and the current time are recorded with the list. In VB,
                ' CInt(True) is -1, so Math.Abs turns the IsEdit check box into 1 when checked and
                ' 0 when not.
                curTabListID.Text = objHub.Tab.AddTabList(portalModule.CurrentUser.UserID, Now, tbTitle.Text, tbPortalID.SelectedValue, tbBackgroundColor.Text, tbBackgroundImage.Text, tbButtonColor.Text, tbBIHighlightColor.Text, tbBIShadowColor.Text, tbBOHighlightColor.Text, tbBOShadowColor.Text, tbClearPixelImage.Text, tbIconHeight.Text, tbIconWidth.Text, tbItemSpacing.Text, tbLoadingText.Text, tbInnerHighlightColor.Text, tbInnerShadowColor.Text, tbOuterHighlightColor.Text, tbOuterShadowColor.Text, tbSDActiveImage.Text, tbSDDisableImage.Text, tbSDEnableImage.Text, tbSUActiveImage.Text, tbSUDisableImage.Text, tbSUEnableImage.Text, tbAutoSize.Checked, tbBorderSize.Text, tbButtonBorder.Text, tbButtonHeight.Text, tbPanelHeight.Text, tbPanelTop.Text, tbPanelWidth.Text, tbButtonFontAlign.SelectedValue, tbButtonFontColor.Text, tbButtonFontFamily.Text, tbButtonFontSize.Text, tbButtonFontWeight.Text, tbButtonFontPadLeft.Text, tbButtonFontStyle.Text, tbButtonFontPadRight.Text, tbItemFontAlign.SelectedValue, tbItemFontColor.Text, tbItemFontFamily.Text, tbItemFontSize.Text, tbItemFontWeight.Text, tbItemFontPadLeft.Text, tbItemFontStyle.Text, tbItemFontPadRight.Text, tbHoverFontAlign.SelectedValue, tbHoverFontColor.Text, tbHoverFontFamily.Text, tbHoverFontSize.Text, tbHoverFontWeight.Text, tbHoverFontPadLeft.Text, tbHoverFontStyle.Text, tbHoverFontPadRight.Text, tbZIndex.Text, tbDividerHeight.Text, tbDividerColor.Text, tbEffect.SelectedValue, tbExpandMode.SelectedValue, tbButtonBackgroundImage.Text, tbSButtonBackgroundImage.Text, tbFollowYScroll.Checked, tbGenPrefix.Text, tbSectionHeight.Text, tbBHoverFontAlign.SelectedValue, tbBHoverFontColor.Text, tbBHoverFontFamily.Text, tbBHoverFontSize.Text, tbBHoverFontWeight.Text, tbBHoverFontPadLeft.Text, tbBHoverFontStyle.Text, tbBHoverFontPadRight.Text, Math.Abs(CInt(chkIsEdit.Checked)), tbBorderColor.Text, tbCssClass.Text, tbDefaultTabCssOff.Text, tbDefaultTabCssOn.Text, tbDefaultItemCssOff.Text, tbDefaultItemCssOn.Text, tbIconPlacement.SelectedValue, tbScrollMode.SelectedValue)
                theMessage.MessageType = TypMessages.NoError
                theMessage.MessageType = TypMessages.NoError
                theMessage.TextMessage = "The tab list was added"
                theMessage2.MessageType = TypMessages.NoError
                theMessage2.TextMessage = "The tab list was added"
            Else
                ' The update passes the same settings in the same order as the add, with the
                ' existing list ID first.
                objHub.Tab.UpdateTabList(CInt(curTabListID.Text), portalModule.CurrentUser.UserID, Now, tbTitle.Text, tbPortalID.SelectedValue, tbBackgroundColor.Text, tbBackgroundImage.Text, tbButtonColor.Text, tbBIHighlightColor.Text, tbBIShadowColor.Text, tbBOHighlightColor.Text, tbBOShadowColor.Text, tbClearPixelImage.Text, tbIconHeight.Text, tbIconWidth.Text, tbItemSpacing.Text, tbLoadingText.Text, tbInnerHighlightColor.Text, tbInnerShadowColor.Text, tbOuterHighlightColor.Text, tbOuterShadowColor.Text, tbSDActiveImage.Text, tbSDDisableImage.Text, tbSDEnableImage.Text, tbSUActiveImage.Text, tbSUDisableImage.Text, tbSUEnableImage.Text, tbAutoSize.Checked, tbBorderSize.Text, tbButtonBorder.Text, tbButtonHeight.Text, tbPanelHeight.Text, tbPanelTop.Text, tbPanelWidth.Text, tbButtonFontAlign.SelectedValue, tbButtonFontColor.Text, tbButtonFontFamily.Text, tbButtonFontSize.Text, tbButtonFontWeight.Text, tbButtonFontPadLeft.Text, tbButtonFontStyle.Text, tbButtonFontPadRight.Text, tbItemFontAlign.SelectedValue, tbItemFontColor.Text, tbItemFontFamily.Text, tbItemFontSize.Text, tbItemFontWeight.Text, tbItemFontPadLeft.Text, tbItemFontStyle.Text, tbItemFontPadRight.Text, tbHoverFontAlign.SelectedValue, tbHoverFontColor.Text, tbHoverFontFamily.Text, tbHoverFontSize.Text, tbHoverFontWeight.Text, tbHoverFontPadLeft.Text, tbHoverFontStyle.Text, tbHoverFontPadRight.Text, tbZIndex.Text, tbDividerHeight.Text, tbDividerColor.Text, tbEffect.SelectedValue, tbExpandMode.SelectedValue, tbButtonBackgroundImage.Text, tbSButtonBackgroundImage.Text, tbFollowYScroll.Checked, tbGenPrefix.Text, tbSectionHeight.Text, tbBHoverFontAlign.SelectedValue, tbBHoverFontColor.Text, tbBHoverFontFamily.Text, tbBHoverFontSize.Text, tbBHoverFontWeight.Text, tbBHoverFontPadLeft.Text, tbBHoverFontStyle.Text, tbBHoverFontPadRight.Text, Math.Abs(CInt(chkIsEdit.Checked)), tbBorderColor.Text, tbCssClass.Text, tbDefaultTabCssOff.Text, tbDefaultTabCssOn.Text, tbDefaultItemCssOff.Text, tbDefaultItemCssOn.Text, tbIconPlacement.SelectedValue, tbScrollMode.SelectedValue)
                theMessage.MessageType = TypMessages.NoError
                theMessage.TextMessage = "The tab list was updated"
                theMessage2.MessageType = TypMessages.NoError
                theMessage2.TextMessage = "The tab list was updated"
            End If

            ' After an add, curTabListID already holds the new ID, so the cache key refers to the
            ' list just created.
            objPageUtils.RemoveCache("TabList:" & curTabListID.Text)

            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            ' Unlike the other two handlers, the messages here were set in each branch, saying
            ' "added" or "updated"; the panes are reset and the data reloaded in the same way.
            Call LoadData(-1)
        End Sub


    End Class


End Namespace
