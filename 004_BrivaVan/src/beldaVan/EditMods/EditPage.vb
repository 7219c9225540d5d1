' Handles the events of a module that adds, edits and deletes navigation pages for a chosen
' portal. The curPageBarID text control carries the page being worked on between postbacks: "0" or
' empty means add-mode, and any other value is the id of an existing page. PageAddBtn_Click fills
' the form with defaults and PageEditBtn_Click loads an existing page through LoadPage.
' updatePage_Click checks the input, sends every field to objHub.Element.AddElements or
' UpdateElements, then clears the cached config and elements. Changing the portal, tab list or
' page type ends the edit session, and messages are always written the same way to both theMessage
' and theMessage2.
Imports System
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Security
Imports System.Web.Mail

Imports beldaVan
Imports beldaVan.Utilities
Imports beldaVan.Modules
Imports beldaVan.Support
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace beldaVan.EditMods

    Partial Public Class EditPage
        Inherits PortalModuleControl

        ''' <summary>
        ''' Serves both save buttons, and the sender's ID decides what follows a save: updatePage
        ''' closes the edit pane, while updateNavigate redirects to the saved page.
        ''' </summary>
        Private Sub updatePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updatePage.Click, updateNavigate.Click
            'Attempt to add/update the page in the navigation menu
            Try
                'Build roles
                Dim cItem As ListItem, sToken As String = ""
                ' Portal id stored with the page, taken from the page-type control for internal
                ' pages or from the section selector otherwise.
                Dim lPortal As Integer
                ' Selected role values are joined with a trailing semicolon each, so choosing
                ' "ALL" and a role with code 3 gives "ALL;3;", and choosing none gives an empty
                ' string.
                For Each cItem In pViewRoles.Items
                    If cItem.Selected = True Then sToken = sToken & cItem.Value & ";"
                Next

                ' A title is required; on an empty title the method returns before saving,
                ' clearing caches or calling SetReturn.
                If pTitle.Text.Length = 0 Then
                    theMessage.MessageType = TypMessages.ErrorMsg
                    theMessage.TextMessage = "You must enter a title"
                    theMessage2.MessageType = TypMessages.ErrorMsg
                    theMessage2.TextMessage = "You must enter a title"
                    Exit Sub
                End If
                ' An empty mobile title falls back to the main title.
                If pMobile.Text.Length = 0 Then pMobile.Text = pTitle.Text
                'Add expire meta tag
                If Not IsNumeric(pPageTop.Text) Then pPageTop.Text = "0"
                ' Together with the page-top check, non-numeric entries are overwritten with
                ' defaults (refresh -1, revisit and expire 0, page top 0), so the save call always
                ' receives numeric text and the form shows what was stored.
                If Not IsNumeric(pMetaRefresh.Text) Then pMetaRefresh.Text = "-1"
                If Not IsNumeric(pMetaRevisit.Text) Then pMetaRevisit.Text = "0"
                If Not IsNumeric(pMetaExpire.Text) Then pMetaExpire.Text = "0"

                ' Internal equal to 1 marks an internal page.
                If pPageType.Internal = 1 Then
                    'assume internal
                    lPortal = pPageType.PortalID
                Else
                    'based upon external link
                    lPortal = pSelectType.PortalID
                End If

                ' An id of "0" (set by PageAddBtn_Click) or "" means add-mode. AddElements returns
                ' the new id, which is stored back in curPageBarID so that the cache reset and the
                ' redirect below use the new page's id. Checkboxes go through Math.Abs(CInt(...))
                ' because CInt(True) is -1 in VB, so a checked box becomes 1 and an unchecked one
                ' 0.
                If curPageBarID.Text = "0" Or curPageBarID.Text = "" Then
                    'Page total nav bar item add
                    curPageBarID.Text = objHub.Element.AddElements(999, CInt(pTabs.SelectedValue), pTitle.Text, pMobile.Text, sToken, Math.Abs(CInt(pShowMobile.Checked)), pImageOff.Text, pImageOn.Text, PortalList.SelectedValue, _
                            pRelease.SelectedValue, pColLeft.Text, pColRight.Text, pColCenter.Text, pCSSLeft.Text, pCSSRight.Text, pCssCenter.Text, _
                            pCSSHeader.Text, pCSSFooter.Text, pPageType.URL, CInt(pTitleBar.SelectedValue), _
                            pSelectType.SectionType, pSelectType.SectionID, Math.Abs(CInt(pLogin.Checked)), Math.Abs(CInt(pReturnTo.Checked)), CInt(pStatus.SelectedValue), pTitle.Text, pDescription.Text, CInt(pTabList.SelectedValue), _
                            CInt(pStatusBar.SelectedValue), CInt(pMenuBar.SelectedValue), pSecure.Checked, _
                            pPageType.Internal, pPageType.TabID, pPageType.ElementsID, lPortal, "", _
                            pMetaDescription.Text, pMetaKeyword.Text, pMetaAbstract.Text, pMetaAuthor.Text, _
                            pMetaRevisit.Text, pMetaRobots.SelectedValue, pMetaCopyright.Text, pMetaExpire.Text, _
                            pIsStart.Checked, pMetaRefresh.Text, pMetaLocation.Text, pPageTop.Text, pPageOnLoad.Text, pPageOnRefresh.Text, CInt(pSkinsID.SelectedValue), CInt(pFacesID.SelectedValue), pPageTypeID.IDGlobalType, _
                            pColHeader.Text, pColFooter.Text, CInt(pColALeft.SelectedValue), CInt(pColARight.SelectedValue), CInt(pColACenter.SelectedValue), _
                            CInt(pColAHeader.SelectedValue), CInt(pColAFooter.SelectedValue), CInt(pColVLeft.SelectedValue), CInt(pColVCenter.SelectedValue), _
                            CInt(pColVRight.SelectedValue), CInt(pColVHeader.SelectedValue), CInt(pColVFooter.SelectedValue), CInt(pLockContent.SelectedValue), CInt(pAutoKeyword.SelectedValue), CInt(pPopupBar.SelectedValue))
                    ' Success is reported only after AddElements returns; any exception skips this
                    ' and goes to the outer handler.
                    theMessage.MessageType = TypMessages.SUCCESS : theMessage.TextMessage = "The page was added."
                    theMessage2.MessageType = TypMessages.SUCCESS : theMessage2.TextMessage = "The page was added."
                Else
                    'Page total nav bar item update
                    objHub.Element.UpdateElements(curPageBarID.Text, pOrder.Text, pTabs.SelectedValue, pTitle.Text, pMobile.Text, sToken, Math.Abs(CInt(pShowMobile.Checked)), pImageOff.Text, pImageOn.Text, PortalList.SelectedValue, pRelease.SelectedValue, _
                    pColLeft.Text, pColRight.Text, pColCenter.Text, pCSSLeft.Text, pCSSRight.Text, pCssCenter.Text, pCSSHeader.Text, pCSSFooter.Text, pPageType.URL, pTitleBar.SelectedValue, pSelectType.SectionType, pSelectType.SectionID, Math.Abs(CInt(pLogin.Checked)), _
                    Math.Abs(CInt(pReturnTo.Checked)), pStatus.SelectedValue, pTitle.Text, pDescription.Text, pTabList.SelectedValue, pStatusBar.SelectedValue, pMenuBar.SelectedValue, pSecure.Checked, pPageType.Internal, pPageType.TabID, pPageType.ElementsID, _
                    lPortal, "", pMetaDescription.Text, pMetaKeyword.Text, pMetaAbstract.Text, pMetaAuthor.Text, pMetaRevisit.Text, pMetaRobots.SelectedValue, pMetaCopyright.Text, pMetaExpire.Text, pIsStart.Checked, pMetaRefresh.Text, _
                    pMetaLocation.Text, pPageTop.Text, pPageOnLoad.Text, pPageOnRefresh.Text, pSkinsID.SelectedValue, pFacesID.SelectedValue, pPageTypeID.IDGlobalType, pColHeader.Text, pColFooter.Text, pColALeft.SelectedValue, _
                    pColARight.SelectedValue, pColACenter.SelectedValue, pColAHeader.SelectedValue, pColAFooter.SelectedValue, pColVLeft.SelectedValue, _
                    pColVCenter.SelectedValue, pColVRight.SelectedValue, pColVHeader.SelectedValue, pColVFooter.SelectedValue, pLockContent.SelectedValue, pAutoKeyword.SelectedValue, _
                    pPopupBar.SelectedValue)
                    theMessage.MessageType = TypMessages.SUCCESS : theMessage.TextMessage = "The page was updated."
                    theMessage2.MessageType = TypMessages.SUCCESS : theMessage2.TextMessage = "The page was updated."
                End If
                'Reset cache
                objPageUtils.RemoveCache("Config:" & curPageBarID.Text)
                ' The page's own "Config:" entry is removed first, and "Config:0" is also removed
                ' when the page is marked as the start page, so the home configuration is rebuilt
                ' with the new values.
                If pIsStart.Checked = True Then objPageUtils.RemoveCache("Config:0") 'Clear home page config if must use
                portalModule.Utilities.ClearCache("Elements", True) 'Clear all the cached elements
                'Reload updated page
                SystemMSG1.Visible = True : SystemMSG2.Visible = True
                ' Both handled controls are Buttons, so the cast succeeds for either sender.
                If CType(sender, Button).ID = "updatePage" Then
                    EditPagePane.Visible = False : curPageBarID.Text = ""
                ElseIf CType(sender, Button).ID = "updateNavigate" Then
                    ' Response.Redirect with endResponse True ends the request by raising
                    ' ThreadAbortException, so that exception is filtered out here and only other
                    ' errors are published; Err.Clear resets the VB error object afterwards.
                    Try
                        Response.Redirect(objPageUtils.BuildLink("", portalModule.SectionTypes.Section("Element").Code & "=" & curPageBarID.Text, False, False, False, False), True)
                    Catch xErr As Exception
                        If Not TypeOf xErr Is System.Threading.ThreadAbortException Then
                            ExceptionManager.Publish(xErr, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
                        End If
                        Err.Clear()
                    End Try
                Else
                    ' Reached only when the sender's ID matches neither button; it switches the
                    ' tab control to tab index 5.
                    tabPage.SelectedTabIndex = 5
                End If
                ' On the updateNavigate path the redirect normally ends the request before this
                ' call.
                SetReturn()
            Catch ex As Exception
                ' The same ThreadAbortException filter as the inner handler, so that a redirect is
                ' not logged as an error.
                If Not TypeOf ex Is System.Threading.ThreadAbortException Then
                    ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
                End If
            End Try
        End Sub

        ''' <summary>
        ''' A selection in PageList takes priority; otherwise a numeric curPageBarID from an earlier
        ''' postback is reloaded, and only when neither exists is an error shown.
        ''' </summary>
        Private Sub PageEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PageEditBtn.Click
            'Attempt to edit the selected page
            Try
                If Not PageList.SelectedItem Is Nothing Then
                    curPageBarID.Text = PageList.SelectedValue
                    theMessage.MessageType = TypMessages.SUCCESS
                    theMessage.TextMessage = "Edit-mode enabled for page."
                    theMessage2.MessageType = TypMessages.SUCCESS
                    theMessage2.TextMessage = "Edit-mode enabled for page."
                    'Load page
                    LoadPage(PageList.SelectedValue)
                ElseIf IsNumeric(curPageBarID.Text) Then
                    ' This fallback reloads the page without changing the message text, although
                    ' the message panels are still shown below.
                    LoadPage(curPageBarID.Text)
                Else
                    theMessage.MessageType = TypMessages.ErrorMsg
                    theMessage.TextMessage = "Please select a page to edit."
                    theMessage2.MessageType = TypMessages.ErrorMsg
                    theMessage2.TextMessage = "Please select a page to edit."
                End If
                ' The panels are made visible on every branch, so the last message set is
                ' displayed.
                SystemMSG1.Visible = True : SystemMSG2.Visible = True
                SetReturn()
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        ''' <summary>
        ''' Sets curPageBarID to "0" so that the next save in updatePage_Click takes the AddElements
        ''' branch, then resets every form field to its add-mode default.
        ''' </summary>
        Private Sub PageAddBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PageAddBtn.Click
            'Attempt to add a page to the navigation menu
            Try
                theMessage.MessageType = TypMessages.INFO
                theMessage.TextMessage = "Add-mode enabled for the page."
                theMessage2.MessageType = TypMessages.INFO
                theMessage2.TextMessage = "Add-mode enabled for the page."
                curPageBarID.Text = "0"
                'Add-mode, must reset controls, and ensure all is okay.
                Dim objRole As SqlClient.SqlDataReader = objHub.User.GetRolesSR(PortalList.SelectedValue), cItem As ListItem
                pViewRoles.Items.Clear()
                Dim aItem As New ListItem
                aItem.Text = "All Users" : aItem.Value = "ALL" : aItem.Selected = True
                pViewRoles.Items.Add(aItem)
                Do While objRole.Read = True
                    cItem = New ListItem
                    cItem.Text = objRole("RoleName") : cItem.Value = objRole("RoleCode").ToString
                    pViewRoles.Items.Add(cItem)
                Loop
                ' The reader is closed after the loop so that its connection is released before
                ' the dropdowns below load their own data.
                If objRole IsNot Nothing Then objRole.Close()
                pPageTypeID.SetType(-1, "Element", CInt(PortalList.SelectedValue), "Select a page type", False, False)
                pTitle.Text = ""
                pMobile.Text = ""
                objControlUtils.TitleDropdown(pTitleBar, -1, PortalList.SelectedValue, "No TitleBars", "Not Applicable")
                objControlUtils.MenuBarDropdown(pMenuBar, -1, PortalList.SelectedValue, "No Menus", "Disable Menu")
                objControlUtils.StatusBarDropdown(pStatusBar, -1, PortalList.SelectedValue, "No Status Bars", "Disable Status Bar")
                objControlUtils.PopupBarDropdown(pPopupBar, -1, PortalList.SelectedValue, "No Popup Bars", "Disable Popup Bar")
                objControlUtils.TabListDropdown(pTabList, -1, PortalList.SelectedValue, "No Tab Lists", "Disable Tabs")
                ' The panel list is built from TabList's current selection, not -1 as the other
                ' dropdowns use, so the panels offered follow the tab list chosen on the page.
                objControlUtils.TabDropdown(pTabs, CInt(TabList.SelectedValue), PortalList.SelectedValue, "No Panels", "All Panels", True)
                objControlUtils.FaceDropdown(pFacesID, -1, PortalList.SelectedValue, "No Faces", "Defaults to Portal")
                objControlUtils.SkinDropdown(pSkinsID, -1, PortalList.SelectedValue, "No Skins", "Defaults to Portal")
                pPageOnLoad.Text = ""
                pPageOnRefresh.Text = ""
                pPageTop.Text = "-1"
                pMetaRefresh.Text = "-1"
                pMetaLocation.Text = ""
                pMetaAbstract.Text = ""
                pMetaAuthor.Text = ""
                pMetaKeyword.Text = ""
                pMetaDescription.Text = ""
                pMetaCopyright.Text = ""
                pMetaRevisit.Text = 0
                pMetaExpire.Text = 0
                Core.Support.DropDowns.RobotsDropdown(pMetaRobots, -1, "Select a robot strategy")
                pIsStart.Checked = False
                ' Default column widths: 250 on the left, 150 on the right, "*" for the center,
                ' and 100% for header and footer.
                pColLeft.Text = "250"
                pColCenter.Text = "*"
                pColRight.Text = "150"
                pColHeader.Text = "100%"
                pColFooter.Text = "100%"
                Core.Support.DropDowns.AlignDropdown(pColALeft, 0, "")
                Core.Support.DropDowns.AlignDropdown(pColACenter, 0, "")
                Core.Support.DropDowns.AlignDropdown(pColARight, 0, "")
                Core.Support.DropDowns.AlignDropdown(pColAHeader, 0, "")
                Core.Support.DropDowns.AlignDropdown(pColAFooter, 0, "")
                Core.Support.DropDowns.VAlignDropdown(pColVLeft, 0, "")
                Core.Support.DropDowns.VAlignDropdown(pColVCenter, 0, "")
                Core.Support.DropDowns.VAlignDropdown(pColVRight, 0, "")
                Core.Support.DropDowns.VAlignDropdown(pColVHeader, 0, "")
                Core.Support.DropDowns.VAlignDropdown(pColVFooter, 0, "")
                Core.Support.DropDowns.TrueFalseDropdown(pLockContent, 0)
                Core.Support.DropDowns.TrueFalseDropdown(pAutoKeyword, 0)
                pCSSHeader.Text = ""
                pCSSLeft.Text = ""
                pCSSCenter.Text = ""
                pCSSRight.Text = ""
                pCSSFooter.Text = ""
                ' The page-type control is reset to an internal page on the selected portal, and
                ' SetState is called after all of its properties are assigned.
                pPageType.URL = "" : pPageType.TabID = 0 : pPageType.PortalID = PortalList.SelectedValue : pPageType.Internal = 1 : pPageType.ElementsID = 0 : pPageType.SetState()
                pSelectType.ResetSelector()
                pSelectType.UnKnownTitle = "Actual Page"
                ' The selector reads its connection string from Context.Items, and ReturnInt falls
                ' back to -1 when "Common.PortalID" is not a usable integer.
                pSelectType.Connection = Context.Items("connectionString")
                pSelectType.PortalID = PortalList.SelectedValue
                pSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
                pSelectType.SectionID = 0 : pSelectType.SectionType = 0
                pDescription.Text = ""
                ' New pages default to not requiring login, not secure, and ReturnTo checked.
                pLogin.Checked = False : pSecure.Checked = False : pReturnTo.Checked = True
                pShowMobile.Checked = False
                Core.Support.DropDowns.ReviewStatusDropdown(pStatus, 0, "")
                pImageOff.Text = "" : pImageOn.Text = ""
                ' pOrder is sent only by UpdateElements; AddElements always receives 999 as a
                ' literal.
                pOrder.Text = "999"
                'Stage 5 items
                Core.Support.DropDowns.ReleaseDropdown(pRelease, 0, False, "Internal Only", "")
                'We're done
                tabPage.SelectedTab = 0 : tabPage.Tabs(5).Visible = False
                ' The form starts on the first tab with tab 5 hidden before the pane is shown, so
                ' tab 5 is unavailable in add-mode.
                EditPagePane.Visible = True
                SetReturn()
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        ''' <summary>
        ''' Changing the tab list ends any edit or add session: the pane is hidden and curPageBarID
        ''' is emptied, so a later save could not target the old page.
        ''' </summary>
        Private Sub TabList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabList.SelectedIndexChanged
            'Do not view to selected page
            EditPagePane.Visible = False : curPageBarID.Text = ""
            'Reload page of this section
            SetReturn()
        End Sub

        ''' <summary>
        ''' Besides ending the session, the tab list is reset to its "-1" item when one exists,
        ''' because the previous tab list selection was made for the old portal.
        ''' </summary>
        Private Sub PortalList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
            'Do not view to selected page
            Try
                EditPagePane.Visible = False : curPageBarID.Text = ""
                Dim nItem As ListItem = TabList.Items.FindByValue("-1")
                If Not nItem Is Nothing Then nItem.Selected = True
                'Reload page of this section
                SetReturn()
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        ''' <summary>
        ''' Changing the page type ends the session in the same way as changing the tab list.
        ''' </summary>
        Private Sub PageTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageTypes.SelectedIndexChanged
            'Do not view to selected page
            EditPagePane.Visible = False : curPageBarID.Text = ""
            'Reload page of this section
            SetReturn()
        End Sub

        ''' <summary>
        ''' Deleting needs a selection in PageList; unlike editing, it never falls back to
        ''' curPageBarID.
        ''' </summary>
        Private Sub PageDeleteBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PageDeleteBtn.Click
            'Attempt to delete the selected page
            Try
                If Not PageList.SelectedItem Is Nothing Then
                    DeletePage(PageList.SelectedValue)
                Else
                    theMessage.MessageType = TypMessages.ErrorMsg
                    theMessage.TextMessage = "You must select a page to delete it."
                    theMessage2.MessageType = TypMessages.ErrorMsg
                    theMessage2.TextMessage = "You must select a page to delete it."
                End If
                SystemMSG1.Visible = True : SystemMSG2.Visible = True
                SetReturn()
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

    End Class
End Namespace
