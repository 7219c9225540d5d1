' These handlers serve the add, edit, delete and release buttons for toolbar items, and the add
' and delete buttons for toolbar sub-items, in an edit module that keeps one set of form controls
' per record kind. The add handlers reset every field to defaults and set the current id text to
' "0". The edit handler fills the same fields from a single record read through objHub.ToolBar and
' stores that record's IDToolItem instead. The delete and release handlers act on the value
' selected in ToolItemList or ToolSubItemList. Every handler writes the same status to both
' theMessage and theMessage2, shows SystemMSG1 and SystemMSG2, and ends with SetReturn(ToolItem).
Imports System.Web.UI.WebControls
Imports System.Web.UI

Imports beldaVan
Imports beldaVan.Support.PageControl
Imports beldaVan.Support.DropDowns


Namespace BrivaVan.EditMods
Partial Public Class EditToolbar
    Inherits beldaVan.PortalModuleControl

    'Tool Bar Events
    Private Sub ToolItemAddBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolItemAddBtn.Click
        ' "0" in curToolItemID puts the form in add mode. The edit handler overwrites it with the
        ' loaded IDToolItem, so this field is how the form tells a new item from an existing one.
        curToolItemID.Text = "0"
        ' The two message controls always receive identical type and text, so both panels show the
        ' same status.
        theMessage.MessageType = TypMessages.Information
        theMessage.TextMessage = "Add-mode enabled"
        theMessage2.MessageType = TypMessages.Information
        theMessage2.TextMessage = "Add-mode enabled"
        EditToolItemPane.Visible = True
        miiName.Text = ""
        ' The plain text box is shown and the HTML box hidden, with setTitle reading "Text". This
        ' is the state the edit handler also picks when a title contains no '<'.
        miTitle.Visible = True
        miHTML.Visible = False
        setTitle.Text = "Text"
        miTitle.Text = ""
        miHTML.Text = ""
        miAppendVars.Text = ""
        miSortOrder.Text = "999"
        ' The release dropdown is preselected with 0 and the "Internal Only" text. The other
        ' dropdowns below get -1 plus a prompt, where the edit handler passes the stored column
        ' value instead.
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
        SelectedDropdown(miSelected, -1, "Select a method")
        migHeight.Text = ""
        migWidth.Text = ""
        miiID.Text = ""
        MenuItemTypeDropdown(miiItemType, 0)
        miiItemShortcut.Text = ""
        ' The normal and selected CSS boxes are prefilled with the TabItem / SelectedTabItem class
        ' names. All image and icon paths start empty.
        miiCss.Text = "TabItem"
        miiCssDown.Text = ""
        miiCssOver.Text = "TabItemOver"
        miiAlt.Text = ""
        miiLIconWidth.Text = ""
        miiLIconHeight.Text = ""
        miiRIconWidth.Text = ""
        miiRIconHeight.Text = ""
        miiCausesValidation.Checked = False
        miiClientSideOnClick.Text = ""
        miiHeight.Text = ""
        miiWidth.Text = ""
        miiSCss.Text = "SelectedTabItem"
        miiSCssDown.Text = ""
        miiSCssOver.Text = "SelectedTabItem"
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
        beldaVan.Core.Support.DropDowns.ItemCountDropdown(miEnableCount, -1, "Select display style")
        mispCountType.Text = ""

        ' The role list is rebuilt from scratch for the portal in PortalList. "All Users" (value
        ' "ALL") comes first and is pre-checked, followed by one entry per role with RoleName as
        ' text and RoleCode as value.
        Dim dropRoles As SqlClient.SqlDataReader = objHub.User.GetRolesSR(PortalList.SelectedValue)
        mViewRoles.Items.Clear()
        Dim li As New ListItem
        li.Text = "All Users"
        li.Value = "ALL"
        li.Selected = True
        mViewRoles.Items.Add(li)
        Do While dropRoles.Read
            Dim li2 As New ListItem
            li2.Text = dropRoles("RoleName")
            li2.Value = dropRoles("RoleCode").ToString
            mViewRoles.Items.Add(li2)
        Loop
        ' The roles reader is closed once the loop has read every row.
        If Not dropRoles Is Nothing Then
            dropRoles.Close()
        End If

        ' The page selector's properties must all be assigned before SetState, which applies them.
        ' A new item starts with no URL, tab 0, elements 0 and Internal set to 1.
        miPageType.URL = ""
        miPageType.TabID = 0
        ' PortalList must hold a numeric selected value, otherwise Integer.Parse throws before the
        ' selector is configured.
        miPageType.PortalID = Integer.Parse(PortalList.SelectedValue)
        miPageType.Internal = 1
        miPageType.ElementsID = 0
        miPageType.SetState()
        ' ResetSelector clears the selector before it is reconfigured. The connection string comes
        ' from Context.Items, and ReturnInt is given -1 as the fallback for a missing
        ' "Common.PortalID". SectionID and SectionType of 0 mean no section is chosen yet.
        miSelectType.ResetSelector()
        miSelectType.UnKnownTitle = "Default Node"
        miSelectType.Connection = CType(Context.Items("connectionString"), String)
        miSelectType.PortalID = Integer.Parse(PortalList.SelectedValue)
        miSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
        miSelectType.SectionID = 0
        miSelectType.SectionType = 0

        'Determine return state based on available information, i.e. primary or module state
        'Return 0 -> Page, Return 1 -> Module
        SetReturn(ToolItem)
        ' The message panels are revealed after every field is reset, so the "Add-mode enabled"
        ' text is shown together with the cleared form.
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub
    ''' <summary>
    ''' This mirrors the item add handler using the ms-prefixed controls, SubTabItem CSS defaults
    ''' and Checkboxlist1 as the role list. It has no group fields. It also fills the parent node
    ''' dropdown from the current item and sub-item selections.
    ''' </summary>
    Private Sub ToolSubItemAddBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolSubItemAddBtn.Click
        curToolSubItemID.Text = "0"
        theMessage.MessageType = TypMessages.Information
        theMessage.TextMessage = "Add-mode enabled"
        theMessage2.MessageType = TypMessages.Information
        theMessage2.TextMessage = "Add-mode enabled"
        EditToolSubItemPane.Visible = True
        msTitle.Visible = True
        msiName.Text = ""
        msHTML.Visible = False
        setSubTitle.Text = "Text"
        msTitle.Text = ""
        msHTML.Text = ""
        msAppendVars.Text = ""
        msSortOrder.Text = "999"
        beldaVan.Core.Support.DropDowns.ReleaseDropdown(msRelease, 0, True, "Internal Only", "")
        beldaVan.Core.Support.DropDowns.AlignDropdown(msiTextAlign, -1, "Select alignment")
        msSearchText.Text = ""
        msiShortcut.Text = ""
        msShowTitle.Checked = True
        msShowImage.Checked = True
        msNoWrap.Checked = True
        msIsDisabled.Checked = False
        beldaVan.Core.Support.DropDowns.LoginDropdown(msRequireLogin, -1, "Select login")
        SelectedDropdown(msSelected, -1, "Select a method")
        msiID.Text = ""
        MenuItemTypeDropdown(msiItemType, 0)
        msiItemShortcut.Text = ""
        msiCss.Text = "SubTabItem"
        msiCssDown.Text = ""
        msiCssOver.Text = "SubTabItemOver"
        msiAlt.Text = ""
        msiLIconWidth.Text = ""
        msiLIconHeight.Text = ""
        msiRIconWidth.Text = ""
        msiRIconHeight.Text = ""
        msiCausesValidation.Checked = False
        msiClientSideOnClick.Text = ""
        msiHeight.Text = ""
        msiWidth.Text = ""
        msiSCss.Text = "SelectedTabSubItem"
        msiSCssDown.Text = ""
        msiSCssOver.Text = "SelectedTabSubItem"
        msiURLTarget.Text = ""
        msiImage.Text = ""
        msiImageDown.Text = ""
        msiImageOver.Text = ""
        msiLIcon.Text = ""
        msiLIconDown.Text = ""
        msiLIconOver.Text = ""
        msiRIcon.Text = ""
        msiRIconDown.Text = ""
        msiRIconOver.Text = ""
        msiSImage.Text = ""
        msiSImageDown.Text = ""
        msiSImageOver.Text = ""
        msiSLIcon.Text = ""
        msiSLIconDown.Text = ""
        msiSLIconOver.Text = ""
        msiSRIcon.Text = ""
        msiSRIconDown.Text = ""
        msiSRIconOver.Text = ""
        beldaVan.Core.Support.DropDowns.ItemCountDropdown(msEnableCount, -1, "Select display style")
        msspCountType.Text = ""

        Dim dropRoles As SqlClient.SqlDataReader = objHub.User.GetRolesSR(PortalList.SelectedValue)
        ' Checkboxlist1 plays the part for sub-items that mViewRoles plays for items. It gets the
        ' same "All Users" entry followed by one entry per role.
        Checkboxlist1.Items.Clear()
        Dim li As New ListItem
        li.Text = "All Users"
        li.Value = "ALL"
        li.Selected = True
        Checkboxlist1.Items.Add(li)
        Do While dropRoles.Read
            Dim li2 As New ListItem
            li2.Text = dropRoles("RoleName")
            li2.Value = dropRoles("RoleCode").ToString
            Checkboxlist1.Items.Add(li2)
        Loop
        If Not dropRoles Is Nothing Then
            dropRoles.Close()
        End If

        msPageType.URL = ""
        msPageType.TabID = 0
        msPageType.PortalID = Integer.Parse(PortalList.SelectedValue)
        msPageType.Internal = 1
        msPageType.ElementsID = 0
        msPageType.SetState()
        msSelectType.ResetSelector()
        msSelectType.UnKnownTitle = "Default Node"
        msSelectType.Connection = CType(Context.Items("connectionString"), String)
        msSelectType.PortalID = Integer.Parse(PortalList.SelectedValue)
        msSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
        msSelectType.SectionID = 0
        msSelectType.SectionType = 0

        ' Both curToolSubItem and curToolItem must have numeric selected values, otherwise
        ' Integer.Parse throws before the parent list is filled.
        objControlUtils.ToolItemDropdown(msParentNode, Integer.Parse(curToolSubItem.SelectedValue), Integer.Parse(curToolItem.SelectedValue), "", "")

        'Determine return state based on available information, i.e. primary or module state
        'Return 0 -> Page, Return 1 -> Module
        SetReturn(ToolItem)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub
    ''' <summary>
    ''' Deletion runs only when an entry is selected and its value is numeric, and the IsNumeric
    ''' test keeps Integer.Parse from throwing. On success the id returns to "0", so a later save is
    ''' treated as an add.
    ''' </summary>
    Private Sub ToolItemDeleteBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolItemDeleteBtn.Click
        If Not (ToolItemList.SelectedItem Is Nothing) AndAlso IsNumeric(ToolItemList.SelectedValue) Then
            objHub.ToolBar.DeleteToolItem(Integer.Parse(ToolItemList.SelectedValue))
            theMessage.MessageType = TypMessages.Confirmation
            theMessage.TextMessage = "Item deleted"
            theMessage2.MessageType = TypMessages.Confirmation
            theMessage2.TextMessage = "Item deleted"
            curToolItemID.Text = "0"
        Else
            ' Without a valid selection the edit pane is hidden, so no stale form is left on
            ' screen next to the warning.
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Please select a item to delete first"
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Please select a item to delete first"
            EditToolItemPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

        'Determine return state based on available information, i.e. primary or module state
        'Return 0 -> Page, Return 1 -> Module
        SetReturn(ToolItem)
    End Sub
    ''' <summary>
    ''' The selected item's record is loaded into the shared form. The outer Finally closes the
    ''' record reader whether the fields load, no row is found, or a conversion throws.
    ''' </summary>
    Private Sub ToolItemEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolItemEditBtn.Click
        If Not (ToolItemList.SelectedItem Is Nothing) Then
            Dim dr As SqlClient.SqlDataReader
            dr = objHub.ToolBar.GetSingleToolItem(Integer.Parse(ToolItemList.SelectedValue))
            Try
            ' A reader that is Nothing or returns no row falls through to the error branch and
            ' hides the pane.
            If Not dr Is Nothing AndAlso dr.Read Then
                ' Each column is converted implicitly to the control's Text or Checked type. A
                ' DBNull value in any of these columns cannot convert to String or Boolean and
                ' throws, and the Finally still closes the reader.
                curToolItemID.Text = dr("IDToolItem")
                miiName.Text = dr("iName")
                ' The title is copied into both boxes. Only the visibility chosen below decides
                ' which one the user sees.
                miTitle.Text = dr("Title")
                miHTML.Text = dr("Title")
                ' Any '<' switches the title to the HTML box. For example, "Home" stays in the
                ' text box, while "<b>Home</b>" shows the HTML box and setTitle reads "HTML".
                If miTitle.Text.IndexOfAny("<") >= 0 Then
                    miTitle.Visible = False
                    miHTML.Visible = True
                    setTitle.Text = "HTML"
                Else
                    miTitle.Visible = True
                    miHTML.Visible = False
                    setTitle.Text = "Text"
                End If
                miAppendVars.Text = dr("AppendVars")
                miSortOrder.Text = dr("Sort")
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(miRelease, dr("Release"), True, "Internal Only", "")
                beldaVan.Core.Support.DropDowns.AlignDropdown(miiTextAlign, dr("iTextAlign"), "Select alignment")
                miSearchText.Text = dr("iSearchText")
                miiShortcut.Text = dr("iShortCut")
                miShowTitle.Checked = dr("ShowTitle")
                miShowImage.Checked = dr("ShowImage")
                SelectedDropdown(miSelected, dr("Selected"), "Select a method")
                miNoWrap.Checked = dr("NoWrap")
                miIsDisabled.Checked = dr("iIsDisabled")
                beldaVan.Core.Support.DropDowns.LoginDropdown(miRequireLogin, dr("RequireLogin"), "Select login")
                miGroupID.Text = dr("GroupID")
                migCss.Text = dr("gCss")
                migSelectedCss.Text = dr("gSelectedCss")
                migItemSpacing.Text = dr("gItemSpacing")
                migHeight.Text = dr("gHeight")
                migWidth.Text = dr("gWidth")
                miiID.Text = dr("iID")
                MenuItemTypeDropdown(miiItemType, dr("iItemType"))
                ' This reads the same shortcut column as miiShortcut above. SqlDataReader falls
                ' back to a case-insensitive name match when it looks up "iShortcut" against
                ' "iShortCut".
                miiItemShortcut.Text = dr("iShortcut")
                miiCss.Text = dr("iCss")
                miiCssDown.Text = dr("iCssDown")
                miiCssOver.Text = dr("iCssOver")
                miiAlt.Text = dr("iAlt")
                miiLIconWidth.Text = dr("iLIconWidth")
                miiLIconHeight.Text = dr("iLIconHeight")
                miiRIconWidth.Text = dr("iRIconWidth")
                miiRIconHeight.Text = dr("iRIconHeight")
                miiCausesValidation.Checked = dr("iCausesValidation")
                miiClientSideOnClick.Text = dr("iClientSideOnClick")
                miiHeight.Text = dr("iHeight")
                miiWidth.Text = dr("iWidth")
                miiSCss.Text = dr("iSCss")
                miiSCssDown.Text = dr("iSCssDown")
                miiSCssOver.Text = dr("iSCssOver")
                miiURLTarget.Text = dr("iURLTarget")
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

                ' A second reader is opened for roles while dr is still open. The inner
                ' Try/Finally makes sure it is closed even if filling the list throws.
                Dim dropRoles As SqlClient.SqlDataReader = objHub.User.GetRolesSR(PortalList.SelectedValue)
                Try
                mViewRoles.Items.Clear()
                Dim li As New ListItem
                li.Text = "All Users"
                li.Value = "ALL"
                ' AuthorizedRoles is read as a ';'-separated string, for example "ALL;ADM" or
                ' "ADM;EDT".
                Dim al As String = CStr(dr("AuthorizedRoles"))
                ' "ALL" marks the item as visible to every user. This is a substring search, so
                ' "ALL" anywhere in the string checks "All Users".
                If al.LastIndexOf("ALL") > -1 Then
                    li.Selected = True
                End If
                mViewRoles.Items.Add(li)
                ' With AuthorizedRoles "ADM;EDT", roles ADM and EDT are checked, a role coded
                ' "ADMX" is not, and "All Users" stays unchecked because the string contains no
                ' "ALL".
                Do While dropRoles.Read
                    Dim li2 As New ListItem
                    li2.Text = dropRoles("RoleName")
                    li2.Value = dropRoles("RoleCode").ToString
                    mViewRoles.Items.Add(li2)
                    ' A role's box is checked only when its code is one of the ';'-separated
                    ' entries of AuthorizedRoles, not when it stands inside a longer code.
                    If Array.IndexOf(al.Split(";"c), li2.Value) > -1 Then
                        li2.Selected = True
                    End If
                Loop
                Finally
                If Not dropRoles Is Nothing Then
                    dropRoles.Close()
                End If
                End Try

                ' The page selector is filled from the record's URL, tab, portal, Internal and
                ' Elementsid columns before SetState applies them.
                miPageType.URL = dr("iURL")
                miPageType.TabID = dr("tabid")
                miPageType.PortalID = dr("PortalID")
                miPageType.Internal = dr("Internal")
                miPageType.ElementsID = dr("Elementsid")
                miPageType.SetState()
                miSelectType.ResetSelector()
                ' The selector is reset and reconfigured as in add mode, but with the "Default
                ' Item" title. Its section comes from the record's tabItemID and tabType instead
                ' of 0.
                miSelectType.UnKnownTitle = "Default Item"
                miSelectType.Connection = CType(Context.Items("connectionString"), String)
                miSelectType.PortalID = Integer.Parse(PortalList.SelectedValue)
                miSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
                miSelectType.SectionID = dr("tabItemID")
                miSelectType.SectionType = dr("tabType")
                mispCountType.Text = dr("spCountType")
                beldaVan.Core.Support.DropDowns.ItemCountDropdown(miEnableCount, dr("EnableCounts"), "Select display style")
                ' The edit pane is shown only after every field has loaded without an exception.
                EditToolItemPane.Visible = True
                theMessage.MessageType = TypMessages.Information
                theMessage.TextMessage = "item edit-mode enabled."
                theMessage2.MessageType = TypMessages.Information
                theMessage2.TextMessage = "item edit-mode enabled."
            Else
                ' This branch is reached when the record lookup returns Nothing or no row.
                theMessage.MessageType = TypMessages.ErrorMsg
                theMessage.TextMessage = "Error reading the item."
                theMessage2.MessageType = TypMessages.ErrorMsg
                theMessage2.TextMessage = "Error reading the item."
                EditToolItemPane.Visible = False
            End If
            Finally
            ' Closing here releases the record reader on every exit from the Try block.
            If Not dr Is Nothing Then
                dr.Close()
            End If
            End Try
        Else
            ' With no entry selected, nothing is read and the edit pane is hidden.
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Please select a item to edit first"
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Please select a item to edit first"
            EditToolItemPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

        'Determine return state based on available information, i.e. primary or module state
        'Return 0 -> Page, Return 1 -> Module
        SetReturn(ToolItem)
    End Sub
    ''' <summary>
    ''' The selected item's release state is switched through FlipToolItemRelease. The edit pane's
    ''' visibility is left unchanged on both branches.
    ''' </summary>
    Private Sub ToolItemReleaseBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolItemReleaseBtn.Click
        If Not (ToolItemList.SelectedItem Is Nothing) Then
            objHub.ToolBar.FlipToolItemRelease(Integer.Parse(ToolItemList.SelectedValue))
            theMessage.MessageType = TypMessages.Confirmation
            theMessage.TextMessage = "The item was updated"
            theMessage2.MessageType = TypMessages.Confirmation
            theMessage2.TextMessage = "The item was updated"
            ' The message panels are made visible on both the success and the warning branch.
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Please select a item to enable/disable"
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Please select a item to enable/disable"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End If
        'Determine return state based on available information, i.e. primary or module state
        'Return 0 -> Page, Return 1 -> Module
        SetReturn(ToolItem)
    End Sub
    ''' <summary>
    ''' This mirrors the item delete handler using ToolSubItemList, curToolSubItemID and
    ''' EditToolSubItemPane. Like the others, it finishes with SetReturn(ToolItem).
    ''' </summary>
    Private Sub ToolSubItemDeleteBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolSubItemDeleteBtn.Click
        If Not (ToolSubItemList.SelectedItem Is Nothing) AndAlso IsNumeric(ToolSubItemList.SelectedValue) Then
            objHub.ToolBar.DeleteToolSubItem(Integer.Parse(ToolSubItemList.SelectedValue))
            theMessage.MessageType = TypMessages.Confirmation
            theMessage.TextMessage = "Item deleted"
            theMessage2.MessageType = TypMessages.Confirmation
            theMessage2.TextMessage = "Item deleted"
            curToolSubItemID.Text = "0"
        Else
            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "Please select a item to delete first"
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "Please select a item to delete first"
            EditToolSubItemPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

        'Determine return state based on available information, i.e. primary or module state
        'Return 0 -> Page, Return 1 -> Module
        SetReturn(ToolItem)
    End Sub
End Class
End Namespace
