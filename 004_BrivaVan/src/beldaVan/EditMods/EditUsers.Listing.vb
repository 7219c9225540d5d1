' Administers portal users through a listing grid and an edit pane. It reacts to portal, role,
' type and filter selections, sorts and pages the user grid, and loads one user's record into the
' edit form. Most handlers only change control state, such as visibility, the sort text, the page
' index or tUSERs server state, and then call SetReturn with a section value and a TabTypes value.
' IndexUserList rebuilds the grid from a DataSet chosen by EnumRoles, sorted by curSort.Text and
' sized by the ps dropdown. EnumGrid_ItemDataBound formats each row and stores IDUsers in the row
' link, which UserOpen_Click later reads to preview and load that user.
Imports beldaVan.Support
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace beldaVan.EditMods
Partial Public Class EditUsers
    Inherits PortalModuleControl

    ''' <summary>
    ''' Resolves the selected UserList entry in two reads. GetSingleUserRoles returns the link row
    ''' whose UsersID names the real user, and GetSingleUsers then returns that user's record, which
    ''' fills every edit field. A missing link row reports "Error locating actual User." A missing
    ''' user row reports "Error reading the User." and hides both edit panes.
    ''' </summary>
    Private Sub UserViewBtn_Click(ByVal sender As System.Object,
                                  ByVal e As System.Web.UI.ImageClickEventArgs) _
                                  Handles UserViewBtn.Click
        ' One reader variable serves both queries, so the first reader has to be closed before the
        ' variable is reassigned.
        Dim objSQL As SqlClient.SqlDataReader

        If Not UserList.SelectedItem Is Nothing Then 'We have a User selected
            objSQL = objHub.User.GetSingleUserRoles(CInt(UserList.SelectedValue))
            Try
            ' Read both tests that a row exists and positions the reader on it, so the Item calls
            ' below read the first returned row.
            If Not objSQL Is Nothing AndAlso objSQL.Read() Then
                Dim linkUserID As Integer = CInt(objSQL.Item("UsersID"))
                ' Closed here because the next line replaces the reference, and the Finally block
                ' can only close whichever reader objSQL holds at the end.
                objSQL.Close()
                objSQL = objHub.User.GetSingleUsers(linkUserID)
                If Not objSQL Is Nothing AndAlso objSQL.Read() Then
                    ' The preview is set from the user's own IDUsers before the form fields are
                    ' filled.
                    SetUserPreview(CInt(objSQL.Item("IDUsers")))

                    curUserID.Text = objSQL.Item("IDUsers")
                    uFullName.Text = objSQL.Item("FullName")
                    uFirstName.Text = objSQL.Item("FirstName")
                    uScreenName.Text = objSQL.Item("ScreenName")
                    uUsername.Text = objSQL.Item("Username")
                    uLocation.Text = objSQL.Item("Location")
                    uOccupation.Text = objSQL.Item("Occupation")
                    uInterests.Text = objSQL.Item("Interests")
                    uBiography.Text = objSQL.Item("Biography")
                    uSignature.Text = objSQL.Item("Signature")

                    ' The password box gets prompt text instead of any stored value, and the Set
                    ' and Test buttons are enabled so an administrator can enter a new password
                    ' and apply or check it.
                    uPassword.Text = "<Enter Password - then press Set>"
                    uSetPassword.Enabled = True
                    uTestPassword.Enabled = True

                    uEmail.Text = objSQL.Item("Email")
                    uFakeEmail.Text = objSQL.Item("FakeEmail")

                    uURL.Text = objSQL.Item("URL")
                    uMSNIM.Text = objSQL.Item("MSNIM")
                    uICQ.Text = objSQL.Item("ICQ")
                    uAIM.Text = objSQL.Item("AIM")
                    uYahoo.Text = objSQL.Item("YahooIM")

                    uJoinDate.Text = objSQL.Item("JoinDate")
                    ' A tracking date equal to JoinDate counts as never recorded and shows "N/A".
                    ' For example, if LastLoginDate holds exactly the JoinDate timestamp, the
                    ' label reads "N/A" instead of that timestamp. The same rule applies to the
                    ' first-page, last-page and attempt dates below.
                    If objSQL.Item("JoinDate") = objSQL.Item("LastLoginDate") Then
                        uLastLoginDate.Text = "N/A"
                    Else
                        uLastLoginDate.Text = objSQL.Item("LastLoginDate")
                    End If
                    If objSQL.Item("JoinDate") = objSQL.Item("FirstPageDate") Then
                        uFirstPageDate.Text = "N/A"
                    Else
                        uFirstPageDate.Text = objSQL.Item("FirstPageDate")
                    End If
                    If objSQL.Item("JoinDate") = objSQL.Item("LastPageDate") Then
                        uLastPageDate.Text = "N/A"
                    Else
                        uLastPageDate.Text = objSQL.Item("LastPageDate")
                    End If
                    uLoginAttempt.Text = objSQL.Item("LoginAttempt")
                    If objSQL.Item("JoinDate") = objSQL.Item("AttemptDate") Then
                        uAttemptDate.Text = "N/A"
                    Else
                        uAttemptDate.Text = objSQL.Item("AttemptDate")
                    End If
                    ' Only the join date stays editable; the four activity dates are display-only.
                    uJoinDate.ReadOnly = False
                    uLastLoginDate.ReadOnly = True
                    uFirstPageDate.ReadOnly = True
                    uLastPageDate.ReadOnly = True
                    uAttemptDate.ReadOnly = True

                    uIsAnonymous.Checked = CBool(objSQL.Item("IsAnonymous"))
                    uPhotoURL.Text = objSQL.Item("PhotoURL")
                    uStyle.Text = objSQL.Item("Style")
                    uDateFormat.Text = objSQL.Item("DateFormat")
                    ' Each dropdown helper receives its target control and the stored integer
                    ' value for that setting.
                    Core.Support.DropDowns.TrueFalseDropdown(uStateModule, CInt(objSQL.Item("StateModule")))
                    Core.Support.DropDowns.MessageFormatDropdown(uMessageFormat, CInt(objSQL.Item("MessageFormat")))
                    Core.Support.DropDowns.ContactMethodDropdown(uPreferredContact, CInt(objSQL.Item("PreferredContact")), "Internal Mail", False)
                    Core.Support.DropDowns.ContactMethodDropdown(uSystemContact, CInt(objSQL.Item("SystemContact")), "Internal Mail", False)
                    uRememberMe.Checked = CBool(objSQL.Item("RememberMe"))
                    Core.Support.DropDowns.ViewModulesDropdown(uViewModules, CInt(objSQL.Item("ViewModules")))
                    Core.Support.DropDowns.TimeFormatDropdown(uTimeZone, CInt(objSQL.Item("TimeZone")))
                    Core.Support.DropDowns.UserApprovedDropdown(uApproved, CInt(objSQL.Item("Approved")))
                    uProfileApproved.Checked = CBool(objSQL.Item("ProfileApproved"))
                    ' The portal dropdown gets the stored PortalID together with "No Portals",
                    ' False and -1.
                    objControlUtils.PortalDropdown(uPortal, CInt(objSQL.Item("PortalID")), "No Portals", False, -1)
                    Core.Support.DropDowns.UserMatchDropdown(uPossibleMatch, CInt(objSQL.Item("PossibleMatch")))
                    upxcGUID.Text = objSQL.Item("pxcGUID")

                    ' On success the edit pane and tab list appear while the link and item tables
                    ' are hidden.
                    EditUserPane.Visible = True
                    tabList.Visible = True

                    tblLink.Visible = False
                    tblItem.Visible = False

                    theMessage.MessageType = TypMessages.Edit
                    theMessage.TextMessage = "User edit-mode enabled."
                    theMessage2.MessageType = TypMessages.Edit
                    theMessage2.TextMessage = "User edit-mode enabled."
                    ' A successful load returns the User section with TabTypes.Manage. Every
                    ' failure path in this handler returns TabTypes.Cancel instead.
                    SetReturn(portalModule.SectionTypes.Section("User", True).Value, TabTypes.Manage)

                Else
                    theMessage.MessageType = TypMessages.Warn
                    theMessage.TextMessage = "Error reading the User."
                    theMessage2.MessageType = TypMessages.Warn
                    theMessage2.TextMessage = "Error reading the User."
                    EditRolePane.Visible = False
                    EditUserPane.Visible = False
                    SetReturn(portalModule.SectionTypes.Section("User", True).Value, TabTypes.Cancel)
                End If
            Else
                theMessage.MessageType = TypMessages.Warn
                theMessage.TextMessage = "Error locating actual User."
                theMessage2.MessageType = TypMessages.Warn
                theMessage2.TextMessage = "Error locating actual User."
                SetReturn(portalModule.SectionTypes.Section("User", True).Value, TabTypes.Cancel)
            End If
            Finally
                ' Closes whichever reader is still referenced. If a query returned Nothing the
                ' check skips the close, and if Read found no row the open reader is still closed
                ' here.
                If Not objSQL Is Nothing Then objSQL.Close()
            End Try
            ' Both message panels become visible after any lookup, whether it succeeded or failed,
            ' but not when no user was selected.
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Else 'No item is selected so do nothing
            theMessage.MessageType = TypMessages.Info
            theMessage.TextMessage = "Please select a User link to view actual User."
            theMessage2.MessageType = TypMessages.Info
            theMessage2.TextMessage = "Please select a User link to view actual User."
            SetReturn(portalModule.SectionTypes.Section("User", True).Value, TabTypes.Cancel)
        End If
    End Sub

    ''' <summary>
    ''' A new portal invalidates the current role, user and link views, so every pane and the tab
    ''' list are hidden and section 0 is returned.
    ''' </summary>
    Private Sub PortalList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
        EditRolePane.Visible = False
        EditUserPane.Visible = False
        tblLink.Visible = False
        tabList.Visible = False
        SetReturn(0, TabTypes.Cancel)
    End Sub

    ''' <summary>
    ''' Rebuilds the tUSERs server state from scratch. ClearAllServerState runs first so that no key
    ''' from an earlier selection survives, and SaveServerState runs only after all four keys are
    ''' added. A non-numeric or missing filter is sent as "-1" and a non-numeric or missing type as
    ''' "0"; for example, choosing type "3" with no filter sends ItemType "3" and ItemFilter "-1".
    ''' </summary>
    Private Sub itemType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itemType.SelectedIndexChanged

        tUSERs.ServerDir = CType(Context.Items("System.Address"), String)
        tUSERs.ClearAllServerState()
        tUSERs.AddServerState("Connection", CType(Context.Items("connectionString"), String))
        ' With no portal selected, the portal id falls back to Context.Items("Common.PortalID").
        If PortalList.SelectedItem Is Nothing Then
            tUSERs.AddServerState("PortalID", CType(Context.Items("Common.PortalID"), String))
        Else
            tUSERs.AddServerState("PortalID", CType(CInt(PortalList.SelectedValue), String))
        End If

        If Not itemFilter.SelectedValue Is Nothing AndAlso IsNumeric(itemFilter.SelectedValue) Then
            tUSERs.AddServerState("ItemFilter", itemFilter.SelectedValue)
        Else
            tUSERs.AddServerState("ItemFilter", CType(-1, String))
        End If
        If Not itemType.SelectedValue Is Nothing AndAlso IsNumeric(itemType.SelectedValue) Then
            tUSERs.AddServerState("ItemType", itemType.SelectedValue)
        Else
            tUSERs.AddServerState("ItemType", CType(0, String))
        End If
        tUSERs.SaveServerState()

        ' ServerMethod and ServerType name the server-side method that tUSERs is pointed at, here
        ' DbComboMethod.
        tUSERs.ServerMethod = "DbComboMethod"
        tUSERs.ServerType = "beldaVan.EditUsers.DbComboMethod"

        SetReturn(portalModule.SectionTypes.Section("User", True).Value, TabTypes.Cancel)
    End Sub

    ''' <summary>
    ''' Builds the same state as the item type handler, reading both itemType and itemFilter, so a
    ''' change to either control sends the current values of both. The two handlers must be kept
    ''' identical.
    ''' </summary>
    Private Sub itemFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itemFilter.SelectedIndexChanged

        tUSERs.ServerDir = CType(Context.Items("System.Address"), String)
        tUSERs.ClearAllServerState()
        tUSERs.AddServerState("Connection", CType(Context.Items("connectionString"), String))
        If PortalList.SelectedItem Is Nothing Then
            tUSERs.AddServerState("PortalID", CType(Context.Items("Common.PortalID"), String))
        Else
            tUSERs.AddServerState("PortalID", CType(CInt(PortalList.SelectedValue), String))
        End If
        If Not itemFilter.SelectedValue Is Nothing AndAlso IsNumeric(itemFilter.SelectedValue) Then
            tUSERs.AddServerState("ItemFilter", itemFilter.SelectedValue)
        Else
            tUSERs.AddServerState("ItemFilter", CType(-1, String))
        End If
        If Not itemType.SelectedValue Is Nothing AndAlso IsNumeric(itemType.SelectedValue) Then
            tUSERs.AddServerState("ItemType", itemType.SelectedValue)
        Else
            tUSERs.AddServerState("ItemType", CType(0, String))
        End If
        tUSERs.SaveServerState()

        tUSERs.ServerMethod = "DbComboMethod"
        tUSERs.ServerType = "beldaVan.EditUsers.DbComboMethod"

        SetReturn(portalModule.SectionTypes.Section("User", True).Value, TabTypes.Cancel)
    End Sub

    ''' <summary>
    ''' Passes the selected role's id to FlipRolesRelease and reports success. When no role is
    ''' selected only an info message is set, and the message panels are not made visible.
    ''' </summary>
    Private Sub RoleReleaseBtn_Click(ByVal sender As System.Object,
                                     ByVal e As System.Web.UI.ImageClickEventArgs) _
                                     Handles RoleReleaseBtn.Click
        If Not RoleList.SelectedItem Is Nothing Then 'We have a role selected
            objHub.User.FlipRolesRelease(CInt(RoleList.SelectedValue))
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "The role was updated"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "The role was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Else 'No item is selected so do nothing
            theMessage.MessageType = TypMessages.Info
            theMessage.TextMessage = "Please select a role to enable/disable"
            theMessage2.MessageType = TypMessages.Info
            theMessage2.TextMessage = "Please select a role to enable/disable"
        End If
        ' Whether or not a role was selected, every pane and the tab list are hidden and section 0
        ' is returned.
        EditRolePane.Visible = False
        EditUserPane.Visible = False
        tblLink.Visible = False
        tabList.Visible = False
        SetReturn(0, TabTypes.Cancel)
    End Sub

    ''' <summary>
    ''' Only records the sort expression. IndexUserList applies curSort.Text as the DataView sort
    ''' the next time it builds the grid.
    ''' </summary>
    Public Sub Sort_Grid(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs)
        curSort.Text = e.SortExpression
        SetReturn(0, TabTypes.Cancel)
    End Sub

    ''' <summary>
    ''' CommandArgument holds the IDUsers value set during row binding. A non-numeric argument skips
    ''' the preview and load, but the Manage tab is still returned.
    ''' </summary>
    Public Sub UserOpen_Click(ByVal sender As Object, ByVal e As EventArgs)
        If IsNumeric(CType(sender, LinkButton).CommandArgument) Then
            SetUserPreview(CInt(CType(sender, LinkButton).CommandArgument))
            LoadUser(CInt(CType(sender, LinkButton).CommandArgument))
        End If

        SetReturn(portalModule.SectionTypes.Section("User", True).Value, TabTypes.Manage)
    End Sub

    ''' <summary>
    ''' Formats only data rows (Item and AlternatingItem); header, footer and pager rows fall
    ''' through the Select untouched.
    ''' </summary>
    Public Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs)
        Dim rowLink As Web.UI.WebControls.LinkButton
        Dim eEmail As HyperLink
        Dim joinDate As Label
        Dim lastLoginDate As Label
        Dim reapproved As Label
        Dim profileApproved As Label
        Dim viewMods As Label
        Select Case e.Item.ItemType
            Case ListItemType.AlternatingItem, ListItemType.Item
                rowLink = CType(e.Item.FindControl("eFullname"), LinkButton)
                Dim rowScreenName As HyperLink = CType(e.Item.FindControl("eScreenName"), HyperLink)
                eEmail = CType(e.Item.FindControl("eEmail"), HyperLink)
                joinDate = CType(e.Item.FindControl("eJoinDate"), Label)
                lastLoginDate = CType(e.Item.FindControl("eLastLogin"), Label)
                reapproved = CType(e.Item.FindControl("eApproved"), Label)
                profileApproved = CType(e.Item.FindControl("eProfile"), Label)
                viewMods = CType(e.Item.FindControl("eViewMods"), Label)

                ' The hover class is undone on mouse-out by restoring the CSS class that matches
                ' the row type, so alternating row styling survives the highlight.
                e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
                If e.Item.ItemType = ListItemType.Item Then
                    e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString() & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString() & "'")
                End If

                rowLink.Text = CType(DataBinder.Eval(e.Item.DataItem, "FullName"), String)
                rowLink.CommandArgument = CType(DataBinder.Eval(e.Item.DataItem, "IDUsers"), String)
                rowScreenName.Text = CType(DataBinder.Eval(e.Item.DataItem, "ScreenName"), String)
                ' Without a configured User.Profile page, the screen name links to the
                ' configuration editor with a tooltip that explains why. Otherwise it links to the
                ' page built from User.Profile.
                If Context.Items("User.Profile") Is Nothing Then
                    rowScreenName.ToolTip = "User.Profile Not Set"
                    rowScreenName.NavigateUrl = Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditConfig"
                Else
                    rowScreenName.NavigateUrl = objPageUtils.BuildLink(Context.Items("User.Profile"), "", False, False)
                End If
                eEmail.Text = CType(DataBinder.Eval(e.Item.DataItem, "Email"), String)
                eEmail.NavigateUrl = "mailto:" & DataBinder.Eval(e.Item.DataItem, "Email")

                joinDate.Text = CType(DataBinder.Eval(e.Item.DataItem, "JoinDate"), Date).ToShortDateString()
                joinDate.ToolTip = CType(DataBinder.Eval(e.Item.DataItem, "JoinDate"), String)
                ' A last-login date on the same calendar day as 1/1/1970 means the user never
                ' logged in. For example, a value of 1/1/1970 at 10:00 gives a DateDiff of 0 days
                ' and shows "Never Logged In", while any other day shows the short date with the
                ' full value as its tooltip.
                If DateDiff(DateInterval.Day, CType(DataBinder.Eval(e.Item.DataItem, "LastLoginDate"), Date), CType("1/1/1970", Date)) = 0 Then
                    lastLoginDate.Text = "Never Logged In"
                Else
                    lastLoginDate.Text = CType(DataBinder.Eval(e.Item.DataItem, "LastLoginDate"), Date).ToShortDateString()
                    lastLoginDate.ToolTip = CType(DataBinder.Eval(e.Item.DataItem, "LastLoginDate"), String)
                End If
                reapproved.Text = CType(DataBinder.Eval(e.Item.DataItem, "Approved"), String)

                profileApproved.Text = CType(DataBinder.Eval(e.Item.DataItem, "ProfileApproved"), String)

                ' ViewModules values 0, 1 and 2 map to increasing rights. Any other value, such as
                ' -1 or 3, is shown as "No Access".
                Select Case CType(DataBinder.Eval(e.Item.DataItem, "ViewModules"), Integer)
                    Case 0
                        viewMods.Text = "View Only"
                    Case 1
                        viewMods.Text = "Edit Only"
                    Case 2
                        viewMods.Text = "Edit & Delete"
                    Case Else
                        viewMods.Text = "No Access"
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' A role change rebuilds the grid straight away instead of waiting for another event.
    ''' </summary>
    Private Sub EnumRoles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnumRoles.SelectedIndexChanged
        IndexUserList()
    End Sub

    ''' <summary>
    ''' A selected role of -1 lists every user of the selected portal. Any other value lists the
    ''' members of that role. The first table of the result is wrapped in a DataView so that
    ''' curSort.Text can order it.
    ''' </summary>
    Private Sub IndexUserList()
        Dim dvI As DataView
        Dim dsI As DataSet

        If CInt(EnumRoles.SelectedValue) = -1 Then
            dsI = objHub.User.GetUsersDS(CInt(PortalList.SelectedValue), -1)
        Else
            dsI = objHub.User.GetUserRolesDS(CInt(EnumRoles.SelectedValue), False, True)
        End If
        dvI = New DataView(dsI.Tables(0))
        dvI.Sort = curSort.Text
        ' The per-page dropdown is rebuilt with its current value, read through ReturnInt with a
        ' fallback argument of 0.
        Core.Support.DropDowns.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")
        ' Only binding and visibility are inside the Try; failures while fetching the DataSet or
        ' applying the sort are not caught here.
        Try
            If dvI.Count > 0 Then
                EnumGrid.DataSource = dvI
                If dvI.Count = 1 Then
                    RecordCount.Text = CStr(dvI.Count) & " user found"
                Else
                    RecordCount.Text = CStr(dvI.Count) & " users found"
                End If
                ' The first load always shows 10 rows on page 0. A postback uses ps × 10 rows, so
                ' a ps value of 3 gives 30 rows, and an unreadable value falls back to 1, giving
                ' 10.
                If Not Page.IsPostBack Then
                    EnumGrid.PageSize = 10
                    EnumGrid.CurrentPageIndex = 0
                Else
                    EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
                End If
                EnumGrid.DataBind()
                ' First/Prev are hidden on page 0 and Next/Last on the final page, so a
                ' single-page result hides all four. For example, 25 rows at 10 per page give a
                ' PageCount of 3, and at index 2 only First and Prev show.
                If EnumGrid.CurrentPageIndex <> 0 Then
                    Firstbutton.Visible = True
                    Prevbutton.Visible = True
                Else
                    Firstbutton.Visible = False
                    Prevbutton.Visible = False
                End If
                If EnumGrid.CurrentPageIndex <> (EnumGrid.PageCount - 1) Then
                    Nextbutton.Visible = True
                    Lastbutton.Visible = True
                Else
                    Nextbutton.Visible = False
                    Lastbutton.Visible = False
                End If
                ' Page numbers are shown 1-based, so index 0 of 3 reads "Page 1 of 3 - ".
                lblPageCount.Text = "Page " & CStr(EnumGrid.CurrentPageIndex + 1) & " of " & CStr(EnumGrid.PageCount) & " - "
                PageOptions.Visible = True
                ps.Visible = True
                updatebutton.Visible = True
                EnumGrid.Visible = True
                RecordCount.Visible = True
                lblPageCount.Visible = True
                noUsers.Visible = False
            Else
                RecordCount.Visible = False
                PageOptions.Visible = True
                lblPageCount.Visible = False
                EnumGrid.Visible = False
                noUsers.Visible = True
            End If
        Catch excError As Exception
            ' Any binding error is shown as text in the noUsers label in place of the grid.
            noUsers.Text = "Error: " & excError.Message
            Err.Clear()
            EnumGrid.Visible = False
            noUsers.Visible = True
            PageOptions.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' CommandArgument is read late-bound from sender. "next" and "prev" move one page but stay
    ''' within 0 to PageCount - 1, "last" jumps to the final index, and any other argument returns
    ''' to page 0. The grid is not rebound here.
    ''' </summary>
    Public Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
        Dim arg As String = sender.CommandArgument
        Select Case arg
            Case "next"
                If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then
                    EnumGrid.CurrentPageIndex += 1
                End If
            Case "prev"
                If EnumGrid.CurrentPageIndex > 0 Then
                    EnumGrid.CurrentPageIndex -= 1
                End If
            Case "last"
                EnumGrid.CurrentPageIndex = EnumGrid.PageCount - 1
            Case Else
                EnumGrid.CurrentPageIndex = 0
        End Select
        SetReturn(0, TabTypes.Cancel)
    End Sub

    ''' <summary>
    ''' Going back to page 0 keeps CurrentPageIndex valid whatever PageCount the next bind produces.
    ''' </summary>
    Public Sub Repage(ByVal sender As Object, ByVal e As EventArgs)
        EnumGrid.CurrentPageIndex = 0
        SetReturn(0, TabTypes.Cancel)
    End Sub

End Class
End Namespace
