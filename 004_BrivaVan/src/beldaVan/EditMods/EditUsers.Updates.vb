' Handles the save actions of the user and role editing screen and keeps its preview panel in step
' with each save. updateUser_Click picks one save path from whichever editing area is visible,
' checks the input and calls objHub.User to add or update a user, a user-role link or a user's
' role set. It then shows the saved user through SetUserPreview. updateRole_Click checks and saves
' a role in the same way. curUserID and curRoleID carry the record being edited between postbacks;
' empty or "0" means a new record, and after an add they hold the id the add call returned. Every
' outcome, success or failure, fills theMessage and theMessage2 as a pair and makes both SystemMSG
' panels visible.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports eAct = beldaVan.Data

Imports beldaVan
Imports beldaVan.parts
Imports beldaVan.portalModule
Imports beldaVan.ApplicationHub
Imports beldaVan.ApplicationHub.UIHelpers

Namespace beldaVan.EditMods
Partial Public Class EditUsers
    Inherits PortalModuleControl

#Region "Update Processes"

    ''' <summary>
    ''' Only the first visible area is saved, checked in the order tblLink, tabList, tblItem. Each
    ''' path that does not exit early falls through to the shared tail, which needs curUserID to
    ''' hold a whole number by then.
    ''' </summary>
    Private Sub updateUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateUser.Click
        '----- Grab the link/item one
        Dim theLinks As ListItem
        Dim theReturnID As Integer = 0

        If tblLink.Visible = True Then
            ' - Save LINK information
            If luUser.Value Is Nothing OrElse luUser.Value = "0" Then
                ' The sub exits here, so the panes stay open and the preview is not refreshed.
                theMessage.MessageType = TypMessages.tmSystem
                theMessage.TextMessage = "A User must be selected to link to"
                theMessage2.MessageType = TypMessages.tmSystem
                theMessage2.TextMessage = "A User must be selected to link to"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                SetReturn(SectionTypes.Section("User", True).Value, -2)
                Exit Sub

            Else
                ' An empty or "0" id means a new link; storing the id AddUserRoles returns makes a
                ' second click update that link instead of adding another. CInt on luRelease.Text
                ' throws if the text is not numeric.
                If curUserID.Text = "" Or curUserID.Text = "0" Then
                    curUserID.Text = objHub.User.AddUserRoles(CInt(luUser.Value), CInt(RoleIndex.SelectedValue), CInt(luRelease.Text), CInt(luRequest.SelectedValue), luRequestMessage.Text)
                Else
                    objHub.User.UpdateUserRoles(CInt(curUserID.Text), CInt(luUser.Value), CInt(RoleIndex.SelectedValue), CInt(luRelease.Text), CInt(luRequest.SelectedValue), luRequestMessage.Text)
                End If
                ' luUser_SelectedItemChanged reloads user details only while luState is "1", so
                ' clearing it stops that reload after the save.
                luState.Text = ""

                theMessage.MessageType = TypMessages.tmMessage
                theMessage.TextMessage = "The User-Role was updated"
                theMessage2.MessageType = TypMessages.tmMessage
                theMessage2.TextMessage = "The User-Role was updated"
            End If

        ElseIf tabList.Visible = True Then
            ' - Save USERS Tab
            ' -- First do some validation
            If uFullName.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.tmSystem
                theMessage.TextMessage = "The <b>full name</b> can not be blank."
                theMessage2.MessageType = TypMessages.tmSystem
                theMessage2.TextMessage = "The<b>full name</b> can not be blank."
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                SetReturn(SectionTypes.Section("User", True).Value, -2)
                Exit Sub
            End If

            ' - Adjust the Screen name down
            If uScreenName.Text.Length = 0 Then
                ' A blank screen name takes the full name, e.g. full name "Ann Lee" gives screen
                ' name "Ann Lee".
                uScreenName.Text = uFullName.Text
            End If
            ' A non-numeric attempt count becomes "0" so the later CInt(uLoginAttempt.Text) in
            ' AddUsers or UpdateUsers cannot fail.
            If Not IsNumeric(uLoginAttempt.Text) Then
                uLoginAttempt.Text = "0"
            End If

            ' New-user path. IsEmailExist's result is treated as 0 when the address is free; the
            ' edit path below compares a nonzero result with the current user's id.
            If curUserID.Text = "" Or curUserID.Text = "0" Then
                Dim theCheck As Integer = objHub.User.IsEmailExist(uEmail.Text)

                If theCheck = 0 Then
                    ' The password length rule applies only when adding; the UpdateUsers call
                    ' below takes no password argument.
                    If uPassword.Text.Length < 3 Then
                        theMessage.MessageType = TypMessages.tmSystem
                        theMessage.TextMessage = "The <b>password</b> must be at least 3 characters long."
                        theMessage2.MessageType = TypMessages.tmSystem
                        theMessage2.TextMessage = "The <b>password</b> must be at least 3 characters long."
                        SystemMSG1.Visible = True
                        SystemMSG2.Visible = True
                        SetReturn(SectionTypes.Section("User", True).Value, -2)
                        Exit Sub
                    End If

                    '-- Pop the dates
                    If IsDate(uJoinDate.Text) = False Then uJoinDate.Text = Now
                    ' A new user's first page, last page, last login and attempt dates all start
                    ' equal to the join date. An unparsable join date is first replaced by the
                    ' current time as text.
                    uFirstPageDate.Text = uJoinDate.Text
                    uLastPageDate.Text = uJoinDate.Text
                    uLastLoginDate.Text = uJoinDate.Text
                    uAttemptDate.Text = uJoinDate.Text

                    ' The id returned by AddUsers is stored in curUserID, so the role sync and the
                    ' preview refresh below act on the new user. Each date box is parsed again
                    ' with CDate, so its text must still parse here.
                    curUserID.Text = objHub.User.AddUsers(uFullName.Text, uScreenName.Text, uUsername.Text, uPassword.Text, uURL.Text, uLocation.Text, uOccupation.Text, uInterests.Text, uEmail.Text, uMSNIM.Text, uYahoo.Text, uICQ.Text, uAIM.Text, CDate(uJoinDate.Text), CDate(uFirstPageDate.Text), CDate(uLastPageDate.Text), CDate(uLastLoginDate.Text), uBiography.Text, uSignature.Text, uPhotoURL.Text, ReturnInt(uApproved.SelectedValue, -1), uStyle.Text, uDateFormat.Text, CInt(uTimeZone.SelectedValue), uFakeEmail.Text, uProfileApproved.Checked, _
                    CInt(uPortal.SelectedValue), CInt(uLoginAttempt.Text), CDate(uAttemptDate.Text), uIsAnonymous.Checked, CInt(uPossibleMatch.SelectedValue), _
                    upxcGUID.Text, CInt(uPreferredContact.SelectedValue), CInt(uSystemContact.SelectedValue), uRememberMe.Checked, CInt(uViewModules.SelectedValue), CInt(uStateModule.SelectedValue), "", "", uUserTypeID.IDGlobalType, CInt(uLanguageID.SelectedValue), uFirstName.Text, ReturnInt(uMessageFormat.SelectedValue, 0))
                Else
                    theMessage.MessageType = TypMessages.tmSystem
                    theMessage.TextMessage = "The email currently exists in the system."
                    theMessage2.MessageType = TypMessages.tmSystem
                    theMessage2.TextMessage = "The email currently exists in the system."
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                    SetReturn(SectionTypes.Section("User", True).Value, -2)
                    Exit Sub
                End If
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

            Else
                ' Edit path: the email passes if no user has it or if the user holding it is the
                ' one being edited.
                Dim theCheck As Integer = objHub.User.IsEmailExist(uEmail.Text)

                If theCheck = 0 OrElse theCheck = CInt(curUserID.Text) Then
                    '-- Pop the dates
                    If IsDate(uJoinDate.Text) = False Then uJoinDate.Text = Now
                    ' For each tracking date, "N/A" in any letter case or any text IsDate rejects
                    ' falls back to the join date. For example, "n/a" in the last login box
                    ' becomes the join date text before CDate runs.
                    If uFirstPageDate.Text.ToUpper = "N/A" Then
                        uFirstPageDate.Text = uJoinDate.Text
                    ElseIf IsDate(uFirstPageDate.Text) = False Then
                        uFirstPageDate.Text = uJoinDate.Text
                    End If
                    If uLastPageDate.Text.ToUpper = "N/A" Then
                        uLastPageDate.Text = uJoinDate.Text
                    ElseIf IsDate(uLastPageDate.Text) = False Then
                        uLastPageDate.Text = uJoinDate.Text
                    End If
                    If uLastLoginDate.Text.ToUpper = "N/A" Then
                        uLastLoginDate.Text = uJoinDate.Text
                    ElseIf IsDate(uLastLoginDate.Text) = False Then
                        uLastLoginDate.Text = uJoinDate.Text
                    End If
                    If uAttemptDate.Text.ToUpper = "N/A" Then
                        uAttemptDate.Text = uJoinDate.Text
                    ElseIf IsDate(uAttemptDate.Text) = False Then
                        uAttemptDate.Text = uJoinDate.Text
                    End If

                    ' Same argument list as AddUsers except that the user id is added at the front
                    ' and the password is left out.
                    objHub.User.UpdateUsers(CInt(curUserID.Text), uFullName.Text, uScreenName.Text, uUsername.Text, uURL.Text, uLocation.Text, uOccupation.Text, uInterests.Text, uEmail.Text, uMSNIM.Text, uYahoo.Text, uICQ.Text, uAIM.Text, CDate(uJoinDate.Text), CDate(uFirstPageDate.Text), CDate(uLastPageDate.Text), CDate(uLastLoginDate.Text), uBiography.Text, uSignature.Text, uPhotoURL.Text, ReturnInt(uApproved.SelectedValue, -1), uStyle.Text, uDateFormat.Text, CInt(uTimeZone.SelectedValue), uFakeEmail.Text, uProfileApproved.Checked, _
                    CInt(uPortal.SelectedValue), CInt(uLoginAttempt.Text), CDate(uAttemptDate.Text), uIsAnonymous.Checked, CInt(uPossibleMatch.SelectedValue), _
                    upxcGUID.Text, CInt(uPreferredContact.SelectedValue), CInt(uSystemContact.SelectedValue), uRememberMe.Checked, CInt(uViewModules.SelectedValue), CInt(uStateModule.SelectedValue), "", "", uUserTypeID.IDGlobalType, CInt(uLanguageID.SelectedValue), uFirstName.Text, ReturnInt(uMessageFormat.SelectedValue, 0))
                Else
                    theMessage.MessageType = TypMessages.tmSystem
                    theMessage.TextMessage = "The email currently exists in the system - assigned to someone else."
                    theMessage2.MessageType = TypMessages.tmSystem
                    theMessage2.TextMessage = "The email currently exists in the system - assigned to someone else."
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                    ' Unlike the other validation failures, this one exits without calling
                    ' SetReturn.
                    Exit Sub
                End If
            End If

            '----- Get the Link IDs from the checked
            If tblItem.Visible = True Then
                ' The role set is rewritten with three calls in a fixed order for the same user
                ' id: PrepUserRoles, one SetUserRoles per checked item, then CleanUserRoles. If
                ' nothing is checked, only Prep and Clean run.
                objHub.User.PrepUserRoles(CInt(curUserID.Text))

                If Not linkList.SelectedItem Is Nothing Then
                    ' SelectedItem is the checked item with the lowest index. If that item is
                    ' "-1", the loop is skipped even when other items are also checked.
                    If linkList.SelectedItem.Value <> "-1" Then
                        For Each theLinks In linkList.Items
                            If theLinks.Selected = True Then objHub.User.SetUserRoles(CInt(curUserID.Text), CInt(theLinks.Value))
                        Next
                    End If
                End If
                '----- Purge the remainders
                objHub.User.CleanUserRoles(CInt(curUserID.Text))
            End If

            theMessage.MessageType = TypMessages.tmMessage
            theMessage.TextMessage = "The User was updated"
            theMessage2.MessageType = TypMessages.tmMessage
            theMessage2.TextMessage = "The User was updated"

        ElseIf tblItem.Visible = True Then
            ' - Save ITEM/LINK information
            curUserID.Text = tUserID.Text

            ' Same Prep, Set, Clean sequence as the users tab, keyed by tUserID, the user shown in
            ' the preview. It is copied into curUserID just above so the shared preview refresh
            ' below shows the same user.
            objHub.User.PrepUserRoles(CInt(tUserID.Text))

            If Not linkList.SelectedItem Is Nothing Then
                If linkList.SelectedItem.Value <> "-1" Then
                    For Each theLinks In linkList.Items
                        If theLinks.Selected = True Then objHub.User.SetUserRoles(CInt(tUserID.Text), CInt(theLinks.Value))
                    Next
                End If
            End If
            '----- Purge the remainders
            objHub.User.CleanUserRoles(CInt(tUserID.Text))

            theMessage.MessageType = TypMessages.tmMessage
            theMessage.TextMessage = "The User-Role was updated"
            theMessage2.MessageType = TypMessages.tmMessage
            theMessage2.TextMessage = "The User-Role was updated"
        End If

        ' All editing areas are hidden after a save so the next postback starts from the preview.
        ' An id of 0 or less makes SetUserPreview show its default labels.
        SetUserPreview(CInt(curUserID.Text))
        EditRolePane.Visible = False
        EditUserPane.Visible = False
        tabList.Visible = False
        tblLink.Visible = False
        tblItem.Visible = False

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

        SetReturn(SectionTypes.Section("User", True).Value, -2)
    End Sub

    ''' <summary>
    ''' Saves a role after three checks in order: code length, then name, then code uniqueness. The
    ''' first failure shows its message and leaves the sub, so later checks are not run.
    ''' </summary>
    Private Sub updateRole_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateRole.Click
        Dim isOKtoPost As Boolean = True
        Dim theReturnID As Integer = 0

        ' - Save ROLE information
        If curRoleID.Text = "" Then curRoleID.Text = "0"

        Dim theList As ListItem
        Dim theViewRoles As String = ""

        ' Builds a list of checked view-role values, each followed by ";". For example, checked
        ' values 2 and 5 give "2;5;", and no checked values give "".
        For Each theList In mViewRoles.Items
            If theList.Selected = True Then
                theViewRoles &= theList.Value & ";"
            End If
        Next

        ' The code must be exactly 3 characters, so "AB" and "ABCD" are both rejected.
        If rCode.Text.Length <> 3 Then
            theMessage.MessageType = TypMessages.tmSystem
            theMessage.TextMessage = "The role <b>code</b> must be 3 characters."
            theMessage2.MessageType = TypMessages.tmSystem
            theMessage2.TextMessage = "The role <b>code</b> must be 3 characters."
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(SectionTypes.Section("User", True).Value, -2)
            Exit Sub
        ElseIf rName.Text.Length = 0 Then
            theMessage.MessageType = TypMessages.tmSystem
            theMessage.TextMessage = "The role <b>name</b> can not be blank."
            theMessage2.MessageType = TypMessages.tmSystem
            theMessage2.TextMessage = "The role <b>name</b> can not be blank."
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(SectionTypes.Section("User", True).Value, -2)
            Exit Sub
        Else
            '--- Check the Code
            If objHub.User.IsRoleUnique(CInt(curRoleID.Text), rCode.Text, CInt(rPortalID.SelectedValue)) = 0 Then
                ' Reached when IsRoleUnique returns 0 for this role id, code and portal. Here and
                ' on success SetReturn gets 0 as its first argument, while the length and name
                ' failures pass the User section value.
                theMessage.MessageType = TypMessages.tmSystem
                theMessage.TextMessage = "The role <b>code</b> must be unique.  Please enter another code."
                theMessage2.MessageType = TypMessages.tmSystem
                theMessage2.TextMessage = "The role <b>code</b> must be unique.  Please enter another code."
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                SetReturn(0, -2)
                Exit Sub
            End If
        End If

        ' curRoleID was set to "0" above when empty, so a new role is added and the id AddRoles
        ' returns is kept for later saves. CInt on a Boolean gives -1 for True and 0 for False, so
        ' rBlockAccess is sent as -1 or 0.
        If curRoleID.Text = "" Or curRoleID.Text = "0" Then
            '--- !! ADD a NEW ROLE 1st
            curRoleID.Text = objHub.User.AddRoles(rCode.Text, rName.Text, CInt(rPortalID.SelectedValue), rDescription.Text, CInt(rBlockAccess.Checked), CInt(rRelease.SelectedValue), CInt(rIgnoreStats.SelectedValue), CInt(rIsPublic.SelectedValue), rRequestText.Text, theViewRoles)
        Else
            objHub.User.UpdateRoles(CInt(curRoleID.Text), rCode.Text, rName.Text, CInt(rPortalID.SelectedValue), rDescription.Text, CInt(rBlockAccess.Checked), CInt(rRelease.SelectedValue), CInt(rIgnoreStats.SelectedValue), CInt(rIsPublic.SelectedValue), rRequestText.Text, theViewRoles)
        End If
        ' A role save hides only the two edit panes; it neither refreshes the user preview nor
        ' hides the user tables.
        EditRolePane.Visible = False
        EditUserPane.Visible = False

        theMessage.MessageType = TypMessages.tmMessage
        theMessage.TextMessage = "The role was updated"
        theMessage2.MessageType = TypMessages.tmMessage
        theMessage2.TextMessage = "The role was updated"

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(0, -2)
    End Sub

    ''' <summary>
    ''' While luState is "1", puts the chosen user's FullName into the lookup text and opens the
    ''' user edit pane. The reader is closed whether or not a row was read.
    ''' </summary>
    Private Sub luUser_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        '--- Get the User Info
        If luState.Text = "1" Then
            Dim theSR As SqlDataReader = objHub.User.GetSingleUsers(CInt(luUser.Value))

            If Not theSR Is Nothing Then
                If theSR.Read = True Then
                    luUser.Text = theSR.Item("FullName")
                End If
            End If
            If Not theSR Is Nothing Then theSR.Close()

            EditUserPane.Visible = True

        End If
    End Sub

    ''' <summary>
    ''' Fills the preview labels for one user. An id of 0 or less skips the lookups and shows
    ''' defaults; an id with no matching record shows "Unknown" values.
    ''' </summary>
    Private Sub SetUserPreview(ByVal IDUsers As Integer)

        If IDUsers > 0 Then
            Dim theSR As SqlDataReader = objHub.User.GetSingleUsers(IDUsers)
            tUserID.Text = CStr(IDUsers)
            tUserType.Text = ""
            tUserType.ToolTip = ""

            If Not theSR Is Nothing AndAlso theSR.Read = True Then
                tUserTitle.Text = theSR.Item("FullName")

                ' One line per role: the label text is joined with "<br>" and the tooltip with ",
                ' ". A Release of 0 shows "(OFF)" and any other value shows "( ON )". HasRows
                ' guarantees at least one entry, so trimming the last separator (4 characters,
                ' then 2) always has text to cut. For example, roles ABC (on) and XYZ (off) give
                ' "( ON ) ABC<br>(OFF) XYZ".
                Dim theURSR As SqlDataReader = objHub.User.GetUserRolesSR(IDUsers, True, True)

                If Not theURSR Is Nothing AndAlso theURSR.HasRows = True Then
                    Do While theURSR.Read = True
                        If theURSR.Item("Release") = 0 Then
                            tUserType.Text &= "(OFF) " & theURSR.Item("RoleCode") & "<br>"
                            tUserType.ToolTip &= "(OFF) " & theURSR.Item("RoleName") & ", "
                        Else
                            tUserType.Text &= "( ON ) " & theURSR.Item("RoleCode") & "<br>"
                            tUserType.ToolTip &= "( ON ) " & theURSR.Item("RoleName") & ", "
                        End If
                    Loop
                    tUserType.Text = Left(tUserType.Text, tUserType.Text.Length - 4)
                    tUserType.ToolTip = Left(tUserType.ToolTip, tUserType.ToolTip.Length - 2)
                Else
                    tUserType.Text = "No roles"
                End If
                If Not theURSR Is Nothing Then theURSR.Close()

                ' Approved of -1 shows "Restricted", 0 shows "Not Approved" and any other value
                ' shows "Approved".
                Select Case theSR.Item("Approved")
                    Case -1
                        tUserRelease.Text = "Restricted"
                    Case 0
                        tUserRelease.Text = "Not Approved"
                    Case Else
                        tUserRelease.Text = "Approved"
                End Select
            Else
                ' --- NO Record Found
                tUserTitle.Text = tUSERs.Text
                ' When no record is found, the title falls back to the user lookup's display text.
                tUserType.Text = "Unknown"
                tUserRelease.Text = "Unknown"
            End If
            If Not theSR Is Nothing Then theSR.Close()
        Else
            ' --- Get the defaults
            tUserID.Text = CStr(0)
            tUserTitle.Text = tUSERs.Text
            tUserType.Text = "Unknown"
            tUserRelease.Text = "Unknown"
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the preview only when the lookup value is numeric, but always closes the user edit
    ''' pane.
    ''' </summary>
    Private Sub tUsers_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNumeric(tUSERs.Value) Then SetUserPreview(CInt(tUSERs.Value))
        EditUserPane.Visible = False
    End Sub

#End Region

End Class
End Namespace
