' Handles the page editor's copy-page button and a family of sync buttons that push one setting
' from the edit form to other pages of the portal chosen in PortalList. Each sync handler reads
' form controls, makes one objHub.Element update call, and reports the Boolean result through
' theMessage. Most sync handlers serve two buttons: the one whose id ends in "All" passes the
' fixed value -2 as the last argument, and the other passes the selected pFacesID value. Every
' sync handler then shows both message panels and selects tab index 2, while the copy handler
' selects tab 6.
Imports beldaVan
Imports beldaVan.Data
Imports beldaVan.Control
Imports beldaVan.Module
Imports System.Drawing
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports Infragistics.WebUI.WebDataInput
Imports Infragistics.WebUI.UltraWebGrid

Namespace beldaVan.EditMods
Partial Public Class EditPage
    Inherits beldaVan.PortalModuleControl

#Region "Copy Page Controls"
    ''' <summary>
    ''' Copies the page in curPageBarID under a new title, copies its modules to the new id, and
    ''' loads the new page. A module-copy failure only sets failure text, and the new page still
    ''' loads. Only a non-positive id from CopyElements skips the load.
    ''' </summary>
    Private Sub CopyPage_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Try
            'code to copy page, modules and content
            Dim newid As Integer
            ' The new title is prefixed, so a page titled "Home" is copied as "Copy of Home". The
            ' returned id is treated as valid only when it is greater than zero.
            newid = objHub.Element.CopyElements(curPageBarID.Text, "Copy of " & pTitle.Text)
            If newid > 0 Then
                ' Modules are copied from the source id in curPageBarID to newid, with -1 as the
                ' third argument. A False result writes the same failure text to both message
                ' controls.
                If Not objHub.Modules.CopyModules(curPageBarID.Text, newid, -1) Then
                    theMessage.MessageType = TypMessages.Failure
                    theMessage.TextMessage = "Error copying modules for the new page."
                    theMessage2.MessageType = TypMessages.Failure
                    theMessage2.TextMessage = "Error copying modules for the new page."
                End If
                ' Runs after a module-copy failure as well, so the editor moves to the new page
                ' either way.
                LoadPage(newid)
            Else
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Error copying page."
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Error copying page."
            End If
            ' Both panels are shown on every path that reaches here. On full success this method
            ' sets no message text itself.
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            ' Tab 6 is selected and SetReturn is called only when no exception occurred, because
            ' both calls sit inside the Try.
            tabPage.SelectedTab = 6
            SetReturn()
        Catch ex As Exception
            Dim tExp As Exception = ex
            ' The exception is published with context details from AdditionalInfo.SetInfo and then
            ' swallowed. The panels and tab selection above are therefore skipped after any
            ' failure.
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(tExp, BrivaVan.AdditionalInfo.SetInfo(Context))

        End Try
    End Sub

#End Region

#Region "Page Synchronizing Code"
    'Copy the value of the control clicked to all pages in the portal.
    Private Sub syncCHeaderAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncCHeaderFace.Click, syncCHeaderAll.Click
        ' sender.id is resolved late-bound, so sender must expose an id property at run time. IIf
        ' evaluates both branches, so CInt(pFacesID.SelectedValue) runs even for the All button; a
        ' non-numeric selection throws here with no Try around it. Example: syncCHeaderAll gives
        ' -2, while syncCHeaderFace with "5" selected gives 5. The width text and two alignment
        ' values come from the header column controls.
        If objHub.Element.UpdateElementsByCHeader(PortalList.SelectedValue, pColHeader.Text, pColAHeader.SelectedValue, pColVHeader.SelectedValue, IIf(sender.id = "syncCHeaderAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        ' Only theMessage receives result text in these handlers, yet both panels are made
        ' visible.
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        ' Every sync handler ends on tab index 2, whatever the result.
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncCFooterAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncCFooterFace.Click, syncCFooterAll.Click
        ' Same pattern as the header handler, using the footer column width text and its two
        ' alignment selections. syncCFooterAll passes -2, and syncCFooterFace passes the pFacesID
        ' value.
        If objHub.Element.UpdateElementsByCFooter(PortalList.SelectedValue, pColFooter.Text, pColAFooter.SelectedValue, pColVFooter.SelectedValue, IIf(sender.id = "syncCFooterAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncCCenterAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncCCenterFace.Click, syncCCenterAll.Click
        ' Sends the center column width and alignments. The scope argument comes from the same IIf
        ' test on the sender id.
        If objHub.Element.UpdateElementsByCCenter(PortalList.SelectedValue, pColCenter.Text, pColACenter.SelectedValue, pColVCenter.SelectedValue, IIf(sender.id = "syncCCenterAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncCLeftAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncCLeftFace.Click, syncCLeftAll.Click
        ' Left column variant. As with the other handlers, a failed update shows "Failed to update
        ' pages." without any exception being raised.
        If objHub.Element.UpdateElementsByCLeft(PortalList.SelectedValue, pColLeft.Text, pColALeft.SelectedValue, pColVLeft.SelectedValue, IIf(sender.id = "syncCLeftAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncCRightAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncCRightFace.Click, syncCRightAll.Click
        ' Same order as the center handler, but with the right column's width and alignments.
        If objHub.Element.UpdateElementsByCRight(PortalList.SelectedValue, pColRight.Text, pColARight.SelectedValue, pColVRight.SelectedValue, IIf(sender.id = "syncCRightAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncFaceAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncFaceAll.Click
        ' Handles only syncFaceAll and has no scope argument. The selected pFacesID value is
        ' itself the value written to the pages, passed as the raw SelectedValue without CInt.
        If objHub.Element.UpdateElementsByFacesID(PortalList.SelectedValue, pFacesID.SelectedValue) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncMenuAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncMenuFace.Click, syncMenuAll.Click
        ' Sends the selected menu bar id. The IIf call chooses between -2 and the pFacesID value.
        If objHub.Element.UpdateElementsByMenuBarID(PortalList.SelectedValue, pMenuBar.SelectedValue, IIf(sender.id = "syncMenuAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncPanelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncPanelFace.Click, syncPanelAll.Click
        ' Sends the selected tab list id from pTabList, using the same two-button scope rule.
        If objHub.Element.UpdateElementsByTabListID(PortalList.SelectedValue, pTabList.SelectedValue, IIf(sender.id = "syncPanelAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncSCenterAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncSCenterFace.Click, syncSCenterAll.Click
        ' The CSS variants send one text value, here pCSSCenter.Text, with no alignment arguments.
        ' As a result these update methods take three arguments instead of five.
        If objHub.Element.UpdateElementsBySCenter(PortalList.SelectedValue, pCSSCenter.Text, IIf(sender.id = "syncSCenterAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncSFooterAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncSFooterFace.Click, syncSFooterAll.Click
        ' Footer CSS text variant. An empty text box is passed through unchanged.
        If objHub.Element.UpdateElementsBySFooter(PortalList.SelectedValue, pCSSFooter.Text, IIf(sender.id = "syncSFooterAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncSHeaderAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncSHeaderFace.Click, syncSHeaderAll.Click
        ' Header CSS text variant, using the same -2 or pFacesID choice.
        If objHub.Element.UpdateElementsBySHeader(PortalList.SelectedValue, pCSSHeader.Text, IIf(sender.id = "syncSHeaderAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncSkinAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncSkinFace.Click, syncSkinAll.Click
        ' Sends the selected skin id from pSkinsID. Apart from that value, the order of steps
        ' matches the other id-based handlers.
        If objHub.Element.UpdateElementsBySkinsID(PortalList.SelectedValue, pSkinsID.SelectedValue, IIf(sender.id = "syncSkinAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncSLeftAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncSLeftFace.Click, syncSLeftAll.Click
        ' Left CSS text variant.
        If objHub.Element.UpdateElementsBySLeft(PortalList.SelectedValue, pCSSLeft.Text, IIf(sender.id = "syncSLeftAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncSRightAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncSRightFace.Click, syncSRightAll.Click
        ' Right CSS text variant.
        If objHub.Element.UpdateElementsBySRight(PortalList.SelectedValue, pCSSRight.Text, IIf(sender.id = "syncSRightAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncPopupAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncPopupFace.Click, syncPopupAll.Click
        ' Sends the selected popup bar id from pPopupBar.
        If objHub.Element.UpdateElementsByPopupBarID(PortalList.SelectedValue, pPopupBar.SelectedValue, IIf(sender.id = "syncPopupAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncStatusAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncStatusFace.Click, syncStatusAll.Click
        ' Sends the selected status bar id from pStatusBar.
        If objHub.Element.UpdateElementsByStatusBarID(PortalList.SelectedValue, pStatusBar.SelectedValue, IIf(sender.id = "syncStatusAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub

    Private Sub syncTitleAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syncTitleFace.Click, syncTitleAll.Click
        ' Sends the selected title bar id from pTitleBar. As in every sync handler, both panels
        ' are shown and tab 2 is selected afterward.
        If objHub.Element.UpdateElementsByTitleBarID(PortalList.SelectedValue, pTitleBar.SelectedValue, IIf(sender.id = "syncTitleAll", -2, CInt(pFacesID.SelectedValue))) Then theMessage.setMessage("Pages have been updated.", TypMessages.Success) Else theMessage.setMessage("Failed to update pages.", TypMessages.Failure)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        tabPage.SelectedTab = 2
    End Sub
#End Region

End Class
End Namespace
