' Handles the edit page's list commands. The up/down buttons shift the selected tab link or tab
' item by three Order units, re-sort the full list fetched from the database and write every
' entry's Order back. The release button passes the selected tab item to FlipTabItemRelease. The
' move and release handlers report the same text through both theMessage and theMessage2, and they
' and the filter-change handlers end with LoadData(-1) so the lists are rebuilt from stored data.
' A shared method serves tab lookups to a DbCombo box.
#Region " Imports "

Imports beldaVan
Imports beldaVan.Library
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports beldaVan.Control
Imports BrivaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement

#End Region

Namespace BrivaVan.EditMods

    Partial Public Class EditTab
        Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

        ''' <summary>
        ''' Moves the selected tab link one step, with the direction taken from the clicked button's
        ''' CommandName: "down" adds 3 to its Order, and any other value subtracts 3. With nothing
        ''' selected it only posts the error message, then hides the panes and reloads like the
        ''' success path.
        ''' </summary>
        Private Sub UpDownBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TabUpBtn.Click, TabDownBtn.Click
            Dim strView As String = CType(sender, ImageButton).CommandName

            If Not (TabList.SelectedItem Is Nothing) Then

                ' Amount to move
                Dim intAmount As Integer
                Dim intPos As Integer = -1

                If strView = "down" Then
                    intAmount = 3
                    If TabList.SelectedIndex < TabList.Items.Count - 1 Then
                        intPos = TabList.SelectedIndex + 1
                    End If
                Else
                    intAmount = -3
                    If TabList.SelectedIndex > 0 Then
                        intPos = TabList.SelectedIndex - 1
                    End If
                End If

                ' Get all the items so we can order them
                Dim TabLinkItem As New TabLinkItem
                ' The list is fetched for the tab chosen in TabIndex, and the selected row is
                ' found by TabList.SelectedIndex, so TabList must show these links in the same
                ' order that GetLinks returns them.
                Dim AllTabItems As ArrayList = TabLinkItem.GetLinks(CType(Context.Items("connectionString"), String), CInt(TabIndex.SelectedValue))

                ' Cast the ordered ArrayList back into a series of case items, 
                ' increment the order of our selected item and then sort the list.
                Dim TabItem As TabLinkItem = CType(AllTabItems.Item(TabList.SelectedIndex), TabLinkItem)
                ' A shift of 3 carries the entry past its neighbour only when neighbouring Order
                ' values differ by less than 3: with orders 2 and 4, moving the second up gives 4
                ' - 3 = 1, which sorts before 2. At either end of the list the shift leaves the
                ' entry where it was.
                TabItem.Order += intAmount
                TabLinkItem.OrderItems(AllTabItems)

                ' Loop through each TabItem in the AllTabItems ArrayList. Then update it's
                ' Order value in the DB
                For Each TabItem In AllTabItems
                    ' Every entry is written back, not just the moved one, so the stored order
                    ' matches the re-sorted list; this makes one update call per entry.
                    objHub.Tab.UpdateTabLinkOrder(TabItem.Id, TabItem.Order)
                Next

                theMessage.MessageType = TypMessages.Resultat
                theMessage.TextMessage = "Item has been moved."
                theMessage2.MessageType = TypMessages.Resultat
                theMessage2.TextMessage = "Item has been moved."
            Else
                theMessage.MessageType = TypMessages.Errormessage
                theMessage.TextMessage = "Please select an item to move"
                theMessage2.MessageType = TypMessages.Errormessage
                theMessage2.TextMessage = "Please select an item to move"
            End If

            ' Hiding all three edit panes returns the page to the list view before the reload.
            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False

            LoadData(-1)
        End Sub

        ''' <summary>
        ''' Same procedure as the tab-link handler, applied to the items of the tab chosen in
        ''' TabItemIndex and stored through UpdateTabItemOrder. Unlike that handler, it leaves the
        ''' edit panes' visibility unchanged.
        ''' </summary>
        Private Sub ItemUpDownBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TabItemDownBtn.Click, TabItemUpBtn.Click
            Dim strView As String = CType(sender, ImageButton).CommandName

            If Not (TabItemList.SelectedItem Is Nothing) Then

                ' Amount to move
                Dim intAmount As Integer
                Dim intPos As Integer = -1

                If strView = "down" Then
                    intAmount = 3
                    If TabItemList.SelectedIndex < TabItemList.Items.Count - 1 Then
                        intPos = TabItemList.SelectedIndex + 1
                    End If
                Else
                    intAmount = -3
                    If TabItemList.SelectedIndex > 0 Then
                        intPos = TabItemList.SelectedIndex - 1
                    End If
                End If

                ' Get all the items so we can order them
                Dim TabLinkItem As New TabLinkItem
                ' As with links, TabItemList.SelectedIndex must match the position of the item in
                ' the list that GetItems returns for the selected TabItemIndex value.
                Dim AllTabItemItems As ArrayList = TabLinkItem.GetItems(CType(Context.Items("connectionString"), String), CInt(TabItemIndex.SelectedValue))

                ' Cast the ordered ArrayList back into a series of case items, 
                ' increment the order of our selected item and then sort the list.
                Dim TabItemItem As TabLinkItem = CType(AllTabItemItems.Item(TabItemList.SelectedIndex), TabLinkItem)
                TabItemItem.Order += intAmount
                TabLinkItem.OrderItems(AllTabItemItems)

                ' Loop through each TabItemItem in the AllTabItemItems ArrayList. Then update it's
                ' Order value in the DB
                For Each TabItemItem In AllTabItemItems
                    objHub.Tab.UpdateTabItemOrder(TabItemItem.Id, TabItemItem.Order)
                Next

                theMessage.MessageType = TypMessages.Resultat
                theMessage.TextMessage = "Item has been moved."
                theMessage2.MessageType = TypMessages.Resultat
                theMessage2.TextMessage = "Item has been moved."
            Else
                theMessage.MessageType = TypMessages.Errormessage
                theMessage.TextMessage = "Please select an item to move"
                theMessage2.MessageType = TypMessages.Errormessage
                theMessage2.TextMessage = "Please select an item to move"
            End If

            LoadData(-1)

        End Sub

        ''' <summary>
        ''' Supplies results to a DbCombo control. The connection string and portal id are read from
        ''' the Hashtable passed as ServerState under "Connection" and "PortalID", and the control's
        ''' Top and Query values are passed to GetAllTabs. Being Shared, it reads no page or control
        ''' state.
        ''' </summary>
        <Cambro.Web.DbCombo.ResultsMethod(True)> Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object
            Dim objTabsDB As New TabsDB(CType(CType(args.ServerState, Hashtable)("Connection"), String))
            Return objTabsDB.GetAllTabs(args.Top, args.Query, CType(CType(args.ServerState, Hashtable)("PortalID"), Integer))
        End Function

        Private Sub ltTabs_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ' The title is filled in only when ltState holds "1" and the combo's value is numeric.
            ' Any other value, or a query that reads no row, leaves ltAltTitle as it was.
            If ltState.Text = "1" Then
                If IsNumeric(ltTabs.Value) Then
                    Dim dr As SqlDataReader = objHub.Tab.GetSingleTab(CType(ltTabs.Value, Integer))
                    If Not dr Is Nothing Then
                        If dr.Read Then
                            ltAltTitle.Text = CType(dr("TabName"), String)
                        End If
                        ' The reader is closed whether or not a row was read, so it is not left
                        ' open after the handler returns.
                        dr.Close()
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Changing the portal hides the edit panes and reloads the page data for the new choice.
        ''' </summary>
        Private Sub PortalList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False
            LoadData(-1)
        End Sub

        ''' <summary>
        ''' Choosing another tab resets the page the same way, so no edit pane stays open for the
        ''' previous tab.
        ''' </summary>
        Private Sub TabIndex_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabIndex.SelectedIndexChanged
            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False
            LoadData(-1)
        End Sub

        ''' <summary>
        ''' The tab-item filter gets the same reset as the portal and tab filters.
        ''' </summary>
        Private Sub TabItemIndex_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabItemIndex.SelectedIndexChanged
            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False
            LoadData(-1)
        End Sub

        ''' <summary>
        ''' Both system message areas are shown first, so either the result or the error text is
        ''' visible after the reload.
        ''' </summary>
        Private Sub TabItemReleaseBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TabItemReleaseBtn.Click
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            ' The IsNumeric check keeps CInt from throwing when the selected value is not a
            ' number; such a value gets the same error message as an empty selection.
            If Not (TabItemList.SelectedItem Is Nothing) AndAlso IsNumeric(TabItemList.SelectedValue) Then
                objHub.Tab.FlipTabItemRelease(CInt(TabItemList.SelectedValue))
                theMessage.MessageType = TypMessages.Resultat
                theMessage.TextMessage = "The item was updated"
                theMessage2.MessageType = TypMessages.Resultat
                theMessage2.TextMessage = "The item was updated"
            Else
                theMessage.MessageType = TypMessages.Errormessage
                theMessage.TextMessage = "Please select a item to enable/disable"
                theMessage2.MessageType = TypMessages.Errormessage
                theMessage2.TextMessage = "Please select a item to enable/disable"
            End If
            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False
            LoadData(-1)
        End Sub

#End Region

    End Class

End Namespace
