' Handles the pView form's menu commands for roles and their users. These commands create and
' delete portal roles, add existing users to a role, create, remove and delete users, and set a
' password; this part also loads and creates configuration (system) roles. Each command follows
' the same path: check the grid selection or show a dialog owned by the window supplied through
' RequestOwner, write through a Factory.Configuration list or a UsersDB/ConfigDB object built from
' the current connection string, then reload the grid with LoadRoles or LoadUsers and report the
' outcome through SetCaptionBar. The commands read shared form state (curROList, curRO and
' curCRList below, plus aDS and lastObject), so those must already refer to the item on display.
' Exceptions are published through ExceptionManager and shown as a caption rather than passed to
' the caller.
Imports beldaVan.Factory
Imports beldaVan.Factory.Interface
Imports System.Configuration
Imports beldaVan.Data

Imports beldaVan.AppHost.Interface
Imports beldaVan.Exchange
Imports beldaVan.Support
Imports beldaVan.Extension
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Partial Public Class pView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Configuration-role list read by the system-role create command for its connection string,
    ''' for its parent ID and as the list the new role is added to; nothing in this part assigns it.
    ''' </summary>
    Dim curCRList As Factory.Configuration.ConfigRolesList
    ''' <summary>
    ''' Role list behind the role create and delete commands; its connection string is used for new
    ''' roles, and its Parent chain leads up to the default portal and the portal collection when a
    ''' role is added.
    ''' </summary>
    Dim curROList As Factory.Configuration.RoleList
    ''' <summary>
    ''' Role whose members the user commands work on; its ID becomes the role of new memberships and
    ''' its Parent supplies the connection string for every UsersDB built below.
    ''' </summary>
    Dim curRO As Factory.Configuration.Role

#Region " Role Module"


    '------------------------------------------------------------
    '   INTERFACE - ROLE
    '------------------------------------------------------------
    Private Sub mnuRoleCreate_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuRoleCreate.Click
        'Create role
        Dim NR As New NewRole()
        Dim frmCaller As IWin32Window
        Try

            ' Lets a RequestOwner listener supply the window that owns the dialog; if none is
            ' supplied the form itself is used, so ShowDialog always gets an owner.
            RaiseEvent RequestOwner(frmCaller)
            If frmCaller Is Nothing Then frmCaller = Me

            ' NewRole prepares the dialog from the current list first; when that fails the dialog
            ' is never shown and only the warning below is reported.
            If NR.NewRole(curROList) Then
                ' Only an OK result builds and saves the role; any other result is treated as a
                ' cancel and nothing is written.
                If NR.ShowDialog(frmCaller) = Windows.Forms.DialogResult.OK Then

                    ' The role is built from the dialog fields with the list's connection string
                    ' and starts unreleased, unlike system roles, which are created with Release
                    ' set to True.
                    Dim rl As New Factory.Configuration.Role(curROList.ConnectionString)
                    rl.SetRoleCode(NR.txtCode.Text)
                    rl.RoleName = NR.txtName.Text
                    rl.SetPortal(NR.PortalID)
                    rl.Description = NR.txtDescription.Text
                    rl.BlockAccess = NR.chkBlockAccess.Checked
                    rl.Release = False

                    ' A PortalID of -1 means no specific portal, so the role goes into the default
                    ' portal's role list, reached three Parent levels above curROList. Any other
                    ' value is converted to a string key into the Portals collection at that
                    ' level, so portal 5 is looked up as Portals("5").
                    If NR.PortalID = -1 Then
                        If curROList.Parent.Parent.Parent.DefaultPortal.Configuration.RoleList.AddRole(rl) Then
                            ' Only a successful add refreshes the tree; a failed add leaves the
                            ' display unchanged and only reports the error.
                            RaiseEvent RefreshTree(False, lastObject, False)
                            SetCaptionBar("The role was created successfully.", EventLogEntryType.SuccessAudit, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            SetCaptionBar("The role failed to be created.", EventLogEntryType.Error, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        End If
                    Else
                        If curROList.Parent.Parent.Parent.Portals(CStr(NR.PortalID)).Configuration.RoleList.AddRole(rl) Then
                            RaiseEvent RefreshTree(False, lastObject, False)
                            SetCaptionBar("The role was created successfully.", EventLogEntryType.SuccessAudit, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            SetCaptionBar("The role failed to be created.", EventLogEntryType.Error, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        End If
                    End If

                Else
                    SetCaptionBar("Canceled adding role.", EventLogEntryType.Information, False, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                End If
            Else
                SetCaptionBar("Unable to initial new role.", EventLogEntryType.Warning, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    Private Sub mnuRoleDelete_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuRoleDelete.Click

        'Remove the item from the table.
        Dim ok As Boolean = True
        Dim sai As Janus.Windows.GridEX.GridEXSelectedItem
        Dim aDB As UsersDB
        Dim dr As Janus.Windows.GridEX.GridEXRow
        Try
            ' A missing and an empty selection are treated alike here and both disable the
            ' command, whereas the user commands disable only when the selection is missing.
            If Me.GridEX1.SelectedItems Is Nothing OrElse Me.GridEX1.SelectedItems.Count = 0 Then
                Me.SetCaptionBar("Select a role before trying to delete one.", EventLogEntryType.Information, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                mnuRoleDelete.Enabled() = False
            Else
                ' Answering No leaves before any database work; one confirmation covers every
                ' selected row.
                If MessageBox.Show("Are you sure you want to delete the role?", "Role Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub
                aDB = New UsersDB(curROList.ConnectionString)
                ' Each selected record row is removed by its IDRoles value, and group or other
                ' non-record rows are skipped. A failure is reported with that row's RoleCode and
                ' clears ok, but the loop goes on, so with three rows selected and the second
                ' failing, the first and third are still removed.
                For Each sai In GridEX1.SelectedItems
                    dr = sai.GetRow
                    If dr.RowType = Janus.Windows.GridEX.RowType.Record Then
                        If Not curROList.RemoveRole(CInt(dr.Cells("IDRoles").Value)) Then
                            Me.SetCaptionBar("Failed to delete role: " & dr.Cells("RoleCode").Value, EventLogEntryType.Error, False, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            ok = False
                        End If
                    End If
                Next
                ' The grid is reloaded whatever happened above, and the message combines both
                ' results. A successful reload gives the success message when ok holds and "Some
                ' role(s) were not deleted" otherwise; a failed reload gives one of two warnings,
                ' chosen by ok.
                If Me.LoadRoles(curROList) Then
                    If ok Then
                        Me.SetCaptionBar("Role(s) have been removed successfully", EventLogEntryType.SuccessAudit, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        Me.SetCaptionBar("Some role(s) were not deleted", EventLogEntryType.Warning, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                Else
                    If ok Then
                        Me.SetCaptionBar("Roles failed to load - but were deleted.", EventLogEntryType.Warning, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Else
                        Me.SetCaptionBar("Roles failed to load - some role(s) were not deleted", EventLogEntryType.Warning, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                End If
                ' The tree is refreshed after every confirmed delete, even a partial one, so it
                ' matches what was actually removed.
                RaiseEvent RefreshTree(False, lastObject, False)
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try

    End Sub

#End Region

#Region " User Module "

    '------------------------------------------------------------
    '   INTERFACE - USER
    '------------------------------------------------------------
    Private Sub mnuUserAdd_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuUserAdd.Click
        'Create user
        Dim NU As UserSelect
        Dim aDB As UsersDB
        Dim userID As Integer
        Dim frmCaller As IWin32Window
        Try

            NU = New UserSelect()

            RaiseEvent RequestOwner(frmCaller)
            If frmCaller Is Nothing Then frmCaller = Me

            ' UserSelect is filled from the current role and from the dataset last loaded into
            ' aDS; if filling fails the dialog is not shown.
            If Not NU.FillUsers(curRO, aDS) Then
                Me.SetCaptionBar("Failed to fill users.", EventLogEntryType.Error, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Exit Sub
            End If
            If NU.ShowDialog(frmCaller) = Windows.Forms.DialogResult.OK Then
                ' The dialog is hidden before the database work. The chosen user's ID comes from
                ' the Tag of the item selected in mainCheck, so one user is added per run.
                NU.Visible = False
                userID = CType(NU.mainCheck.SelectedItem.Tag, Integer)
                ' The inner Try reports database failures; anything thrown earlier, such as by the
                ' Tag conversion, reaches the outer handler.
                Try
                    aDB = New UsersDB(curRO.Parent.ConnectionString)
                    ' The membership is stored with the fixed extra arguments 1, 0 and an empty
                    ' string, the same ones used when a new user is created. The grid is reloaded
                    ' in both outcomes so it shows the role's real members.
                    If aDB.AddUserRoles(userID, curRO.ID, 1, 0, "") Then
                        If Me.LoadUsers(curRO) Then
                            Me.SetCaptionBar("The user has been successfully added to the role.", EventLogEntryType.SuccessAudit, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            Me.SetCaptionBar("Failed to update screen after users have been added successfully.", EventLogEntryType.Warning, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        End If
                    Else
                        If Me.LoadUsers(curRO) Then
                            Me.SetCaptionBar("The user failed to add.", EventLogEntryType.SuccessAudit, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            Me.SetCaptionBar("Failed to update screen after users has failed to add.", EventLogEntryType.Warning, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        End If
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    Me.SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                End Try
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Me.SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    Private Sub mnuUserRemove_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuUserRemove.Click

        'Remove the item from the table.
        Dim sai As Janus.Windows.GridEX.GridEXSelectedItem
        Dim aDB As UsersDB
        Dim dr As Janus.Windows.GridEX.GridEXRow
        Try

            ' With no selection, both remove and delete commands are disabled, since both need a
            ' selected user. An empty selection only gets the message, because nothing turns
            ' these commands back on.
            If Me.GridEX1.SelectedItems Is Nothing Then
                MessageBox.Show(Me, "Select a user before trying to remove one.", "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuUserRemove.Enabled() = False
                mnuUserDelete.Enabled() = False

            ElseIf Me.GridEX1.SelectedItems.Count = 0 Then
                MessageBox.Show(Me, "Select a user before trying to remove one.", "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                If MessageBox.Show("Are you sure you want to remove the user?", "User Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub

                ' Only role memberships are removed here: each selected record row's IDUserRoles
                ' value is deleted and the user accounts stay; the delete command uses IDUsers
                ' instead.
                aDB = New UsersDB(curRO.Parent.ConnectionString)

                For Each sai In GridEX1.SelectedItems
                    dr = sai.GetRow
                    If dr.RowType = Janus.Windows.GridEX.RowType.Record Then
                        aDB.DeleteUserRoles(CType(dr.Cells("IDUserRoles").Value, Integer))
                    End If
                Next
                ' The grid is reloaded from curRO after the loop, so removed members disappear
                ' from view.
                If Me.LoadUsers(curRO) Then
                    Me.SetCaptionBar("The user(s) have been successfully removed.", EventLogEntryType.SuccessAudit, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                Else
                    Me.SetCaptionBar("Failed to update screen after users have been removed successfully.", EventLogEntryType.Warning, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                End If
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Me.SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try

    End Sub

    Private Sub mnuUserCreate_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuUserCreate.Click
        'Create user
        Dim NU As New NewUser()
        Dim frmCaller As IWin32Window


        Try
            RaiseEvent RequestOwner(frmCaller)
            If frmCaller Is Nothing Then frmCaller = Me

            ' BuildPortals fills the dialog's portal choices from the current role; when it fails,
            ' the message asks for a portal to be added, since a user can only be created in an
            ' existing portal.
            If NU.BuildPortals(curRO) Then

                ' Any result other than OK counts as a cancel and nothing is written.
                If NU.ShowDialog(frmCaller) = Windows.Forms.DialogResult.OK Then

                    Dim aModules As Integer
                    Dim aDB As UsersDB
                    Dim userID As Integer

                    ' The module text is mapped to a number: "Edit & Delete" gives 2, "Edit
                    ' Access" gives 1, "View Only" gives 0, and any other text, including blank,
                    ' gives -1. Choosing "Edit Access" therefore passes 1 as the module argument
                    ' of AddUsers.
                    Select Case NU.cboModule.Text
                        Case "Edit & Delete"
                            aModules = 2
                        Case "Edit Access"
                            aModules = 1
                        Case "View Only"
                            aModules = 0
                        Case Else
                            aModules = -1
                    End Select


                    aDB = New UsersDB(curRO.Parent.ConnectionString)

                    ' AddUsers receives the screen name twice, along with the dialog's password,
                    ' email, access level, portal and approval flag. It also gets four timestamps
                    ' all set to the current time, and the module value; the remaining arguments
                    ' are empty strings, zeros, False or -1. The email is passed a second time
                    ' with each @ replaced by [at].
                    userID = aDB.AddUsers(NU.txtFullname.Text, NU.txtScreenname.Text, NU.txtScreenname.Text, NU.txtPassword.Text, "", "", "", "", NU.txtEmail.Text, "", "", "", "", Now(), Now(), Now(), Now(), "", "", "", CType(NU.numAccess.Value, Integer), "", "", 0, NU.txtEmail.Text.Replace("@", "[at]"), NU.chkApproved.Checked, NU.PortalID, 0, Now(), False, 0, "", 0, 0, False, aModules, 0, "", "", -1, -1, "", 0)
                    ' The returned user ID is tested as a Boolean, so any nonzero ID counts as
                    ' created, while zero skips the membership and reports that the account could
                    ' not be created.
                    If userID Then
                        ' A new account is made a member of the current role at once, with the
                        ' same arguments the add command uses.
                        If aDB.AddUserRoles(userID, curRO.ID, 1, 0, "") Then
                            If Me.LoadUsers(curRO) Then
                                Me.SetCaptionBar("The user has been successfully added to the role.", EventLogEntryType.SuccessAudit, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            Else
                                Me.SetCaptionBar("Failed to update screen after users have been added successfully.", EventLogEntryType.Warning, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            End If
                        Else
                            If Me.LoadUsers(curRO) Then
                                Me.SetCaptionBar("The user failed to add.", EventLogEntryType.SuccessAudit, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            Else
                                Me.SetCaptionBar("Failed to update screen after users has failed to add.", EventLogEntryType.Warning, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            End If
                        End If
                    Else
                        Me.SetCaptionBar("Unable to create new user account.", EventLogEntryType.Information, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    End If
                Else
                    Me.SetCaptionBar("Canceled creating user.", EventLogEntryType.Information, False, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                End If
            Else
                Me.SetCaptionBar("Unable to initial new user - Be sure to add a portal first." & vbCr & "Users can only be created in existing portals.", EventLogEntryType.Warning, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            End If


        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Me.SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    Private Sub mnuUserDelete_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuUserDelete.Click

        'Remove the item from the table.
        Dim sai As Janus.Windows.GridEX.GridEXSelectedItem
        Dim aDB As UsersDB
        Dim dr As Janus.Windows.GridEX.GridEXRow
        Try
            ' Uses the same selection checks as the remove command, disabling both commands only
            ' when the selection is missing.
            If Me.GridEX1.SelectedItems Is Nothing Then
                MessageBox.Show(Me, "Select a user before trying to delete one.", "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuUserRemove.Enabled = False
                mnuUserDelete.Enabled = False
            ElseIf Me.GridEX1.SelectedItems.Count = 0 Then
                MessageBox.Show(Me, "Select a user before trying to delete one.", "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                If MessageBox.Show("Are you sure you want to delete the user?", "User Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub

                ' Whole user accounts are deleted here by IDUsers, not just their membership in
                ' curRO; non-record rows are skipped.
                aDB = New UsersDB(curRO.Parent.ConnectionString)
                For Each sai In GridEX1.SelectedItems
                    dr = sai.GetRow
                    If dr.RowType = Janus.Windows.GridEX.RowType.Record Then
                        aDB.DeleteUsers(CType(dr.Cells("IDUsers").Value, Integer))
                    End If
                Next
                ' The reload runs after all deletes, so the grid drops the deleted users before
                ' the result is reported.
                If Me.LoadUsers(curRO) Then
                    Me.SetCaptionBar("The user(s) have been successfully deleted.", EventLogEntryType.SuccessAudit, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                Else
                    Me.SetCaptionBar("Failed to update screen after users have been deleted successfully.", EventLogEntryType.Warning, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                End If
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Me.SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try

    End Sub

    Private Sub mnuUserSetPass_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuUserSetPass.Click
        'Set the password of the selected user.
        Dim frmMsg As String
        Dim aDB As UsersDB
        Dim sai As Janus.Windows.GridEX.GridEXSelectedItem
        Dim dr As Janus.Windows.GridEX.GridEXRow
        Try

            If Me.GridEX1.SelectedItems Is Nothing Then
                MessageBox.Show(Me, "Select a user before trying to set password.", "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuUserRemove.Enabled() = False
                mnuUserDelete.Enabled() = False
            ElseIf Me.GridEX1.SelectedItems.Count = 0 Then
                MessageBox.Show(Me, "Select a user before trying to set password.", "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' More than one selected row is refused before the prompt, so the loop below
                ' updates exactly one user.
                If GridEX1.SelectedItems.Count > 1 Then
                    MessageBox.Show(Me, "Only one user at a time.", "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                Else
                    ' A cancelled InputBox gives a zero-length reply, which fails the length
                    ' check, so cancelling shows the too-short message and changes nothing; a
                    ' reply of "ab" is rejected and "abc" is accepted.
                    frmMsg = InputBox("Please enter a password - at least 3 characters long!", "User Manager")
                    If frmMsg.Length < 3 Then
                        MessageBox.Show(Me, "Password not long enough.", "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If

                aDB = New UsersDB(curRO.Parent.ConnectionString)
                ' The new password goes to the user named by the row's IDUsers value, and the grid
                ' is reloaded afterward.
                For Each sai In GridEX1.SelectedItems
                    dr = sai.GetRow
                    aDB.UpdateUserPWD(CType(dr.Cells("IDUsers").Value, Integer), frmMsg)
                Next
                If Me.LoadUsers(curRO) Then
                    Me.SetCaptionBar("The user password have been successfully updated.", EventLogEntryType.SuccessAudit, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                Else
                    Me.SetCaptionBar("Failed to update screen after user's password has been updated successfully.", EventLogEntryType.Warning, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                End If
            End If


        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Me.SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

#End Region

#Region "SysRole"
    '------------------------------------------------------------
    '   INTERFACE - ROLE
    '------------------------------------------------------------
    Private Function LoadSysRoles(ByRef aRole As Factory.Configuration.ConfigRolesList) As Boolean
        ' Returns True unless an exception occurs; an exception is published and shown, and False
        ' tells the caller the grid may not show the roles.
        Dim ok As Boolean = True
        Try
            ' The connection string goes into the shared curString and the dataset into the shared
            ' aDS, replacing what other loads left there, so later commands that read aDS see
            ' these configuration roles.
            curString = aRole.ConnectionString
            Dim aDB As New ConfigDB(curString)
            ' Rows are fetched for the given list's parent, by its ID.
            aDS = aDB.GetConfigRolesDS(aRole.Parent.ID)

            'Setup primary key for datatable
            Dim pk(1) As DataColumn
            ' IDConfigRoles becomes the table's primary key, so rows can be found and matched by
            ' that ID.
            pk(0) = aDS.Tables(0).Columns("IDConfigRoles")
            aDS.Tables(0).PrimaryKey = pk

            ' Roles are shown as cards. When LoadLayout succeeds, the saved "Roles" layout is made
            ' current if needed and bound to the first table; otherwise RetrieveStructure builds
            ' the grid's columns instead of a saved layout.
            Me.GridEX1.View = Janus.Windows.GridEX.View.CardView
            If LoadLayout() Then
                If Me.GridEX1.Layouts("Roles").IsCurrentLayout = False Then
                    Me.GridEX1.Layouts("Roles").IsCurrentLayout = True
                End If
                Me.GridEX1.Layouts("Roles").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                Me.GridEX1.RetrieveStructure()
            End If
            Me.GridEX1.Refresh()


            ' Editing is turned on for the grid and copied to its first table, so configuration
            ' roles can be edited in place.
            Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            Me.GridEX1.Tables(0).AllowEdit = Me.GridEX1.AllowEdit


        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            ok = False
        End Try
        Return ok
    End Function

    Private Sub mnuSysRoleCreate_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSysRoleCreate.Click
        'Create role
        Dim NR As New NewRole()
        Dim frmCaller As IWin32Window
        Try

            RaiseEvent RequestOwner(frmCaller)
            If frmCaller Is Nothing Then frmCaller = Me

            ' NewSysRole prepares the same NewRole dialog for a configuration role; on failure the
            ' dialog is skipped and only the warning is shown.
            If NR.NewSysRole(curCRList) Then
                If NR.ShowDialog(frmCaller) = Windows.Forms.DialogResult.OK Then

                    ' The configuration role is tied to the list's parent ID through SetConfig and
                    ' created released, unlike portal roles. It is added straight to curCRList,
                    ' with no portal choice.
                    Dim rl As New Factory.Configuration.ConfigRoles(curCRList.ConnectionString)
                    rl.SetConfig(curCRList.Parent.ID)
                    rl.SetRolesCode(NR.txtCode.Text)
                    rl.RolesName = NR.txtName.Text
                    rl.Description = NR.txtDescription.Text
                    rl.Release = True

                    If curCRList.AddRole(rl) Then
                        ' The tree is refreshed with True as the last argument, where the
                        ' portal-role command passes False.
                        RaiseEvent RefreshTree(False, lastObject, True)
                        SetCaptionBar("The role was created successfully.", EventLogEntryType.SuccessAudit, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        SetCaptionBar("The role failed to be created.", EventLogEntryType.Error, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End If
                Else
                    SetCaptionBar("Canceled adding role.", EventLogEntryType.Information, False, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                End If
            Else
                SetCaptionBar("Unable to initial new role.", EventLogEntryType.Warning, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

#End Region

End Class
