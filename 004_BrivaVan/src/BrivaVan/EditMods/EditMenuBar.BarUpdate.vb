' Handles the postbacks of the menu bar editor. It saves a menu bar's settings, reorders its
' items, toggles a menu bar's release flag and resets the selection when the portal or the menu
' bar choice changes. It also switches an item title between plain-text and HTML editing. The
' hidden fields curMenuBarID, curSelect and curMenuItemID carry state across postbacks, and the
' save and selection handlers reset the last two to "0". The save, move and release handlers write
' the same message to both theMessage and theMessage2, and most handlers end by calling SetReturn
' with 0 or MenuItem.
Imports beldaVan
Imports beldaVan.Data
Imports BrivaVan.Data
Imports beldaVan.Support
Imports beldaVan.Services.OS
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace BrivaVan.EditMods


	Partial Public Class EditMenuBar
		Inherits beldaVan.PortalModuleControl

		''' <summary>
		''' Passed to SetReturn by the item move handler, where the other handlers pass 0. Because
		''' this constant's name matches the data class, the code refers to that class as
		''' BrivaVan.Data.MenuItem.
		''' </summary>
		Const MenuItem As Integer = 1


		Private Sub updateMenuBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles updateMenuBar.Click

			Dim IDParent As Integer = -1

			' A start node of -1 makes a new menu item titled with mbTitle, with every other field
			' zero, empty or False, and that item's id becomes the bar's parent. Any other
			' selected value is used directly as the parent id.
			If CInt(tbStartNode.SelectedValue) = -1 Then
				IDParent = objHub.MenuBar.AddMenuItem(mbTitle.Text, mbTitle.Text, 0, 0, 0, "", 0, 0, 0, False, 0, 0, 0, 0, "", "", 0, 0, False, False, "", 0, 0, 0, 0, 0, "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", 0, "", "", "", False, "", "", "", "", "", "", "", "", "", False, 0, "", "", "", "", 0, 0, "", "", "", 0, 0, False, "", "", "", "", "", "", "", "", "", "", "", "", "", 0, "", "", "")
			Else
				IDParent = CInt(tbStartNode.SelectedValue)
			End If

			' Non-numeric entries are replaced with defaults, 250 for the effect duration and 0
			' for the rest, so the CInt calls below do not throw. The text box also shows the
			' substituted value afterwards. IsNumeric accepts "12.6", which CInt then rounds to
			' 13.
			If Not IsNumeric(mbFloatingOffsetX.Text) Then mbFloatingOffsetX.Text = "0"
			If Not IsNumeric(mbFloatingOffsetY.Text) Then mbFloatingOffsetY.Text = "0"
			If Not IsNumeric(mbEffectDuration.Text) Then mbEffectDuration.Text = "250"
			If Not IsNumeric(mbDefaultItemSpacing.Text) Then mbDefaultItemSpacing.Text = "0"
			If Not IsNumeric(mbExpandDelay.Text) Then mbExpandDelay.Text = "0"
			If Not IsNumeric(mbShadowOffset.Text) Then mbShadowOffset.Text = "0"
			If Not IsNumeric(mbOffsetX.Text) Then mbOffsetX.Text = "0"
			If Not IsNumeric(mbOffsetY.Text) Then mbOffsetY.Text = "0"

			If mbTitle.Text.Length = 0 Then
				theMessage.MessageType = TypMessages.Warning
				theMessage.TextMessage = "You must enter a title"

				theMessage2.MessageType = TypMessages.Warning
				theMessage2.TextMessage = "You must enter a title"
			Else
				' An empty or "0" id means the bar has not been stored yet. AddMenuBar's returned
				' id is kept in curMenuBarID, so a second save of the same bar goes to
				' UpdateMenuBar instead of inserting again.
				If curMenuBarID.Text = "" Or curMenuBarID.Text = "0" Then

					curMenuBarID.Text = objHub.MenuBar.AddMenuBar(portalModule.CurrentUser.UserID, DateAndTime.Now, mbTitle.Text, IDParent, CInt(tbPortalID.SelectedValue), CInt(tbRelease.SelectedValue), tbAppendVars.Text, CInt(mbAlignment.SelectedValue), mbCauseValidation.Checked, mbDefaultGChildSelectedCss.Text, mbDefaultIChildExpandedCss.Text, mbDefaultIChildSelectedCss.Text, mbDefaultISelectedCssDown.Text, mbDefaultISelectedCssOver.Text, mbDefaultGroupCss.Text, mbDefaultGroupSelectedCss.Text, mbDefaultItemCss.Text, mbDefaultItemCssDown.Text, mbDefaultItemCssOver.Text, mbDefaultISelectCss.Text, mbDefaultISelectCssDown.Text, mbDefaultISelectCssOver.Text, CInt(mbDefaultItemSpacing.Text), mbDefaultTarget.Text, CInt(mbEffectDuration.Text), CInt(mbExpandDelay.Text), CInt(mbExpandEffect.SelectedValue), CInt(mbFloatingAlignment.SelectedValue), CInt(mbFloatingOffsetX.Text), CInt(mbFloatingOffsetY.Text), mbHeight.Text, mbHideSelectElements.Checked, mbHighlightExpandPath.Checked, mbHighlightSelectedPath.Checked, mbIsContextMenu.Checked, mbIsMovable.Checked, mbMenuData.Text, CInt(mbMenuStyle.SelectedValue), CInt(mbOffsetX.Text), CInt(mbOffsetY.Text), mbShadowColor.Text, mbShadowEnabled.Checked, CInt(mbShadowOffset.Text), mbWidth.Text, mbCss.Text)

				Else

					objHub.MenuBar.UpdateMenuBar(CInt(curMenuBarID.Text), portalModule.CurrentUser.UserID, DateAndTime.Now, mbTitle.Text, IDParent, CInt(tbPortalID.SelectedValue), CInt(tbRelease.SelectedValue), tbAppendVars.Text, CInt(mbAlignment.SelectedValue), mbCauseValidation.Checked, mbDefaultGChildSelectedCss.Text, mbDefaultIChildExpandedCss.Text, mbDefaultIChildSelectedCss.Text, mbDefaultISelectedCssDown.Text, mbDefaultISelectedCssOver.Text, mbDefaultGroupCss.Text, mbDefaultGroupSelectedCss.Text, mbDefaultItemCss.Text, mbDefaultItemCssDown.Text, mbDefaultItemCssOver.Text, mbDefaultISelectCss.Text, mbDefaultISelectCssDown.Text, mbDefaultISelectCssOver.Text, CInt(mbDefaultItemSpacing.Text), mbDefaultTarget.Text, CInt(mbEffectDuration.Text), CInt(mbExpandDelay.Text), CInt(mbExpandEffect.SelectedValue), CInt(mbFloatingAlignment.SelectedValue), CInt(mbFloatingOffsetX.Text), CInt(mbFloatingOffsetY.Text), mbHeight.Text, mbHideSelectElements.Checked, mbHighlightExpandPath.Checked, mbHighlightSelectedPath.Checked, mbIsContextMenu.Checked, mbIsMovable.Checked, mbMenuData.Text, CInt(mbMenuStyle.SelectedValue), CInt(mbOffsetX.Text), CInt(mbOffsetY.Text), mbShadowColor.Text, mbShadowEnabled.Checked, CInt(mbShadowOffset.Text), mbWidth.Text, mbCss.Text)

				End If

				curSelect.Text = "0"
				curMenuItemID.Text = "0"
				' For bar id 42 this removes the cache keys "MenuBar:42" and "ReadMenu:42".
				objPageUtils.RemoveCache("MenuBar:" & curMenuBarID.Text)
				objPageUtils.RemoveCache("ReadMenu:" & curMenuBarID.Text)

				EditMenuBarPane.Visible = False

				theMessage.MessageType = TypMessages.Confirmation
				theMessage.TextMessage = "The Menu was updated"

				theMessage2.MessageType = TypMessages.Confirmation
				theMessage2.TextMessage = "The Menu was updated"

				SystemMSG1.Visible = True
				SystemMSG2.Visible = True

				SetReturn(0)

			End If
		End Sub


		Private Sub UpDownBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles MenuItemUpBtn.Click, MenuItemDownBtn.Click

			Dim upDown As String = CType(sender, ImageButton).CommandName
			Dim order As Integer

			If MenuItemList.SelectedItem IsNot Nothing Then

				Dim idx As Integer = -1

				If upDown = "down" Then
					' The selected item's Order moves by 3 down or up before OrderItems runs over
					' the whole list.
					order = 3

					If MenuItemList.SelectedIndex < (MenuItemList.Items.Count - 1) Then
						idx = MenuItemList.SelectedIndex + 1

					End If
				Else
					order = -3
					If MenuItemList.SelectedIndex > 0 Then
						idx = MenuItemList.SelectedIndex - 1

					End If
				End If


				Dim miItem As New BrivaVan.Data.MenuItem

				' The list is read again from the store for the menu chosen in MenuIndex, not
				' taken from the list box.
				Dim itemList As ArrayList = miItem.GetMenuItems(Context.Items("connectionString"), CInt(MenuIndex.SelectedValue), Context.Items("Common.PortalID"))

				' The item is picked by the list box's SelectedIndex, so this relies on
				' GetMenuItems returning items in the same order that MenuItemList shows them.
				Dim selItem As BrivaVan.Data.MenuItem = CType(itemList.Item(MenuItemList.SelectedIndex), BrivaVan.Data.MenuItem)

				selItem.Order = selItem.Order + order
				' After OrderItems runs on the list, the loop writes every item's Order back, not
				' only the moved item's, through UpdateItemOrder.
				miItem.OrderItems(itemList)


				' selItem is reused as the loop variable, so after the loop it no longer refers to
				' the moved item.
				For Each selItem In itemList
					objHub.MenuBar.UpdateItemOrder(selItem.Id, selItem.Order)

				Next

				theMessage.MessageType = TypMessages.Information
				theMessage.TextMessage = "Item has been moved."

				theMessage2.MessageType = TypMessages.Information
				theMessage2.TextMessage = "Item has been moved."

			Else
				theMessage.MessageType = TypMessages.Warning
				theMessage.TextMessage = "Please select an item to move"

				theMessage2.MessageType = TypMessages.Warning
				theMessage2.TextMessage = "Please select an item to move"
			End If

			SetReturn(MenuItem)

		End Sub

		Private Sub MenuBarReleaseBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles MenuBarReleaseBtn.Click
			' Both checks come before CInt, so no selection and a non-numeric value both lead to
			' the warning branch instead of an exception.
			If MenuBarList.SelectedItem IsNot Nothing AndAlso IsNumeric(MenuBarList.SelectedValue) Then

				objHub.MenuBar.FlipMenuBarRelease(CInt(MenuBarList.SelectedValue))
				theMessage.MessageType = TypMessages.Confirmation
				theMessage.TextMessage = "The Menu was updated"

				theMessage2.MessageType = TypMessages.Confirmation
				theMessage2.TextMessage = "The Menu was updated"

				SystemMSG1.Visible = True
				SystemMSG2.Visible = True
			Else
				theMessage.MessageType = TypMessages.Warning
				theMessage.TextMessage = "Please select a Menu to enable/disable"

				theMessage2.MessageType = TypMessages.Warning
				theMessage2.TextMessage = "Please select a Menu to enable/disable"

			End If

			SetReturn(0)

		End Sub

		''' <summary>
		''' The item and bar selection is cleared and both edit panes are hidden, so nothing chosen
		''' under the previous portal stays open.
		''' </summary>
		Private Sub TreePortal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreePortal.SelectedIndexChanged
			curSelect.Text = "0"
			curMenuItemID.Text = "0"

			EditMenuBarPane.Visible = False
			EditMenuItemPane.Visible = False

			SetReturn(0)

		End Sub

		''' <summary>
		''' Works the same as the portal change: any bar or item being edited is dropped when
		''' another menu bar is chosen.
		''' </summary>
		Private Sub curMenuBar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles curMenuBar.SelectedIndexChanged
			curSelect.Text = "0"
			curMenuItemID.Text = "0"
			EditMenuBarPane.Visible = False
			EditMenuItemPane.Visible = False
			SetReturn(0)

		End Sub

		''' <summary>
		''' When the page type control raises UpdateControl, tab 2 of tabMenu is selected.
		''' </summary>
		Private Sub miPageType_UpdateControl() Handles miPageType.UpdateControl
			tabMenu.SelectedTab = 2
		End Sub

		''' <summary>
		''' Does the same for the select type control, so tab 2 is shown after either control
		''' updates.
		''' </summary>
		Private Sub miSelectType_UpdateControl() Handles miSelectType.UpdateControl
			tabMenu.SelectedTab = 2
		End Sub

		''' <summary>
		''' The button's caption names the current mode. Going to HTML copies the plain title into
		''' the HTML editor. Going back takes TextStripped, so any markup entered is dropped from
		''' miTitle.
		''' </summary>
		Private Sub setTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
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
	End Class
End Namespace
