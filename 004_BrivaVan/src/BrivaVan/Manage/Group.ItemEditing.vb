' Handles the item side of the group manager: moving an item down the order, paging, sorting and
' filtering the item grid, and cancelling, saving or starting an item. State between postbacks
' sits in controls such as curGroupID, curItemID, pageIndex and curItemSort, which the handlers
' set before calling ItemListings to rebind the grid. Each handler then sets inline display styles
' so the item list shows and the group list is hidden. The editor panel is given display:block
' only by addItem_Click. Saving picks AddGroupLink or UpdateGroupLink by the value in curItemID.
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports LOGIKportal.Interface
Imports BrivaVan.Data

Imports System.Math

Imports System.Configuration.ConfigurationSettings
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports System.Data.SqlClient

Imports PriteLix
Imports Infragistics.WebUI.WebSchedule
Imports Infragistics.WebUI.UltraWebGrid

Namespace BrivaVan.Manage
    Partial Public Class Group
        Inherits beldaVan.PortalModuleControl

        ''' <summary>
        ''' CommandName carries two colon-separated numbers, the item's 1-based position and a
        ''' count. For "2:5" the item at index 1 has its Order raised by subindex (3). The whole
        ''' list is passed to OrderItems, and each item's Order is then written back with
        ''' UpdateGroupLinkOrder.
        ''' </summary>
        Sub DownItem_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)
            Dim rowPosition As Integer = -1
            Dim changeOrder As Integer
            Dim elmID As Integer

            Dim groupItem As New GroupItem
            Dim arrayCol As ArrayList
            Dim iItem As GroupItem
            Dim subindex As Integer

            ' sender is Object, so CommandName and Split are late-bound and the parts are
            ' converted to Integer implicitly; a non-numeric part throws.
            elmID = sender.CommandName.split(":")(0)
            changeOrder = sender.CommandName.split(":")(1)

            subindex = 3

            If elmID <= changeOrder - 1 Then
                rowPosition = elmID + 1
            End If

            ' The items are reloaded for the group in curGroupID rather than taken from the grid,
            ' so curGroupID must hold an integer.
            arrayCol = groupItem.GetItems(Context.Items("connectionString"), CInt(curGroupID.Text))

            ' Subtracting one turns the 1-based position into an ArrayList index; a position of 0
            ' or past the end throws ArgumentOutOfRangeException.
            iItem = arrayCol.Item(elmID - 1)
            iItem.Order = iItem.Order + subindex
            groupItem.OrderItems(arrayCol)

            ' The loop reuses groupItem as its variable, so after it groupItem refers to the last
            ' list element, not the object that did the loading.
            For Each groupItem In arrayCol
                objHub.Group.UpdateGroupLinkOrder(groupItem.Id, groupItem.Order)
            Next

            Call ItemListings()
            theMessage.MessageType = beldaVan.TypMessages.SuccessMsg
            theMessage.TextMessage = "Item has been moved."
            theMessage2.MessageType = beldaVan.TypMessages.SuccessMsg
            theMessage2.TextMessage = "Item has been moved."
            ' Only the item list and its panel are shown; both message boxes stay visible with the
            ' move notice.
            tblGroupList.Attributes.Add("style", "display:none;")
            tblItemEdit.Attributes.Add("style", "display:none;")
            tblItemList.Attributes.Add("style", "display:block;")
            tablePanel.Attributes.Add("style", "display:block;")
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        ''' <summary>
        ''' CommandArgument decides the target page, which is stored as text in pageIndex before
        ''' ItemListings runs.
        ''' </summary>
        Private Sub PagerItemButtonClick(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles FirstIbutton.Click, PrevIbutton.Click, NextIbutton.Click, LastIbutton.Click
            Dim nativeValue As String = sender.CommandArgument
            Select Case nativeValue
                Case "next"
                    ' The guard keeps "next" on the last page (for example CurrentPageIndex 2 of
                    ' PageCount 3) from moving past it, leaving pageIndex unchanged.
                    If ItemGrid.CurrentPageIndex < ItemGrid.PageCount - 1 Then
                        pageIndex.Text = ItemGrid.CurrentPageIndex + 1
                    End If
                Case "prev"
                    If ItemGrid.CurrentPageIndex > 0 Then
                        pageIndex.Text = ItemGrid.CurrentPageIndex - 1
                    End If
                Case "last"
                    pageIndex.Text = pageCount.Text
                Case Else
                    ' "first" and any unrecognised argument both return to page 0.
                    pageIndex.Text = 0
            End Select
            Call ItemListings()

            tblGroupEdit.Attributes.Add("style", "display:none;")
            tblGroupList.Attributes.Add("style", "display:none;")
            tblItemEdit.Attributes.Add("style", "display:none;")
            tblItemList.Attributes.Add("style", "display:block;")
        End Sub

        ''' <summary>
        ''' Resets both the grid's own page index and the stored pageIndex to the first page before
        ''' relisting.
        ''' </summary>
        Private Sub RRepage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateIbutton.Click
            ItemGrid.CurrentPageIndex = 0
            pageIndex.Text = "0"
            Call ItemListings()

            tblGroupEdit.Attributes.Add("style", "display:none;")
            tblGroupList.Attributes.Add("style", "display:none;")
            tblItemEdit.Attributes.Add("style", "display:none;")
            tblItemList.Attributes.Add("style", "display:block;")
        End Sub

        Private Sub Item_Grid2(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles ItemGrid.SortCommand
            ' The sort expression is recorded before ItemListings runs; the page index is left as
            ' it was.
            curItemSort.Text = e.SortExpression
            Call ItemListings()

            tblGroupEdit.Attributes.Add("style", "display:none;")
            tblGroupList.Attributes.Add("style", "display:none;")
            tblItemEdit.Attributes.Add("style", "display:none;")
            tblItemList.Attributes.Add("style", "display:block;")
        End Sub

        Private Sub itemLink_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itemLink.SelectedIndexChanged
            ' A new link selection restarts paging at page 0 before the list is rebuilt.
            pageIndex.Text = "0"
            Call ItemListings()
            itemList.Attributes.Add("style", "display:block;")

            tblGroupEdit.Attributes.Add("style", "display:none;")
            tblGroupList.Attributes.Add("style", "display:none;")
            tblItemEdit.Attributes.Add("style", "display:none;")
            tblItemList.Attributes.Add("style", "display:block;")
        End Sub

        ' Cancel Item
        Private Sub cancelItem_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles cancelItem.Click
            tblItemEdit.Attributes.Add("style", "display:none;")
            tblGroupList.Attributes.Add("style", "display:none;")
            tblItemList.Attributes.Add("style", "display:block;")
            tablePanel.Attributes.Add("style", "display:block;")
            ' Setting Visible to False stops the editor from rendering at all, beyond what the
            ' display:none style does.
            tblItemEdit.Visible = False
            tblItemList.Visible = True
            '*** START: ADD SYSTEM MESSAGE
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            '*** END: ADD SYSTEM MESSAGE
            curItemID.Text = "-1"
            theMessage.MessageType = beldaVan.TypMessages.SuccessMsg
            theMessage.TextMessage = "Operation canceled."
            theMessage2.MessageType = beldaVan.TypMessages.SuccessMsg
            theMessage2.TextMessage = "Operation canceled."
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        ' Update Item
        Private Sub updateItem_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles updateItem.Click
            ' The sort value is later passed through CInt, so non-numeric text is forced to 0
            ' first to keep the conversion from throwing.
            If Not IsNumeric(iSort.Text) Then
                iSort.Text = 0
            End If

            ' An empty or "0" curItemID means a new item; any other value is treated as the id of
            ' an existing link to update.
            If Not curItemID.Text = "" And Not curItemID.Text = "0" Then
                objHub.Group.UpdateGroupLink(CInt(curItemID.Text), CInt(curGroupID.Text), iSelectType.SectionType, iSelectType.SectionID, CInt(iSort.Text), CInt(iRelease.SelectedValue), iShortTitle.Text, iDescription.Text, iIcon.Text, iPageSelect.URL, iHighlightCSS.Text, iCssName.Text, iCssDesc.Text, iCssImage.Text, iPageSelect.Internal, iPageSelect.TabID, iPageSelect.ElementsID, iPageSelect.PortalID, iAppendVars.Text)
            Else
                ' The id returned by AddGroupLink is kept in curItemID, so saving again updates
                ' the same link instead of adding another.
                curItemID.Text = objHub.Group.AddGroupLink(CInt(curGroupID.Text), iSelectType.SectionType, iSelectType.SectionID, CInt(iSort.Text), CInt(iRelease.SelectedValue), iShortTitle.Text, iDescription.Text, iIcon.Text, iPageSelect.URL, iHighlightCSS.Text, iCssName.Text, iCssDesc.Text, iCssImage.Text, iPageSelect.Internal, iPageSelect.TabID, iPageSelect.ElementsID, iPageSelect.PortalID, iAppendVars.Text)
            End If

            Call ItemListings()

            ' Only the message type is changed here; the message text keeps whatever it last held.
            theMessage.MessageType = beldaVan.TypMessages.AuthenticateMsg
            theMessage2.MessageType = beldaVan.TypMessages.AuthenticateMsg
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            tblItemEdit.Attributes.Add("style", "display:none;")
            tblItemList.Attributes.Add("style", "display:block;")
            tblGroupList.Attributes.Add("style", "display:none;")
            tablePanel.Attributes.Add("style", "display:block;")

            tblItemEdit.Visible = True
            tblItemList.Visible = True
        End Sub

        Private Sub addItem_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles addItem.Click
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            theMessage.MessageType = beldaVan.TypMessages.SuccessMsg
            theMessage.TextMessage = "Add-mode enabled for the Item."
            theMessage2.MessageType = beldaVan.TypMessages.SuccessMsg
            theMessage2.TextMessage = "Add-mode enabled for the Item."

            ' LoadItem is given 0 to prepare the editor for a new item, matching the "0" case that
            ' sends updateItem_Click to AddGroupLink.
            Call LoadItem(0)

            tblGroupList.Attributes.Add("style", "display:none;")
            ' Unlike the other handlers, this one shows the editor and hides the item list.
            tblItemEdit.Attributes.Add("style", "display:block;")
            tblItemList.Attributes.Add("style", "display:none;")
            tablePanel.Attributes.Add("style", "display:block;")
            tblItemEdit.Visible = True
            tblItemList.Visible = True
        End Sub


    End Class
End Namespace
