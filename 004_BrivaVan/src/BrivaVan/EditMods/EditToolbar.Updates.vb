' Saves the three edit forms of the toolbar editor: one for a toolbar, one for a top-level tool
' item and one for a sub-item. Each handler reads its form controls and replaces non-numeric text
' in some integer boxes with "0". It stops if the name or title is empty. It then either updates
' the record whose ID is held in a text box, or adds a new record and writes the returned ID back
' into that box. Every result is shown in both theMessage and theMessage2, and each successful
' path ends with SetReturn. Data reaches objHub.ToolBar as long positional argument lists, so
' argument order must match those methods exactly.
Imports beldaVan
Imports BrivaVan.Toolbar_Data
Imports BrivaVan.Tools.RegularExpressions
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace BrivaVan.EditMods
    Partial Public Class EditToolbar
        Inherits PortalModuleControl

        ''' <summary>
        ''' Saves a top-level tool item from the item form, choosing between add and update by the
        ''' ID held in curToolItemID.
        ''' </summary>
        Private Sub updateToolItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateToolItem.Click
            Dim mState As String
            Dim li As ListItem
            Dim sRoles As String = ""
            ' Each selected role value is appended with a trailing semicolon, so selecting roles 2
            ' and 5 gives "2;5;", and no selection gives an empty string; the string is passed on
            ' unchanged.
            For Each li In mViewRoles.Items
                If li.Selected = True Then
                    sRoles &= li.Value.ToString & ";"
                End If
            Next
            'If is not numeric then we should convert the item to 0        
            If Not IsNumeric(migItemSpacing.Text) Then
                ' Writing "0" back into the box lets the CType(..., Integer) conversions below
                ' succeed on non-numeric text. IsNumeric still accepts "2.5", which CType rounds
                ' to even (giving 2). A numeric value outside the Integer range also passes this
                ' check and would throw at conversion.
                migItemSpacing.Text = "0"
            End If
            If Not IsNumeric(miiLIconWidth.Text) Then
                miiLIconWidth.Text = "0"
            End If
            If Not IsNumeric(miiLIconHeight.Text) Then
                miiLIconHeight.Text = "0"
            End If
            If Not IsNumeric(miiRIconWidth.Text) Then
                miiRIconWidth.Text = "0"
            End If
            If Not IsNumeric(miiRIconHeight.Text) Then
                miiRIconHeight.Text = "0"
            End If
            'If we don't have an internal name we can't proceed
            If miiName.Text.Length = 0 Then
                ' The name check runs after the numeric patching, so on this exit the bad numeric
                ' boxes already show "0". Nothing is saved, the edit pane is not hidden and
                ' SetReturn is not called.
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "You must enter an internal name"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "You must enter an internal name"
                Exit Sub
            End If
            ' setTitle decides which editor supplies the stored title: only the exact string
            ' "Text" picks the plain title box, and any other value picks the HTML box.
            If setTitle.Text = "Text" Then
                mState = miTitle.Text
            Else
                mState = miHTML.Text
            End If
            ' A non-empty ID other than "0" means an existing item is being edited, and that ID
            ' text must then be an integer or the CType below throws. Both sides of And are
            ' evaluated, which is harmless here since neither has side effects.
            If (curToolItemID.Text <> "") And (curToolItemID.Text <> "0") Then
                ' Arguments are positional and must stay in the order UpdateToolItem declares
                ' them. The value it returns is not examined, so the confirmation below follows
                ' any call that does not throw.
                objHub.ToolBar.UpdateToolItem( _
                CType(curToolItemID.Text, Integer), _
                CType(curToolItem.SelectedValue, Integer), _
                miiName.Text, _
                mState, _
                miiAlt.Text, _
                CType(miSortOrder.Text, Int32), _
                miAppendVars.Text, _
                miSelectType.SectionType, _
                miSelectType.SectionID, _
                CType(miSelected.SelectedValue, Integer), _
                CBool(miPageType.Internal), _
                miPageType.TabID, _
                miPageType.ElementsID, _
                miPageType.PortalID, _
                CType(miEnableCount.SelectedValue, Integer), _
                mispCountType.Text, _
                sRoles, _
                CType(miRequireLogin.SelectedValue, Integer), _
                CType(miRelease.SelectedValue, Integer), _
                miPageType.URL, _
                miShowTitle.Checked, _
                miShowImage.Checked, _
                migCss.Text, _
                migHeight.Text, _
                CType(migItemSpacing.Text, Integer), _
                migSelectedCss.Text, _
                migWidth.Text, _
                miiCausesValidation.Checked, _
                miiClientSideOnClick.Text, _
                miiCssDown.Text, _
                miiCssOver.Text, _
                miiHeight.Text, _
                miGroupID.Text, _
                miiID.Text, _
                miiImage.Text, _
                miiImageDown.Text, _
                miiImageOver.Text, _
                miIsDisabled.Checked, _
                CType(miiItemType.SelectedValue, Integer), _
                miiShortcut.Text, _
                miiLIcon.Text, _
                miiLIconDown.Text, _
                miiLIconOver.Text, _
                CType(miiLIconWidth.Text, Integer), _
                CType(miiLIconHeight.Text, Integer), _
                miiRIcon.Text, _
                miiRIconDown.Text, _
                miiRIconOver.Text, _
                CType(miiRIconWidth.Text, Integer), _
                CType(miiRIconHeight.Text, Integer), _
                miNoWrap.Checked, _
                miSearchText.Text, _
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
                miiURLTarget.Text, _
                miiCss.Text, _
                miiSCss.Text, _
                CType(miiTextAlign.SelectedValue, Integer), _
                miiWidth.Text)
            Else
                ' Storing the returned ID in curToolItemID makes a second save of the same form
                ' take the update branch instead of adding the item again. The argument list is
                ' the update list without the leading item ID.
                curToolItemID.Text = objHub.ToolBar.AddToolItem( _
                CType(curToolItem.SelectedValue, Integer), _
                miiName.Text, _
                mState, _
                miiAlt.Text, _
                CType(miSortOrder.Text, Int32), _
                miAppendVars.Text, _
                miSelectType.SectionType, _
                miSelectType.SectionID, _
                CType(miSelected.SelectedValue, Integer), _
                CBool(miPageType.Internal), _
                miPageType.TabID, _
                miPageType.ElementsID, _
                miPageType.PortalID, _
                CType(miEnableCount.SelectedValue, Integer), _
                mispCountType.Text, _
                sRoles, _
                CType(miRequireLogin.SelectedValue, Integer), _
                CType(miRelease.SelectedValue, Integer), _
                miPageType.URL, _
                miShowTitle.Checked, _
                miShowImage.Checked, _
                migCss.Text, _
                migHeight.Text, _
                CType(migItemSpacing.Text, Integer), _
                migSelectedCss.Text, _
                migWidth.Text, _
                miiCausesValidation.Checked, _
                miiClientSideOnClick.Text, _
                miiCssDown.Text, _
                miiCssOver.Text, _
                miiHeight.Text, _
                miGroupID.Text, _
                miiID.Text, _
                miiImage.Text, _
                miiImageDown.Text, _
                miiImageOver.Text, _
                miIsDisabled.Checked, _
                CType(miiItemType.SelectedValue, Integer), _
                miiShortcut.Text, _
                miiLIcon.Text, _
                miiLIconDown.Text, _
                miiLIconOver.Text, _
                CType(miiLIconWidth.Text, Integer), _
                CType(miiLIconHeight.Text, Integer), _
                miiRIcon.Text, _
                miiRIconDown.Text, _
                miiRIconOver.Text, _
                CType(miiRIconWidth.Text, Integer), _
                CType(miiRIconHeight.Text, Integer), _
                miNoWrap.Checked, _
                miSearchText.Text, _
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
                miiURLTarget.Text, _
                miiCss.Text, _
                miiSCss.Text, _
                CType(miiTextAlign.SelectedValue, Integer), _
                miiWidth.Text)
            End If
            ' Hiding the pane and showing both message areas happens for both branches, then
            ' SetReturn(ToolItem) is called.
            EditToolItemPane.Visible = False
            theMessage.MessageType = TypMessages.Confirmation
            theMessage.TextMessage = "The item was updated"
            theMessage2.MessageType = TypMessages.Confirmation
            theMessage2.TextMessage = "The item was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(ToolItem)
        End Sub

        ''' <summary>
        ''' Saves a sub-item from the sub-item form, using curToolSubItemID to choose between add
        ''' and update in the same way as the item handler.
        ''' </summary>
        Private Sub updateToolSubItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateToolSubItem.Click
            Dim li As ListItem
            Dim sRoles As String = ""
            Dim mState As String
            ' Roles come from Checkboxlist1 in the same semicolon-terminated format, so roles 1
            ' and 4 give "1;4;".
            For Each li In Checkboxlist1.Items
                If li.Selected Then
                    sRoles &= li.Value.ToString & ";"
                End If
            Next
            ' Unlike the item handler, the name is checked before any numeric box is patched, so
            ' on this exit the boxes keep whatever the user typed.
            If msiName.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "You must enter an internal name"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "You must enter an internal name"
                Exit Sub
            End If
            ' Same title rule as for items: only setSubTitle text "Text" uses msTitle, otherwise
            ' msHTML supplies the stored title.
            If setSubTitle.Text = "Text" Then
                mState = msTitle.Text
            Else
                mState = msHTML.Text
            End If
            ' Only the four icon sizes are patched here; they are the text boxes this handler
            ' converts to Integer besides the sort order.
            If Not IsNumeric(msiLIconWidth.Text) Then
                msiLIconWidth.Text = "0"
            End If
            If Not IsNumeric(msiLIconHeight.Text) Then
                msiLIconHeight.Text = "0"
            End If
            If Not IsNumeric(msiRIconWidth.Text) Then
                msiRIconWidth.Text = "0"
            End If
            If Not IsNumeric(msiRIconHeight.Text) Then
                msiRIconHeight.Text = "0"
            End If
            ' Same add-or-update rule as for items, keyed on curToolSubItemID: empty or "0" adds,
            ' anything else must be an integer ID to update.
            If (curToolSubItemID.Text <> "") And (curToolSubItemID.Text <> "0") Then
                ' The sub-item call has no group settings (the mig values and miGroupID) that the
                ' item call carries. Otherwise the fields follow the same order as the item call,
                ' with ms prefixes.
                objHub.ToolBar.UpdateToolSubItem( _
                CType(curToolSubItemID.Text, Integer), _
                CType(curToolSubItem.SelectedValue, Integer), _
                msiName.Text, _
                mState, _
                msiAlt.Text, _
                CType(msSortOrder.Text, Int32), _
                msAppendVars.Text, _
                msSelectType.SectionType, _
                msSelectType.SectionID, _
                CType(msSelected.SelectedValue, Integer), _
                CBool(msPageType.Internal), _
                msPageType.TabID, _
                msPageType.ElementsID, _
                msPageType.PortalID, _
                CType(msEnableCount.SelectedValue, Integer), _
                msspCountType.Text, _
                sRoles, _
                CType(msRequireLogin.SelectedValue, Integer), _
                CType(msRelease.SelectedValue, Integer), _
                msPageType.URL, _
                msShowTitle.Checked, _
                msShowImage.Checked, _
                msiCausesValidation.Checked, _
                msiClientSideOnClick.Text, _
                msiCssDown.Text, _
                msiCssOver.Text, _
                msiHeight.Text, _
                msiID.Text, _
                msiImage.Text, _
                msiImageDown.Text, _
                msiImageOver.Text, _
                msIsDisabled.Checked, _
                CType(msiItemType.SelectedValue, Integer), _
                msiShortcut.Text, _
                msiLIcon.Text, _
                msiLIconDown.Text, _
                msiLIconOver.Text, _
                CType(msiLIconWidth.Text, Integer), _
                CType(msiLIconHeight.Text, Integer), _
                msiRIcon.Text, _
                msiRIconDown.Text, _
                msiRIconOver.Text, _
                CType(msiRIconWidth.Text, Integer), _
                CType(msiRIconHeight.Text, Integer), _
                msNoWrap.Checked, _
                msSearchText.Text, _
                msiSCssDown.Text, _
                msiSCssOver.Text, _
                msiSImage.Text, _
                msiSImageDown.Text, _
                msiSImageOver.Text, _
                msiSLIcon.Text, _
                msiSLIconDown.Text, _
                msiSLIconOver.Text, _
                msiSRIcon.Text, _
                msiSRIconDown.Text, _
                msiSRIconOver.Text, _
                msiURLTarget.Text, _
                msiCss.Text, _
                msiSCss.Text, _
                CType(msiTextAlign.SelectedValue, Integer), _
                msiWidth.Text)
            Else
                ' The returned ID becomes curToolSubItemID, so saving this form again updates the
                ' new sub-item rather than adding another.
                curToolSubItemID.Text = objHub.ToolBar.AddToolSubItem( _
                CType(curToolSubItem.SelectedValue, Integer), _
                msiName.Text, _
                mState, _
                msiAlt.Text, _
                CType(msSortOrder.Text, Int32), _
                msAppendVars.Text, _
                msSelectType.SectionType, _
                msSelectType.SectionID, _
                CType(msSelected.SelectedValue, Integer), _
                CBool(msPageType.Internal), _
                msPageType.TabID, _
                msPageType.ElementsID, _
                msPageType.PortalID, _
                CType(msEnableCount.SelectedValue, Integer), _
                msspCountType.Text, _
                sRoles, _
                CType(msRequireLogin.SelectedValue, Integer), _
                CType(msRelease.SelectedValue, Integer), _
                msPageType.URL, _
                msShowTitle.Checked, _
                msShowImage.Checked, _
                msiCausesValidation.Checked, _
                msiClientSideOnClick.Text, _
                msiCssDown.Text, _
                msiCssOver.Text, _
                msiHeight.Text, _
                msiID.Text, _
                msiImage.Text, _
                msiImageDown.Text, _
                msiImageOver.Text, _
                msIsDisabled.Checked, _
                CType(msiItemType.SelectedValue, Integer), _
                msiShortcut.Text, _
                msiLIcon.Text, _
                msiLIconDown.Text, _
                msiLIconOver.Text, _
                CType(msiLIconWidth.Text, Integer), _
                CType(msiLIconHeight.Text, Integer), _
                msiRIcon.Text, _
                msiRIconDown.Text, _
                msiRIconOver.Text, _
                CType(msiRIconWidth.Text, Integer), _
                CType(msiRIconHeight.Text, Integer), _
                msNoWrap.Checked, _
                msSearchText.Text, _
                msiSCssDown.Text, _
                msiSCssOver.Text, _
                msiSImage.Text, _
                msiSImageDown.Text, _
                msiSImageOver.Text, _
                msiSLIcon.Text, _
                msiSLIconDown.Text, _
                msiSLIconOver.Text, _
                msiSRIcon.Text, _
                msiSRIconDown.Text, _
                msiSRIconOver.Text, _
                msiURLTarget.Text, _
                msiCss.Text, _
                msiSCss.Text, _
                CType(msiTextAlign.SelectedValue, Integer), _
                msiWidth.Text)
            End If
            ' Success feedback is identical to the item handler's, including the same ToolItem
            ' argument passed to SetReturn.
            EditToolSubItemPane.Visible = False
            theMessage.MessageType = TypMessages.Confirmation
            theMessage.TextMessage = "The item was updated"
            theMessage2.MessageType = TypMessages.Confirmation
            theMessage2.TextMessage = "The item was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(ToolItem)
        End Sub

        ''' <summary>
        ''' Saves toolbar-level settings. This is the only handler here that acts on the boolean
        ''' result of its update call, and it also stamps each save with the current user ID and
        ''' time.
        ''' </summary>
        Private Sub updateToolBar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateToolBar.Click
            ' Six integer boxes are forced to "0" when not numeric, so the CType conversions in
            ' both calls below do not fail on non-numeric text.
            If Not IsNumeric(mbDefaultItemSpacing.Text) Then
                mbDefaultItemSpacing.Text = "0"
            End If
            If Not IsNumeric(mbFloatingOffsetX.Text) Then
                mbFloatingOffsetX.Text = "0"
            End If
            If Not IsNumeric(mbFloatingOffsetY.Text) Then
                mbFloatingOffsetY.Text = "0"
            End If
            If Not IsNumeric(mbOffsetY.Text) Then
                mbOffsetY.Text = "0"
            End If
            If Not IsNumeric(mbOffsetX.Text) Then
                mbOffsetX.Text = "0"
            End If
            If Not IsNumeric(mbShadowOffset.Text) Then
                mbShadowOffset.Text = "0"
            End If
            ' The title is the required field for a toolbar. As in the item handler, the numeric
            ' boxes have already been patched when this exit is taken.
            If mbTitle.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "You must enter a title"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "You must enter a title"
                Exit Sub
            End If
            ' Same test as the item handlers written with Not: a non-empty ID other than "0"
            ' selects the update. The call passes portalModule.CurrentUser.UserID and Now() ahead
            ' of the form values.
            If Not (curToolBarID.Text = "") And Not (curToolBarID.Text = "0") Then
                'This is an update
                If objHub.ToolBar.UpdateToolBar(CType(curToolBarID.Text, Integer), portalModule.CurrentUser.UserID, Now(), mbTitle.Text, CType(tbPortalID.SelectedValue, Integer), CType(tbRelease.SelectedValue, Integer), tbAppendVars.Text, CType(mbAlignment.SelectedValue, Integer), mbCauseValidation.Checked, mbDefaultISelectedCssDown.Text, mbDefaultISelectedCssOver.Text, mbDefaultGroupCss.Text, mbDefaultGroupSelectedCss.Text, mbDefaultItemCss.Text, mbDefaultItemCssDown.Text, mbDefaultItemCssOver.Text, mbDefaultISelectCss.Text, mbDefaultISelectCssDown.Text, mbDefaultISelectCssOver.Text, CType(mbDefaultItemSpacing.Text, Integer), mbDefaultTarget.Text, CType(mbFloatingAlignment.SelectedValue, Integer), CType(mbFloatingOffsetX.Text, Integer), CType(mbFloatingOffsetY.Text, Integer), mbHeight.Text, mbHideSelectElements.Checked, mbHighlightExpandPath.Checked, mbHighlightSelectedPath.Checked, mbIsContextMenu.Checked, mbIsMovable.Checked, mbMenuData.Text, CType(mbMenuStyle.SelectedValue, Integer), CType(mbOffsetX.Text, Integer), CType(mbOffsetY.Text, Integer), mbShadowColor.Text, mbShadowEnabled.Checked, CType(mbShadowOffset.Text, Integer), mbWidth.Text, mbCss.Text) Then
                    ' UpdateToolBar reports success as a Boolean. The pane is hidden only when it
                    ' returns True, so after a failure the form stays open with the user's values
                    ' for another attempt.
                    theMessage.MessageType = TypMessages.Confirmation
                    theMessage.TextMessage = "The ToolBar was updated"
                    theMessage2.MessageType = TypMessages.Confirmation
                    theMessage2.TextMessage = "The ToolBar was updated"
                    EditToolBarPane.Visible = False
                Else
                    ' A False result leaves every stored value as it was, and the warning is shown
                    ' in both message areas.
                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "The ToolBar failed to update"
                    theMessage2.MessageType = TypMessages.Warning
                    theMessage2.TextMessage = "The ToolBar failed to update"
                End If
            Else
                ' AddToolBar takes the update arguments without the toolbar ID, still stamped with
                ' the current user and time. Its result becomes curToolBarID, so a later save of
                ' this form updates the new toolbar.
                curToolBarID.Text = objHub.ToolBar.AddToolBar(portalModule.CurrentUser.UserID, Now(), mbTitle.Text, CType(tbPortalID.SelectedValue, Integer), CType(tbRelease.SelectedValue, Integer), tbAppendVars.Text, CType(mbAlignment.SelectedValue, Integer), mbCauseValidation.Checked, mbDefaultISelectedCssDown.Text, mbDefaultISelectedCssOver.Text, mbDefaultGroupCss.Text, mbDefaultGroupSelectedCss.Text, mbDefaultItemCss.Text, mbDefaultItemCssDown.Text, mbDefaultItemCssOver.Text, mbDefaultISelectCss.Text, mbDefaultISelectCssDown.Text, mbDefaultISelectCssOver.Text, CType(mbDefaultItemSpacing.Text, Integer), mbDefaultTarget.Text, CType(mbFloatingAlignment.SelectedValue, Integer), CType(mbFloatingOffsetX.Text, Integer), CType(mbFloatingOffsetY.Text, Integer), mbHeight.Text, mbHideSelectElements.Checked, mbHighlightExpandPath.Checked, mbHighlightSelectedPath.Checked, mbIsContextMenu.Checked, mbIsMovable.Checked, mbMenuData.Text, CType(mbMenuStyle.SelectedValue, Integer), CType(mbOffsetX.Text, Integer), CType(mbOffsetY.Text, Integer), mbShadowColor.Text, mbShadowEnabled.Checked, CType(mbShadowOffset.Text, Integer), mbWidth.Text, mbCss.Text)
                theMessage.MessageType = TypMessages.Confirmation
                theMessage.TextMessage = "The ToolBar was added"
                theMessage2.MessageType = TypMessages.Confirmation
                theMessage2.TextMessage = "The ToolBar was added"
                EditToolBarPane.Visible = False
            End If
            ' Both panels are made visible after success and failure alike, but not on the
            ' missing-title exit above.
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            ' SetReturn gets 0 here, where the item and sub-item handlers pass ToolItem.
            SetReturn(0)
        End Sub

    End Class
End Namespace
