' Handles the postback events of the toolbar editor: moving tool items and sub-items up or down,
' toggling a toolbar's release state, copying a toolbar, cloning item styles, and switching title
' fields between plain text and HTML editing. Each handler reads the current selection from the
' list controls and calls either the objHub.ToolBar data layer or the ToolItem helper. It then
' writes the same status type and text to both theMessage and theMessage2. Most handlers end with
' SetReturn(0), while the two move handlers pass the ToolItem constant instead. The selection
' handlers for curToolItem and curToolSubItem copy their selected values into the curToolBarID and
' curToolItemID text fields.
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System

Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan
Imports PriteLix.Support
Imports BrivaVan.Data
Namespace BrivaVan.EditMods
    Partial Public Class EditToolbar
        Inherits beldaVan.PortalModuleControl

        ''' <summary>
        ''' Value handed to SetReturn after a tool item or sub-item is moved; every other handler in
        ''' this file passes 0 instead.
        ''' </summary>
        Private Const ToolItem As Integer = 1


        ''' <summary>
        ''' Moves the selected top-level tool item by nudging its Order and then re-saving the order
        ''' of every item in the toolbar chosen in curToolItem. The button's CommandName decides the
        ''' direction: exactly "down" moves the item down, and any other value moves it up.
        ''' </summary>
        Private Sub UpDownBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolItemUpBtn.Click, ToolItemDownBtn.Click

            Dim strDir As String = CType(sender, ImageButton).CommandName
            Dim vori As Integer

            Dim movedToolItem As ToolItem
            Dim objToolItem As ToolItem
            Dim otherToolItem As ToolItem
            Dim thisSelected As Integer
            Dim ToolItems As ArrayList


            ' set sort order
            If ToolItemList.SelectedItem IsNot Nothing Then

                thisSelected = -1
                If strDir = "down" Then
                    ' The Order is shifted by 3 rather than swapped with a neighbour. For example,
                    ' an item at Order 4 becomes 7 going down or 1 going up, and OrderItems then
                    ' works from that new value.
                    vori = 3
                    If ToolItemList.SelectedIndex < ToolItemList.Items.Count - 1 Then thisSelected = ToolItemList.SelectedIndex + 1
                Else
                    vori = -3
                    If ToolItemList.SelectedIndex > 0 Then thisSelected = ToolItemList.SelectedIndex - 1
                End If

                objToolItem = New ToolItem
                ' Loads the items of the toolbar whose id is the curToolItem selection, using the
                ' connection string stored in the request's Context.Items; CInt throws if that
                ' selection is empty or not numeric.
                ToolItems = objToolItem.GetToolItems(CStr(Context.Items("connectionString")), CInt(curToolItem.SelectedValue))

                ' An empty result means there is nothing to reorder, so only a warning is shown
                ' and no order is written.
                If ToolItems.Count = 0 Then
                    theMessage.MessageType = beldaVan.TypMessages.Warning : theMessage.TextMessage = "Unable to locate items in the ToolBar."
                    theMessage2.MessageType = beldaVan.TypMessages.Warning : theMessage2.TextMessage = "Unable to locate items in the ToolBar."
                Else

                    ' The list box index is used directly as an index into the fetched list, so
                    ' ToolItemList must show the same items in the same order that GetToolItems
                    ' returns them; an index past the end throws.
                    movedToolItem = CType(ToolItems(ToolItemList.SelectedIndex), ToolItem)
                    movedToolItem.Order = movedToolItem.Order + vori

                    ' OrderItems receives the whole list with the one adjusted Order, so the other
                    ' items' Order values may change as well.
                    objToolItem.OrderItems(ToolItems)


                    ' Every item is written back, not only the moved one, so any Order values that
                    ' OrderItems left on the neighbours are persisted too.
                    For Each otherToolItem In ToolItems
                        objHub.ToolBar.UpdateToolItemOrder(otherToolItem.Id, otherToolItem.Order)
                    Next

                    theMessage.MessageType = beldaVan.TypMessages.Complete : theMessage.TextMessage = "Item has been moved."
                    theMessage2.MessageType = beldaVan.TypMessages.Complete : theMessage2.TextMessage = "Item has been moved."

                End If

            Else
                theMessage.MessageType = beldaVan.TypMessages.Warning : theMessage.TextMessage = "Please select an item to move"
                theMessage2.MessageType = beldaVan.TypMessages.Warning : theMessage2.TextMessage = "Please select an item to move"
            End If

            ' Runs on every path, including both warnings, and passes ToolItem rather than 0.
            SetReturn(ToolItem)

        End Sub

        ''' <summary>
        ''' Same as UpDownBtn_Click, but for sub-items: the list comes from GetToolSubItems for the
        ''' curToolSubItem selection, the index comes from ToolSubItemList, and each Order is saved
        ''' through UpdateToolSubItemOrder.
        ''' </summary>
        Private Sub SubUpDownBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolSubItemUpBtn.Click, ToolSubItemDownBtn.Click

            Dim strDir As String = CType(sender, ImageButton).CommandName
            Dim vori As Integer

            Dim movedToolItem As ToolItem
            Dim objToolItem As ToolItem
            Dim otherToolItem As ToolItem
            Dim thisSelected As Integer
            Dim ToolItems As ArrayList


            ' set sort order
            If ToolSubItemList.SelectedItem IsNot Nothing Then

                thisSelected = -1
                If strDir = "down" Then
                    vori = 3
                    If ToolSubItemList.SelectedIndex < ToolSubItemList.Items.Count - 1 Then thisSelected = ToolSubItemList.SelectedIndex + 1
                Else
                    vori = -3
                    If ToolSubItemList.SelectedIndex > 0 Then thisSelected = ToolSubItemList.SelectedIndex - 1
                End If

                objToolItem = New ToolItem

                ToolItems = objToolItem.GetToolSubItems(CStr(Context.Items("connectionString")), CInt(curToolSubItem.SelectedValue))

                If ToolItems.Count = 0 Then
                    theMessage.MessageType = beldaVan.TypMessages.Warning : theMessage.TextMessage = "Unable to locate items in the ToolItem."
                    theMessage2.MessageType = beldaVan.TypMessages.Warning : theMessage2.TextMessage = "Unable to locate items in the ToolItem."

                Else

                    ' Relies on ToolSubItemList listing the sub-items in the same order that
                    ' GetToolSubItems returns them.
                    movedToolItem = CType(ToolItems(ToolSubItemList.SelectedIndex), ToolItem)

                    movedToolItem.Order = movedToolItem.Order + vori

                    objToolItem.OrderItems(ToolItems)
                    For Each otherToolItem In ToolItems
                        objHub.ToolBar.UpdateToolSubItemOrder(otherToolItem.Id, otherToolItem.Order)
                    Next

                    theMessage.MessageType = beldaVan.TypMessages.Complete : theMessage.TextMessage = "Item has been moved."
                    theMessage2.MessageType = beldaVan.TypMessages.Complete : theMessage2.TextMessage = "Item has been moved."
                End If

            Else
                theMessage.MessageType = beldaVan.TypMessages.Warning : theMessage.TextMessage = "Please select an item to move"
                theMessage2.MessageType = beldaVan.TypMessages.Warning : theMessage2.TextMessage = "Please select an item to move"
            End If

            SetReturn(ToolItem)

        End Sub
        ''' <summary>
        ''' Toggles the release state of the selected toolbar; the IsNumeric check keeps CInt from
        ''' throwing on a blank or non-numeric value.
        ''' </summary>
        Private Sub ToolBarReleaseBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolBarReleaseBtn.Click

            If ToolBarList.SelectedItem IsNot Nothing AndAlso IsNumeric(ToolBarList.SelectedValue) Then
                objHub.ToolBar.FlipToolBarRelease(CInt(ToolBarList.SelectedValue))
                theMessage.MessageType = beldaVan.TypMessages.Update : theMessage.TextMessage = "The ToolBar was updated"
                theMessage2.MessageType = beldaVan.TypMessages.Update : theMessage2.TextMessage = "The ToolBar was updated"
                ' The system message panels are made visible only on success; the warning path
                ' leaves their visibility as it was.
                SystemMSG1.Visible = True : SystemMSG2.Visible = True
            Else
                theMessage.MessageType = beldaVan.TypMessages.Warning : theMessage.TextMessage = "Please select a ToolBar to enable/disable"
                theMessage2.MessageType = beldaVan.TypMessages.Warning : theMessage2.TextMessage = "Please select a ToolBar to enable/disable"
            End If
            SetReturn(0)

        End Sub
        ''' <summary>
        ''' Changing the portal only posts a status message and re-renders through SetReturn; no
        ''' data is loaded here.
        ''' </summary>
        Private Sub portallist_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PortalList.SelectedIndexChanged

            theMessage.MessageType = beldaVan.TypMessages.Complete : theMessage.TextMessage = "Switched Portals"
            theMessage2.MessageType = beldaVan.TypMessages.Complete : theMessage2.TextMessage = "Switched Portals"
            SetReturn(0)

        End Sub

        ''' <summary>
        ''' Keeps curToolBarID in step with the toolbar picked in curToolItem, whose value is also
        ''' the id the item move handler loads items for.
        ''' </summary>
        Private Sub curToolItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles curToolItem.SelectedIndexChanged

            curToolBarID.Text = curToolItem.SelectedValue
            SetReturn(0)

        End Sub

        ''' <summary>
        ''' Stores the curToolSubItem value in curToolItemID in the same way; that selection is the
        ''' id GetToolSubItems is called with when sub-items are moved.
        ''' </summary>
        Private Sub curToolSubItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles curToolSubItem.SelectedIndexChanged

            curToolItemID.Text = curToolSubItem.SelectedValue
            SetReturn(0)

        End Sub

        ''' <summary>
        ''' The checkbox change needs no work of its own beyond re-rendering through SetReturn.
        ''' </summary>
        Private Sub displaySubItems_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles displaySubItems.CheckedChanged

            SetReturn(0)

        End Sub

        ''' <summary>
        ''' Same as displaySubItems_CheckedChanged, for the tab display option.
        ''' </summary>
        Private Sub displayTabs_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles displayTabs.CheckedChanged

            SetReturn(0)

        End Sub
        ''' <summary>
        ''' Switches the menu item title between a plain text box and an HTML editor, using
        ''' setTitle's caption as the current mode, where "Text" means the text box is showing.
        ''' Going to HTML copies the text across unchanged; coming back takes the editor's
        ''' TextStripped value rather than its Text.
        ''' </summary>
        Private Sub setTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            If setTitle.Text = "Text" Then
                miTitle.Visible = False
                miHTML.Visible = True
                miHTML.Text = miTitle.Text
                setTitle.Text = "HTML"
            Else
                miTitle.Text = miHTML.TextStripped
                miTitle.Visible = True
                miHTML.Visible = False
                setTitle.Text = "Text"
            End If
        End Sub

        ''' <summary>
        ''' Same toggle for the sub-item title, with setSubTitle's caption as the mode flag and
        ''' msTitle and msHTML as the two editors.
        ''' </summary>
        Private Sub setSubTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            If setSubTitle.Text = "Text" Then
                msTitle.Visible = False
                msHTML.Visible = True
                msHTML.Text = msTitle.Text
                setSubTitle.Text = "HTML"
            Else
                msTitle.Text = msHTML.TextStripped
                msTitle.Visible = True
                msHTML.Visible = False
                setSubTitle.Text = "Text"
            End If
        End Sub
        ''' <summary>
        ''' Copies the selected toolbar; CopyToolBar returning a value greater than zero counts as
        ''' success, and zero or less counts as failure.
        ''' </summary>
        Private Sub ToolBarCopyBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolBarCopyBtn.Click

            If ToolBarList.SelectedItem IsNot Nothing AndAlso IsNumeric(ToolBarList.SelectedValue) Then
                If objHub.ToolBar.CopyToolBar(CInt(ToolBarList.SelectedValue)) > 0 Then
                    theMessage.MessageType = beldaVan.TypMessages.Update : theMessage.TextMessage = "Toolbar copied"
                    theMessage2.MessageType = beldaVan.TypMessages.Update : theMessage2.TextMessage = "Toolbar copied"
                Else
                    theMessage.MessageType = beldaVan.TypMessages.Information : theMessage.TextMessage = "Toolbar failed to copy"
                    theMessage2.MessageType = beldaVan.TypMessages.Information : theMessage2.TextMessage = "Toolbar failed to copy"
                End If
            Else
                theMessage.MessageType = beldaVan.TypMessages.Warning : theMessage.TextMessage = "Please select a ToolBar list to delete first"
                theMessage2.MessageType = beldaVan.TypMessages.Warning : theMessage2.TextMessage = "Please select a ToolBar list to delete first"
            End If
            ' Whatever the outcome, curToolBarID is reset to "0" and the edit pane is closed, so
            ' no toolbar stays selected for editing, and the message panels are shown.
            curToolBarID.Text = "0"
            EditToolBarPane.Visible = False
            SystemMSG1.Visible = True : SystemMSG2.Visible = True
            SetReturn(0)

        End Sub
        ''' <summary>
        ''' Clones the styles of the selected tool item through CloneToolItemStyles, whose Boolean
        ''' result picks the success or failure message; afterwards the edit pane is hidden and the
        ''' message panels are shown on every path.
        ''' </summary>
        Private Sub ToolItemStylesBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolItemStylesBtn.Click

            If ToolItemList.SelectedItem IsNot Nothing AndAlso IsNumeric(ToolItemList.SelectedValue) Then
                If objHub.ToolBar.CloneToolItemStyles(CInt(ToolItemList.SelectedValue)) Then
                    theMessage.MessageType = beldaVan.TypMessages.Update : theMessage.TextMessage = "ToolItem styles copied"
                    theMessage2.MessageType = beldaVan.TypMessages.Update : theMessage2.TextMessage = "ToolItem styles copied"
                Else
                    theMessage.MessageType = beldaVan.TypMessages.Information : theMessage.TextMessage = "ToolItem failed to copy styles"
                    theMessage2.MessageType = beldaVan.TypMessages.Information : theMessage2.TextMessage = "ToolItem failed to copy styles"
                End If
            Else
                theMessage.MessageType = beldaVan.TypMessages.Warning : theMessage.TextMessage = "Please select a ToolItem to copy styles first"
                theMessage2.MessageType = beldaVan.TypMessages.Warning : theMessage2.TextMessage = "Please select a ToolItem to copy styles first"
            End If

            EditToolBarPane.Visible = False
            SystemMSG1.Visible = True : SystemMSG2.Visible = True
            SetReturn(0)

        End Sub
        ''' <summary>
        ''' Sub-item counterpart of ToolItemStylesBtn_Click, calling CloneToolSubItemStyles with the
        ''' ToolSubItemList selection.
        ''' </summary>
        Private Sub ToolSubItemStylesBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ToolSubItemStylesBtn.Click

            If ToolSubItemList.SelectedItem IsNot Nothing AndAlso IsNumeric(ToolSubItemList.SelectedValue) Then
                If objHub.ToolBar.CloneToolSubItemStyles(CInt(ToolSubItemList.SelectedValue)) Then
                    theMessage.MessageType = beldaVan.TypMessages.Update : theMessage.TextMessage = "ToolSubItem styles copied"
                    theMessage2.MessageType = beldaVan.TypMessages.Update : theMessage2.TextMessage = "ToolSubItem styles copied"
                Else
                    theMessage.MessageType = beldaVan.TypMessages.Information : theMessage.TextMessage = "ToolSubItem failed to copy styles"
                    theMessage2.MessageType = beldaVan.TypMessages.Information : theMessage2.TextMessage = "ToolSubItem failed to copy styles"
                End If
            Else
                theMessage.MessageType = beldaVan.TypMessages.Warning : theMessage.TextMessage = "Please select a ToolSubItem to copy styles first"
                theMessage2.MessageType = beldaVan.TypMessages.Warning : theMessage2.TextMessage = "Please select a ToolSubItem to copy styles first"
            End If

            EditToolBarPane.Visible = False
            SystemMSG1.Visible = True : SystemMSG2.Visible = True
            SetReturn(0)

        End Sub


    End Class
End Namespace
