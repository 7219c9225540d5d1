' Handles the user and role buttons of the user administration module, filling edit panes from
' SqlDataReader results and reporting each outcome through theMessage and theMessage2. LoadUser
' fills the user pane and then marks the user's roles in linkList. UserEditBtn_Click and
' UserReleaseBtn_Click branch on RoleIndex: any value other than "-1" works on a user-role link
' picked in UserList, and "-1" works on the user whose ID is in tUserID. The role handlers fill
' the role pane and rebuild mViewRoles from the roles of one portal. The two shared DbCombo
' methods take their connection and filters from the combo's ServerState hashtable.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports beldaVan.Core
Imports ActiveUp.WebControls
Imports Infragistics.WebUI.UltraWebTab
Imports Infragistics.WebUI.UltraWebGrid
Imports Infragistics.WebUI.WebDataInput
Imports Infragistics.WebUI.WebDateChooser
Imports Cambro.Web.DbCombo

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace beldaVan.EditMods

	Partial Public Class EditUsers
	Inherits PortalModuleControl

#Region " Support Functions "

        ''' <summary>
        ''' Reads one user row and copies its columns into the edit controls. On success it shows
        ''' the user layout (tblItem, tabList) and hides the link layout (tblLink), which is the
        ''' reverse of the layout UserEditBtn_Click shows in role mode. A second query then marks
        ''' the user's roles in linkList. A missing row or any exception hides EditUserPane and
        ''' shows "Error reading the User." Both readers are closed in Finally on every path.
        ''' </summary>
        Private Sub LoadUser(ByVal UsersID As Integer)
            Dim dr As SqlDataReader = Nothing
            Dim udr As SqlDataReader = Nothing
            Try
                dr = objHub.User.GetSingleUsers(UsersID)
                If Not dr Is Nothing AndAlso dr.Read Then
                    ' curUserID now holds a user ID, and the role query below reads it back. In
                    ' role mode UserEditBtn_Click stores a user-role link ID in the same control,
                    ' so its meaning depends on which path last filled it.
                    curUserID.Text = dr.Item("IDUsers")
                    linkUserRole.Text = "Roles for " & dr.Item("FullName")
                    objControlUtils.LanguageDropdown(uLanguageID, dr.Item("LanguageID"), -1, "No Languages", "", True)
                    uUserTypeID.SetType(dr.Item("UserTypeID"), "User", ReturnInt(Me.Context.Items("Common.PortalID"), -1), "Not specified", False, False)
                    uFirstName.Text = dr.Item("FirstName")
                    uFullName.Text = dr.Item("FullName")
                    uScreenName.Text = dr.Item("ScreenName")
                    uUsername.Text = dr.Item("Username")
                    uLocation.Text = dr.Item("Location")
                    uOccupation.Text = dr.Item("Occupation")
                    uInterests.Text = dr.Item("Interests")
                    uBiography.Text = dr.Item("Biography")
                    uSignature.Text = dr.Item("Signature")
                    ' The stored password is never loaded into the form. The box holds prompt
                    ' text, and the password is changed only through the enabled Set and Test
                    ' actions.
                    uPassword.Text = "<Enter Password - then press Set>"
                    uSetPassword.Enabled = True
                    uTestPassword.Enabled = True
                    uEmail.Text = dr.Item("Email")
                    uFakeEmail.Text = dr.Item("FakeEmail")
                    uURL.Text = dr.Item("URL")
                    uMSNIM.Text = dr.Item("MSNIM")
                    uICQ.Text = dr.Item("ICQ")
                    uAIM.Text = dr.Item("AIM")
                    uYahoo.Text = dr.Item("YahooIM")
                    uJoinDate.Text = dr.Item("JoinDate")
                    uLastLoginDate.Text = dr.Item("LastLoginDate")
                    uFirstPageDate.Text = dr.Item("FirstPageDate")
                    uLastPageDate.Text = dr.Item("LastPageDate")
                    uLoginAttempt.Text = dr.Item("LoginAttempt")
                    uAttemptDate.Text = dr.Item("AttemptDate")
                    ' The join date stays editable, while the last-login, page and attempt dates
                    ' are shown read-only.
                    uJoinDate.ReadOnly = False
                    uLastLoginDate.ReadOnly = True
                    uFirstPageDate.ReadOnly = True
                    uLastPageDate.ReadOnly = True
                    uAttemptDate.ReadOnly = True
                    uIsAnonymous.Checked = dr.Item("IsAnonymous")
                    uPhotoURL.Text = dr.Item("PhotoURL")
                    uStyle.Text = dr.Item("Style")
                    uDateFormat.Text = dr.Item("DateFormat")
                    beldaVan.Core.Support.DropDowns.TrueFalseDropdown(uStateModule, dr.Item("StateModule"))
                    beldaVan.Core.Support.DropDowns.MessageFormatDropdown(uMessageFormat, dr.Item("MessageFormat"))
                    beldaVan.Core.Support.DropDowns.ContactMethodDropdown(uPreferredContact, dr.Item("PreferredContact"), "Internal Mail", False)
                    beldaVan.Core.Support.DropDowns.ContactMethodDropdown(uSystemContact, dr.Item("SystemContact"), "Internal Mail", False)
                    uRememberMe.Checked = dr.Item("RememberMe")
                    beldaVan.Core.Support.DropDowns.ViewModulesDropdown(uViewModules, dr.Item("ViewModules"))
                    beldaVan.Core.Support.DropDowns.TimeFormatDropdown(uTimeZone, dr.Item("TimeZone"))
                    beldaVan.Core.Support.DropDowns.UserApprovedDropdown(uApproved, dr.Item("Approved"))
                    uProfileApproved.Checked = dr.Item("ProfileApproved")
                    objControlUtils.PortalDropdown(uPortal, dr.Item("PortalID"), "No Portals", False, -1)
                    beldaVan.Core.Support.DropDowns.UserMatchDropdown(uPossibleMatch, dr.Item("PossibleMatch"))
                    upxcGUID.Text = dr.Item("pxcGUID")
                    ' Only the single-user layout is shown here. The user-role link table stays
                    ' hidden until a link is edited.
                    tblLink.Visible = False
                    tblItem.Visible = True
                    tabList.Visible = True
                    EditUserPane.Visible = True
                    theMessage.MessageType = TypMessages.GoodCondition
                    theMessage.TextMessage = "User edit-mode enabled."
                    theMessage2.MessageType = TypMessages.GoodCondition
                    theMessage2.TextMessage = "User edit-mode enabled."
                Else
                    theMessage.MessageType = TypMessages.BadCondition
                    theMessage.TextMessage = "Error reading the User."
                    theMessage2.MessageType = TypMessages.BadCondition
                    theMessage2.TextMessage = "Error reading the User."
                    EditUserPane.Visible = False
                End If
                ' The user reader is closed before the role reader is opened. The IsClosed check
                ' in Finally then skips it.
                If Not dr Is Nothing Then
                    dr.Close()
                End If
                ' The pane's visibility acts as the success flag of the read above, so roles are
                ' listed only when the user row was found and no exception occurred.
                If EditUserPane.Visible Then
                    ' The list holds the roles of the portal selected in PortalList, not those of
                    ' the user's own PortalID.
                    objControlUtils.RolesDropdown(linkList, -1, PortalList.SelectedValue, "No Roles")
                    udr = objHub.User.GetUserRolesSR(curUserID.Text, True, True)
                    If Not udr Is Nothing Then
                        If udr.HasRows Then
                            ' The selection is cleared only when the user has at least one role.
                            ' With no rows, whatever selection RolesDropdown left stays in place.
                            linkList.ClearSelection()
                            While udr.Read
                                ' A role ID the user holds that is not in the list, such as one
                                ' from another portal, is skipped without notice.
                                Dim uli As ListItem = linkList.Items.FindByValue(udr.Item("IDRoles"))
                                If Not uli Is Nothing Then
                                    uli.Selected = True
                                    ' Only a LinkRelease of exactly 1 gives " ( ON ) ". Any other
                                    ' value gives " (OFF) ", so a role named "Editors" with 0
                                    ' reads "Editors (OFF) ".
                                    If udr.Item("LinkRelease") = 1 Then
                                        uli.Text = uli.Text & " ( ON ) "
                                    Else
                                        uli.Text = uli.Text & " (OFF) "
                                    End If
                                End If
                            End While
                        End If
                        udr.Close()
                    End If
                End If
            Catch ex As Exception
                ' Errors are published and not rethrown; the pane is hidden and an error message
                ' is shown instead.
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
                theMessage.MessageType = TypMessages.BadCondition
                theMessage.TextMessage = "Error reading the User."
                theMessage2.MessageType = TypMessages.BadCondition
                theMessage2.TextMessage = "Error reading the User."
                EditUserPane.Visible = False
            Finally
                ' Readers left open by an exception or an early failure are closed here. Those
                ' already closed above are skipped.
                If Not dr Is Nothing AndAlso Not dr.IsClosed Then
                    dr.Close()
                End If
                If Not udr Is Nothing AndAlso Not udr.IsClosed Then
                    udr.Close()
                End If
            End Try
        End Sub

#End Region

#Region " Users Handlers "

		''' <summary>
		''' Allows an edit in two cases: role mode when UserList has a selection, or user mode when
		''' tUserID is numeric and not "0". And/Or do not short-circuit, so every part of the test
		''' is evaluated. Example: RoleIndex "-1" and tUserID "42" passes, reaches the Else branch
		''' and calls LoadUser(42). Any failed test shows a warning and hides EditUserPane.
		''' </summary>
		Private Sub UserEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles UserEditBtn.Click
            If (Not UserList.SelectedItem Is Nothing And RoleIndex.SelectedValue <> "-1") Or (IsNumeric(tUserID.Text) And tUserID.Text <> "0" And RoleIndex.SelectedValue = "-1") Then
                If RoleIndex.SelectedValue <> "-1" Then
                    ' In role mode UserList's value is a user-role link ID, not a user ID.
                    Dim dr As SqlDataReader = objHub.User.GetSingleUserRoles(UserList.SelectedValue)
                    Try
                    If Not dr Is Nothing AndAlso dr.Read Then
                        ' This is the link's own ID, which puts curUserID in link meaning rather
                        ' than user meaning.
                        curUserID.Text = dr.Item("IDUserRoles")
                        ' The release value is shown without its sign, so a stored -1 appears as
                        ' 1.
                        luRelease.Text = Math.Abs(CInt(dr.Item("Release")))
                        beldaVan.Core.Support.DropDowns.RequestRoleDropdown(luRequest, dr.Item("Request"))
                        luRequestMessage.Text = dr.Item("RequestMessage")
                        objControlUtils.RolesDropdown(luRoles, dr.Item("RolesID"), PortalList.SelectedValue, "No Roles", "")
                        ' Marks the link form as in edit state. UserReleaseBtn_Click clears it to
                        ' "".
                        luState.Text = "1"
                        luUser.Text = dr.Item("FullName")
                        ' The visible text is the user's name, and the user ID travels in Value.
                        luUser.Value = dr.Item("UsersID")
                        tblLink.Visible = True
                        tblItem.Visible = False
                        tabList.Visible = False
                        EditUserPane.Visible = True
                        theMessage.MessageType = TypMessages.GoodCondition
                        theMessage.TextMessage = "User role edit-mode enabled."
                        theMessage2.MessageType = TypMessages.GoodCondition
                        theMessage2.TextMessage = "User role edit-mode enabled."
                    Else
                        theMessage.MessageType = TypMessages.BadCondition
                        theMessage.TextMessage = "Error reading the User role."
                        theMessage2.MessageType = TypMessages.BadCondition
                        theMessage2.TextMessage = "Error reading the User role."
                        tblLink.Visible = False
                        tblItem.Visible = False
                        tabList.Visible = False
                        EditUserPane.Visible = False
                    End If
                    Finally
                    If Not dr Is Nothing Then
                        dr.Close()
                    End If
                    End Try
                Else
                    If tUserID.Text = "Unknown" Then
                        theMessage.MessageType = TypMessages.BadCondition
                        theMessage.TextMessage = "Please select a User from the dropdown before trying to edit."
                        theMessage2.MessageType = TypMessages.BadCondition
                        theMessage2.TextMessage = "Please select a User from the dropdown before trying to edit."
                        EditUserPane.Visible = False
                    Else
                        ' The text is converted to LoadUser's Integer parameter. The numeric check
                        ' in the outer condition has already passed on this path.
                        LoadUser(tUserID.Text)
                    End If
                End If
            Else
                theMessage.MessageType = TypMessages.WarningCondition
                theMessage.TextMessage = "Please select a User to edit first"
                theMessage2.MessageType = TypMessages.WarningCondition
                theMessage2.TextMessage = "Please select a User to edit first"
                EditUserPane.Visible = False
            End If
            ' Both message panels are shown whatever branch ran above.
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(portalModule.SectionTypes.Section("User", True).Value, -2)
		End Sub

		''' <summary>
		''' Uses the same two-mode test as UserEditBtn_Click. It flips either the release flag of
		''' the selected user-role link or the approved flag of the user in tUserID. In user mode
		''' the returned value sets the label: 0 gives "Not Approved" and any other value gives
		''' "Approved". Both edit panes are hidden afterwards in every case.
		''' </summary>
		Private Sub UserReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles UserReleaseBtn.Click
            If (Not UserList.SelectedItem Is Nothing And RoleIndex.SelectedValue <> "-1") Or (IsNumeric(tUserID.Text) And tUserID.Text <> "0" And RoleIndex.SelectedValue = "-1") Then
                If RoleIndex.SelectedValue <> "-1" Then
                    objHub.User.FlipUserRolesRelease(UserList.SelectedValue)
                Else
                    Select Case objHub.User.FlipUsersApproved(tUserID.Text)
                        Case 0
                            tUserRelease.Text = "Not Approved"
                        Case Else
                            tUserRelease.Text = "Approved"
                    End Select
                End If
                ' Leaves the link form's edit state, which UserEditBtn_Click set to "1".
                luState.Text = ""
                theMessage.MessageType = TypMessages.Custom
                theMessage.TextMessage = "The User was updated"
                theMessage2.MessageType = TypMessages.Custom
                theMessage2.TextMessage = "The User was updated"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                theMessage.MessageType = TypMessages.WarningCondition
                theMessage.TextMessage = "Please select a User to enable/disable"
                theMessage2.MessageType = TypMessages.WarningCondition
                theMessage2.TextMessage = "Please select a User to enable/disable"
            End If
            EditRolePane.Visible = False
            EditUserPane.Visible = False
            SetReturn(portalModule.SectionTypes.Section("User", True).Value, -2)
		End Sub

#End Region

#Region " Role Handlers "

		''' <summary>
		''' Prepares the role pane for a new role. curRoleID "0" marks add mode, and every field is
		''' reset to its default. The portal dropdown starts on PortalList's selection. mViewRoles
		''' is rebuilt with "All Users" (value "ALL") pre-selected, followed by each role of that
		''' portal keyed by RoleCode. The Release dropdown starts at 0, labelled "Internal Only".
		''' </summary>
		Private Sub RoleAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RoleAddBtn.Click
			curRoleID.Text = "0"
			theMessage.MessageType = TypMessages.GoodCondition
			theMessage.TextMessage = "Add-mode enabled"
			theMessage2.MessageType = TypMessages.GoodCondition
			theMessage2.TextMessage = "Add-mode enabled"
			EditRolePane.Visible = True
			objControlUtils.PortalDropdown(rPortalID, PortalList.SelectedValue, "No Portals", True, CInt(Me.Context.Items("Common.PortalID")))
			rName.Text = ""
			rRequestText.Text = ""
			beldaVan.Core.Support.DropDowns.TrueFalseDropdown(rIgnoreStats, False)
			beldaVan.Core.Support.DropDowns.IsPublicRoleDropdown(rIsPublic, 0)
			rCode.Text = ""
			' The roles are read for rPortalID's selection, so the portal dropdown must be filled
			' on the line above before this query runs.
			Dim dr As SqlDataReader = objHub.User.GetRolesSR(rPortalID.SelectedValue)
			Dim itm As ListItem
            mViewRoles.Items.Clear()
			itm = New ListItem
			itm.Text = "All Users"
			itm.Value = "ALL"
            ' A new role starts out visible to all users until other entries are chosen.
            itm.Selected = True
            mViewRoles.Items.Add(itm)
            While dr.Read
                itm = New ListItem
                itm.Text = dr.Item("RoleName")
                itm.Value = dr.Item("RoleCode").ToString
                mViewRoles.Items.Add(itm)
            End While
            If Not dr Is Nothing Then
                dr.Close()
            End If
            rBlockAccess.Checked = False
            rDescription.Text = ""
            beldaVan.Core.Support.DropDowns.ReleaseDropdown(rRelease, 0, True, "Internal Only", "")
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

		''' <summary>
		''' Deletes the role selected in RoleList right away, with no further prompt in this
		''' handler. Both panes are hidden and the status is shown whether or not a role was
		''' selected.
		''' </summary>
		Private Sub RoleDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RoleDeleteBtn.Click
            If Not RoleList.SelectedItem Is Nothing Then
                objHub.User.DeleteRoles(RoleList.SelectedValue)
                theMessage.MessageType = TypMessages.Custom
                theMessage.TextMessage = "Role deleted"
                theMessage2.MessageType = TypMessages.Custom
                theMessage2.TextMessage = "Role deleted"
            Else
                theMessage.MessageType = TypMessages.WarningCondition
                theMessage.TextMessage = "Please select a role to delete first"
                theMessage2.MessageType = TypMessages.WarningCondition
                theMessage2.TextMessage = "Please select a role to delete first"
            End If
            EditRolePane.Visible = False
            EditUserPane.Visible = False
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            ' Unlike the user handlers, this passes 0 rather than the "User" section value.
            SetReturn(0, -2)
        End Sub

		''' <summary>
		''' Loads the selected role into the role pane. A global role (PortalID -1) can be edited
		''' only when the current portal is the master portal (Common.PortalID -1); otherwise a
		''' warning is shown and the handler returns early. mViewRoles is then rebuilt from the
		''' role's portal and pre-selected from AuthorizedRoles. Example: "ALL;ADM" selects "All
		''' Users" and the role with code ADM, but not a role coded "AD", because codes must match a
		''' whole entry.
		''' </summary>
		Private Sub RoleEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RoleEditBtn.Click
            Dim itm As ListItem
            If Not RoleList.SelectedItem Is Nothing Then
                Dim dr As SqlDataReader = objHub.User.GetSingleRoles(RoleList.SelectedValue, -1)
                Dim newdr As SqlDataReader = Nothing
                Try
                If Not dr Is Nothing AndAlso dr.Read Then
                    curRoleID.Text = dr.Item("IDRoles")
                    objControlUtils.PortalDropdown(rPortalID, dr.Item("PortalID"), "No Portals", True, CInt(Me.Context.Items("Common.PortalID")))
                    rRequestText.Text = dr.Item("RequestText")
                    beldaVan.Core.Support.DropDowns.TrueFalseDropdown(rIgnoreStats, dr.Item("IgnoreStats"))
                    beldaVan.Core.Support.DropDowns.IsPublicRoleDropdown(rIsPublic, dr.Item("IsPublic"))
                    ' A PortalID of -1 marks a global role, and the check just below tests whether
                    ' the page runs in the master portal.
                    If dr.Item("PortalID") = -1 Then
                        If Not Me.Context.Items("Common.PortalID") = -1 Then
                            theMessage.MessageType = TypMessages.WarningCondition
                            theMessage.TextMessage = "Global roles can not be removed/edited accept if in the master portal."
                            theMessage2.MessageType = TypMessages.WarningCondition
                            theMessage2.TextMessage = "Global roles can not be removed/edited accept if in the master portal."
                            SystemMSG1.Visible = True
                            SystemMSG2.Visible = True
                            SetReturn(0, -2)
                            ' The Exit Sub closes the reader in Finally below.
                            Exit Sub
                        End If
                    End If
                    ' The listed roles come from the edited role's own portal, not from
                    ' PortalList's selection.
                    newdr = objHub.User.GetRolesSR(dr.Item("PortalID"))
                    Dim [global] As ListItem
                    mViewRoles.Items.Clear()
                    [global] = New ListItem
                    [global].Text = "All Users"
                    [global].Value = "ALL"
                    ' "ALL" anywhere in the AuthorizedRoles text pre-selects the "All Users"
                    ' entry.
                    If CType(dr.Item("AuthorizedRoles"), String).LastIndexOf("ALL") > -1 Then
                        [global].Selected = True
                    End If
                    mViewRoles.Items.Add([global])
                    While newdr.Read
                        itm = New ListItem
                        itm.Text = newdr.Item("RoleName")
                        itm.Value = newdr.Item("RoleCode").ToString
                        mViewRoles.Items.Add(itm)
                        ' Each role code of the portal counts only as one of the ';'-separated
                        ' entries of AuthorizedRoles.
                        If Array.IndexOf(CType(dr.Item("AuthorizedRoles"), String).Split(";"c), itm.Value) > -1 Then
                            itm.Selected = True
                        End If
                    End While
                    ' Finally closes newdr again. Calling Close on an already closed SqlDataReader
                    ' has no effect.
                    If Not newdr Is Nothing Then
                        newdr.Close()
                    End If
                    ' The remaining fields are filled only after the reader of the role list has
                    ' been consumed and closed.
                    rName.Text = dr.Item("RoleName")
                    rCode.Text = dr.Item("RoleCode")
                    rBlockAccess.Checked = dr.Item("BlockAccess")
                    rDescription.Text = dr.Item("Description")
                    beldaVan.Core.Support.DropDowns.ReleaseDropdown(rRelease, dr.Item("Release"), True, "Internal Only", "")
                    EditRolePane.Visible = True
                    theMessage.MessageType = TypMessages.GoodCondition
                    theMessage.TextMessage = "Role edit-mode enabled."
                    theMessage2.MessageType = TypMessages.GoodCondition
                    theMessage2.TextMessage = "Role edit-mode enabled."
                Else
                    theMessage.MessageType = TypMessages.BadCondition
                    theMessage.TextMessage = "Error reading the Role."
                    theMessage2.MessageType = TypMessages.BadCondition
                    theMessage2.TextMessage = "Error reading the Role."
                    EditRolePane.Visible = False
                End If
                Finally
                If Not newdr Is Nothing Then newdr.Close()
                If Not dr Is Nothing Then
                    dr.Close()
                End If
                End Try
            Else
                theMessage.MessageType = TypMessages.WarningCondition
                theMessage.TextMessage = "Please select a Role to edit first"
                theMessage2.MessageType = TypMessages.WarningCondition
                theMessage2.TextMessage = "Please select a Role to edit first"
                EditRolePane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(0, -2)
		End Sub

#End Region

#Region " User Tab "

		''' <summary>
		''' Changing RoleIndex only calls SetReturn. The new value decides, on the next click,
		''' whether the user buttons act on a user-role link or on the user in tUserID.
		''' </summary>
		Private Sub RoleIndex_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RoleIndex.SelectedIndexChanged
		    SetReturn(portalModule.SectionTypes.Section("User", True).Value, -2)
        End Sub

#End Region

#Region "DbCombo Handlers"

        ''' <summary>
        ''' Serves the DbCombo results request as a shared method, so no page state is available.
        ''' The connection and the PortalID, ItemType and ItemFilter filters are read from the
        ''' ServerState hashtable, and args.Top and args.Query give the row limit and search text. A
        ''' ServerState that is not a Hashtable makes the cast throw.
        ''' </summary>
        <Cambro.Web.DbCombo.ResultsMethodAttribute(True)> _
        Public Shared Function DbComboMethod2(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object
            Dim user As New beldaVan.Data.UsersDB(CType(args.ServerState, Hashtable)("Connection"))
            Return user.GetAllUsers(args.Top, args.Query, CType(args.ServerState, Hashtable)("PortalID"), CType(args.ServerState, Hashtable)("ItemType"), CType(args.ServerState, Hashtable)("ItemFilter"))
        End Function
        ''' <summary>
        ''' Runs the same query as DbComboMethod2 with the same ServerState keys, so the two bodies
        ''' must be changed together to keep both combos returning the same results.
        ''' </summary>
        <Cambro.Web.DbCombo.ResultsMethodAttribute(True)> _
        Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object
            Dim user As New beldaVan.Data.UsersDB(CType(args.ServerState, Hashtable)("Connection"))
            Return user.GetAllUsers(args.Top, args.Query, CType(args.ServerState, Hashtable)("PortalID"), CType(args.ServerState, Hashtable)("ItemType"), CType(args.ServerState, Hashtable)("ItemFilter"))
        End Function

#End Region

	End Class

End Namespace
