' Loads and saves menu settings for a portal module's editing screen, moving values between page
' controls and objHub.MenuBar. The edit-button handler reads one menu bar row into the form. The
' index handler records the chosen menu item. The update handler writes a menu item's fields back
' through AddMenuItem or UpdateMenuItem. State between postbacks lives in controls: curMenuItemID
' decides whether a save adds or updates, and curMenuBar's selected value keys the cache entries
' cleared after a save. Status text is always written to theMessage and theMessage2 as an
' identical pair, and SystemMSG1/SystemMSG2 are made visible to show it.
#Region " Imports "

Imports System
Imports System.Data.SqlClient
Imports beldaVan.Core

Imports beldaVan.Support

#End Region

Namespace BrivaVan.EditMods

Partial Public Class EditMenuBar
    Inherits beldaVan.PortalModuleControl

#Region " Menu Bar "

    ''' <summary>
    ''' Fills the menu bar edit pane from the row for MenuBarList's selection, with three outcomes.
    ''' If nothing is selected, it shows a Hint and makes no database call. If no row can be read,
    ''' it shows a Warning. If a row is found, it fills every field, shows the pane and reports
    ''' Info. The pane is hidden on both failure paths, and SetReturn(0) runs on all three.
    ''' </summary>
    Private Sub MenuBarEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles MenuBarEditBtn.Click

        ' Checked first so that SelectedValue is only passed to the data call when an item is
        ' actually selected.
        If MenuBarList.SelectedItem IsNot Nothing Then
            Dim reader As SqlDataReader
            ' The reader is obtained before the Try, so the Finally below only runs once a reader
            ' variable has been assigned.
            reader = objHub.MenuBar.GetSingleMenuBar(MenuBarList.SelectedValue)
            Try
            ' A Nothing reader and a result with no rows both take the Warning branch; only the
            ' first row is used.
            If reader IsNot Nothing AndAlso reader.Read Then
                ' Each column arrives as Object and is converted implicitly to the control
                ' property's type (String for Text, Boolean for Checked). These assignments
                ' therefore depend on the row holding non-null values that convert cleanly.
                curMenuBarID.Text = reader("IDMenuBar")
                ' The fallback portal value comes from the request's Common.PortalID context item,
                ' run through ReturnInt with -1 as its second argument.
                objControlUtils.PortalDropdown(tbPortalID, reader("PortalID"), "All Portals", True, ReturnInt(Context.Items("Common.PortalID"), -1))
                mbTitle.Text = reader("Title")
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(tbRelease, reader("Release"), True, "Internal Only", "")
                tbAppendVars.Text = reader("AppendVars")
                mbCss.Text = reader("CssClass")
                objControlUtils.MenuAlignDropdown(mbAlignment, reader("Alignment"), "Select alignment")
                ' The lookup key must match the column name exactly as the result set returns it,
                ' CauseValiation, or the indexer throws.
                mbCauseValidation.Checked = reader("CauseValiation")
                mbEffectDuration.Text = reader("EffectDuration")
                objControlUtils.MenuExpandEffectDropdown(mbExpandEffect, reader("ExpandEffect"))
                mbExpandDelay.Text = reader("ExpandDelay")
                ' The same alignment helper and placeholder text used for mbAlignment also fill
                ' the floating-alignment list.
                objControlUtils.MenuAlignDropdown(mbFloatingAlignment, reader("FloatingAlignment"), "Select alignment")
                mbFloatingOffsetX.Text = reader("FloatingOffsetX")
                mbFloatingOffsetY.Text = reader("FloatingOffsetY")
                ' Height and width are read from columns named mHeight and mWidth, not Height and
                ' Width.
                mbHeight.Text = reader("mHeight")
                mbWidth.Text = reader("mWidth")
                mbHideSelectElements.Checked = reader("HideSelectElements")
                mbHighlightExpandPath.Checked = reader("HighlightExpandPath")
                mbHighlightSelectedPath.Checked = reader("HighlightSelectedPath")
                mbIsContextMenu.Checked = reader("IsContextMenu")
                mbIsMovable.Checked = reader("IsMovable")
                mbMenuData.Text = reader("MenuData")
                objControlUtils.MenuStyleDropdown(mbMenuStyle, reader("MenuStyle"))
                mbOffsetX.Text = reader("OffsetX")
                mbOffsetY.Text = reader("OffsetY")
                mbShadowColor.Text = reader("ShadowColor")
                mbShadowEnabled.Checked = reader("ShadowEnabled")
                mbShadowOffset.Text = reader("ShadowOffset")
                mbDefaultGChildSelectedCss.Text = reader("DefaultGChildSelectedCss")
                mbDefaultIChildExpandedCss.Text = reader("DefaultIChildExpandedCss")
                mbDefaultIChildSelectedCss.Text = reader("DefaultIChildSelectedCss")
                mbDefaultISelectedCssDown.Text = reader("DefaultISelectedCssDown")
                mbDefaultISelectedCssOver.Text = reader("DefaultISelectedCssOver")
                mbDefaultGroupCss.Text = reader("DefaultGroupCss")
                mbDefaultGroupSelectedCss.Text = reader("DefaultGroupSelectedCss")
                mbDefaultItemCss.Text = reader("DefaultItemCss")
                mbDefaultItemCssDown.Text = reader("DefaultItemCssDown")
                mbDefaultItemCssOver.Text = reader("DefaultItemCssOver")
                mbDefaultISelectCss.Text = reader("DefaultISelectCss")
                mbDefaultISelectCssDown.Text = reader("DefaultISelectCssDown")
                mbDefaultISelectCssOver.Text = reader("DefaultISelectCssOver")
                mbDefaultItemSpacing.Text = reader("DefaultItemSpacing")
                mbDefaultTarget.Text = reader("DefaultTarget")
                ' The start-node list is built with TreePortal's current selection and the row's
                ' StartItemID. It is then disabled so the start item cannot be changed from this
                ' pane.
                objControlUtils.MenuDropdown(tbStartNode, reader("StartItemID"), -1, True, TreePortal.SelectedValue, "New Menu", "New Menu", -1)
                tbStartNode.Enabled = False
                EditMenuBarPane.Visible = True

                ' Info confirms the pane is now loaded; both message controls get the same text so
                ' the status shows in both places.
                theMessage.MessageType = beldaVan.TypMessages.Info
                theMessage.TextMessage = "Menu edit-mode enabled."
                theMessage2.MessageType = beldaVan.TypMessages.Info
                theMessage2.TextMessage = "Menu edit-mode enabled."
            Else
                ' Reached when the reader is Nothing or Read returns False for the selected ID.
                theMessage.MessageType = beldaVan.TypMessages.Warning
                theMessage.TextMessage = "Error reading the Menu."
                theMessage2.MessageType = beldaVan.TypMessages.Warning
                theMessage2.TextMessage = "Error reading the Menu."
                EditMenuBarPane.Visible = False
            End If

            Finally
                ' Closes the reader even when one of the implicit conversions above throws part
                ' way through filling the form.
                If reader IsNot Nothing Then reader.Close()
            End Try
        Else
            ' Nothing selected in MenuBarList: this path gives a prompt and no lookup.
            theMessage.MessageType = beldaVan.TypMessages.Hint
            theMessage.TextMessage = "Please select a Menu to edit first"
            theMessage2.MessageType = beldaVan.TypMessages.Hint
            theMessage2.TextMessage = "Please select a Menu to edit first"
            EditMenuBarPane.Visible = False
        End If

        ' Both message panels are shown on every path through this handler, so the Hint, Warning
        ' or Info set above is always displayed.
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(0)
    End Sub

#End Region

#Region " Menu Items "

    ''' <summary>
    ''' Stores the selected menu item index in curSelect. CInt throws on an empty or non-numeric
    ''' value. The integer is converted back to text on assignment, so a value "07" is stored as
    ''' "7".
    ''' </summary>
    Private Sub MenuIndex_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIndex.SelectedIndexChanged
        curSelect.Text = CInt(MenuIndex.SelectedValue())

        SetReturn(MenuItem)
    End Sub

#End Region

#Region " Update Item "

    ''' <summary>
    ''' Saves the menu item form in a fixed sequence. It builds the role list, then replaces
    ''' unusable numeric entries with defaults, then rejects a missing internal name. Next it picks
    ''' the title source and adds or updates the record. Finally it clears the menu bar's cache
    ''' entries and refreshes the preview.
    ''' </summary>
    Private Sub updateMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateMenuItem.Click

        ' Every selected role value is appended with a trailing semicolon. For example, selecting
        ' roles with values 1 and 4 gives "1;4;", and selecting none gives "".
        Dim tempitem As ListItem
        Dim tempRoles As String = ""
        For Each tempitem In mViewRoles.Items
            If tempitem.Selected Then
                tempRoles = tempRoles & tempitem.Value & ";"
            End If
        Next

        ' A blank or non-numeric sort order becomes "999", written back into the text box itself.
        ' The corrected value is then both saved and visible after the postback; for example,
        ' "abc" becomes "999".
        If Not IsNumeric(miSortOrder.Text) Then
            miSortOrder.Text = "999"
        End If

        ' The next seven fields (both expand offsets, the group item spacing, and the left and
        ' right icon widths and heights) default to "0" in the same way. Other size fields such as
        ' migHeight and miiWidth are passed on as typed.
        If Not IsNumeric(miExpandOffsetX.Text) Then
            miExpandOffsetX.Text = "0"
        End If

        If Not IsNumeric(migItemSpacing.Text) Then
            migItemSpacing.Text = "0"
        End If

        If Not IsNumeric(miiRIconWidth.Text) Then
            miiRIconWidth.Text = "0"
        End If

        If Not IsNumeric(miiRIconHeight.Text) Then
            miiRIconHeight.Text = "0"
        End If

        If Not IsNumeric(miiLIconWidth.Text) Then
            miiLIconWidth.Text = "0"
        End If

        If Not IsNumeric(miiLIconHeight.Text) Then
            miiLIconHeight.Text = "0"
        End If

        If Not IsNumeric(miExpandOffsetY.Text) Then
            miExpandOffsetY.Text = "0"
        End If

        ' An empty internal name stops the save before any database call. The numeric corrections
        ' above have already been applied to the form, and SetReturn is not called on this path.
        If miiName.Text.Length = 0 Then
            theMessage.MessageType = beldaVan.TypMessages.Hint
            theMessage.TextMessage = "You must enter an internal name"
            theMessage2.MessageType = beldaVan.TypMessages.Hint
            theMessage2.TextMessage = "You must enter an internal name"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            Exit Sub
        End If

        Dim title As String

        ' Only the exact value "Text" selects the plain title box; any other setTitle value saves
        ' the contents of miHTML as the title.
        If setTitle.Text = "Text" Then
            title = miTitle.Text
        Else
            title = miHTML.Text
        End If

        ' An empty or "0" ID means the item has not been stored yet, so AddMenuItem is called and
        ' the ID it returns is written into curMenuItemID. A later click on the same form
        ' therefore goes to UpdateMenuItem instead of adding a second item. Both calls pass the
        ' same field list in the same order; UpdateMenuItem also takes the existing ID first.
        If curMenuItemID.Text = "" Or curMenuItemID.Text = "0" Then
            'ADD new Item
            curMenuItemID.Text = objHub.MenuBar.AddMenuItem(miiName.Text, _
                                                            title, _
                                                            curStartItemID.Text, _
                                                            miParentNode.SelectedValue, _
                                                            miSortOrder.Text, _
                                                            miAppendVars.Text, _
                                                            miSelectType.SectionType, _
                                                            miSelectType.SectionID, _
                                                            miSelected.SelectedValue, _
                                                            miPageType.Internal, _
                                                            miPageType.TabID, _
                                                            miPageType.ElementsID, _
                                                            miPageType.PortalID, _
                                                            miEnableCount.SelectedValue, _
                                                            mispCountType.text, _
                                                            tempRoles, _
                                                            miRelease.SelectedValue, _
                                                            miRequireLogin.SelectedValue, _
                                                            miShowTitle.Checked, _
                                                            miShowImage.Checked, _
                                                            migChildSelectedCss.Text, _
                                                            migExpandDirection.SelectedValue, _
                                                            migExpandEffect.SelectedValue, _
                                                            miExpandOffsetX.Text, _
                                                            miExpandOffsetY.Text, _
                                                            migOrientation.SelectedValue, _
                                                            miiChildExpandedCss.Text, _
                                                            miiChildExpandedImage.Text, _
                                                            miiChildExpandedLIcon.Text, _
                                                            miiChildExpandedRIcon.Text, _
                                                            miiChildSelectedCss.Text, _
                                                            miiChildSelectedCssDown.Text, _
                                                            miiChildSelectedCssOver.Text, _
                                                            miiChildSelectedImage.Text, _
                                                            miiChildSelectedImageDown.Text, _
                                                            miiChildSelectedImageOver.Text, _
                                                            miiChildRSelectedIcon.Text, _
                                                            miiChildRSelectedIconDown.Text, _
                                                            miiChildRSelectedIconOver.Text, _
                                                            miiChildLSelectedIcon.Text, _
                                                            miiChildLSelectedIconDown.Text, _
                                                            miiChildLSelectedIconOver.Text, _
                                                            migCss.Text, _
                                                            migHeight.Text, _
                                                            miGroupID.Text, _
                                                            migItemSpacing.Text, _
                                                            migSelectedCss.Text, _
                                                            migWidth.Text, _
                                                            miiAlt.Text, _
                                                            miiCausesValidation.Checked, _
                                                            miiClientSideOnClick.Text, _
                                                            miiCss.Text, _
                                                            miiCssDown.Text, _
                                                            miiCssOver.Text, _
                                                            miiHeight.Text, _
                                                            miiID.Text, _
                                                            miiImage.Text, _
                                                            miiImageDown.Text, _
                                                            miiImageOver.Text, _
                                                            miIsDisabled.Checked, _
                                                            miiItemType.SelectedValue, _
                                                            miiShortcut.Text, _
                                                            miiLIcon.Text, _
                                                            miiLIconDown.Text, _
                                                            miiLIconOver.Text, _
                                                            miiLIconWidth.Text, _
                                                            miiLIconHeight.Text, _
                                                            miiRIcon.Text, _
                                                            miiRIconDown.Text, _
                                                            miiRIconOver.Text, _
                                                            miiRIconWidth.Text, _
                                                            miiRIconHeight.Text, _
                                                            miNoWrap.Checked, _
                                                            miSearchText.Text, _
                                                            miiSCss.Text, _
                                                            miiSCssDown.Text, _
                                                            miiSCssOver.Text, _
                                                            miiSImage.Text, _
                                                            miiSImageDown.Text, _
                                                            miiSImageOver.Text, _
                                                            miiSLIcon.Text, _
                                                            miiSLIconDown.Text, _
                                                            miiSLIconOver.Text, _
                                                            miiSRIcon.Text, _
                                                            miiSRIconDown.Text, _
                                                            miiSRIconOver.Text, _
                                                            miiTextAlign.SelectedValue, _
                                                            miPageType.URL, _
                                                            miiURLTarget.Text, _
                                                            miiWidth.Text)

        Else
            'UPDATE Item
            objHub.MenuBar.UpdateMenuItem(curMenuItemID.Text, _
                                            miiName.Text, _
                                            title, _
                                            curStartItemID.Text, _
                                            miParentNode.SelectedValue, _
                                            miSortOrder.Text, _
                                            miAppendVars.Text, _
                                            miSelectType.SectionType, _
                                            miSelectType.SectionID, _
                                            miSelected.SelectedValue, _
                                            miPageType.Internal, _
                                            miPageType.TabID, _
                                            miPageType.ElementsID, _
                                            miPageType.PortalID, _
                                            miEnableCount.SelectedValue, _
                                            mispCountType.text, _
                                            tempRoles, _
                                            miRelease.SelectedValue, _
                                            miRequireLogin.SelectedValue, _
                                            miShowTitle.Checked, _
                                            miShowImage.Checked, _
                                            migChildSelectedCss.Text, _
                                            migExpandDirection.SelectedValue, _
                                            migExpandEffect.SelectedValue, _
                                            miExpandOffsetX.Text, _
                                            miExpandOffsetY.Text, _
                                            migOrientation.SelectedValue, _
                                            miiChildExpandedCss.Text, _
                                            miiChildExpandedImage.Text, _
                                            miiChildExpandedLIcon.Text, _
                                            miiChildExpandedRIcon.Text, _
                                            miiChildSelectedCss.Text, _
                                            miiChildSelectedCssDown.Text, _
                                            miiChildSelectedCssOver.Text, _
                                            miiChildSelectedImage.Text, _
                                            miiChildSelectedImageDown.Text, _
                                            miiChildSelectedImageOver.Text, _
                                            miiChildRSelectedIcon.Text, _
                                            miiChildRSelectedIconDown.Text, _
                                            miiChildRSelectedIconOver.Text, _
                                            miiChildLSelectedIcon.Text, _
                                            miiChildLSelectedIconDown.Text, _
                                            miiChildLSelectedIconOver.Text, _
                                            migCss.Text, _
                                            migHeight.Text, _
                                            miGroupID.Text, _
                                            migItemSpacing.Text, _
                                            migSelectedCss.Text, _
                                            migWidth.Text, _
                                            miiAlt.Text, _
                                            miiCausesValidation.Checked, _
                                            miiClientSideOnClick.Text, _
                                            miiCss.Text, _
                                            miiCssDown.Text, _
                                            miiCssOver.Text, _
                                            miiHeight.Text, _
                                            miiID.Text, _
                                            miiImage.Text, _
                                            miiImageDown.Text, _
                                            miiImageOver.Text, _
                                            miIsDisabled.Checked, _
                                            miiItemType.SelectedValue, _
                                            miiShortcut.Text, _
                                            miiLIcon.Text, _
                                            miiLIconDown.Text, _
                                            miiLIconOver.Text, _
                                            miiLIconWidth.Text, _
                                            miiLIconHeight.Text, _
                                            miiRIcon.Text, _
                                            miiRIconDown.Text, _
                                            miiRIconOver.Text, _
                                            miiRIconWidth.Text, _
                                            miiRIconHeight.Text, _
                                            miNoWrap.Checked, _
                                            miSearchText.Text, _
                                            miiSCss.Text, _
                                            miiSCssDown.Text, _
                                            miiSCssOver.Text, _
                                            miiSImage.Text, _
                                            miiSImageDown.Text, _
                                            miiSImageOver.Text, _
                                            miiSLIcon.Text, _
                                            miiSLIconDown.Text, _
                                            miiSLIconOver.Text, _
                                            miiSRIcon.Text, _
                                            miiSRIconDown.Text, _
                                            miiSRIconOver.Text, _
                                            miiTextAlign.SelectedValue, _
                                            miPageType.URL, _
                                            miiURLTarget.Text, _
                                            miiWidth.Text)
        End If

        ' Both cache entries are keyed by the menu bar's selected value; for a value of 12 the
        ' keys are "MenuItems:12" and "ReadMenu:12". They are cleared after either an add or an
        ' update, so later reads of that menu bar load fresh data.
        objPageUtils.RemoveCache("MenuItems:" & curMenuBar.SelectedValue)
        objPageUtils.RemoveCache("ReadMenu:" & curMenuBar.SelectedValue)

        ' Runs after the cache removal, so any cached read of this menu bar that SetPreview makes
        ' starts from fresh data.
        SetPreview(curMenuBar.SelectedValue)
        ' Only a successful save hides the item pane; the empty-name exit above leaves it open
        ' with the entered values.
        EditMenuItemPane.Visible = False
        theMessage.MessageType = beldaVan.TypMessages.Success
        theMessage.TextMessage = "The menu item was updated"
        theMessage2.MessageType = beldaVan.TypMessages.Success
        theMessage2.TextMessage = "The menu item was updated"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

        ' Same call as the index handler makes, reached only after a completed add or update.
        SetReturn(MenuItem)

    End Sub

#End Region

End Class

End Namespace
