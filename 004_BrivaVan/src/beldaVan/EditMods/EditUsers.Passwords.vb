' Handles three button clicks on a user-editing page: setting a user's password, testing a typed
' password against the stored one, and entering a link mode that marks which roles a user holds.
' Each handler first checks that a user ID text box holds a numeric value, then calls the user
' service on objHub. Results are reported by writing the same message type and text to both
' theMessage and theMessage2, so the two message areas always agree. The password handlers read
' curUserID, while the link handler reads tUserID.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace beldaVan.EditMods
Partial Public Class EditUsers
    Inherits PortalModuleControl

#Region " Web Form Designer Generated Code "

#End Region


    ''' <summary>
    ''' Passwords shorter than 3 characters are rejected before UpdateUserPWD is called. For
    ''' example, "ab" has length 2 and only produces the warning.
    ''' </summary>
    Private Sub uSetPassword_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNumeric(curUserID.Text) Then
            If uPassword.Text.Length < 3 Then
                '' passiwrd is too short
                theMessage.MessageType = beldaVan.TypMessages.Warning
                theMessage.TextMessage = "The password must be at least 3 characters"
                theMessage2.MessageType = beldaVan.TypMessages.Warning
                theMessage2.TextMessage = "The password must be at least 3 characters"
                ' Puts the prompt text back in place of the rejected value.
                uPassword.Text = "<Enter Password - then press Set>"


            Else
                ' IsNumeric also accepts values such as "12.5", which CInt rounds to 12 using
                ' banker's rounding. A True result from UpdateUserPWD selects the Good messages,
                ' and any other result selects Bad.
                If objHub.User.UpdateUserPWD(CInt(curUserID.Text), uPassword.Text) Then
                    theMessage.MessageType = beldaVan.TypMessages.Good
                    theMessage.TextMessage = "The password was updated"
                    theMessage2.MessageType = beldaVan.TypMessages.Good
                    theMessage2.TextMessage = "The password was updated"
                Else
                    theMessage.MessageType = beldaVan.TypMessages.Bad
                    theMessage.TextMessage = "The password failed to update"
                    theMessage2.MessageType = beldaVan.TypMessages.Bad
                    theMessage2.TextMessage = "The password failed to update"
                End If

                ' Resets the box to the prompt after both success and failure, so the typed
                ' password is not left showing.
                uPassword.Text = "<Enter Password - then press Set>"
            End If
            ' The message panels are made visible only in the numeric-ID branch. The no-user
            ' branch below sets the message text but leaves the panels' visibility unchanged.
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True


        Else
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "Please select a user to set the password"
            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "Please select a user to set the password"

        End If
    End Sub

    ''' <summary>
    ''' Applies the same ID and length checks as setting a password, but calls ComparePWD instead
    ''' and maps its integer status to a message.
    ''' </summary>
    Private Sub uTestPassword_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim st As Integer
        Dim ua As Integer

        If IsNumeric(curUserID.Text) Then
            If uPassword.Text.Length < 3 Then
                '' passiwrd is too short
                theMessage.MessageType = beldaVan.TypMessages.Warning
                theMessage.TextMessage = "The password must be at least 3 characters"
                theMessage2.MessageType = beldaVan.TypMessages.Warning
                theMessage2.TextMessage = "The password must be at least 3 characters"
                uPassword.Text = "<Enter Password - then press Set>"
            Else
                st = objHub.User.ComparePWD(CInt(curUserID.Text), uPassword.Text)
                ' Status codes are: -2 for a system error, -1 for a user that was not found, and 0
                ' for a mismatch. Any other value, such as 1 or 7, is reported as a match.
                Select Case st
                    Case -2
                        ''System error
                        theMessage.MessageType = beldaVan.TypMessages.Bad
                        theMessage2.MessageType = beldaVan.TypMessages.Bad
                        theMessage.TextMessage = "System error"
                        theMessage2.TextMessage = "System error"
                    Case -1
                        theMessage.MessageType = beldaVan.TypMessages.Bad
                        theMessage2.MessageType = beldaVan.TypMessages.Bad
                        theMessage.TextMessage = "User not found"
                        theMessage2.TextMessage = "User not found"
                        ''' user selected does not exist
                    Case 0
                        theMessage.MessageType = beldaVan.TypMessages.Warning
                        theMessage2.MessageType = beldaVan.TypMessages.Warning
                        theMessage.TextMessage = "The password does not match"
                        theMessage2.TextMessage = "The password does not match"
                        '' user credentials dont math
                    Case Else
                        theMessage.MessageType = beldaVan.TypMessages.Good
                        theMessage2.MessageType = beldaVan.TypMessages.Good
                        theMessage.TextMessage = "The password matches"
                        theMessage2.TextMessage = "The password matches"
                End Select
                uPassword.Text = "<Enter Password - then press Set>"
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Else
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "Please select a user to set the password"
            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "Please select a user to set the password"

        End If
    End Sub


    ''' <summary>
    ''' Shows EditUserPane and tblItem, and hides tabList and tblLink. It then lists the roles for
    ''' the portal chosen in PortalList and marks the ones the selected user holds.
    ''' </summary>
    Private Sub UserLinkBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles UserLinkBtn.Click
        ''ensure user is selected
        If IsNumeric(tUserID.Text) Then
            ''ensure to switch pane on loaded page
            EditUserPane.Visible = True
            ''then hide the others
            tabList.Visible = False
            tblLink.Visible = False
            tblItem.Visible = True

            ''find the roles for the selected user
            Dim WebUserSR As System.Data.SqlClient.SqlDataReader
            ' PortalList.SelectedValue must convert to an integer, or CInt throws.
            objControlUtils.RolesDropdown(linkList, -1, CInt(PortalList.SelectedValue), "No Roles")


            WebUserSR = objHub.User.GetUserRolesSR(CInt(tUserID.Text), True, True)
            If Not WebUserSR Is Nothing Then
                If WebUserSR.HasRows Then

                    ' Clears any earlier selections, so that only the roles returned by the reader
                    ' end up selected.
                    linkList.ClearSelection()
                    Dim liCtrl As ListItem

                    While WebUserSR.Read
                        ' The IDRoles value is turned into a string so it can be matched against
                        ' item values. Roles that have no list item are skipped.
                        liCtrl = linkList.Items.FindByValue(CStr(WebUserSR("IDRoles")))
                        If Not liCtrl Is Nothing Then
                            liCtrl.Selected = True
                            ' For example, a role item "Editor" whose LinkRelease is 0 becomes
                            ' "Editor (OFF) ".
                            If WebUserSR("LinkRelease") = 1 Then
                                liCtrl.Text &= " ( ON ) "
                            Else
                                liCtrl.Text &= " (OFF) "
                            End If
                        End If
                    End While
                End If
                ' Close runs whenever a reader was returned, whether or not it had rows.
                WebUserSR.Close()
            End If

            theMessage.MessageType = beldaVan.TypMessages.HighLite
            theMessage.TextMessage = "Link-mode enabled"
            theMessage2.MessageType = beldaVan.TypMessages.HighLite
            theMessage2.TextMessage = "Link-mode enabled"

        Else
            ''hide everything, user did not select one
            EditUserPane.Visible = False
            tabList.Visible = False
            tblLink.Visible = False
            tblItem.Visible = False


            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "Select a user first"
            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "Select a user first"
        End If
            ' Unlike the password handlers, this handler shows both message panels on either
            ' branch.
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

    End Sub

End Class
End Namespace
