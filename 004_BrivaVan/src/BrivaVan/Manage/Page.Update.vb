' Handles the save and cancel actions of the page editor, as part of the Page module control.
' Saving reads the edit form, validates it and fills in default values. It then adds a new element
' or updates the existing one through objHub.Element, depending on IDElements. Afterwards it
' clears the related caches, reloads the page list and switches back to the list view. Cancelling
' and the multi-edit UpdateControl event also return to the list view. Each time one of theMessage
' and theMessage2 is set here, the other gets the same type and text.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan
Imports beldaVan.Utilities
Imports beldaVan.Collections
Imports BrivaVan.Data

Namespace BrivaVan.Manage

    Partial Public Class Page
        Inherits PortalModuleControl

        ''' <summary>
        ''' Any exception other than ThreadAbortException is published and shown as an error message
        ''' instead of reaching the page. Validation failures exit early, so nothing is saved, no
        ''' cache is cleared and the form stays open.
        ''' </summary>
        Private Sub updatePage_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles updatePage.Click

            Dim litemViewRoles As ListItem
            Dim intPortalID As Integer
            Dim strViewRoles As String = ""

            Try

                ' Builds a semicolon-terminated list of the selected role values. With roles 1 and
                ' 5 selected the result is "1;5;"; with none selected it stays an empty string.
                For Each litemViewRoles In pViewRoles.Items

                    If litemViewRoles.Selected Then
                        strViewRoles &= litemViewRoles.Value & ";"
                    End If

                Next

                'Validate Inputs
                If pTitle.Text.Length = 0 Then
                    ' An empty title stops the save before anything is written or any cache is
                    ' touched.
                    theMessage.MessageType = TypMessages.MSGError
                    theMessage.TextMessage = "You must enter a title"
                    theMessage2.MessageType = TypMessages.MSGError
                    theMessage2.TextMessage = "You must enter a title"
                    Exit Sub
                End If

                ' The mobile title falls back to the main title, so it is never saved empty once
                ' validation has passed.
                If pMobile.Text.Length = 0 Then
                    pMobile.Text = pTitle.Text
                End If

                ' Non-numeric entries get defaults so the CInt calls in the save do not throw.
                ' IsNumeric still accepts values such as "2.7" or "1e12". CInt rounds the first to
                ' 3, and the second overflows Integer and falls into the catch block, which shows
                ' an error message.
                If Not (IsNumeric(pPageTop.Text)) Then
                    pPageTop.Text = "0"
                End If

                If Not (IsNumeric(pMetaRefresh.Text)) Then
                    ' The refresh field defaults to -1, while the other numeric fields default to
                    ' 0.
                    pMetaRefresh.Text = "-1"
                End If

                If Not (IsNumeric(pMetaRevisit.Text)) Then
                    pMetaRevisit.Text = "0"
                End If

                If Not (IsNumeric(pMetaExpire.Text)) Then
                    pMetaExpire.Text = "0"
                End If

                ' When Internal is 1 the portal comes from the page-type picker; any other value
                ' takes it from the section picker.
                If pPageType.Internal = 1 Then
                    intPortalID = pPageType.PortalID
                Else
                    intPortalID = pSelectType.PortalID
                End If

                ' IDElements of 0 marks a new page. AddElements returns the new id, which is
                ' stored back into IDElements so the cache key below refers to the new page.
                If IDElements = 0 Then

                    ' Checkboxes pass through Math.Abs(CInt(...)) because CInt(True) is -1 in
                    ' Visual Basic; the result is 1 for checked and 0 for unchecked.
                    ' CBool(pPageType.Internal) is True for any nonzero value. The title is passed
                    ' twice in the argument list.
                    IDElements = objHub.Element.AddElements(999, CInt(pTabs.SelectedValue), pTitle.Text, pMobile.Text, strViewRoles, Math.Abs(CInt(pShowMobile.Checked)), pImageOff.Text, pImageOn.Text, CInt(PortalList.SelectedValue), CInt(pRelease.SelectedValue), pColLeft.Text, pColRight.Text, pColCenter.Text, pCSSLeft.Text, pCSSRight.Text, pCSSCenter.Text, pCSSHeader.Text, pCSSFooter.Text, pPageType.URL, CInt(pTitleBar.SelectedValue), pSelectType.SectionType, pSelectType.SectionID, Math.Abs(CInt(pLogin.Checked)), Math.Abs(CInt(pReturnTo.Checked)), CInt(pStatus.SelectedValue), pTitle.Text, pDescription.Text, CInt(pTabList.SelectedValue), CInt(pStatusBar.SelectedValue), CInt(pMenuBar.SelectedValue), pSecure.Checked, CBool(pPageType.Internal), pPageType.TabID, pPageType.ElementsID, intPortalID, "", pMetaDescription.Text, pMetaKeyword.Text, pMetaAbstract.Text, pMetaAuthor.Text, CInt(pMetaRevisit.Text), CInt(pMetaRobots.SelectedValue), pMetaCopyright.Text, CInt(pMetaExpire.Text), pIsStart.Checked, CInt(pMetaRefresh.Text), pMetaLocation.Text, CInt(pPageTop.Text), pPageOnLoad.Text, pPageOnRefresh.Text, CInt(pSkinsID.SelectedValue), CInt(pFacesID.SelectedValue), pPageTypeID.IDGlobalType, pColHeader.Text, pColFooter.Text, CInt(pColALeft.SelectedValue), CInt(pColARight.SelectedValue), CInt(pColACenter.SelectedValue), CInt(pColAHeader.SelectedValue), CInt(pColAFooter.SelectedValue), CInt(pColVLeft.SelectedValue), CInt(pColVCenter.SelectedValue), CInt(pColVRight.SelectedValue), CInt(pColVHeader.SelectedValue), CInt(pColVFooter.SelectedValue), CInt(pLockContent.SelectedValue), CInt(pAutoKeyword.SelectedValue), CInt(pPopupBar.SelectedValue))

                    theMessage.MessageType = TypMessages.MSGUpdate
                    theMessage.TextMessage = "The page was added."
                    theMessage2.MessageType = TypMessages.MSGUpdate
                    theMessage2.TextMessage = "The page was added."

                Else

                    ' The update passes the existing id and the order from pOrder. pOrder gets no
                    ' default above, so a value CInt cannot convert ends in the catch block.
                    objHub.Element.UpdateElements(IDElements, CInt(pOrder.Text), CInt(pTabs.SelectedValue), pTitle.Text, pMobile.Text, strViewRoles, Math.Abs(CInt(pShowMobile.Checked)), pImageOff.Text, pImageOn.Text, CInt(PortalList.SelectedValue), CInt(pRelease.SelectedValue), pColLeft.Text, pColRight.Text, pColCenter.Text, pCSSLeft.Text, pCSSRight.Text, pCSSCenter.Text, pCSSHeader.Text, pCSSFooter.Text, pPageType.URL, CInt(pTitleBar.SelectedValue), pSelectType.SectionType, pSelectType.SectionID, Math.Abs(CInt(pLogin.Checked)), Math.Abs(CInt(pReturnTo.Checked)), CInt(pStatus.SelectedValue), pTitle.Text, pDescription.Text, CInt(pTabList.SelectedValue), CInt(pStatusBar.SelectedValue), CInt(pMenuBar.SelectedValue), pSecure.Checked, CBool(pPageType.Internal), pPageType.TabID, pPageType.ElementsID, intPortalID, "", pMetaDescription.Text, pMetaKeyword.Text, pMetaAbstract.Text, pMetaAuthor.Text, CInt(pMetaRevisit.Text), CInt(pMetaRobots.SelectedValue), pMetaCopyright.Text, CInt(pMetaExpire.Text), pIsStart.Checked, CInt(pMetaRefresh.Text), pMetaLocation.Text, CInt(pPageTop.Text), pPageOnLoad.Text, pPageOnRefresh.Text, CInt(pSkinsID.SelectedValue), CInt(pFacesID.SelectedValue), pPageTypeID.IDGlobalType, pColHeader.Text, pColFooter.Text, CInt(pColALeft.SelectedValue), CInt(pColARight.SelectedValue), CInt(pColACenter.SelectedValue), CInt(pColAHeader.SelectedValue), CInt(pColAFooter.SelectedValue), CInt(pColVLeft.SelectedValue), CInt(pColVCenter.SelectedValue), CInt(pColVRight.SelectedValue), CInt(pColVHeader.SelectedValue), CInt(pColVFooter.SelectedValue), CInt(pLockContent.SelectedValue), CInt(pAutoKeyword.SelectedValue), CInt(pPopupBar.SelectedValue))

                    theMessage.MessageType = TypMessages.MSGUpdate
                    theMessage.TextMessage = "The page was updated."
                    theMessage2.MessageType = TypMessages.MSGUpdate
                    theMessage2.TextMessage = "The page was updated."

                End If

                'Clear Cache
                CType(objPageUtils, Core.Support.Utilities).RemoveCache("Config:" & IDElements)
                ' A start page is also cached under the key "Config:0", so that entry is dropped
                ' too when pIsStart is checked.
                If pIsStart.Checked Then
                    CType(objPageUtils, Core.Support.Utilities).RemoveCache("Config:0")
                End If
                ' The Elements cache is cleared before PageListings runs, so the list is built
                ' from the saved data.
                portalModule.Utilities.ClearCache("Elements", True)

                PageListings()

                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                ' Both the style attribute and Visible are set. Visible decides whether the server
                ' renders the table at all, while the style decides whether a rendered table is
                ' displayed in the browser.
                tblPageList.Attributes.Add("style", "display:block;")
                tablePanel.Attributes.Add("style", "display:block;")
                tblPageEdit.Visible = False
                tblPageList.Visible = True
            Catch exc As Exception

                'Alert the admin of the error
                If Not TypeOf (exc) Is Threading.ThreadAbortException Then
                    ' Publishes the exception with request context details, then shows a generic
                    ' message rather than the exception text.
                    ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
                    theMessage.MessageType = TypMessages.MSGError
                    theMessage.TextMessage = "The page could not be saved. Please check the values entered."
                    theMessage2.MessageType = TypMessages.MSGError
                    theMessage2.TextMessage = "The page could not be saved. Please check the values entered."
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                End If

            End Try

        End Sub

        ''' <summary>
        ''' Abandons the edit without saving anything and without touching any cache.
        ''' </summary>
        Private Sub cancelPage_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles cancelPage.Click

            ' The edit table is hidden on the client side and is also not rendered on the server
            ' side, while the list and panel are shown.
            tblPageEdit.Attributes.Add("style", "display:none;")
            tblPageList.Attributes.Add("style", "display:block;")
            tablePanel.Attributes.Add("style", "display:block;")
            tblPageEdit.Visible = False
            tblPageList.Visible = True

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            ' IDElements becomes -1; updatePage_Click only takes the add branch when it is 0.
            IDElements = -1
            theMessage.MessageType = TypMessages.MSGCancel
            theMessage.TextMessage = "Operation canceled."
            theMessage2.MessageType = TypMessages.MSGCancel
            theMessage2.TextMessage = "Operation canceled."

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        End Sub

        ''' <summary>
        ''' Switches the client display back to the list and reloads the listings. Unlike
        ''' cancelPage_Click, it changes only the style attributes, not Visible, and sets no
        ''' message.
        ''' </summary>
        Private Sub mMultiEdit_UpdateControl() Handles mMultiEdit.UpdateControl

            tblPageList.Attributes.Add("style", "display:block;")
            tblPageEdit.Attributes.Add("style", "display:none;")
            tablePanel.Attributes.Add("style", "display:block;")

            ' Reloading the listings here lets the list reflect whatever mMultiEdit changed.
            PageListings()

        End Sub

    End Class

End Namespace
