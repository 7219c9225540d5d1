' Handles four image-button clicks of the tab editor: load a tab or tab link into the edit fields,
' switch its release or visibility, start a new tab list with preset values, and delete a tab
' list. Every handler sets the same text and type on both theMessage and theMessage2, shows
' SystemMSG1 and SystemMSG2, sets which edit panes are visible, and calls LoadData(-1) last. For
' the tab handlers, TabIndex.SelectedValue decides how the number selected in TabList is used: -1
' sends it to the tab methods of objHub.Tab, and any other value to the tab link methods. Readers
' returned by objHub.Tab are closed in Finally blocks so they are released even when a field
' conversion throws.
Imports System 
Imports System.Data.SqlClient
Imports System.Web 
Imports System.Web.Mail
Imports System.Web.UI 
Imports System.Web.UI.WebControls
Imports System.xml
Imports System.Web.HttpContext
Imports Microsoft.VisualBasic
Imports beldaVan
Imports beldaVan.Data
Imports beldaVan.Support
Imports Infragistics.WebUI.UltraWebGrid
Imports Infragistics.WebUI.Shared
Imports Infragistics.WebUI.UltraWebTab
Imports BrivaVan.Data

Namespace BrivaVan.EditMods
		Partial Public Class EditTab
        Inherits beldaVan.PortalModuleControl 

#Region " Web Form Designer Generated Code "

#End Region

#Region " Tab Edit/Enable Button "
    ''' <summary>
    ''' Fills one of two field sets from a single row: a link shows tblLink and writes the lt*
    ''' controls, and a tab shows tblTable and writes the t* controls plus the role checklist. If no
    ''' row can be read, all three edit panes are hidden and an error is shown, so the fields left
    ''' over from an earlier edit are not offered for saving.
    ''' </summary>
    Private Sub TabEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TabEditBtn.Click
        If Not (TabList.SelectedItem Is Nothing) Then
            ' With TabIndex at -1 the selected value is a tab id for GetSingleTab; any other value
            ' makes it a link id for GetSingleTabLink.
            If CType(TabIndex.SelectedValue, Integer) <> -1 Then
                tblLink.Visible = True
                tblTable.Visible = False
                Dim dr As SqlDataReader
                dr = objHub.Tab.GetSingleTabLink(CType(TabList.SelectedValue, Integer))
                Try
                If Not (dr Is Nothing) AndAlso dr.Read Then
                    EditTabPane.Visible = True
                    ' ltState is set to "1" only in this link branch; TabReleaseBtn_Click clears
                    ' it.
                    ltState.Text = "1"
                    ' dr.Item returns Object, and assigning it to Text depends on implicit
                    ' conversion, so a DBNull in any of these columns throws InvalidCastException,
                    ' which the Finally block lets escape after closing the reader.
                    curTabID.Text = dr.Item("IDTabLink")
                    ltAltTitle.Text = dr.Item("AltTitle")
                    ltPreHTML.Text = dr.Item("PreHTML")
                    ltPostHTML.Text = dr.Item("PostHTML")
                    ltTabCssOff.Text = dr.Item("TabCssOff")
                    ltTabCssOn.Text = dr.Item("TabCssOn")
                    ltDefaultItemCssOff.Text = dr.Item("DefaultItemCssOff")
                    ltDefaultItemCssOn.Text = dr.Item("DefaultItemCssOn")
                    ltSort.Text = dr.Item("Sort")
                    ltDivHeight.Text = dr.Item("DividerHeight")
                    ltDivColor.Text = dr.Item("DividerColor")
                    DropDowns.TabExpandDropdown(ltRelease, CType(dr.Item("Release"), Integer))
                    ltTabs.Text = dr.Item("TabName")
                    ' ltTabs carries the tab name as its text and the TabID as its value, and
                    ' ltTabID repeats the id as text.
                    ltTabs.Value = dr.Item("TabID")
                    ltTabID.Text = dr.Item("TabID")
                    theMessage.MessageType = TypMessages.Info
                    theMessage.TextMessage = "item edit-mode enabled."
                    theMessage2.MessageType = TypMessages.Info
                    theMessage2.TextMessage = "item edit-mode enabled."
                Else
                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "Error reading the link."
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "Error reading the link."
                    EditTabPane.Visible = False
                    EditTabListPane.Visible = False
                    EditTabItemPane.Visible = False
                End If
                Finally
                ' Runs on success, on the empty-row branch and on an exception from the
                ' conversions above.
                If Not (dr Is Nothing) Then
                    dr.Close()
                End If
                End Try
            Else
                tblTable.Visible = True
                tblLink.Visible = False
                Dim dr As SqlDataReader
                ' Starts as Nothing so the Finally block can test it when the tab row is missing
                ' or reading fails before the roles are fetched.
                Dim drrole As SqlDataReader = Nothing
                Dim tit As ListItem
                Dim titrole As ListItem
                dr = objHub.Tab.GetSingleTab(CType(TabList.SelectedValue, Integer))
                Try
                If Not (dr Is Nothing) AndAlso dr.Read Then
                    EditTabPane.Visible = True
                    curTabID.Text = dr.Item("IDTab")
                    ' Selects the tab's own PortalID in tPortalID, with an "All Portals" entry;
                    ' the last argument is Context.Items("Common.PortalID") passed through
                    ' ReturnInt with -1.
                    objControlUtils.PortalDropdown(tPortalID, dr.Item("PortalID"), "All Portals", True, ReturnInt(Context.Items.Item("Common.PortalID"), -1))
                    tName.Text = dr.Item("TabName")
                    tTabCssOff.Text = dr.Item("TabCssOff")
                    tTabCssOn.Text = dr.Item("TabCssOn")
                    tDefaultItemCssOff.Text = dr.Item("DefaultItemCssOff")
                    tDefaultItemCssOn.Text = dr.Item("DefaultItemCssOn")
                    tOrder.Text = dr.Item("TabOrder")
                    tMobile.Text = dr.Item("MobileTabName")
                    tMaxItems.Text = dr.Item("MaxItems")
                    DropDowns.LoginDropdown(tRequireLogin, dr.Item("RequireLogin"), "Select login")
                    DropDowns.TabTypeDropdown(tType, dr.Item("TypeType"))
                    tGroupsID.IDGroup = dr.Item("GroupsID")
                    ' Selects the tab's SectionID in tSectionsID, with "Not applicable" as the
                    ' caption passed in.
                    portalModule.SectionTypes.FillSectionTypes(tSectionsID, CType(dr.Item("SectionID"), Integer), "Not applicable", "", False)
                    ' The role list comes from the portal chosen in PortalList, not from the
                    ' PortalID column of the tab being edited. The cast requires objHub to be an
                    ' beldaVan.Data.Hub instance to reach User.
                    drrole = CType(objHub, beldaVan.Data.Hub).User.GetRolesSR(CType(PortalList.SelectedValue, Integer))
                    ' Cleared first so items from an earlier load of this list are not added
                    ' twice.
                    mViewRoles.Items.Clear()
                    tit = New ListItem
                    tit.Text = "All Users"
                    tit.Value = "ALL"
                    ' "All Users" is ticked by substring search: a stored value containing "ALL"
                    ' ticks it wherever the text occurs. A role is ticked only when its code is
                    ' one of the ';'-separated entries of AuthorizedRoles.
                    If CStr(dr.Item("AuthorizedRoles")).LastIndexOf("ALL") > -1 Then tit.Selected = True
                    mViewRoles.Items.Add(tit)
                    ' Each role becomes a checklist entry showing RoleName, with RoleCode as its
                    ' value, added after the fixed "All Users" entry.
                    Do While drrole.Read
                        titrole = New ListItem
                        titrole.Text = CStr(drrole.Item("RoleName"))
                        titrole.Value = drrole.Item("RoleCode").ToString
                        mViewRoles.Items.Add(titrole)
                        ' Example: AuthorizedRoles "ALL;2;15" splits into {"ALL","2","15"}; role
                        ' code "15" is ticked, but code "1" is not, because Array.IndexOf compares
                        ' whole entries rather than substrings.
                        If Array.IndexOf(CStr(dr.Item("AuthorizedRoles")).Split(";"c), titrole.Value) > -1 Then titrole.Selected = True
                    Loop
                    ' Closed as soon as the loop ends; the Finally block calls Close again, which
                    ' has no effect on a SqlDataReader that is already closed, and still covers
                    ' the case where the loop throws.
                    If Not (drrole Is Nothing) Then
                        drrole.Close()
                    End If
                    tImageOn.Text = dr.Item("TabImgOn")
                    tImageOff.Text = dr.Item("TabImgOff")
                    ' Checked takes the ShowMobile column through implicit Boolean conversion, so
                    ' this column also cannot be DBNull.
                    tMobileVisible.Checked = dr.Item("ShowMobile")
                    ' The tab branch fills tTabVisible with TabReleaseDropdown, while the link
                    ' branch uses TabExpandDropdown for ltRelease; both cast Release to Integer.
                    DropDowns.TabReleaseDropdown(tTabVisible, CType(dr.Item("Release"), Integer))
                    theMessage.MessageType = TypMessages.Info
                    theMessage.TextMessage = "item edit-mode enabled."
                    theMessage2.MessageType = TypMessages.Info
                    theMessage2.TextMessage = "item edit-mode enabled."
                Else
                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "Error reading the link."
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "Error reading the link."
                    EditTabPane.Visible = False
                    EditTabListPane.Visible = False
                    EditTabItemPane.Visible = False
                End If
                Finally
                If Not (drrole Is Nothing) Then
                    drrole.Close()
                End If
                If Not (dr Is Nothing) Then
                    dr.Close()
                End If
                End Try
            End If
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Please select a item to edit first"
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Please select a item to edit first"
            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False
        End If
        ' Runs on every path, including the warning for an empty selection, so the message panels
        ' are always shown before the lists are reloaded.
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData(-1)
    End Sub

    ''' <summary>
    ''' Unlike TabEditBtn_Click, this checks that the selection is numeric before casting. Whatever
    ''' the outcome, all edit panes are closed afterwards, so a form opened before the switch is not
    ''' left showing values read before it.
    ''' </summary>
    Private Sub TabReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TabReleaseBtn.Click
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        If Not (TabList.SelectedItem Is Nothing) AndAlso IsNumeric(TabList.SelectedValue) Then
            ' Clearing ltState drops the "1" that TabEditBtn_Click set for a link being edited.
            ltState.Text = ""
            If CType(TabIndex.SelectedValue, Integer) <> -1 Then
                ' The same selected id goes to the link method or the tab method, chosen by
                ' TabIndex exactly as in TabEditBtn_Click.
                objHub.Tab.FlipTabLinkRelease(CType(TabList.SelectedValue, Integer))
            Else
                objHub.Tab.FlipTabsVisible(CType(TabList.SelectedValue, Integer))
            End If
            theMessage.MessageType = TypMessages.Confirm
            theMessage.TextMessage = "The item was updated"
            theMessage2.MessageType = TypMessages.Confirm
            theMessage2.TextMessage = "The item was updated"
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Please select a item to enable/disable"
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Please select a item to enable/disable"
        End If
        EditTabPane.Visible = False
        EditTabListPane.Visible = False
        EditTabItemPane.Visible = False
        LoadData(-1)
    End Sub

    ''' <summary>
    ''' Opens EditTabListPane in add mode and writes preset values into every tab list field, so
    ''' nothing from an earlier edit stays in the form. Colours are six-digit hex strings without a
    ''' leading '#', and sizes are plain numbers or CSS lengths kept as text.
    ''' </summary>
    Private Sub TabListAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TabListAddBtn.Click
        curTabListID.Text = "0"
        theMessage.MessageType = TypMessages.Info
        theMessage.TextMessage = "Add-mode enabled"
        theMessage2.MessageType = TypMessages.Info
        theMessage2.TextMessage = "Add-mode enabled"
        EditTabListPane.Visible = True

        '----------------------------- reset starts here ----------------------------------------
        objControlUtils.PortalDropdown(tbPortalID, -1, "All Portals", True, ReturnInt(Context.Items.Item("Common.PortalID"), -1))
        ' Repeats the assignment made at the start of the handler; "0" is also the value the
        ' delete handler writes after removing a list.
        curTabListID.Text = "0"
        tbTitle.Text = ""
        tbAutoSize.Checked = False
        tbBackgroundColor.Text = "FFFFFF"
        tbBorderSize.Text = "0"
        tbDividerColor.Text = ""
        tbDividerHeight.Text = "0"
        tbIconHeight.Text = "32"
        tbIconWidth.Text = "32"
        chkIsEdit.Checked = False
        tbInnerHighlightColor.Text = "DFDFDF"
        tbInnerShadowColor.Text = "000000"
        tbItemSpacing.Text = "20"
        tbLoadingText.Text = "Loading menu"
        tbOuterHighlightColor.Text = "FFFFFF"
        tbOuterShadowColor.Text = "808080"
        tbPanelHeight.Text = "200"
        tbPanelTop.Text = "0"
        ' The only preset given as a percentage; the other panel sizes are plain numbers.
        tbPanelWidth.Text = "100%"
        tbZIndex.Text = "0"

        tbButtonBorder.Text = "1"
        tbButtonColor.Text = "B1B1B1"
        tbButtonHeight.Text = "20"

        tbBIHighlightColor.Text = "FFFFFF"
        tbBIShadowColor.Text = "808080"
        tbBOHighlightColor.Text = "FFFFFF"
        tbBOShadowColor.Text = "808080"

        ' Button alignment is passed 0, while the item, hover and button-hover alignment dropdowns
        ' are passed -1, so the two groups start from different selection arguments.
        DropDowns.AlignDropdown(tbButtonFontAlign, 0, "Select alignment")
        tbButtonFontColor.Text = "303030"
        tbButtonFontFamily.Text = "Arial"
        tbButtonFontPadLeft.Text = "0"
        tbButtonFontPadRight.Text = "0"
        tbButtonFontSize.Text = "13px"
        tbButtonFontStyle.Text = ""
        tbButtonFontWeight.Text = "bold"

        DropDowns.AlignDropdown(tbItemFontAlign, -1, "Select alignment")
        tbItemFontColor.Text = "005ACB"
        tbItemFontFamily.Text = "Arial"
        tbItemFontPadLeft.Text = "0"
        tbItemFontPadRight.Text = "0"
        tbItemFontSize.Text = "11px"
        tbItemFontStyle.Text = ""
        tbItemFontWeight.Text = ""

        ' Scroll arrow and spacer images are relative paths under "bar/", one each for the
        ' enabled, disabled and active states of the up and down arrows.
        tbSUEnableImage.Text = "bar/scroll_up_enable.gif"
        tbSUDisableImage.Text = "bar/scroll_up_disable.gif"
        tbSUActiveImage.Text = "bar/scroll_up_active.gif"
        tbSDEnableImage.Text = "bar/scroll_down_enable.gif"
        tbSDDisableImage.Text = "bar/scroll_down_disable.gif"
        tbSDActiveImage.Text = "bar/scroll_down_active.gif"
        tbClearPixelImage.Text = "bar/clearpixel.gif"
        tbBackgroundImage.Text = ""

        DropDowns.AlignDropdown(tbHoverFontAlign, -1, "Select alignment")
        tbHoverFontColor.Text = "303030"
        tbHoverFontFamily.Text = "Arial"
        tbHoverFontPadLeft.Text = "0"
        tbHoverFontPadRight.Text = "0"
        tbHoverFontSize.Text = "11px"
        tbHoverFontStyle.Text = ""
        tbHoverFontWeight.Text = ""

        DropDowns.AlignDropdown(tbBHoverFontAlign, -1, "Select alignment")
        ' Effect, expand mode, scroll mode and icon placement all start from selection argument 0.
        DropDowns.EffectDropdown(tbEffect, 0)
        DropDowns.ExpandDropdown(tbExpandMode, 0)
        DropDowns.ScrollModeDropdown(tbScrollMode, 0)
        DropDowns.IconPlacementDropdown(tbIconPlacement, 0)
        tbBHoverFontColor.Text = "59862D"
        tbBHoverFontFamily.Text = "Arial"
        tbBHoverFontPadLeft.Text = "0"
        tbBHoverFontPadRight.Text = "0"
        tbBHoverFontSize.Text = "13px"
        tbBHoverFontStyle.Text = ""
        tbBHoverFontWeight.Text = ""
        tbBorderColor.Text = ""

        tbCssClass.Text = ""
        tbDefaultTabCssOff.Text = ""
        tbDefaultTabCssOn.Text = ""
        tbDefaultItemCssOff.Text = ""
        tbDefaultItemCssOn.Text = ""

        tbButtonBackgroundImage.Text = ""
        tbSButtonBackgroundImage.Text = ""

        tbFollowYScroll.Checked = False
        tbGenPrefix.Text = "cspb"
        tbSectionHeight.Text = "32"
        '-------------------------------------- reset ends here -------------------------------'
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData(-1)
    End Sub

    ''' <summary>
    ''' Reads TabListList, not TabList, and deletes only when the selected value is numeric, so a
    ''' blank or non-numeric entry gets the warning instead of a failing cast.
    ''' </summary>
    Private Sub TabListDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TabListDeleteBtn.Click
        If Not (TabListList.SelectedItem Is Nothing) AndAlso IsNumeric(TabListList.SelectedValue) Then
            objHub.Tab.DeleteTabList(CType(TabListList.SelectedValue, Integer))
            theMessage.MessageType = TypMessages.Confirm
            theMessage.TextMessage = "Tab List deleted"
            theMessage2.MessageType = TypMessages.Confirm
            theMessage2.TextMessage = "Tab List deleted"
            ' Resetting to "0" keeps the id of the list just deleted from remaining as the current
            ' tab list.
            curTabListID.Text = "0"
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Please select a tab list to delete first"
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Please select a tab list to delete first"
        End If
        ' All three edit panes are closed after the delete or the warning, so no form stays bound
        ' to a list that no longer exists.
        EditTabPane.Visible = False
        EditTabListPane.Visible = False
        EditTabItemPane.Visible = False
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData(-1)
    End Sub
#End Region

End Class
End Namespace
