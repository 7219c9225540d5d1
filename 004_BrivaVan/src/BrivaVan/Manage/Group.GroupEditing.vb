' Fills and saves the edit forms for groups and group items in the Group portal module. LoadItem
' and LoadGroup each take an ID. A positive ID reads that row through objHub.Group and copies its
' columns into the form controls, while zero or less resets the controls to defaults.
' addGroup_Click prepares a blank group form, updateGroup_Click checks the form, adds or updates
' the group and returns to the refreshed list, and cancelGroup_Click returns to the list without
' saving. curGroupID carries the loaded group's ID between these handlers, and theMessage and
' theMessage2 are always set together with the same text.
Imports System
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports BrivaVan.Data
Imports beldaVan
Imports beldaVan.Support
Imports beldaVan.Core
Imports System.Web.UI

Namespace BrivaVan.Manage

    Partial Public Class Group
        Inherits beldaVan.PortalModuleControl

        ''' <summary>
        ''' Fills the group item form from one group link row when TheID is positive, and clears it
        ''' to defaults otherwise. It always returns True, so the result does not show whether a row
        ''' was found.
        ''' </summary>
        Private Function LoadItem(ByVal TheID As Integer) As Boolean
            ' Description:		Populates the data on the web form.
            If TheID > 0 Then
                ' add the message
                theMessage.MessageType = beldaVan.TypMessages.Normal
                ' The edit-mode message is set before the read, so it stays even when no row
                ' matches TheID.
                theMessage.TextMessage = "Edit-mode enabled for the group item."
                theMessage2.MessageType = beldaVan.TypMessages.Normal
                theMessage2.TextMessage = "Edit-mode enabled for the group item."

                Dim objReader As SqlDataReader = objHub.Group.GetSingleGroupLink(TheID)

                ' If Read returns False the ID matched no row, and the controls keep the values
                ' they already had; the reader is still closed below.
                If objReader.Read Then
                    ' this is in edit mode. add edit label and id.
                    curItemID.Text = objReader.Item("IDGroupLink")

                    ' populate the data elements
                    iShortTitle.Text = objReader.Item("ShortTitle")
                    ' Columns are assigned through implicit conversion, so each one read here must
                    ' hold a value: converting DBNull to String or Integer raises
                    ' InvalidCastException.
                    iSort.Text = objReader.Item("Sort")
                    beldaVan.Core.Support.DropDowns.ReleaseDropdown(iRelease, objReader.Item("Release"), , , )
                    iURL.Text = objReader.Item("gURL")
                    iDescription.Text = objReader.Item("Description")
                    iHighlightCSS.Text = objReader.Item("cssHighlight")
                    iCssName.Text = objReader.Item("cssName")
                    iCssDesc.Text = objReader.Item("cssDesc")
                    iCssImage.Text = objReader.Item("cssImage")
                    iIcon.Text = objReader.Item("gIcon")
                    iAppendVars.Text = objReader.Item("AppendVars")

                    ' The page selector receives the link's URL, tab, portal, internal flag and
                    ' elements ID before SetState is called; the same gURL column also fills iURL
                    ' above.
                    iPageSelect.URL = objReader.Item("gURL")
                    iPageSelect.TabID = objReader.Item("gTabID")
                    iPageSelect.PortalID = objReader.Item("gPortalID")
                    iPageSelect.Internal = objReader.Item("gInternal")
                    iPageSelect.ElementsID = objReader.Item("gElementsID")
                    iPageSelect.SetState()

                    ' The type selector is reset first, then given the request's connection string
                    ' and the current portal (for both PortalID and PortalSelect), and only then
                    ' the row's section ID and type.
                    iSelectType.ResetSelector()
                    iSelectType.Connection = Context.Items("connectionString")
                    iSelectType.PortalID = ReturnInt(Context.Items("Common.PortalID"))
                    iSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"))
                    iSelectType.SectionID = objReader.Item("GroupItemID")
                    iSelectType.SectionType = objReader.Item("GroupType")



                End If
                ' close the reader
                If Not objReader Is Nothing Then objReader.Close()
            Else
                ' add the Group ID
                curItemID.Text = "0"
                iShortTitle.Text = ""
                iSort.Text = ""
                ' A new item preselects Release value 2, the same default LoadGroup uses for a new
                ' group.
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(iRelease, 2, , , )
                iURL.Text = ""
                iDescription.Text = ""
                iHighlightCSS.Text = ""
                iCssName.Text = ""
                iCssDesc.Text = ""
                iCssImage.Text = ""
                iIcon.Text = ""

                iSelectType.ResetSelector()
                iSelectType.Connection = Context.Items("connectionString")
                iSelectType.PortalID = ReturnInt(Context.Items("Common.PortalID"))
                iSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"))
                iSelectType.SectionID = 0
                iSelectType.SectionType = 0


                iAppendVars.Text = ""

                ' For a new item the page selector starts with no URL, tab 0, elements 0, Internal
                ' set to 1 and the current portal.
                iPageSelect.URL = ""
                iPageSelect.TabID = 0
                iPageSelect.PortalID = ReturnInt(Context.Items("Common.PortalID"))
                iPageSelect.Internal = 1
                iPageSelect.ElementsID = 0
                iPageSelect.SetState()


            End If
            Return True
        End Function

        ''' <summary>
        ''' Follows the same pattern as LoadItem for the group record, and also rebuilds the
        ''' view-role checklist from the portal's roles whenever a row is found or a new group is
        ''' started.
        ''' </summary>
        Private Function LoadGroup(ByVal TheID As Integer) As Boolean
            ' Description:		Populates the data on the web form.
            If TheID > 0 Then
                ' add the message
                theMessage.MessageType = beldaVan.TypMessages.Normal
                theMessage.TextMessage = "Edit-mode enabled for the group."
                theMessage2.MessageType = beldaVan.TypMessages.Normal
                theMessage2.TextMessage = "Edit-mode enabled for the group."

                Dim objReader As SqlDataReader = objHub.Group.GetSingleGroups(TheID)

                ' When no group row matches, neither the fields nor gViewRoles change; only the
                ' edit-mode messages set above remain.
                If objReader.Read Then
                    ' this is in edit mode. add edit label and id.
                    curGroupID.Text = objReader.Item("IDGroups")

                    ' populate the data elements
                    gTitle.Text = objReader.Item("Title")

                    ' The portal dropdown preselects the row's PortalID; the current portal from
                    ' Context.Items is passed as well.
                    objControlUtils.PortalDropdown(gPortalID, objReader.Item("PortalID"), "No Portals", True, CInt(Context.Items("Common.PortalID")))
                    gIName.Text = objReader.Item("iName")


                    gIcon.Text = objReader.Item("gIcon")
                    gImgName.Text = objReader.Item("imgName")
                    gCellPadding.Text = objReader.Item("cellPadding")
                    gCellSpacing.Text = objReader.Item("cellSpacing")
                    gCssHighlight.Text = objReader.Item("cssHighlight")
                    gAltColor1.Text = objReader.Item("altColor1")
                    gAltColor2.Text = objReader.Item("altColor2")
                    gCssName.Text = objReader.Item("cssName")
                    gCssDesc.Text = objReader.Item("cssDesc")
                    gCssImage.Text = objReader.Item("cssImage")
                    ' Checkbox columns go straight to Checked, so they must convert to Boolean.
                    gShowHeader.Checked = objReader.Item("ShowHeader")
                    gShowImage.Checked = objReader.Item("ShowImage")
                    gAutoActivate.Checked = objReader.Item("AutoActivate")

                    gSelectType.ResetSelector()
                    gSelectType.Connection = Context.Items("connectionString")
                    gSelectType.PortalID = ReturnInt(Context.Items("Common.PortalID"))
                    gSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"))
                    gSelectType.SectionID = objReader.Item("GroupItemID")
                    gSelectType.SectionType = objReader.Item("GroupType")

                    ' gGroupSections is preselected with the row's GroupSection; its SelectedValue
                    ' is later passed through CInt to AddGroups and UpdateGroups, so it must be
                    ' numeric.
                    DropDowns.GroupTypeDropdown(gGroupSections, objReader.Item("GroupSection"))
                    gGroupElements.Checked = objReader.Item("GroupElements")
                    gNameField.Text = objReader.Item("NameField")
                    gNameWidth.Text = objReader.Item("NameWidth")
                    gShowTitle.Checked = objReader.Item("ShowTitle")
                    gDescField.Text = objReader.Item("DescField")
                    gDescWidth.Text = objReader.Item("DescWidth")
                    gShowDescription.Checked = objReader.Item("ShowDesc")
                    gNumElements.Text = objReader.Item("NumElements")
                    gShowPaging.Checked = objReader.Item("ShowPaging")
                    gSort.Text = objReader.Item("Sort")
                    gDescription.Text = objReader.Item("Description")
                    beldaVan.Core.Support.DropDowns.ReleaseDropdown(gRelease, objReader.Item("Release"), , , )
                    ' populate the viewing roles
                    Dim objReaderRoles As SqlDataReader
                    Dim objRoleItem As ListItem
                    ' Roles are fetched for the current portal from Context.Items, not for the
                    ' group's own PortalID column.
                    objReaderRoles = objHub.User.GetRolesSR(ReturnInt(Context.Items("Common.PortalID")))
                    ' Clearing first stops repeated loads from stacking duplicate entries, and All
                    ' Users is always the first item, with the value ALL.
                    gViewRoles.Items.Clear()
                    Dim newItem As New ListItem
                    newItem.Text = "All Users"
                    newItem.Value = "ALL"
                    ' The stored list is the semicolon-terminated string built in
                    ' updateGroup_Click, for example "ALL;3;". All Users is ticked when "ALL"
                    ' appears anywhere in that string, a role when its value is one of its entries.
                    If CStr(objReader.Item("AuthorizedViewRoles")).LastIndexOf("ALL") > -1 Then
                        newItem.Selected = True
                    End If
                    gViewRoles.Items.Add(newItem)

                    Do While objReaderRoles.Read
                        objRoleItem = New ListItem
                        objRoleItem.Text = objReaderRoles.Item("RoleName")
                        objRoleItem.Value = objReaderRoles("RoleCode").ToString
                        gViewRoles.Items.Add(objRoleItem)

                        ' Unlike the ALL check, this compares whole entries. Splitting "ALL;3;"
                        ' gives "ALL", "3" and an empty string, so RoleCode 3 is ticked but 13 is
                        ' not.
                        If Array.IndexOf(CStr(objReader.Item("AuthorizedViewRoles")).Split(";"c), objRoleItem.Value) > -1 Then
                            objRoleItem.Selected = True
                        End If
                    Loop
                    If Not objReaderRoles Is Nothing Then objReaderRoles.Close()
                End If
                ' close the reader
                If Not objReader Is Nothing Then objReader.Close()
            Else
                ' fresh copy, put in default values
                ' add the Group ID
                curGroupID.Text = "0"
                gTitle.Text = ""
                ' A new group preselects the current portal in the portal dropdown.
                objControlUtils.PortalDropdown(gPortalID, CInt(Context.Items("Common.PortalID")), "No Portals", True, CInt(Context.Items("Common.PortalID")))
                gIName.Text = ""


                gIcon.Text = ""
                gImgName.Text = ""
                ' Cell padding and spacing start at "0" and both alternate colours at "Default".
                ' The other numeric boxes start empty, and updateGroup_Click turns them into "0"
                ' on save.
                gCellPadding.Text = "0"
                gCellSpacing.Text = "0"
                gCssHighlight.Text = ""
                gAltColor1.Text = "Default"
                gAltColor2.Text = "Default"
                gCssName.Text = ""
                gCssDesc.Text = ""
                gCssImage.Text = ""
                gShowHeader.Checked = False
                gShowImage.Checked = False
                gAutoActivate.Checked = False

                gSelectType.ResetSelector()
                gSelectType.Connection = Context.Items("connectionString")
                gSelectType.PortalID = ReturnInt(Context.Items("Common.PortalID"))
                gSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"))
                gSelectType.SectionID = 0
                gSelectType.SectionType = 0

                DropDowns.GroupTypeDropdown(gGroupSections, 0)
                gGroupElements.Checked = False
                gNameField.Text = ""
                gNameWidth.Text = ""
                gShowTitle.Checked = False
                gDescField.Text = ""
                gDescWidth.Text = ""
                gShowDescription.Checked = False
                gNumElements.Text = ""
                gShowPaging.Checked = False
                gSort.Text = ""
                gDescription.Text = ""
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(gRelease, 2, , , )
                ' populate the viewing roles
                Dim objReaderRoles As SqlDataReader
                Dim objRoleItem As ListItem
                objReaderRoles = objHub.User.GetRolesSR(ReturnInt(Context.Items("Common.PortalID")))
                gViewRoles.Items.Clear()
                Dim newItem As New ListItem
                newItem.Text = "All Users"
                newItem.Value = "ALL"
                ' A new group starts visible to All Users, and no individual role is ticked.
                newItem.Selected = True
                gViewRoles.Items.Add(newItem)

                Do While objReaderRoles.Read
                    objRoleItem = New ListItem
                    objRoleItem.Text = objReaderRoles.Item("RoleName")
                    objRoleItem.Value = objReaderRoles("RoleCode").ToString
                    gViewRoles.Items.Add(objRoleItem)
                Loop
                If Not objReaderRoles Is Nothing Then objReaderRoles.Close()

            End If
            Return True
        End Function

        ''' <summary>
        ''' Switches the page to a blank group form. LoadGroup(0) resets curGroupID to "0", so the
        ''' next save goes down the add path.
        ''' </summary>
        Private Sub addGroup_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles addGroup.Click
            ' Purpose:Allows for adding Groups
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            theMessage.MessageType = TypMessages.Add
            theMessage.TextMessage = "Add-mode enabled for the Group."

            theMessage2.MessageType = TypMessages.Add
            theMessage2.TextMessage = "Add-mode enabled for the Group."

            LoadGroup(0)

            ' The list is hidden and the form and panel are shown through inline display styles.
            ' Visible only decides whether a table is rendered at all.
            tblGroupList.Attributes.Add("style", "display:none;")
            tblGroupEdit.Attributes.Add("style", "display:block;")
            tablePanel.Attributes.Add("style", "display:block;")

            tblGroupEdit.Visible = True
            ' this has to active for the js on the client to work
            tblGroupList.Visible = True
        End Sub


        ''' <summary>
        ''' Gathers the form into one save call. The ticked roles become a semicolon-terminated
        ''' list, numeric boxes are normalised, a name is required, and curGroupID decides between
        ''' AddGroups and UpdateGroups.
        ''' </summary>
        Private Sub updateGroup_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles updateGroup.Click
            ' Purpose:		Updates the database edits and saves the Group    
            Dim RoleList As String = ""
            Dim roleItem As ListItem
            ' Each ticked item adds its value and a ';'. Ticking All Users and role 3 gives
            ' "ALL;3;", and ticking nothing gives an empty string.
            For Each roleItem In gViewRoles.Items
                If roleItem.Selected = True Then
                    RoleList = RoleList & roleItem.Value & ";"
                End If
            Next
            ' Any box that IsNumeric rejects, including an empty one, becomes "0" so the CInt
            ' calls below get a number. IsNumeric also accepts text such as "2.5", which CInt
            ' rounds to the nearest even integer, 2.
            If Not IsNumeric(gSort.Text) Then
                gSort.Text = "0"
            End If
            If Not IsNumeric(gCellPadding.Text) Then
                gCellPadding.Text = "0"
            End If
            If Not IsNumeric(gCellSpacing.Text) Then
                gCellSpacing.Text = "0"
            End If
            If Not IsNumeric(gNumElements.Text) Then
                gNumElements.Text = "0"
            End If
            If Not IsNumeric(gNameWidth.Text) Then
                gNameWidth.Text = "0"
            End If
            If Not IsNumeric(gDescWidth.Text) Then
                gDescWidth.Text = "0"
            End If
            ' An empty iName stops the save. Only the warning is set, nothing is written and the
            ' view is not switched here, though the numeric boxes above have already been
            ' rewritten.
            If gIName.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "You must enter a name"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "You must enter a name"
            Else


                ' Only "" and "0" count as new; any other value, including the "-1" set by
                ' cancelGroup_Click, goes to UpdateGroups as an existing ID. On an add, the ID
                ' returned by AddGroups is stored in curGroupID, so saving the same form again
                ' updates that group instead of adding another.
                If (curGroupID.Text <> "") And (curGroupID.Text <> "0") Then
                    ' this is an update
                    objHub.Group.UpdateGroups(CInt(curGroupID.Text), portalModule.CurrentUser.UserID, gIName.Text, gTitle.Text, CStr(gImgName.Text), gDescription.Text, CInt(gRelease.SelectedValue), CInt(gGroupSections.SelectedValue), gSelectType.SectionType, gSelectType.SectionID, CStr(gIcon.Text), gGroupElements.Checked, CInt(gSort.Text), RoleList, gShowTitle.Checked, gShowDescription.Checked, gDescField.Text, gNameField.Text, CInt(gNameWidth.Text), CInt(gDescWidth.Text), CInt(gPortalID.SelectedValue), CInt(gNumElements.Text), gShowPaging.Checked, gCssHighlight.Text, gAltColor1.Text, gAltColor2.Text, gCssName.Text, gCssDesc.Text, gCssImage.Text, CInt(gCellPadding.Text), CInt(gCellSpacing.Text), gShowHeader.Checked, gAutoActivate.Checked, gShowImage.Checked)
                Else
                    ' this is an add
                    curGroupID.Text = CStr(objHub.Group.AddGroups(portalModule.CurrentUser.UserID, gIName.Text, gTitle.Text, CStr(gImgName.Text), gDescription.Text, CInt(gRelease.SelectedValue), CInt(gGroupSections.SelectedValue), gSelectType.SectionType, gSelectType.SectionID, CStr(gIcon.Text), gGroupElements.Checked, CInt(gSort.Text), RoleList, gShowTitle.Checked, gShowDescription.Checked, gDescField.Text, gNameField.Text, CInt(gNameWidth.Text), CInt(gDescWidth.Text), CInt(gPortalID.SelectedValue), CInt(gNumElements.Text), gShowPaging.Checked, gCssHighlight.Text, gAltColor1.Text, gAltColor2.Text, gCssName.Text, gCssDesc.Text, gCssImage.Text, CInt(gCellPadding.Text), CInt(gCellSpacing.Text), gShowHeader.Checked, gAutoActivate.Checked, gShowImage.Checked))
                End If

                theMessage.MessageType = TypMessages.Normal
                theMessage.TextMessage = "The Group was updated"
                theMessage2.MessageType = TypMessages.Normal
                theMessage2.TextMessage = "The Group was updated"

                ' GroupListings runs after the save, so the list already includes the new or
                ' changed group when the view switches back to it.
                GroupListings()
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                tblGroupEdit.Attributes.Add("style", "display:none;")
                tblGroupList.Attributes.Add("style", "display:block;")
                tablePanel.Attributes.Add("style", "display:block;")

                ' The edit table stays Visible and is hidden only by its style, unlike in
                ' cancelGroup_Click, which removes it from the output.
                tblGroupEdit.Visible = True
                ' this has to active for the js on the client to work
                tblGroupList.Visible = True
            End If
        End Sub

        ''' <summary>
        ''' Returns to the list without saving. The edit table is both styled hidden and set not
        ''' Visible, so it is not rendered in this response.
        ''' </summary>
        Private Sub cancelGroup_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles cancelGroup.Click
            ' Purpose:		Cancels the edits and returns to the Group list
            tblGroupEdit.Attributes.Add("style", "display:none;")
            tblGroupList.Attributes.Add("style", "display:block;")
            tablePanel.Attributes.Add("style", "display:block;")

            tblGroupEdit.Visible = False
            tblGroupList.Visible = True
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True


            ' "-1" marks that no group is loaded; addGroup_Click, or LoadGroup when it loads a
            ' row, sets the ID again before the next edit.
            curGroupID.Text = "-1"
            theMessage.MessageType = TypMessages.Add
            theMessage.TextMessage = "Operation canceled."
            theMessage2.MessageType = TypMessages.Add
            theMessage2.TextMessage = "Operation canceled."

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub


    End Class

End Namespace
