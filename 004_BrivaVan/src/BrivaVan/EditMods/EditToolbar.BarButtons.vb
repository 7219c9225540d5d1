' Click handlers for a page module that edits toolbars and their sub-items. Each handler checks
' the matching list's selection first. It then calls objHub.ToolBar to read, flip or delete a
' record, and either copies the record into the edit controls or reports why it could not. Every
' handler writes the same message type and text to both theMessage and theMessage2, makes
' SystemMSG1 and SystemMSG2 visible, and ends with SetReturn: ToolItem for the sub-item handlers,
' 0 for the toolbar handlers. Readers are opened before a Try so the Finally can close them even
' when a column cast throws.
Imports System.EventArgs
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.WebControls
Imports beldaVan
Imports beldaVan.TypGlobals
Imports beldaVan.Support.SmartControlMaxLengthFunctions
Imports beldaVan.Core
Imports Telerik.WebControls.RadEditorModal
Imports Infragistics.WebUI.WebSchedule
Imports Coalesys.Website.Globals
Imports System.data
Imports System.data.sqlclient
Imports System.Web

Namespace BrivaVan.EditMods
Partial Public Class EditToolbar
    Inherits beldaVan.PortalModuleControl

#Region "Toolbar ToolSubItems"

#Region "Event Handlers"

    ''' <summary>
    ''' Loads the sub-item selected in ToolSubItemList into the sub-item edit pane and builds its
    ''' role checkboxes. With no selection it shows an Exclamation message and hides the pane.
    ''' </summary>
    Private Sub ToolSubItemEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolSubItemEditBtn.Click
        If Not ToolSubItemList.SelectedItem Is Nothing Then
            ' The reader is created outside the Try, and the Finally below closes it after every
            ' successful or failed column read.
            Dim dr As SqlDataReader = objHub.ToolBar.GetSingleToolSubItem(ToolSubItemList.SelectedValue)
            Try

            ' A reader that returns no row leads to the Critical branch, which also hides the pane
            ' so stale values are not offered for editing.
            If Not dr Is Nothing AndAlso dr.Read() Then

                curToolSubItemID.Text = dr("IDToolSubItem")
                msiName.Text = dr("iName")
                msTitle.Text = dr("Title")
                ' Both editors get the same Title text, so whichever one is made visible below
                ' already holds the current value.
                msHTML.Text = dr("Title")

                ' Any '<' in the title switches to the HTML editor. For example, "<b>Save</b>"
                ' shows msHTML with the label "HTML", while "Save" shows the plain text box with
                ' the label "Text".
                If msTitle.Text.IndexOfAny("<") >= 0 Then
                    msTitle.Visible = False
                    msHTML.Visible = True
                    setSubTitle.Text = "HTML"
                Else
                    msTitle.Visible = True
                    msHTML.Visible = False
                    setSubTitle.Text = "Text"
                End If
                msAppendVars.Text = dr("AppendVars")
                msSortOrder.Text = dr("Sort")
                ' The release, alignment, selection, login and count dropdown helpers receive the
                ' column value cast to Integer, plus the prompt text shown when no item matches.
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(msRelease, CType(dr("Release"), Integer), True, "Internal Only", "")
                beldaVan.Core.Support.DropDowns.AlignDropdown(msiTextAlign, CType(dr("iTextAlign"), Integer), "Select alignment")
                msSearchText.Text = dr("iSearchText")
                msiShortcut.Text = dr("iShortCut")
                msShowTitle.Checked = CType(dr("ShowTitle"), Boolean)
                msShowImage.Checked = CType(dr("ShowImage"), Boolean)
                beldaVan.Support.DropDowns.SelectedDropdown(msSelected, CType(dr("Selected"), Integer), "Select a method")
                msNoWrap.Checked = CType(dr("NoWrap"), Boolean)
                msIsDisabled.Checked = CType(dr("iIsDisabled"), Boolean)
                beldaVan.Core.Support.DropDowns.LoginDropdown(msRequireLogin, CType(dr("RequireLogin"), Integer), "Select login")
                msiID.Text = dr("iID")
                ' Unlike the neighbouring dropdown calls, the item type column is passed without a
                ' cast.
                beldaVan.Support.DropDowns.MenuItemTypeDropdown(msiItemType, dr("iItemType"))
                ' Filled from the same shortcut column as msiShortcut above, so the two boxes
                ' start out equal.
                msiItemShortcut.Text = dr("iShortcut")
                msiCss.Text = dr("iCss")
                msiCssDown.Text = dr("iCssDown")
                msiCssOver.Text = dr("iCssOver")
                msiAlt.Text = dr("iAlt")
                msiLIconWidth.Text = dr("iLIconWidth")
                msiLIconHeight.Text = dr("iLIconHeight")
                msiRIconWidth.Text = dr("iRIconWidth")
                msiRIconHeight.Text = dr("iRIconHeight")
                msiCausesValidation.Checked = dr("iCausesValidation")
                msiClientSideOnClick.Text = dr("iClientSideOnClick")
                msiHeight.Text = dr("iHeight")
                msiWidth.Text = dr("iWidth")
                msiSCss.Text = dr("iSCss")
                msiSCssDown.Text = dr("iSCssDown")
                msiSCssOver.Text = dr("iSCssOver")
                msiURLTarget.Text = dr("iURLTarget")
                msiImage.Text = dr("iImage")
                msiImageDown.Text = dr("iImageDown")
                msiImageOver.Text = dr("iImageOver")
                msiLIcon.Text = dr("iLIcon")
                msiLIconDown.Text = dr("iLIconDown")
                msiLIconOver.Text = dr("iLIconOver")
                msiRIcon.Text = dr("iRIcon")
                msiRIconDown.Text = dr("iRIconDown")
                msiRIconOver.Text = dr("iRIconOver")
                msiSImage.Text = dr("iSImage")
                msiSImageDown.Text = dr("iSImageDown")
                msiSImageOver.Text = dr("iSImageOver")
                msiSLIcon.Text = dr("iSLIcon")
                msiSLIconDown.Text = dr("iSLIconDown")
                msiSLIconOver.Text = dr("iSLIconOver")
                msiSRIcon.Text = dr("iSRIcon")
                msiSRIconDown.Text = dr("iSRIconDown")
                msiSRIconOver.Text = dr("iSRIconOver")
                ' The roles come from the portal chosen in PortalList, not from the PortalID
                ' column of this item.
                Dim dr2 As SqlDataReader
                dr2 = objHub.User.GetRolesSR(PortalList.SelectedValue)
                Try

                ' The list is cleared before rebuilding, so roles and ticks from a previously
                ' edited item do not remain.
                Checkboxlist1.Items.Clear()
                Dim itemx As ListItem
                itemx = New ListItem
                itemx.Text = "All Users"
                itemx.Value = "ALL"
                ' "ALL" anywhere in the stored AuthorizedRoles text ticks the All Users box. A
                ' role counts as granted only when its code is one of the ';'-separated entries.
                If (CStr(dr("AuthorizedRoles")).LastIndexOf("ALL") > -1) Then
                    itemx.Selected = True
                End If
                Checkboxlist1.Items.Add(itemx)

                ' Worked case: with AuthorizedRoles "ADM;EDT", a role with code "ADM" is ticked,
                ' while a role with code "ED" stays unticked, because only exact entries count.
                While dr2.Read()
                    Dim item2 As ListItem
                    item2 = New ListItem
                    item2.Text = dr2.Item("RoleName")
                    item2.Value = dr2.Item("RoleCode").ToString
                    Checkboxlist1.Items.Add(item2)
                    ' Each role code is looked up among the ';'-separated entries, so a code
                    ' inside a longer one does not tick its box.
                    If Array.IndexOf(CStr(dr("AuthorizedRoles")).Split(";"c), item2.Value) > -1 Then
                        item2.Selected = True
                    End If
                End While
                Finally
                ' The roles reader is closed here, before the remaining columns of dr are read.
                If Not dr2 Is Nothing Then dr2.Close()
                End Try

                ' The page-type selector gets URL, tab, portal, Internal flag and Elements id
                ' first. SetState is called only after all five are assigned, so it sees the
                ' loaded values.
                msPageType.URL = dr("iURL")
                msPageType.TabID = dr("tabid")
                msPageType.PortalID = dr("PortalID")
                msPageType.Internal = dr("Internal")
                msPageType.ElementsID = dr("Elementsid")
                msPageType.SetState()

                ' The section selector is reset before its connection, portal and section are
                ' assigned, so earlier selector state does not carry over into this item.
                msSelectType.ResetSelector()
                msSelectType.UnKnownTitle = "Default Item"
                msSelectType.Connection = Context.Items("connectionString")
                msSelectType.PortalID = PortalList.SelectedValue
                ' ReturnInt is given -1 as its second argument for the Common.PortalID context
                ' value, matching the -1 used with "All Portals" elsewhere in this class.
                msSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
                msSelectType.SectionID = dr("tabItemID")
                msSelectType.SectionType = dr("tabType")

                msspCountType.Text = dr("spCountType")
                beldaVan.Core.Support.DropDowns.ItemCountDropdown(msEnableCount, CType(dr("EnableCounts"), Integer), "Select display style")

                ' The parent-node dropdown is filled from the current curToolSubItem and
                ' curToolItem selections, not from any column of the loaded record.
                objControlUtils.ToolItemDropdown(msParentNode, curToolSubItem.SelectedValue, curToolItem.SelectedValue, "", "")

                ' The pane and the edit-mode message are set only after every field loaded. If a
                ' cast throws earlier, the reader is still closed, but these lines do not run.
                EditToolSubItemPane.Visible = True
                theMessage.MessageType = TypMessages.Message
                theMessage.TextMessage = "item edit-mode enabled."
                theMessage2.MessageType = TypMessages.Message
                theMessage2.TextMessage = "item edit-mode enabled."
            Else
                theMessage.MessageType = TypMessages.Critical
                theMessage.TextMessage = "Error reading the item."
                theMessage2.MessageType = TypMessages.Critical
                theMessage2.TextMessage = "Error reading the item."
                EditToolSubItemPane.Visible = False
            End If

            Finally
            If Not dr Is Nothing Then dr.Close()
            End Try
        Else
            theMessage.MessageType = TypMessages.Exclamation
            theMessage.TextMessage = "Please select a item to edit first"
            theMessage2.MessageType = TypMessages.Exclamation
            theMessage2.TextMessage = "Please select a item to edit first"
            EditToolSubItemPane.Visible = False
        End If
        ' All three outcomes above fall through to here, so the message panels are shown on every
        ' path.
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        Me.SetReturn(ToolItem)
    End Sub

    ''' <summary>
    ''' Flips the release state of the selected sub-item through FlipToolSubItemRelease. The edit
    ''' controls are not reloaded, and no value from the call is read before the Success message is
    ''' set.
    ''' </summary>
    Private Sub ToolSubItemReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolSubItemReleaseBtn.Click
        If Not ToolSubItemList.SelectedItem Is Nothing Then
            objHub.ToolBar.FlipToolSubItemRelease(ToolSubItemList.SelectedValue)
            theMessage.MessageType = TypMessages.Success

            theMessage.TextMessage = "The item was updated"
            theMessage2.MessageType = TypMessages.Success

            theMessage2.TextMessage = "The item was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Else
            theMessage.MessageType = TypMessages.Exclamation
            theMessage.TextMessage = "Please select a item to enable/disable"
            theMessage2.MessageType = TypMessages.Exclamation
            theMessage2.TextMessage = "Please select a item to enable/disable"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End If
        ' Returns to ToolItem, as the sub-item edit handler does, whether or not an item was
        ' selected.
        Me.SetReturn(ToolItem)
    End Sub
#End Region

#End Region

#Region "Toolbars"

#Region "Event Handlers"
    ''' <summary>
    ''' Prepares the toolbar pane for a new record. curToolBarID is set to "0", the same value a
    ''' delete leaves behind, and every field gets a fixed default instead of a database value.
    ''' </summary>
    Private Sub ToolBarAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolBarAddBtn.Click
        curToolBarID.Text = "0"

        theMessage.MessageType = TypMessages.Message
        theMessage.TextMessage = "Add-mode enabled"
        theMessage2.MessageType = TypMessages.Message
        theMessage2.TextMessage = "Add-mode enabled"

        EditToolBarPane.Visible = True
        ' Preselects -1, the value paired with the "All Portals" text, and passes the context
        ' portal id, falling back to -1.
        objControlUtils.PortalDropdown(tbPortalID, -1, "All Portals", True, ReturnInt(Context.Items("Common.PortalID"), -1))

        mbTitle.Text = ""
        ' New toolbars start with release value 1 selected, while the edit handler selects the
        ' stored value.
        beldaVan.Core.Support.DropDowns.ReleaseDropdown(tbRelease, 1, True, "Internal Only", "")
        tbAppendVars.Text = ""
        beldaVan.Support.DropDowns.MenuAlignDropdown(mbAlignment, -1, "Select alignment")
        mbCauseValidation.Checked = False
        mbCss.Text = ""
        beldaVan.Support.DropDowns.MenuAlignDropdown(mbFloatingAlignment, -1, "Select alignment")
        mbFloatingOffsetX.Text = ""
        mbFloatingOffsetY.Text = ""
        ' The non-empty defaults are height "24", group CSS "TabBar", and the HideSelectElements
        ' and HighlightSelectedPath boxes checked. Everything else starts empty or unchecked.
        mbHeight.Text = "24"
        mbWidth.Text = ""
        mbHideSelectElements.Checked = True
        mbHighlightExpandPath.Checked = False
        mbHighlightSelectedPath.Checked = True
        mbIsContextMenu.Checked = False
        mbIsMovable.Checked = False
        mbMenuData.Text = ""

        ' The menu style dropdown starts at 0, while both alignment dropdowns start at -1 with the
        ' "Select alignment" prompt.
        beldaVan.Support.DropDowns.MenuStyleDropdown(mbMenuStyle, 0)
        mbOffsetX.Text = ""
        mbOffsetY.Text = ""
        mbShadowColor.Text = ""
        mbShadowEnabled.Checked = False
        mbShadowOffset.Text = ""
        mbDefaultISelectedCssDown.Text = ""
        mbDefaultISelectedCssOver.Text = ""
        mbDefaultGroupCss.Text = "TabBar"
        mbDefaultGroupSelectedCss.Text = ""
        mbDefaultItemCss.Text = ""
        mbDefaultItemCssDown.Text = ""
        mbDefaultItemCssOver.Text = ""
        mbDefaultISelectCss.Text = ""
        mbDefaultISelectCssDown.Text = ""
        mbDefaultISelectCssOver.Text = ""
        mbDefaultItemSpacing.Text = ""
        mbDefaultTarget.Text = ""
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        Me.SetReturn(0)
    End Sub

    ''' <summary>
    ''' Deletes the selected toolbar only when a row is selected and its value is numeric. Any other
    ''' case takes the Exclamation branch and hides the pane.
    ''' </summary>
    Private Sub ToolBarDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolBarDeleteBtn.Click
        If Not ToolBarList.SelectedItem Is Nothing AndAlso IsNumeric(ToolBarList.SelectedValue) Then
            objHub.ToolBar.DeleteToolBar(ToolBarList.SelectedValue)
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "ToolItem List deleted"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "ToolItem List deleted"
            ' After a delete, curToolBarID goes back to "0". The pane's visibility is left as it
            ' was on this branch.
            curToolBarID.Text = "0"
        Else
            theMessage.MessageType = TypMessages.Exclamation
            theMessage.TextMessage = "Please select a ToolBar list to delete first"
            theMessage2.MessageType = TypMessages.Exclamation
            theMessage2.TextMessage = "Please select a ToolBar list to delete first"
            EditToolBarPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        Me.SetReturn(0)

    End Sub

    ''' <summary>
    ''' Loads the toolbar selected in ToolBarList into the toolbar edit pane, following the same
    ''' read, Critical-on-no-row and Exclamation-on-no-selection pattern as the sub-item edit
    ''' handler.
    ''' </summary>
    Private Sub ToolBarEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolBarEditBtn.Click
        If Not ToolBarList.SelectedItem Is Nothing Then
            Dim dr As SqlDataReader = objHub.ToolBar.GetSingleToolBar(ToolBarList.SelectedValue)
            Try

            If Not dr Is Nothing AndAlso dr.Read Then

                curToolBarID.Text = dr("IDToolBar")
                ' The portal dropdown selects the record's PortalID, cast to Integer, and receives
                ' the same "All Portals" option and context portal as in add mode.
                objControlUtils.PortalDropdown(tbPortalID, CType(dr("PortalID"), Integer), "All Portals", True, ReturnInt(Context.Items("Common.PortalID"), -1))
                mbTitle.Text = dr("Title")

                beldaVan.Core.Support.DropDowns.ReleaseDropdown(tbRelease, CType(dr("Release"), Integer), True, "Internal Only", "")
                tbAppendVars.Text = dr("AppendVars")
                mbCss.Text = dr("CssClass")
                beldaVan.Support.DropDowns.MenuAlignDropdown(mbAlignment, CType(dr("Alignment"), Integer), "Select alignment")
                ' The checkbox is read from the CauseValiation column; a misspelled column name
                ' would throw here before the pane is shown.
                mbCauseValidation.Checked = CType(dr("CauseValiation"), Boolean)
                beldaVan.Support.DropDowns.MenuAlignDropdown(mbFloatingAlignment, CType(dr("FloatingAlignment"), Integer), "Select alignment")
                mbFloatingOffsetX.Text = dr("FloatingOffsetX")
                mbFloatingOffsetY.Text = dr("FloatingOffsetY")
                mbHeight.Text = dr("mHeight")
                mbWidth.Text = dr("mWidth")
                mbHideSelectElements.Checked = CType(dr("HideSelectElements"), Boolean)
                mbHighlightExpandPath.Checked = CType(dr("HighlightExpandPath"), Boolean)
                mbHighlightSelectedPath.Checked = CType(dr("HighlightSelectedPath"), Boolean)
                mbIsContextMenu.Checked = CType(dr("IsContextMenu"), Boolean)
                mbIsMovable.Checked = CType(dr("IsMovable"), Boolean)
                mbMenuData.Text = dr("MenuData")
                beldaVan.Support.DropDowns.MenuStyleDropdown(mbMenuStyle, CType(dr("MenuStyle"), Integer))
                mbOffsetX.Text = dr("OffsetX")
                mbOffsetY.Text = dr("OffsetY")
                mbShadowColor.Text = dr("ShadowColor")
                mbShadowEnabled.Checked = CType(dr("ShadowEnabled"), Boolean)
                mbShadowOffset.Text = dr("ShadowOffset")
                mbDefaultISelectedCssDown.Text = dr("DefaultISelectedCssDown")
                mbDefaultISelectedCssOver.Text = dr("DefaultISelectedCssOver")
                mbDefaultGroupCss.Text = dr("DefaultGroupCss")
                mbDefaultGroupSelectedCss.Text = dr("DefaultGroupSelectedCss")
                mbDefaultItemCss.Text = dr("DefaultItemCss")
                mbDefaultItemCssDown.Text = dr("DefaultItemCssDown")
                mbDefaultItemCssOver.Text = dr("DefaultItemCssOver")
                mbDefaultISelectCss.Text = dr("DefaultISelectCss")
                mbDefaultISelectCssDown.Text = dr("DefaultISelectCssDown")
                mbDefaultISelectCssOver.Text = dr("DefaultISelectCssOver")
                mbDefaultItemSpacing.Text = dr("DefaultItemSpacing")
                mbDefaultTarget.Text = dr("DefaultTarget")
                ' The pane is shown only after all columns were copied, just as in the sub-item
                ' edit path.
                EditToolBarPane.Visible = True
                theMessage.MessageType = TypMessages.Message
                theMessage.TextMessage = "ToolBar edit-mode enabled."
                theMessage2.MessageType = TypMessages.Message
                theMessage2.TextMessage = "ToolBar edit-mode enabled."
            Else
                theMessage.MessageType = TypMessages.Critical
                theMessage.TextMessage = "Error reading the ToolBar."
                theMessage2.MessageType = TypMessages.Critical
                theMessage2.TextMessage = "Error reading the ToolBar."
                EditToolBarPane.Visible = False
            End If

            Finally
            ' The Finally closes the toolbar reader on success, on the no-row branch, and when a
            ' conversion above throws.
            If Not dr Is Nothing Then dr.Close()
            End Try
        Else
            theMessage.MessageType = TypMessages.Exclamation
            theMessage.TextMessage = "Please select a ToolBar to edit first"
            theMessage2.MessageType = TypMessages.Exclamation
            theMessage2.TextMessage = "Please select a ToolBar to edit first"
            EditToolBarPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        ' Toolbar handlers always pass 0 to SetReturn, while sub-item handlers pass ToolItem.
        Me.SetReturn(0)
    End Sub
#End Region

#End Region
End Class
End Namespace
