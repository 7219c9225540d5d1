' Backs a user and role administration screen in which GetProperty rebuilds the portal, role and
' user lists and the click handlers add, cancel or delete and then call SetReturn. The curUserID
' and curRoleID text boxes carry the current ids across postbacks, and handlers such as
' UserAddBtn_Click change them before the page is rebuilt. The value of RoleIndex picks one of two
' modes: "-1" (All Users) edits a single user through the detail form, and any other value lists
' and edits the members of that role. Each handler shows its result on both theMessage and
' theMessage2 and makes both SystemMSG panels visible.
Imports System.Data.SqlClient
Imports System.Math
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core
Imports beldaVan.Data
Imports beldaVan.Control
Imports beldaVan.Support

Namespace beldaVan.EditMods


    Partial Public Class EditUsers
        Inherits PortalModuleControl

#Region "Form Elements"

#End Region

#Region "Object Info"
#End Region

#Region "Common Procedures"
        ''' <summary>
        ''' Rebuilds the lists for one request. When aSection is the "User" section, theID becomes
        ''' the current user; when it is 0, theID becomes the current role; for any other value
        ''' neither id box changes. theSelectedItem is the role preselected in RoleIndex and
        ''' defaults to 0.
        ''' </summary>
        Private Sub GetProperty(ByVal theID As Integer, Optional ByVal theSelectedItem As Integer = 0, Optional ByVal aSection As Integer = 0)
            Dim selRoles, selUserRoles As SqlDataReader
            Dim sqlString As String
            Dim approval As Object

            Select Case aSection
                Case portalModule.SectionTypes("User").Value
                    curUserID.Text = theID
                    tblUser.Visible = True
                    tblRole.Visible = True
                Case 0
                    ' Forces a blank or non-numeric user id to "0", so the user block further down
                    ' still runs after a role is chosen.
                    If curUserID.Text = "" Or Not IsNumeric(curUserID.Text) Then curUserID.Text = "0"
                    curRoleID.Text = theID
                    tblUser.Visible = True
                    tblRole.Visible = True
            End Select

            RoleList.Items.Clear()

            'Specific form dropdowns
            If Not Page.IsPostBack Then
                ' On first load the selection is -1. On a postback the selection the user made is
                ' passed back, so rebuilding the dropdown keeps it.
                objControlUtils.PortalDropdown(PortalList, -1, "No Portals", True, Context.Items("Common.PortalID"))
            Else
                objControlUtils.PortalDropdown(PortalList, PortalList.SelectedValue, "No Portals", True, Context.Items("Common.PortalID"))
            End If

            ' When the request carries a specific portal id (anything but -1), the portal is fixed
            ' and the dropdown is locked.
            If Context.Items("Common.PortalID") <> -1 Then
                PortalList.Enabled = False
            Else
                PortalList.Enabled = True
            End If

            ' A numeric role id fills RoleList. A non-numeric, non-blank id adds a "-2" error
            ' entry instead, and a blank id hides the role table.
            If IsNumeric(curRoleID.Text) Then
                selRoles = objHub.User.GetRolesSR(PortalList.SelectedValue)

                If Not selRoles Is Nothing AndAlso selRoles.HasRows Then
                    Do While selRoles.Read()
                        ' Global roles (PortalID -1) use square brackets and portal roles use
                        ' angle brackets. Any non-zero Release gives "( ON )". For example,
                        ' PortalID -1, Release 1, code ADM and name Admins shows "( ON ) [ADM]
                        ' Admins", with IDRoles as the item value.
                        If selRoles.Item("PortalID") = -1 Then
                            If selRoles.Item("Release") <> 0 Then
                                RoleList.Items.Add(New ListItem("( ON ) [" & selRoles("RoleCode") & "] " & selRoles("RoleName"), selRoles("IDRoles")))
                            Else
                                RoleList.Items.Add(New ListItem("(OFF) [" & selRoles("RoleCode") & "] " & selRoles("RoleName"), selRoles("IDRoles")))
                            End If
                        Else
                            If selRoles.Item("Release") <> 0 Then
                                RoleList.Items.Add(New ListItem("( ON ) <" & selRoles("RoleCode") & "> " & selRoles("RoleName"), selRoles("IDRoles")))
                            Else
                                RoleList.Items.Add(New ListItem("(OFF) <" & selRoles("RoleCode") & "> " & selRoles("RoleName"), selRoles("IDRoles")))
                            End If
                        End If
                    Loop
                Else
                    RoleList.Items.Add(New ListItem("No Roles", "0"))
                End If
                ' The close is guarded because GetRolesSR may return Nothing, which the HasRows
                ' test above also allows for.
                If Not selRoles Is Nothing Then selRoles.Close()
            ElseIf curRoleID.Text <> "" Then
                RoleList.Items.Add(New ListItem("Error reading roles", "-2"))
            Else
                tblRole.Visible = False
            End If

            UserList.Items.Clear()

            ' EnumRoles keeps its current choice on later builds and starts at -1, which is
            ' labelled "All Users".
            If EnumRoles.SelectedItem Is Nothing Then
                objControlUtils.RolesDropdown(EnumRoles, -1, PortalList.SelectedValue, "No Roles", "All Users")
            Else
                objControlUtils.RolesDropdown(EnumRoles, EnumRoles.SelectedValue, PortalList.SelectedValue, "No Roles", "All Users")
            End If

            ' The user section runs only for a numeric id other than -1. A blank id or -1 falls
            ' through to the last branch below.
            If IsNumeric(curUserID.Text) AndAlso CInt(curUserID.Text) <> -1 Then
                ' Unlike EnumRoles, RoleIndex is rebuilt from the theSelectedItem argument rather
                ' than its own current selection, so callers decide the mode.
                objControlUtils.RolesDropdown(RoleIndex, theSelectedItem, PortalList.SelectedValue, "No Roles", "All Users")

                ' The role-link table and the list tab are shown inversely: a chosen role shows
                ' tblLink, and All Users shows tabList.
                If RoleIndex.SelectedValue <> "-1" Then
                    tblLink.Visible = True
                    tabList.Visible = False
                Else
                    tabList.Visible = True
                    tblLink.Visible = False
                End If

                ' All Users mode shows the filter, find-by, combo and user detail rows and hides
                ' the membership list and UserViewBtn. The else branch does the reverse.
                If CInt(RoleIndex.SelectedValue) = -1 Then
                    UserViewBtn.Visible = False

                    rowList.Visible = False
                    rowFilter.Visible = True
                    rowFindBy.Visible = True
                    If itemFilter.SelectedItem Is Nothing Then
                        objControlUtils.RolesDropdown(itemFilter, -1, PortalList.SelectedValue, "No Roles", "All Roles")
                    Else
                        objControlUtils.RolesDropdown(itemFilter, itemFilter.SelectedValue, PortalList.SelectedValue, "No Roles", "All Roles")
                    End If

                    If itemType.SelectedItem Is Nothing Then
                        Support.DropDowns.FindUserByDropdown(itemType, 0)
                    Else
                        Support.DropDowns.FindUserByDropdown(itemType, itemType.SelectedValue)
                    End If

                    rowCombo.Visible = True

                    rowID.Visible = True
                    rowType.Visible = True
                    rowRelease.Visible = True
                    rowTitle.Visible = True

                    ' With no user loaded, the detail labels get placeholder text so the visible
                    ' rows are not empty.
                    If tUserID.Text = "" Then
                        tUserID.Text = "Unknown"
                        tUserType.Text = "N/A"
                        tUserTitle.Text = "N/A"
                        tUserRelease.Text = "N/A"
                    End If
                Else
                    UserViewBtn.Visible = True

                    rowList.Visible = True
                    rowFilter.Visible = False
                    rowFindBy.Visible = False

                    rowCombo.Visible = False
                    rowID.Visible = False
                    rowType.Visible = False
                    rowRelease.Visible = False
                    rowTitle.Visible = False

                    ' Loads the memberships of the chosen role for the UserList entries.
                    selUserRoles = objHub.User.GetUserRolesSR(RoleIndex.SelectedValue, False, True)

                    If Not selUserRoles Is Nothing AndAlso selUserRoles.HasRows Then
                        Do While selUserRoles.Read()
                            ' Approved -1 gives "<R>", 0 gives "<N>" and any other value gives
                            ' "<Y>". sqlString holds only this display text.
                            approval = selUserRoles("Approved")

                            If approval = -1 Then
                                sqlString = "<R> " & selUserRoles("Email")
                            Else
                                If approval = 0 Then
                                    sqlString = "<N> " & selUserRoles("Email")
                                Else
                                    sqlString = "<Y> " & selUserRoles("Email")
                                End If
                            End If

                            ' For example, Approved 0 with LinkRelease true shows "( ON ) <N> "
                            ' followed by the email. The item value is IDUserRoles, which
                            ' UserDeleteBtn_Click passes to DeleteUserRoles.
                            If selUserRoles("LinkRelease") Then
                                UserList.Items.Add(New ListItem("( ON ) " & sqlString, selUserRoles("IDUserRoles")))
                            Else
                                UserList.Items.Add(New ListItem("(OFF) " & sqlString, selUserRoles("IDUserRoles")))
                            End If
                        Loop
                    Else
                        UserList.Items.Add(New ListItem("No users in role", "0"))
                    End If

                    If Not selUserRoles Is Nothing Then selUserRoles.Close()
                End If
            ElseIf Not IsNumeric(curUserID.Text) AndAlso curUserID.Text <> "" Then
                ' Mirrors the role error entry: a non-numeric, non-blank user id gives a "-2"
                ' item.
                UserList.Items.Add(New ListItem("Error reading users", "-2"))
            Else
                ' Reached for a blank id or -1. The user table stays visible only when the id is
                ' not blank.
                tblUser.Visible = (curUserID.Text <> "")
            End If

            ' Called last, once UserList holds its final items for this request.
            IndexUserList()

        End Sub

#End Region

        ''' <summary>
        ''' Hides both edit panes, shows the warning and returns to the "User" section.
        ''' </summary>
        Private Sub cancelUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelUser.Click
            EditRolePane.Visible = False
            EditUserPane.Visible = False

            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "The operation was canceled"

            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "The operation was canceled"

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            ' -2 is the same second argument that the add and delete handlers pass.
            SetReturn(portalModule.SectionTypes("User").Value, -2)
        End Sub

        ''' <summary>
        ''' Matches cancelUser_Click except that it returns to section 0, the role section that
        ''' GetProperty handles.
        ''' </summary>
        Private Sub cancelRole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelRole.Click
            EditRolePane.Visible = False
            EditUserPane.Visible = False

            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "The operation was canceled"

            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "The operation was canceled"

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            SetReturn(0, -2)
        End Sub

        ''' <summary>
        ''' Clears the form that belongs to the current mode so a new record can be typed in. Any
        ''' exception is published with the request context and not rethrown, so the page still
        ''' renders.
        ''' </summary>
        Private Sub UserAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles UserAddBtn.Click
            Try
                ' "0" marks the current user as new, which GetProperty treats as a valid numeric
                ' id.
                curUserID.Text = "0"

                theMessage.MessageType = TypMessages.Login
                theMessage.TextMessage = "Add-mode enabled"

                theMessage2.MessageType = TypMessages.Login
                theMessage2.TextMessage = "Add-mode enabled"

                EditUserPane.Visible = True

                ' A chosen role means adding a membership link, so only the link fields reset; All
                ' Users resets the full user profile in the else branch.
                If RoleIndex.SelectedValue <> "-1" Then
                    luUser.Text = ""
                    objControlUtils.RolesDropdown(luRoles, -1, PortalList.SelectedValue, "No Roles", "")
                    luState.Text = "1"
                    luRelease.Text = "0"
                    Support.DropDowns.RequestRoleDropdown(luRequest, 0)
                    luRequestMessage.Text = ""

                    ' Swaps the visibility that GetProperty set for role mode, showing tabList and
                    ' hiding tblLink so the edit form can be reached.
                    tabList.Visible = True
                    tblLink.Visible = False
                Else
                    uFullName.Text = ""
                    uFirstName.Text = ""
                    Support.DropDowns.MessageFormatDropdown(uMessageFormat, 0)
                    uScreenName.Text = ""
                    uUsername.Text = ""
                    uPassword.Text = ""
                    uLocation.Text = ""
                    uOccupation.Text = ""
                    uInterests.Text = ""

                    uBiography.Text = ""
                    uSignature.Text = ""

                    objControlUtils.LanguageDropdown(uLanguageID, -1, -1, "No Languages", "", True)


                    uUserTypeID.SetType(-1, "User", ReturnInt(Context.Items("Common.PortalID"), -1), "Not specified", False, False)

                    linkUserRole.Text = "Roles for new user"
                    objControlUtils.RolesDropdown(linkList, -1, PortalList.SelectedValue, "No Roles")

                    ' The password test and set controls are disabled because a user who has not
                    ' been saved has no stored password to act on.
                    uSetPassword.Enabled = False
                    uTestPassword.Enabled = False

                    uEmail.Text = ""
                    uFakeEmail.Text = ""
                    uURL.Text = ""

                    uMSNIM.Text = ""
                    uICQ.Text = ""
                    uAIM.Text = ""
                    uYahoo.Text = ""


                    ' Only the join date starts filled in and editable. The login, page and
                    ' attempt dates are read-only "N/A".
                    uJoinDate.Text = Now
                    uLastLoginDate.Text = "N/A"
                    uFirstPageDate.Text = "N/A"
                    uLastPageDate.Text = "N/A"

                    uLoginAttempt.Text = "0"
                    uAttemptDate.Text = "N/A"

                    uJoinDate.ReadOnly = False
                    uLastLoginDate.ReadOnly = True
                    uFirstPageDate.ReadOnly = True
                    uLastPageDate.ReadOnly = True
                    uAttemptDate.ReadOnly = True

                    uIsAnonymous.Checked = False

                    uPhotoURL.Text = ""

                    uStyle.Text = ""
                    uDateFormat.Text = "dd/mm/yyyy ss:nn:hh"

                    Support.DropDowns.TrueFalseDropdown(uStateModule, 0)
                    Support.DropDowns.ContactMethodDropdown(uPreferredContact, 0, "Internal Mail", False)
                    Support.DropDowns.ContactMethodDropdown(uSystemContact, 0, "Internal Mail", False)

                    uRememberMe.Checked = False

                    Support.DropDowns.ViewModulesDropdown(uViewModules, 0)

                    Support.DropDowns.TimeFormatDropdown(uTimeZone, 0)

                    Support.DropDowns.UserApprovedDropdown(uApproved, 0)

                    uProfileApproved.Checked = False
                    ' The new user's portal defaults to the portal currently chosen in PortalList.
                    objControlUtils.PortalDropdown(uPortal, PortalList.SelectedValue, "No Portals", False, -1)
                    Support.DropDowns.UserMatchDropdown(uPossibleMatch, 0)

                    upxcGUID.Text = ""
                    tabList.Visible = True
                    tblItem.Visible = True
                    tblLink.Visible = False
                End If
                ' This and the message panels sit inside the Try, so an exception in any reset
                ' step above skips them.
                SetReturn(portalModule.SectionTypes("User").Value, -2)

                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Deletes either the whole user (All Users mode) or one role membership (a role chosen).
        ''' luState is cleared first on every click.
        ''' </summary>
        Private Sub UserDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles UserDeleteBtn.Click
            luState.Text = ""

            ' VB's And binds tighter than Or, so this reads: (a UserList item is selected and a
            ' role is chosen) or (tUserID is numeric, not "0", and the mode is All Users). Neither
            ' And nor Or short-circuits, so every test is evaluated.
            If Not UserList.SelectedItem Is Nothing And RoleIndex.SelectedValue <> "-1" Or _
               IsNumeric(tUserID.Text) And tUserID.Text <> "0" And RoleIndex.SelectedValue = "-1" Then

                If RoleIndex.SelectedValue = "-1" Then
                    ' tUSERs is reset before the delete, and afterwards the preview is reset
                    ' through SetUserPreview(0).
                    tUSERs.Reset()
                    objHub.User.DeleteUsers(tUserID.Text)

                    SetUserPreview(0)

                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "User deleted"

                    theMessage2.MessageType = TypMessages.Warning
                    theMessage2.TextMessage = "User deleted"
                Else
                    ' UserList values are IDUserRoles, so this removes the link between user and
                    ' role and leaves the user record.
                    objHub.User.DeleteUserRoles(UserList.SelectedValue)

                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "User removed from role"

                    theMessage2.MessageType = TypMessages.Warning
                    theMessage2.TextMessage = "User removed from role"
                End If
            Else
                ' Neither the deletion paths nor this one hides EditUserPane here; both panes are
                ' hidden after SetReturn below.
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a User to delete first"

                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a User to delete first"

                EditRolePane.Visible = False
            End If

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            ' Runs after success or failure, so the screen always goes back to the "User" section.
            SetReturn(portalModule.SectionTypes("User").Value, -2)

            EditRolePane.Visible = False
            EditUserPane.Visible = False
        End Sub


    End Class
End Namespace
