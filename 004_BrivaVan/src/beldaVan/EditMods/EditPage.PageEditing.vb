' Loads one page element into the edit form and handles the cancel and release buttons that end an
' edit. LoadPage reads the element row and the portal's roles through objHub, then copies each
' column into the tab controls, the dropdown helpers and the pPageType and pSelectType selectors.
' The open page's ID is kept in curPageBarID.Text, which SetReturn reads to decide whether to
' reload one page and drop its cached config or to reload everything. Both button handlers hide
' EditPagePane, post a message to both theMessage and theMessage2, blank curPageBarID.Text and
' then call SetReturn.
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Infragistics.WebUI.UltraWebNavigator

Imports Infragistics.WebUI.UltraWebTab

Namespace beldaVan.EditMods
    Partial Public Class EditPage
        Inherits PortalModuleControl

#Region " Page Code "

        ''' <summary>
        ''' Fills the form for element TheID; an ID of 0 does nothing at all, leaving the pane and
        ''' messages as they were. Columns are assigned with implicit conversion, so a DBNull in a
        ''' column copied into a Text or Checked property throws and ends in the Catch, which hides
        ''' the pane.
        ''' </summary>
        Private Sub LoadPage(ByVal TheID As Integer)
            Dim thePage As SqlDataReader = Nothing
            Dim TheRoles As SqlDataReader = Nothing
            Try
                If TheID <> 0 Then
                    ' Storing the ID here is what lets SetReturn later refresh this page and clear
                    ' its cache entry.
                    curPageBarID.Text = TheID
                    thePage = objHub.Element.GetSingleElements(TheID)
                    ' The form is shown only when the reader returns a row; a missing element
                    ' takes the Else branch, which posts a warning but leaves EditPagePane's
                    ' visibility as it was.
                    If Not thePage Is Nothing AndAlso thePage.Read() Then
                        ' Each load starts on the first tab.
                        tabPage.SelectedTab = 0
                        EditPagePane.Visible = True
                        ' Fill the roles
                        Dim CanView As ListItem
                        Dim User As ListItem
                        ' Roles are listed for the portal chosen in PortalList, not for a portal
                        ' taken from the element row.
                        TheRoles = objHub.User.GetRolesSR(CInt(PortalList.SelectedValue))
                        ' Clearing first stops items from earlier loads piling up, since the All
                        ' item and every role are added again on each call.
                        pViewRoles.Items.Clear()
                        ' Add "All" option
                        CanView = New ListItem
                        CanView.Text = "All Users"
                        CanView.Value = "ALL"
                        ' "ALL" in AuthorizedRoles stands for every user and is matched by
                        ' substring search.
                        If CStr(thePage("AuthorizedRoles")).LastIndexOf("ALL") > -1 Then CanView.Selected = True
                        pViewRoles.Items.Add(CanView)
                        ' With AuthorizedRoles "3;17" the split gives {"3","17"}, so roles with
                        ' codes 3 and 17 are ticked and a role with code 1 is not, because each
                        ' entry must match the code exactly.
                        While TheRoles.Read()
                            User = New ListItem
                            User.Text = TheRoles("RoleName")
                            User.Value = TheRoles("RoleCode").ToString
                            pViewRoles.Items.Add(User)
                            ' A role is ticked only when its code is one of the ';'-separated
                            ' entries of the AuthorizedRoles text.
                            If Array.IndexOf(CStr(thePage("AuthorizedRoles")).Split(";"c), User.Value) > -1 Then User.Selected = True
                        End While
                        ' The roles reader is closed as soon as the list is built rather than only
                        ' in Finally.
                        If Not TheRoles Is Nothing Then TheRoles.Close()

                        ' Page types are listed for the portal selected in PortalList.
                        pPageTypeID.SetType(thePage("PageTypeID"), "Element", CInt(PortalList.SelectedValue), "Select a page type", False, False)
                        pTitle.Text = thePage("ElName")
                        pMobile.Text = thePage("MobileElName")

                        ' Each bar and tab dropdown receives the element's stored ID and the
                        ' portal selected in PortalList, plus two label strings for the helper.
                        objControlUtils.TitleDropdown(pTitleBar, thePage("TitleBarID"), CInt(PortalList.SelectedValue), "No TitleBars", "Not Applicable")
                        objControlUtils.MenuBarDropdown(pMenuBar, thePage("MenuBarID"), CInt(PortalList.SelectedValue), "No Menus", "Disable Menu")
                        objControlUtils.StatusBarDropdown(pStatusBar, thePage("StatusBarID"), CInt(PortalList.SelectedValue), "No Status Bars", "Disable Status Bar")
                        objControlUtils.PopupBarDropdown(pPopupBar, thePage("PopupBarID"), CInt(PortalList.SelectedValue), "No Popup Bars", "Disable Popup Bar")

                        objControlUtils.TabListDropdown(pTabList, thePage("TabListID"), CInt(PortalList.SelectedValue), "No Tab Lists", "Disable Tabs")
                        objControlUtils.TabDropdown(pTabs, thePage("TabID"), CInt(PortalList.SelectedValue), "No Panels", "", True)

                        ' Faces and skins use portalModule.PortalID, unlike the dropdowns above,
                        ' which use the PortalList selection.
                        objControlUtils.FaceDropdown(pFacesID, thePage("FacesID"), portalModule.PortalID, "No Faces", "Defaults to Portal")
                        objControlUtils.SkinDropdown(pSkinsID, thePage("SkinsID"), portalModule.PortalID, "No Skins", "Defaults to Portal")


                        ' TabList's selection moves to the element's TabID only when that value is
                        ' in the list; otherwise the previous selection stays.
                        Dim ListTab As ListItem = TabList.Items.FindByValue(thePage("TabID"))
                        If Not ListTab Is Nothing Then
                            TabList.ClearSelection()
                            ListTab.Selected = True
                        End If

                        pPageOnLoad.Text = thePage("PageOnLoad")
                        pPageOnRefresh.Text = thePage("PageOnRefresh")
                        pPageTop.Text = thePage("PageTop")
                        pMetaRefresh.Text = thePage("MetaRefresh")
                        pMetaLocation.Text = thePage("MetaLocation")
                        pMetaAbstract.Text = thePage("MetaAbstract")
                        pMetaAuthor.Text = thePage("MetaAuthor")
                        pMetaKeyword.Text = thePage("MetaKeyword")
                        pMetaDescription.Text = thePage("MetaDesc")
                        pMetaCopyright.Text = thePage("MetaCopyright")
                        pMetaRevisit.Text = thePage("MetaRevisit")
                        pMetaExpire.Text = thePage("MetaExpire")
                        Support.DropDowns.RobotsDropdown(pMetaRobots, thePage("MetaRobots"), "Select a robot strategy")
                        pIsStart.Checked = thePage("IsStart")

                        pColLeft.Text = thePage("ElColLeft")
                        pColCenter.Text = thePage("ElColCenter")
                        pColRight.Text = thePage("ElColRight")
                        pColHeader.Text = thePage("ElColHeader")
                        pColFooter.Text = thePage("ElColFooter")
                        Support.DropDowns.AlignDropdown(pColALeft, thePage("ElColALeft"), "")
                        Support.DropDowns.AlignDropdown(pColACenter, thePage("ElColACenter"), "")
                        Support.DropDowns.AlignDropdown(pColARight, thePage("ElColARight"), "")
                        Support.DropDowns.AlignDropdown(pColAHeader, thePage("ElColAHeader"), "")
                        Support.DropDowns.AlignDropdown(pColAFooter, thePage("ElColAFooter"), "")
                        Support.DropDowns.VAlignDropdown(pColVLeft, thePage("ElColVLeft"), "")
                        Support.DropDowns.VAlignDropdown(pColVCenter, thePage("ElColVCenter"), "")
                        Support.DropDowns.VAlignDropdown(pColVRight, thePage("ElColVRight"), "")
                        Support.DropDowns.VAlignDropdown(pColVHeader, thePage("ElColVHeader"), "")
                        Support.DropDowns.VAlignDropdown(pColVFooter, thePage("ElColVFooter"), "")

                        Support.DropDowns.TrueFalseDropdown(pLockContent, thePage("lockFormat"))
                        Support.DropDowns.TrueFalseDropdown(pAutoKeyword, thePage("AutoKeyword"))

                        pCSSHeader.Text = thePage("ElCSSHeader")
                        pCSSLeft.Text = thePage("ElCSSLeft")
                        pCSSCenter.Text = thePage("ElCSSCenter")
                        pCSSRight.Text = thePage("ElCSSRight")
                        pCSSFooter.Text = thePage("ElCSSFooter")

                        ' All five link columns are assigned before SetState is called, so
                        ' SetState runs with this element's values.
                        pPageType.URL = thePage("ElURL")
                        pPageType.TabID = thePage("LinkTabID")
                        pPageType.PortalID = thePage("LinkPortalID")
                        pPageType.Internal = thePage("LinkInternal")
                        pPageType.ElementsID = thePage("LinkElID")

                        pPageType.SetState()

                        ' The selector is reset first, then given the connection, the portals, and
                        ' the element's item ID and type for this load.
                        pSelectType.ResetSelector()
                        pSelectType.UnKnownTitle = "Actual Page"
                        pSelectType.Connection = Context.Items("connectionString")
                        pSelectType.PortalID = thePage("LinkPortalID")
                        pSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
                        pSelectType.SectionID = thePage("ElItemID")
                        pSelectType.SectionType = thePage("ElType")

                        pDescription.Text = thePage("Description")

                        pLogin.Checked = thePage("RequireLogin")
                        pSecure.Checked = thePage("IsSecure")
                        pReturnTo.Checked = thePage("ReturnTo")
                        pShowMobile.Checked = thePage("ShowMobile")

                        Support.DropDowns.ReviewStatusDropdown(pStatus, thePage("ElStatus"), "")
                        pImageOff.Text = thePage("ElImgOff")
                        pImageOn.Text = thePage("ElImgOn")
                        pOrder.Text = thePage("ElOrder")

                        Support.DropDowns.ReleaseDropdown(pRelease, thePage("Release"), False, "Internal Only", "")
                    Else
                        ' Each message is written to both message controls so the same text
                        ' appears in both places.
                        theMessage.MessageType = beldaVan.TypMessages.WarningMessage
                        theMessage.TextMessage = "Error reading page."
                        theMessage2.MessageType = beldaVan.TypMessages.WarningMessage
                        theMessage2.TextMessage = "Error reading page."
                    End If
                End If
            Catch ex As Exception
                ' Errors are published; the partly filled form is hidden, so it cannot be saved,
                ' and the warning is shown instead.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
                EditPagePane.Visible = False
                theMessage.MessageType = beldaVan.TypMessages.WarningMessage
                theMessage.TextMessage = "Error reading page."
                theMessage2.MessageType = beldaVan.TypMessages.WarningMessage
                theMessage2.TextMessage = "Error reading page."
            Finally
                ' Both readers are closed on every path, also after an error.
                If Not TheRoles Is Nothing Then TheRoles.Close()
                If Not thePage Is Nothing Then thePage.Close()
            End Try

        End Sub
        ''' <summary>
        ''' Reloads the list after an edit ends. When curPageBarID holds a number that page is
        ''' reloaded and its cache entry removed, e.g. ID 42 removes "Config:42", and a page ticked
        ''' as start page also removes "Config:0". A blank or non-numeric ID reloads everything with
        ''' -1.
        ''' </summary>
        Private Sub SetReturn()
            ' Set the returnflags 
            If IsNumeric(curPageBarID.Text) Then
                LoadData(curPageBarID.Text)
                objPageUtils.RemoveCache("Config:" & curPageBarID.Text)
                ' pIsStart reflects the form's checkbox at the moment of the call, not the stored
                ' value.
                If pIsStart.Checked Then objPageUtils.RemoveCache("Config:0")
            Else
                ' Reload all data
                LoadData(-1)
            End If
        End Sub
        ' Cancel the page edits
        Private Sub cancelPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelPage.Click
            ' Nothing from the form is written here; the pane is hidden, both message areas are
            ' shown with an info message, and the list is reloaded.
            Try
                EditPagePane.Visible = False
                theMessage.MessageType = beldaVan.TypMessages.InfoMessage
                theMessage.TextMessage = "The operation was canceled"
                theMessage2.MessageType = beldaVan.TypMessages.InfoMessage
                theMessage2.TextMessage = "The operation was canceled"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                ' Blanking the ID makes SetReturn take its reload-all path, since IsNumeric("") is
                ' False, so no "Config:" cache entry is removed.
                curPageBarID.Text = ""
                SetReturn()
            Catch ex As Exception
                ' Errors are only published; no message is set, so the user sees whatever the Try
                ' had set before it failed.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
            End Try
        End Sub
        ''' <summary>
        ''' Flips the release state of the page selected in PageList, not the one held in
        ''' curPageBarID, then closes any open edit the same way cancel does.
        ''' </summary>
        Private Sub PageReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PageReleaseBtn.Click
            Try
                ' Without a selection nothing is flipped and a warning is posted instead.
                If Not PageList.SelectedItem Is Nothing Then
                    objHub.Element.FlipElementsRelease(PageList.SelectedValue)
                    theMessage.MessageType = beldaVan.TypMessages.InfoMessage
                    theMessage.TextMessage = "The page was updated."
                    theMessage2.MessageType = beldaVan.TypMessages.InfoMessage
                    theMessage2.TextMessage = "The page was updated."
                Else
                    theMessage.MessageType = beldaVan.TypMessages.WarningMessage
                    theMessage.TextMessage = "Please select a page to update."
                    theMessage2.MessageType = beldaVan.TypMessages.WarningMessage
                    theMessage2.TextMessage = "Please select a page to update."
                End If
                ' These steps run whether or not a page was selected, so the edit pane is always
                ' closed and the list reloaded.
                EditPagePane.Visible = False
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                ' Blanking the ID sends SetReturn down its reload-all path with -1, so the flipped
                ' page's cache entry is not removed here.
                curPageBarID.Text = ""
                SetReturn()
            Catch ex As Exception
                ' As in cancel, failures are published without setting a message.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
            End Try
        End Sub
#End Region

    End Class
End Namespace
