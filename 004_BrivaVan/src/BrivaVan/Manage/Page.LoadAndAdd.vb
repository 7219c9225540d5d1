' Fills the page-editing form of a portal management module, either from one stored element record
' or with defaults for a new page. LoadPage branches on the id: a positive id reads the element
' through objHub and copies each column into a control, while zero or less clears the form and
' loads lookup lists with nothing preselected. Both branches read the role list and every lookup
' dropdown for the portal chosen in PortalList, so that selection must be set before LoadPage
' runs. addPage_Click sets add-mode messages, calls LoadPage(0) and then swaps the list table for
' the edit tables through inline styles.
#Region " Imports "

Imports beldaVan
Imports beldaVan.Control
Imports beldaVan.Support
Imports beldaVan.Data
Imports beldaVan.Core.Design
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.UI
Imports System.Data.SqlClient
Imports Infragistics.WebUI.UltraWebNavigator

#End Region

Namespace BrivaVan.Manage

    Partial Public Class Page
        Inherits beldaVan.PortalModuleControl

#Region " Main "

#Region "Variables"

#End Region

#Region "Page"

        ''' <summary>
        ''' Always returns True when it finishes; a failed query or a column conversion raises an
        ''' exception instead of returning False.
        ''' </summary>
        Private Function LoadPage(ByVal TheID As Integer) As Boolean
            ' Only a positive id loads a record; 0, which addPage_Click passes, and negative ids
            ' both take the new-page branch.
            If TheID > 0 Then
                'We are in edit mode
                'Show a message
                Me.theMessage.MessageType = TypMessages.Normal
                Me.theMessage.TextMessage = "Edit-mode enabled for the Page."
                Me.theMessage2.MessageType = TypMessages.Normal
                Me.theMessage2.TextMessage = "Edit-mode enabled for the Page."

                'Populate the form with data

                Dim dr As SqlDataReader = objHub.Element.GetSingleElements(TheID)
                ' The Finally below closes dr even when a conversion of one of the many columns
                ' throws partway through.
                Try
                ' With no matching row nothing below runs, so the controls keep their earlier
                ' contents although the edit-mode message has already been set.
                If dr.Read Then
                    ' Keeps the loaded element's key on the control; the new-page branch stores
                    ' "0" here instead.
                    Me.IDElements = dr.Item("IDElements")
                    ' Roles come from the portal selected in PortalList, not from the element's
                    ' LinkPortalID, and are read while dr is still open.
                    Dim TheRoles As SqlDataReader = objHub.User.GetRolesSR(CInt(Me.PortalList.SelectedValue))
                    Try
                    Dim TheProperty As ListItem
                    Dim objRole As ListItem

                    'Clear dropdown
                    Me.pViewRoles.Items.Clear()

                    'Add default all to dropdown
                    TheProperty = New ListItem
                    TheProperty.Text = "All Users"
                    TheProperty.Value = "ALL"
                    ' This is a substring test on the whole AuthorizedRoles text, so "ALL"
                    ' anywhere in it ticks All Users, unlike the whole-entry match used for each
                    ' role.
                    If CStr(dr.Item("AuthorizedRoles")).LastIndexOf("ALL") > -1 Then
                        TheProperty.Selected = True
                    End If
                    Me.pViewRoles.Items.Add(TheProperty)

                    'Populate dropdown
                    While TheRoles.Read
                        objRole = New ListItem
                        objRole.Text = CStr(TheRoles.Item("RoleName"))
                        objRole.Value = CStr(TheRoles.Item("RoleCode").ToString)
                        Me.pViewRoles.Items.Add(objRole)
                        ' A role is ticked only when its code is one of the ';'-separated
                        ' entries of the stored AuthorizedRoles text.
                        If Array.IndexOf(CStr(dr.Item("AuthorizedRoles")).Split(";"c), objRole.Value) > -1 Then
                            ' For example, stored text "ALL;12;15" splits into "ALL", "12" and
                            ' "15", so a role with code "12" is ticked but one with code "1" is
                            ' not.
                            objRole.Selected = True
                        End If
                    End While
                    Finally
                    ' Closes the role reader in its own Finally before the rest of the record is
                    ' read, so it is released even if adding an item throws.
                    If Not TheRoles Is Nothing Then TheRoles.Close()
                    End Try

                    ' Passes the stored PageTypeID where the new-page branch passes -1.
                    pPageTypeID.SetType(CInt(dr.Item("PageTypeID")), "Element", CInt(Me.PortalList.SelectedValue), "Select a page type", False, False)

                    Me.pTitle.Text = CStr(dr.Item("ElName"))
                    Me.pMobile.Text = CStr(dr.Item("MobileElName"))

                    ' Each lookup helper gets the target control, the id stored on the element,
                    ' the selected portal and two caption texts; the new-page branch passes -1 for
                    ' the id.
                    objControlUtils.TitleDropdown(Me.pTitleBar, CInt(dr.Item("TitleBarID")), CInt(Me.PortalList.SelectedValue), "No TitleBars", "Not Applicable")
                    objControlUtils.MenuBarDropdown(Me.pMenuBar, CInt(dr.Item("MenuBarID")), CInt(Me.PortalList.SelectedValue), "No Menus", "Disable Menu")
                    objControlUtils.StatusBarDropdown(Me.pStatusBar, CInt(dr.Item("StatusBarID")), CInt(Me.PortalList.SelectedValue), "No Status Bars", "Disable Status Bar")
                    objControlUtils.PopupBarDropdown(Me.pPopupBar, CInt(dr.Item("PopupBarID")), CInt(Me.PortalList.SelectedValue), "No Popup Bars", "Disable Popup Bar")
                    objControlUtils.TabListDropdown(Me.pTabList, CInt(dr.Item("TabListID")), CInt(Me.PortalList.SelectedValue), "No Tab Lists", "Disable Tabs")
                    ' Unlike the new-page branch, the panel list here gets the stored TabID and an
                    ' empty second caption.
                    objControlUtils.TabDropdown(Me.pTabs, CInt(dr.Item("TabID")), CInt(Me.PortalList.SelectedValue), "No Panels", "", True)
                    ' Faces and skins are listed for the PortalList selection, like the other
                    ' dropdowns in this branch and the new-page branch.
                    objControlUtils.FaceDropdown(Me.pFacesID, CInt(dr.Item("FacesID")), CInt(Me.PortalList.SelectedValue), "No Faces", "Defaults to Portal")
                    objControlUtils.SkinDropdown(Me.pSkinsID, CInt(dr.Item("SkinsID")), CInt(Me.PortalList.SelectedValue), "No Skins", "Defaults to Portal")

                    ' Runs after TabListDropdown has filled pTabList; selects the entry whose
                    ' value equals the stored TabID, and if none matches, leaves the selection the
                    ' helper made.
                    Dim myItem As ListItem = Me.pTabList.Items.FindByValue(CStr(dr.Item("TabID")))
                    If Not myItem Is Nothing Then myItem.Selected = True

                    Me.pPageOnLoad.Text = CStr(dr.Item("PageOnLoad"))
                    Me.pPageOnRefresh.Text = CStr(dr.Item("PageOnRefresh"))
                    Me.pPageTop.Text = CStr(dr.Item("PageTop"))

                    Me.pMetaRefresh.Text = CStr(dr.Item("MetaRefresh"))
                    Me.pMetaLocation.Text = CStr(dr.Item("MetaLocation"))
                    Me.pMetaAbstract.Text = CStr(dr.Item("MetaAbstract"))
                    Me.pMetaAuthor.Text = CStr(dr.Item("MetaAuthor"))
                    Me.pMetaKeyword.Text = CStr(dr.Item("MetaKeyword"))
                    Me.pMetaDescription.Text = CStr(dr.Item("MetaDesc"))
                    Me.pMetaCopyright.Text = CStr(dr.Item("MetaCopyright"))
                    Me.pMetaRevisit.Text = CStr(dr.Item("MetaRevisit"))
                    Me.pMetaExpire.Text = CStr(dr.Item("MetaExpire"))
                    ' The robots, alignment and true/false dropdowns take integer codes straight
                    ' from the record; the new-page branch passes -1 or 0 for them.
                    DropDowns.RobotsDropdown(Me.pMetaRobots, CInt(dr.Item("MetaRobots")), "Select a robot strategy")
                    Me.pIsStart.Checked = CBool(dr.Item("IsStart"))

                    Me.pColLeft.Text = CStr(dr.Item("ElColLeft"))
                    Me.pColCenter.Text = CStr(dr.Item("ElColCenter"))
                    Me.pColRight.Text = CStr(dr.Item("ElColRight"))
                    Me.pColHeader.Text = CStr(dr.Item("ElColHeader"))
                    Me.pColFooter.Text = CStr(dr.Item("ElColFooter"))

                    DropDowns.AlignDropdown(Me.pColALeft, CInt(dr.Item("ElColALeft")), "")
                    DropDowns.AlignDropdown(Me.pColACenter, CInt(dr.Item("ElColACenter")), "")
                    DropDowns.AlignDropdown(Me.pColARight, CInt(dr.Item("ElColARight")), "")
                    DropDowns.AlignDropdown(Me.pColAHeader, CInt(dr.Item("ElColAHeader")), "")
                    DropDowns.AlignDropdown(Me.pColAFooter, CInt(dr.Item("ElColAFooter")), "")
                    DropDowns.VAlignDropdown(Me.pColVLeft, CInt(dr.Item("ElColVLeft")), "")
                    DropDowns.VAlignDropdown(Me.pColVCenter, CInt(dr.Item("ElColVCenter")), "")
                    DropDowns.VAlignDropdown(Me.pColVRight, CInt(dr.Item("ElColVRight")), "")
                    DropDowns.VAlignDropdown(Me.pColVHeader, CInt(dr.Item("ElColVHeader")), "")
                    DropDowns.VAlignDropdown(Me.pColVFooter, CInt(dr.Item("ElColVFooter")), "")

                    DropDowns.TrueFalseDropdown(Me.pLockContent, CInt(dr.Item("lockFormat")))
                    DropDowns.TrueFalseDropdown(Me.pAutoKeyword, CInt(dr.Item("AutoKeyword")))

                    Me.pCSSHeader.Text = CStr(dr.Item("ElCSSHeader"))
                    Me.pCSSLeft.Text = CStr(dr.Item("ElCSSLeft"))
                    Me.pCSSCenter.Text = CStr(dr.Item("ElCSSCenter"))
                    Me.pCSSRight.Text = CStr(dr.Item("ElCSSRight"))
                    Me.pCSSFooter.Text = CStr(dr.Item("ElCSSFooter"))

                    ' The five link properties are set first and SetState is called last, so the
                    ' control can act on the complete set of values.
                    Me.pPageType.URL = CStr(dr.Item("ElURL"))
                    Me.pPageType.TabID = CInt(dr.Item("LinkTabID"))
                    Me.pPageType.PortalID = CInt(dr.Item("LinkPortalID"))
                    Me.pPageType.Internal = CInt(dr.Item("LinkInternal"))
                    Me.pPageType.ElementsID = CInt(dr.Item("LinkElID"))
                    Me.pPageType.SetState()

                    ' ResetSelector comes before the properties are set, so state from an earlier
                    ' load does not mix with this element's values.
                    Me.pSelectType.ResetSelector()
                    Me.pSelectType.UnKnownTitle = "Actual Page"
                    Me.pSelectType.Connection = CStr(Me.Context.Items("connectionString"))
                    ' PortalID comes from the element's link portal, while PortalSelect is read
                    ' from the request context with -1 passed as the fallback value.
                    Me.pSelectType.PortalID = CInt(dr.Item("LinkPortalID"))
                    Me.pSelectType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)
                    Me.pSelectType.SectionID = CInt(dr.Item("ElItemID"))
                    Me.pSelectType.SectionType = CInt(dr.Item("ElType"))

                    Me.pDescription.Text = CStr(dr.Item("Description"))
                    Me.pLogin.Checked = CBool(dr.Item("RequireLogin"))
                    Me.pSecure.Checked = CBool(dr.Item("IsSecure"))
                    Me.pReturnTo.Checked = CBool(dr.Item("ReturnTo"))
                    Me.pShowMobile.Checked = CBool(dr.Item("ShowMobile"))
                    DropDowns.ReviewStatusDropdown(Me.pStatus, CInt(dr.Item("ElStatus")), "")
                    Me.pImageOff.Text = dr.Item("ElImgOff")
                    Me.pImageOn.Text = dr.Item("ElImgOn")
                    ' ElOrder is shown as text; the new-page branch starts it at "999".
                    Me.pOrder.Text = CStr(dr.Item("ElOrder"))
                    DropDowns.ReleaseDropdown(Me.pRelease, CInt(dr.Item("Release")), False, "Internal Only", "")
                End If
                Finally
                ' dr is closed here whether or not a row was found.
                If Not dr Is Nothing Then dr.Close() 'Close the datareader
                End Try

            Else
                'New page
                Me.IDElements = "0"

                ' In this branch no role is matched against stored text; only All Users starts
                ' ticked.
                Dim TheRoles As SqlDataReader = objHub.User.GetRolesSR(CInt(Me.PortalList.SelectedValue))
                Dim TheProperty As ListItem
                Dim objRole As ListItem

                'Clear dropdown
                Me.pViewRoles.Items.Clear()

                'Add default all to dropdown
                TheProperty = New ListItem
                TheProperty.Text = "All Users"
                TheProperty.Value = "ALL"
                TheProperty.Selected = True
                Me.pViewRoles.Items.Add(TheProperty)

                'Populate dropdown
                While TheRoles.Read
                    objRole = New ListItem
                    objRole.Text = CStr(TheRoles.Item("RoleName"))
                    objRole.Value = CStr(TheRoles.Item("RoleCode").ToString)
                    Me.pViewRoles.Items.Add(objRole)
                End While
                If Not TheRoles Is Nothing Then TheRoles.Close()

                ' -1 is passed as the page type, the same value the other lookups below get for a
                ' new page.
                pPageTypeID.SetType(-1, "Element", CInt(Me.PortalList.SelectedValue), "Select a page type", False, False)
                Me.pTitle.Text = ""
                Me.pMobile.Text = ""

                objControlUtils.TitleDropdown(Me.pTitleBar, -1, CInt(Me.PortalList.SelectedValue), "No TitleBars", "Not Applicable")
                objControlUtils.MenuBarDropdown(Me.pMenuBar, -1, CInt(Me.PortalList.SelectedValue), "No Menus", "Disable Menu")
                objControlUtils.StatusBarDropdown(Me.pStatusBar, -1, CInt(Me.PortalList.SelectedValue), "No Status Bars", "Disable Status Bar")
                objControlUtils.PopupBarDropdown(Me.pPopupBar, -1, CInt(Me.PortalList.SelectedValue), "No Popup Bars", "Disable Popup Bar")
                objControlUtils.TabListDropdown(Me.pTabList, -1, CInt(Me.PortalList.SelectedValue), "No Tab Lists", "Disable Tabs")
                ' This call reads pTabList.SelectedValue, so it must stay after TabListDropdown
                ' has filled pTabList; the "All Panels" caption is used only in this branch.
                objControlUtils.TabDropdown(Me.pTabs, CInt(pTabList.SelectedValue), CInt(PortalList.SelectedValue), "No Panels", "All Panels", True)
                objControlUtils.FaceDropdown(Me.pFacesID, -1, CInt(Me.PortalList.SelectedValue), "No Faces", "Defaults to Portal")
                objControlUtils.SkinDropdown(Me.pSkinsID, -1, CInt(Me.PortalList.SelectedValue), "No Skins", "Defaults to Portal")

                Me.pPageOnLoad.Text = ""
                Me.pPageOnRefresh.Text = ""
                ' New pages start with PageTop and MetaRefresh at "-1" and the revisit and expire
                ' fields at 0.
                Me.pPageTop.Text = "-1"

                Me.pMetaRefresh.Text = "-1"
                Me.pMetaLocation.Text = ""
                Me.pMetaAbstract.Text = ""
                Me.pMetaAuthor.Text = ""
                Me.pMetaKeyword.Text = ""
                Me.pMetaDescription.Text = ""
                Me.pMetaCopyright.Text = ""
                Me.pMetaRevisit.Text = CStr(0)
                Me.pMetaExpire.Text = CStr(0)
                DropDowns.RobotsDropdown(Me.pMetaRobots, -1, "Select a robot strategy")
                Me.pIsStart.Checked = False

                ' Default column sizes for a new page: left "250", center "*", right "150", header
                ' and footer "100%".
                Me.pColLeft.Text = "250"
                Me.pColCenter.Text = "*"
                Me.pColRight.Text = "150"
                Me.pColHeader.Text = "100%"
                Me.pColFooter.Text = "100%"

                ' Code 0 is the starting value for every alignment, vertical alignment and
                ' true/false dropdown here.
                DropDowns.AlignDropdown(Me.pColALeft, 0, "")
                DropDowns.AlignDropdown(Me.pColACenter, 0, "")
                DropDowns.AlignDropdown(Me.pColARight, 0, "")
                DropDowns.AlignDropdown(Me.pColAHeader, 0, "")
                DropDowns.AlignDropdown(Me.pColAFooter, 0, "")
                DropDowns.VAlignDropdown(Me.pColVLeft, 0, "")
                DropDowns.VAlignDropdown(Me.pColVCenter, 0, "")
                DropDowns.VAlignDropdown(Me.pColVRight, 0, "")
                DropDowns.VAlignDropdown(Me.pColVHeader, 0, "")
                DropDowns.VAlignDropdown(Me.pColVFooter, 0, "")
                DropDowns.TrueFalseDropdown(Me.pLockContent, 0)
                DropDowns.TrueFalseDropdown(Me.pAutoKeyword, 0)

                Me.pCSSHeader.Text = ""
                Me.pCSSLeft.Text = ""
                Me.pCSSCenter.Text = ""
                Me.pCSSRight.Text = ""
                Me.pCSSFooter.Text = ""

                ' A new link starts with an empty URL, no tab or element, Internal set to 1 and
                ' the portal currently selected in PortalList.
                Me.pPageType.URL = ""
                Me.pPageType.TabID = 0
                Me.pPageType.PortalID = CInt(Me.PortalList.SelectedValue)
                Me.pPageType.Internal = 1
                Me.pPageType.ElementsID = 0
                Me.pPageType.SetState()

                ' Mirrors the edit branch, but PortalID is the selected portal and SectionID and
                ' SectionType start at 0.
                Me.pSelectType.ResetSelector()
                Me.pSelectType.UnKnownTitle = "Actual Page"
                Me.pSelectType.Connection = CStr(Me.Context.Items("connectionString"))
                Me.pSelectType.PortalID = CInt(Me.PortalList.SelectedValue)
                Me.pSelectType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)
                Me.pSelectType.SectionID = 0
                Me.pSelectType.SectionType = 0

                Me.pDescription.Text = ""
                Me.pLogin.Checked = False
                Me.pSecure.Checked = False
                ' ReturnTo is the only checkbox that starts ticked for a new page.
                Me.pReturnTo.Checked = True
                Me.pShowMobile.Checked = False
                DropDowns.ReviewStatusDropdown(Me.pStatus, 0, "")
                Me.pImageOff.Text = ""
                Me.pImageOn.Text = ""
                ' A new page starts with order "999" and release code 0.
                Me.pOrder.Text = "999"
                DropDowns.ReleaseDropdown(Me.pRelease, 0, False, "Internal Only", "")
            End If

            Return True
        End Function

        ''' <summary>
        ''' Switches the module from the page list to an empty edit form.
        ''' </summary>
        Private Sub addPage_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles addPage.Click
            'Description: Enable add Page by default
            'Date:  19.1.2005

            'Show a message
            Me.SystemMSG1.Visible = True
            ' Both message areas are made visible and filled before LoadPage runs; LoadPage(0)
            ' takes the new-page branch, which does not touch these messages, so the warning text
            ' stays.
            Me.SystemMSG2.Visible = True
            Me.theMessage.MessageType = TypMessages.Warning
            Me.theMessage.TextMessage = "Add-mode enabled for the Page."
            Me.theMessage2.MessageType = TypMessages.Warning
            Me.theMessage2.TextMessage = "Add-mode enabled for the Page."

            ' Resets every form field to new-page defaults and reloads the role and lookup lists
            ' for the selected portal.
            Me.LoadPage(0)

            'Hide Pages LIST //"collapse"
            Me.tblPageList.Attributes.Add("style", "display:none;")
            'Open Edit-mode     //"expand"
            Me.tblPageEdit.Attributes.Add("style", "display:block;")
            'Show tabs        //"expand"
            Me.tablePanel.Attributes.Add("style", "display:block;")
            ' Both tables stay in the server output with Visible set to True; the list disappears
            ' only through its display:none style, and the editor and panel tables are shown
            ' through display:block.
            Me.tblPageEdit.Visible = True
            Me.tblPageList.Visible = True

        End Sub

#End Region

#End Region

#Region " Control Definitions "

#End Region

    End Class

End Namespace
