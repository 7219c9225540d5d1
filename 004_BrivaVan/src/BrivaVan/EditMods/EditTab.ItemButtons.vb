' Handles the image-button clicks that load a tab list or tab item into the edit form, reset the
' item form for adding, delete an item, or point the tab-list selector at a chosen list. Each
' handler first checks that the relevant list box has a numeric selection, reads through
' objHub.Tab or objHub.User, copies the fields into form controls and decides which of the three
' edit panes is visible. Every handler writes the same text to both theMessage and theMessage2 and
' shows SystemMSG1 and SystemMSG2. Every handler calls LoadData(-1) on every path, after the form
' state has been set. The IDs of the record in the form are kept in curTabListID and curTabItemID.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports beldaVan
Imports beldaVan.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace BrivaVan.EditMods
Partial Public Class EditTab
    Inherits beldaVan.PortalModuleControl


#Region "TabList Events"
    ''' <summary>
    ''' Loads one tab list by the ID selected in TabListList and fills the tab-list form with its
    ''' columns. The IsNumeric guard keeps CInt from throwing: a value such as "abc" or no selection
    ''' falls to the alert branch, and nothing is read. EditTabListPane becomes visible only when a
    ''' row is read; a missing row hides all three panes and reports an error.
    ''' </summary>
    Private Sub TabListEditBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles TabListEditBtn.Click
        If Not TabListList.SelectedItem Is Nothing AndAlso IsNumeric(TabListList.SelectedValue) Then
            Dim myData As SqlDataReader = objHub.Tab.GetSingleTabList(CInt(TabListList.SelectedValue))
            ' The Finally closes the reader on every path, including when a column assignment
            ' throws partway through the copy.
            Try
            If Not myData Is Nothing AndAlso myData.Read Then
                ' curTabListID is also written by the group-view handler, so it holds the ID of
                ' whichever list was acted on last.
                curTabListID.Text = myData("IDTabList")

                ' The portal dropdown gets the stored PortalID, "All Portals" as the extra entry
                ' text and the current portal from Context.Items, with -1 as ReturnInt's fallback
                ' argument.
                objControlUtils.PortalDropdown(tbPortalID, myData("PortalID"), "All Portals", True, ReturnInt(Context.Items("Common.PortalID"), -1))
                chkIsEdit.Checked = myData("IsEdit")
                tbTitle.Text = myData("Title")
                tbAutoSize.Checked = myData("AutoSizeToFrame")
                tbBackgroundColor.Text = myData("BackgroundColor")
                tbBorderSize.Text = myData("BorderSize")
                tbDividerColor.Text = myData("DividerColor")
                tbDividerHeight.Text = myData("DividerHeight")
                tbIconHeight.Text = myData("IconHeight")
                tbIconWidth.Text = myData("IconWidth")
                tbInnerHighlightColor.Text = myData("InnerHighlightColor")
                tbInnerShadowColor.Text = myData("InnerShadowColor")
                tbItemSpacing.Text = myData("ItemSpacing")
                tbLoadingText.Text = myData("LoadingText")
                tbOuterHighlightColor.Text = myData("OuterHighlightColor")
                tbOuterShadowColor.Text = myData("OuterShadowColor")
                tbPanelHeight.Text = myData("PanelHeight")
                tbPanelTop.Text = myData("PanelTop")
                tbPanelWidth.Text = myData("PanelWidth")
                tbZIndex.Text = myData("ZIndex")

                ' Button styling columns follow. Text boxes take the raw column values, while
                ' alignment goes through AlignDropdown with "Select alignment" as its prompt.
                tbButtonBorder.Text = myData("ButtonBorderSize")
                tbButtonColor.Text = myData("ButtonColor")
                tbButtonHeight.Text = myData("ButtonHeight")
                tbBIHighlightColor.Text = myData("ButtonInnerHighlightColor")
                tbBIShadowColor.Text = myData("ButtonInnerShadowColor")
                tbBOHighlightColor.Text = myData("ButtonOuterHighlightColor")
                tbBOShadowColor.Text = myData("ButtonOuterShadowColor")
                tbSUEnableImage.Text = myData("ScrollUpEnabledImage")
                tbSUDisableImage.Text = myData("ScrollUpDisabledImage")
                tbSUActiveImage.Text = myData("ScrollUpActiveImage")
                tbSDEnableImage.Text = myData("ScrollDownEnabledImage")
                tbSDDisableImage.Text = myData("ScrollDownDisabledImage")
                tbSDActiveImage.Text = myData("ScrollDownActiveImage")
                tbClearPixelImage.Text = myData("ClearPixelImage")
                tbBackgroundImage.Text = myData("BackgroundImage")
                objControlUtils.AlignDropdown(tbButtonFontAlign, myData("ButtonFontAlign"), "Select alignment")
                tbButtonFontColor.Text = myData("ButtonFontColor")
                tbButtonFontFamily.Text = myData("ButtonFontFamily")
                tbButtonFontPadLeft.Text = myData("ButtonFontPadLeft")
                tbButtonFontPadRight.Text = myData("ButtonFontPadRight")
                tbButtonFontSize.Text = myData("ButtonFontSize")
                tbButtonFontStyle.Text = myData("ButtonFontStyle")
                tbButtonFontWeight.Text = myData("ButtonFontWeight")
                objControlUtils.AlignDropdown(tbItemFontAlign, myData("ItemFontAlign"), "Select alignment")
                tbItemFontColor.Text = myData("ItemFontColor")
                tbItemFontFamily.Text = myData("ItemFontFamily")
                tbItemFontPadLeft.Text = myData("ItemFontPadLeft")
                tbItemFontPadRight.Text = myData("ItemFontPadRight")
                tbItemFontSize.Text = myData("ItemFontSize")
                tbItemFontStyle.Text = myData("ItemFontStyle")
                tbItemFontWeight.Text = myData("ItemFontWeight")

                ' Effect, expand mode, scroll mode and icon position are set through
                ' objControlUtils helpers that are given the stored value, rather than by writing
                ' Text directly.
                objControlUtils.EffectDropdown(tbEffect, myData("Effect"))
                objControlUtils.ExpandDropdown(tbExpandMode, myData("ExpandMode"))
                objControlUtils.ScrollModeDropdown(tbScrollMode, myData("ScrollMode"))
                objControlUtils.IconPlacementDropdown(tbIconPlacement, myData("IconPosition"))
                objControlUtils.AlignDropdown(tbHoverFontAlign, myData("HoverFontAlign"), "Select alignment")
                tbHoverFontColor.Text = myData("HoverFontColor")
                tbHoverFontFamily.Text = myData("HoverFontFamily")
                tbHoverFontPadLeft.Text = myData("HoverFontPadLeft")
                tbHoverFontPadRight.Text = myData("HoverFontPadRight")
                tbHoverFontSize.Text = myData("HoverFontSize")
                tbHoverFontStyle.Text = myData("HoverFontStyle")
                tbHoverFontWeight.Text = myData("HoverFontWeight")
                objControlUtils.AlignDropdown(tbBHoverFontAlign, myData("BHoverFontAlign"), "Select alignment")
                tbBHoverFontColor.Text = myData("BHoverFontColor")
                tbBHoverFontFamily.Text = myData("BHoverFontFamily")
                tbBHoverFontPadLeft.Text = myData("BHoverFontPadLeft")
                tbBHoverFontPadRight.Text = myData("BHoverFontPadRight")
                tbBHoverFontSize.Text = myData("BHoverFontSize")
                tbBHoverFontStyle.Text = myData("BHoverFontStyle")
                tbBHoverFontWeight.Text = myData("BHoverFontWeight")
                tbBorderColor.Text = myData("BorderColor")
                tbCssClass.Text = myData("CssClass")
                tbDefaultTabCssOff.Text = myData("DefaultTabCssOff")
                tbDefaultTabCssOn.Text = myData("DefaultTabCssOn")
                tbDefaultItemCssOff.Text = myData("DefaultItemCssOff")
                tbDefaultItemCssOn.Text = myData("DefaultItemCssOn")
                tbButtonBackgroundImage.Text = myData("ButtonBackgroundImage")
                tbSButtonBackgroundImage.Text = myData("SelectButtonBackgroundImage")
                tbFollowYScroll.Checked = myData("FollowYScroll")
                tbGenPrefix.Text = myData("GenPrefix")
                tbSectionHeight.Text = myData("SectionHeight")


                ' Success path: the pane is shown and both message controls get the same info
                ' text.
                EditTabListPane.Visible = True
                theMessage.MessageType = TypMessages.Info
                theMessage.TextMessage = "TabList edit-mode enabled."
                theMessage2.MessageType = TypMessages.Info
                theMessage2.TextMessage = "TabList edit-mode enabled."
            Else
                ' Reached when the reader is Nothing or returns no row, for example when the ID
                ' has no matching record.
                theMessage.MessageType = TypMessages.Err
                theMessage.TextMessage = "Error reading the TabList."
                theMessage2.MessageType = TypMessages.Err
                theMessage2.TextMessage = "Error reading the TabList."
                EditTabPane.Visible = False
                EditTabListPane.Visible = False
                EditTabItemPane.Visible = False
            End If
            Finally
            If Not myData Is Nothing Then myData.Close()
            End Try
        Else
            ' No numeric selection: nothing is read and all panes are hidden.
            theMessage.MessageType = TypMessages.Alert
            theMessage.TextMessage = "Please select a TabList to edit first"
            theMessage2.MessageType = TypMessages.Alert
            theMessage2.TextMessage = "Please select a TabList to edit first"
            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False
        End If
        ' The message panels are shown and LoadData(-1) runs whichever branch was taken, after the
        ' form fields are set.
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData(-1)
    End Sub
    ''' <summary>
    ''' Switches to viewing the items of the selected tab list without opening any edit pane. The
    ''' selected value is copied to curTabListID and then looked up by value in TabIndex.
    ''' ClearSelection runs first, so at most the matching entry ends up selected. If TabIndex has
    ''' no entry with that value, nothing is selected there.
    ''' </summary>
    Private Sub TabListGroupBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles TabListGroupBtn.Click
        If Not TabListList.SelectedItem Is Nothing AndAlso IsNumeric(TabListList.SelectedValue) Then
            curTabListID.Text = CInt(TabListList.SelectedValue)
            TabIndex.ClearSelection()
            Dim myItem As ListItem = TabIndex.Items.FindByValue(TabListList.SelectedValue)
            If Not myItem Is Nothing Then myItem.Selected = True

            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False
            theMessage.MessageType = TypMessages.Info
            theMessage.TextMessage = "View panels."
            theMessage2.MessageType = TypMessages.Info
            theMessage2.TextMessage = "View panels."
            ' LoadData(-1) is called separately in each branch, so it runs whether or not a list
            ' was selected.
            LoadData(-1)
        Else
            theMessage.MessageType = TypMessages.Alert
            theMessage.TextMessage = "Please select a tab list to view items"
            theMessage2.MessageType = TypMessages.Alert
            theMessage2.TextMessage = "Please select a tab list to view items"
            LoadData(-1)
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub
#End Region


#Region "TabItem Events"
    ''' <summary>
    ''' Puts the item form into add mode. It clears the text fields and sets curTabItemID to "0",
    ''' where the edit handler stores a real IDTabItem. It then rebuilds the role list and page
    ''' selectors with defaults. No selection is checked, so EditTabItemPane is always shown.
    ''' </summary>
    Private Sub TabItemAddBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles TabItemAddBtn.Click
        theMessage.MessageType = TypMessages.Info
        theMessage.TextMessage = "Add-mode enabled"
        theMessage2.MessageType = TypMessages.Info
        theMessage2.TextMessage = "Add-mode enabled"
        EditTabItemPane.Visible = True

        curTabItemID.Text = "0"
        tiTitle.Text = ""
        tiURLTarget.Text = ""
        ' New items start with sort 999; the edit handler replaces this with the stored Sort.
        tiSort.Text = "999"
        tiIcon.Text = ""
        tiIconOn.Text = ""
        tiImage.Text = ""
        tiImageOn.Text = ""


        ' Roles come from the portal selected in PortalList, not from Context.Items, and CInt
        ' needs that selection to be numeric.
        Dim myTempData As SqlDataReader = objHub.User.GetRolesSR(CInt(PortalList.SelectedValue))
        tiViewRoles.Items.Clear()
        ' The "ALL" entry is added first and pre-selected, so a new item defaults to all users.
        ' Each role row is then appended unselected, with RoleName as text and RoleCode as value.
        Dim newItem As New ListItem
        newItem.Text = "All Users"
        newItem.Value = "ALL"
        newItem.Selected = True
        tiViewRoles.Items.Add(newItem)
        While myTempData.Read
            newItem = New ListItem
            newItem.Text = myTempData("RoleName")
            newItem.Value = myTempData("RoleCode").ToString
            tiViewRoles.Items.Add(newItem)
        End While
        If Not myTempData Is Nothing Then myTempData.Close()

        ' The page selector is reset to an internal page with an empty URL, TabID 0 and ElementsID
        ' 0. SetState is called only after every property is assigned, in the same order as in the
        ' edit handler.
        tiPageType.URL = ""
        tiPageType.TabID = 0
        tiPageType.PortalID = ReturnInt(Context.Items("Common.PortalID"), -1)
        tiPageType.Internal = 1
        tiPageType.ElementsID = 0
        tiPageType.SetState()

        ' ResetSelector runs before the new properties are set. Unlike the edit handler, PortalID
        ' comes from portalModule.PortalID rather than a stored tPortalID, and SectionID and
        ' SectionType start at 0.
        tiSelectType.ResetSelector()
        tiSelectType.UnKnownTitle = "Not Specified"
        tiSelectType.Connection = Context.Items("connectionString")
        tiSelectType.PortalID = portalModule.PortalID
        tiSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
        tiSelectType.SectionID = 0
        tiSelectType.SectionType = 0

        tiAppendVars.Text = ""
        tiItemCssOff.Text = ""
        tiItemCssOn.Text = ""

        ' The login requirement starts at -1 with a "Select login" prompt, and release starts at 1
        ' with "Internal Only" passed as a label.
        objControlUtils.LoginDropdown(tiRequireLogin, -1, "Select login")
        objControlUtils.ReleaseDropdown(tiRelease, 1, True, "Internal Only", "")

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData(-1)
    End Sub
    ''' <summary>
    ''' Deletes the selected item by ID and resets curTabItemID to "0", so it no longer holds the
    ''' deleted ID. All three panes are hidden on both branches, which closes any item form left
    ''' open for the deleted item.
    ''' </summary>
    Private Sub TabItemDeleteBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles TabItemDeleteBtn.Click
        If Not TabItemList.SelectedItem Is Nothing AndAlso IsNumeric(TabItemList.SelectedValue) Then
            objHub.Tab.DeleteTabItem(CInt(TabItemList.SelectedValue))
            theMessage.MessageType = TypMessages.Completed
            theMessage.TextMessage = "Tab Item deleted"
            theMessage2.MessageType = TypMessages.Completed
            theMessage2.TextMessage = "Tab Item deleted"
            curTabItemID.Text = "0"
        Else
            theMessage.MessageType = TypMessages.Alert
            theMessage.TextMessage = "Please select a tab item to delete first"
            theMessage2.MessageType = TypMessages.Alert
            theMessage2.TextMessage = "Please select a tab item to delete first"
        End If
        EditTabPane.Visible = False
        EditTabListPane.Visible = False
        EditTabItemPane.Visible = False
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData(-1)
    End Sub
    ''' <summary>
    ''' Loads one tab item by the ID selected in TabItemList and fills the item form, mirroring the
    ''' add handler but with stored values. The outer Finally closes the item reader. The role
    ''' reader is opened while the item reader is still open and has its own Finally.
    ''' </summary>
    Private Sub TabItemEditBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles TabItemEditBtn.Click
        If Not TabItemList.SelectedItem Is Nothing AndAlso IsNumeric(TabItemList.SelectedValue) Then
            Dim myData As SqlDataReader = objHub.Tab.GetSingleTabItem(CInt(TabItemList.SelectedValue))
            Try
            If Not myData Is Nothing AndAlso myData.Read Then
                curTabItemID.Text = myData("IDTabItem")
                tiTitle.Text = myData("Title")
                tiURLTarget.Text = myData("URLTarget")
                tiSort.Text = myData("Sort")
                tiIcon.Text = myData("tIcon")
                tiIconOn.Text = myData("tIconOn")
                tiImage.Text = myData("tImage")
                tiImageOn.Text = myData("tImageOn")


                ' The role list holds "ALL" plus one entry per role of the PortalList portal, with
                ' entries selected by matching against the item's AuthorizedRoles. For example,
                ' with AuthorizedRoles "ALL;3;7", "All Users" and the roles coded 3 and 7 are
                ' selected, while a role coded 73 is not, because the split gives only "ALL", "3"
                ' and "7".
                Dim myRoles As SqlDataReader = objHub.User.GetRolesSR(CInt(PortalList.SelectedValue))
                Try
                tiViewRoles.Items.Clear()
                Dim newItem As New ListItem
                newItem.Text = "All Users"
                newItem.Value = "ALL"
                ' The "ALL" check matches by substring. Role codes below must match a whole ';'-
                ' separated entry, so with AuthorizedRoles "12" a role whose code is "1" is not
                ' selected.
                If CStr(myData("AuthorizedRoles")).LastIndexOf("ALL") > -1 Then newItem.Selected = True
                tiViewRoles.Items.Add(newItem)
                While myRoles.Read
                    newItem = New ListItem
                    newItem.Text = myRoles("RoleName")
                    newItem.Value = myRoles("RoleCode").ToString
                    tiViewRoles.Items.Add(newItem)
                    ' Selected is set after Add, and only when the code is one of the ';'-separated
                    ' entries.
                    If Array.IndexOf(CStr(myData("AuthorizedRoles")).Split(";"c), newItem.Value) > -1 Then newItem.Selected = True
                End While
                Finally
                If Not myRoles Is Nothing Then myRoles.Close()
                End Try

                ' Page selector state comes from the stored tURL, tTabID, tInternal and
                ' tElementsID, while PortalID still comes from Context.Items. SetState is called
                ' after all five are assigned.
                tiPageType.URL = myData("tURL")
                tiPageType.TabID = myData("tTabID")
                tiPageType.PortalID = ReturnInt(Context.Items("Common.PortalID"), -1)
                tiPageType.Internal = CInt(myData("tInternal"))
                tiPageType.ElementsID = CInt(myData("tElementsID"))
                tiPageType.SetState()

                tiSelectType.ResetSelector()
                tiSelectType.UnKnownTitle = "Not Specified"
                tiSelectType.Connection = Context.Items("connectionString")
                ' Here the selector's PortalID is the item's stored tPortalID, where the add
                ' handler uses portalModule.PortalID. SectionID and SectionType come from the
                ' TabItemID and TabType columns.
                tiSelectType.PortalID = CInt(myData("tPortalID"))
                tiSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
                tiSelectType.SectionID = CInt(myData("TabItemID"))
                tiSelectType.SectionType = CInt(myData("TabType"))

                tiAppendVars.Text = myData("AppendVars")
                tiItemCssOff.Text = myData("ItemCssOff")
                tiItemCssOn.Text = myData("ItemCssOn")

                ' RequireLogin and Release are converted with CInt before being passed, and use
                ' the same prompts as in add mode.
                objControlUtils.LoginDropdown(tiRequireLogin, CInt(myData("RequireLogin")), "Select login")
                objControlUtils.ReleaseDropdown(tiRelease, CInt(myData("Release")), True, "Internal Only", "")

                ' EditTabItemPane is shown only after a successful read.
                EditTabItemPane.Visible = True
                theMessage.MessageType = TypMessages.Info
                theMessage.TextMessage = "TabList edit-mode enabled."
                theMessage2.MessageType = TypMessages.Info
                theMessage2.TextMessage = "TabList edit-mode enabled."
            Else
                ' No row for the selected ID: all panes are hidden and an error is shown.
                theMessage.MessageType = TypMessages.Err
                theMessage.TextMessage = "Error reading the TabList."
                theMessage2.MessageType = TypMessages.Err
                theMessage2.TextMessage = "Error reading the TabList."
                EditTabPane.Visible = False
                EditTabListPane.Visible = False
                EditTabItemPane.Visible = False
            End If
            Finally
            If Not myData Is Nothing Then myData.Close()
            End Try
        Else
            ' No numeric TabItemList selection: nothing is read and all panes are hidden.
            theMessage.MessageType = TypMessages.Alert
            theMessage.TextMessage = "Please select a TabList to edit first"
            theMessage2.MessageType = TypMessages.Alert
            theMessage2.TextMessage = "Please select a TabList to edit first"
            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData(-1)
    End Sub
#End Region


End Class
End Namespace
