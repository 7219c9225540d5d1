' An ASP.NET module editor that saves glossary words, word links and glossary lists through
' objHub.Glossary, and reorders the words linked to a tree node. Each save handler reads the form
' controls and checks a field or two. It then adds a record when the current ID text box is empty
' or "0" and updates it otherwise, writing the same result text to both message controls. Which
' panel is visible (tblTable, tblLink, tblItem) picks the save path in updateGlossary_Click.
' Changing a saved list's glossary type is held until glOK commits it or glCancel restores the
' type kept in glGlossaryTypeID. Every method here catches its exceptions and publishes them with
' the current HTTP context instead of rethrowing.
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.Mail
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Resources
Imports Microsoft.mshtml


Namespace BrivaVan.EditMods
	Partial Public Class EditGlossary
		Inherits beldaVan.PortalModuleControl


		''' <summary>
		''' Saves whichever editor is showing, checked in order: tblTable saves the word itself,
		''' tblLink saves one link, and tblItem syncs links from the selected list items. Only the
		''' missing-word check returns early. Every other path, including a failed link check,
		''' reaches the shared tail that hides the pane, shows the system messages and calls
		''' SetReturn for the Word section.
		''' </summary>
		Private Sub updateGlossary_Click(ByVal sender As Object, ByVal e As EventArgs) Handles updateGlossary.Click
			Try
				Dim theItem As ListItem
				Dim AlsoSee As String = ""
				Dim SuggestedWords As Integer
				If tblTable.Visible Then

					'Generate relationships (Also see)
					For Each theItem In gAlsoSee.Items
						' Builds a comma-joined list of the related word values with a leading
						' comma, for example items 4 and 9 give ",4,9".
						AlsoSee = AlsoSee & "," & theItem.Value
					Next

					' Right with Length-1 drops the leading comma, so ",4,9" becomes "4,9"; the
					' guard keeps an empty list as "".
					If AlsoSee.Length > 0 Then AlsoSee = Right(AlsoSee, AlsoSee.Length - 1)

					'Set Suggested words to a number
					SuggestedWords = 0
					' Empty or non-numeric input leaves the count at 0 instead of failing the
					' conversion.
					If IsNumeric(gSuggestedFlag.Text) Then SuggestedWords = gSuggestedFlag.Text

					' Returns before any database call, so the pane stays open and SetReturn is
					' not called.
					If gWord.Text.Length = 0 Then
						theMessage.MessageType = beldaVan.TypMessages.Failure
						theMessage.TextMessage = "You must enter a word"
						theMessage2.MessageType = beldaVan.TypMessages.Failure
						theMessage2.TextMessage = "You must enter a word"
						Return
					End If

					' An empty or "0" ID means a new word. The ID that AddGlossary returns is
					' stored back, so a second save on the same page updates that word instead of
					' adding a duplicate.
					If curGlossaryID.Text = "" Or curGlossaryID.Text = "0" Then
						curGlossaryID.Text = objHub.Glossary.AddGlossary(Me.gGlossaryType.IDGlobalType, Me.portalModule.CurrentUser.UserID, Now(), Me.gTitle.Text, Me.gWord.Text, Me.gDefine.Text, Me.gAutoActive.Checked, CInt(Me.gRelease.SelectedValue), CInt(Me.gPortalID.Text), AlsoSee, SuggestedWords)

					Else
						objHub.Glossary.UpdateGlossary(CInt(curGlossaryID.Text), Me.gGlossaryType.IDGlobalType, Me.portalModule.CurrentUser.UserID, Now(), Me.gTitle.Text, Me.gWord.Text, Me.gDefine.Text, Me.gAutoActive.Checked, CInt(Me.gRelease.SelectedValue), CInt(Me.gPortalID.Text), AlsoSee, SuggestedWords)
					End If

					' Copies the saved values into the preview labels so the preview matches what
					' was stored without reading it back.
					Me.tGlossaryID.Text = curGlossaryID.Text
					Me.tGlossaryType.Text = Me.gGlossaryType.Title
					Me.tGlossaryTitle.Text = Me.gTitle.Text
					Me.tGlossaryRelease.Text = gRelease.SelectedItem.Text

					CountItems()

					EditGlossaryPane.Visible = False

					theMessage.MessageType = beldaVan.TypMessages.Success
					theMessage.TextMessage = "The word was updated"
					theMessage2.MessageType = beldaVan.TypMessages.Success
					theMessage2.TextMessage = "The word was updated"

				ElseIf tblLink.Visible Then
					' This failure does not return, unlike the word check, so execution still
					' falls through to the shared tail below.
					If lgGlossary.Value Is Nothing OrElse lgGlossary.Value = "0" Then
						theMessage.MessageType = beldaVan.TypMessages.Failure
						theMessage.TextMessage = "A word must be selected to link to"
						theMessage2.MessageType = beldaVan.TypMessages.Failure
						theMessage2.TextMessage = "A word must be selected to link to"
					Else

						'Release value
						If Not IsNumeric(lgRelease.Text) Then lgRelease.Text = "0"


						If curGlossaryID.Text = "" Or curGlossaryID.Text = "0" Then

							' New links are added with sort 999 and the fixed arguments 1 and
							' False. lgSort and lgRelease are read only when an existing link is
							' updated.
							curGlossaryID.Text = objHub.Glossary.AddGlossaryLink(lgAltTitle.Text, 999, CInt(Me.lgGlossary.Value), CInt(Me.TreeIndex.SelectedValue), CInt(Me.curGlossaryFocus.SelectedValue), CInt(Me.lgGlossaryType.SelectedValue), CInt(Me.lgIsHome.SelectedValue), 1, False)
						Else

							objHub.Glossary.UpdateGlossaryLink(CInt(curGlossaryID.Text), Me.lgAltTitle.Text, CInt(Me.lgSort.Text), CInt(Me.lgGlossary.Value), CInt(Me.TreeIndex.SelectedValue), CInt(Me.curGlossaryFocus.SelectedValue), CInt(Me.lgGlossaryType.SelectedValue), CInt(lgRelease.Text), CInt(Me.lgIsHome.SelectedValue))
						End If
						'unselect all the items
						lgState.Text = ""

						theMessage.MessageType = beldaVan.TypMessages.Success
						theMessage.TextMessage = "The word link was updated"
						theMessage2.MessageType = beldaVan.TypMessages.Success
						theMessage2.TextMessage = "The word link was updated"
					End If


				ElseIf tblItem.Visible Then
					' PrepGlossaryLinks runs before the selected items are processed and
					' DeleteGlossaryLinks after them, both with the same focus, word and portal
					' arguments. The add/update loop sits between the two, so this order has to be
					' kept.
					objHub.Glossary.PrepGlossaryLinks(CInt(Me.linkGlossaryFocus.SelectedValue), CInt(tGlossaryID.Text), CInt(Me.PortalList.SelectedValue))

					' With no selection, or the "-1" entry selected, the loop is skipped, but
					' DeleteGlossaryLinks below still runs.
					If Not linkList.SelectedItem Is Nothing AndAlso Not linkList.SelectedItem.Value = "-1" Then	'An item is selected
						Dim theSection As SqlDataReader = Nothing
						Dim rstLink As SqlDataReader = Nothing

						Try
						' The word row is read once; its Title and GlossaryTypeID become the title
						' and type of any link added in the loop.
						theSection = Me.objHub.Glossary.GetSingleGlossary(CInt(tGlossaryID.Text))

						If theSection.Read Then
							For Each theItem In linkList.Items
								If theItem.Selected Then
									' Looks up an existing link between this word and the list
									' item for the chosen focus; its row decides between update
									' and add.
									rstLink = objHub.Glossary.IsGlossaryLinks(CInt(Me.linkGlossaryFocus.SelectedValue), CInt(tGlossaryID.Text), CInt(theItem.Value))
									If Not rstLink Is Nothing AndAlso rstLink.Read Then
										'Link has already been made up
										If rstLink("Release") = -1 Then
											' An existing link keeps its AltTitle, Sort,
											' GlossaryTypeID and IsHome from its own row. Only the
											' release argument changes: 1 when the stored Release
											' is -1, 0 for any other value.
											Me.objHub.Glossary.UpdateGlossaryLink(CInt(rstLink("IDGlossaryLink")), rstLink("AltTitle").ToString(), CInt(rstLink("Sort")), CInt(Me.tGlossaryID.Text), CInt(theItem.Value), CInt(Me.linkGlossaryFocus.SelectedValue), CInt(rstLink("GlossaryTypeID")), 1, CInt(rstLink("IsHome")))
										Else
											Me.objHub.Glossary.UpdateGlossaryLink(CInt(rstLink("IDGlossaryLink")), rstLink("AltTitle").ToString(), CInt(rstLink("Sort")), CInt(Me.tGlossaryID.Text), CInt(theItem.Value), CInt(Me.linkGlossaryFocus.SelectedValue), CInt(rstLink("GlossaryTypeID")), 0, CInt(rstLink("IsHome")))
										End If
									Else
										'Link has not been made yet: Add
										objHub.Glossary.AddGlossaryLink(theSection("Title").ToString(), 999, CInt(Me.tGlossaryID.Text), CInt(theItem.Value), CInt(Me.linkGlossaryFocus.SelectedValue), CInt(theSection("GlossaryTypeID")), 1, 0, False)
									End If

									' Closes the per-item reader before the variable is reused on
									' the next selected item; the Finally below closes whichever
									' reader is still open if the loop throws.
									If Not rstLink Is Nothing Then rstLink.Close()
								End If
							Next
						Else
						End If
						Finally
							If Not rstLink Is Nothing AndAlso Not rstLink.IsClosed Then rstLink.Close()
							If Not theSection Is Nothing AndAlso Not theSection.IsClosed Then theSection.Close()
						End Try

					End If
					' Runs whether or not an item was selected, after any adds and updates above.
					objHub.Glossary.DeleteGlossaryLinks(CInt(Me.linkGlossaryFocus.SelectedValue), CInt(tGlossaryID.Text), CInt(Me.PortalList.SelectedValue))

				End If
				' Shared tail for all three save paths.
				EditGlossaryPane.Visible = False
				SystemMSG1.Visible = True
				SystemMsg2.Visible = True
				SetReturn(Me.portalModule.SectionTypes.Section("Word", True).Value, -2)
			Catch ex As Exception
				Dim theCurContext As HttpContext = Context
				Call ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(theCurContext))

			End Try

		End Sub

		''' <summary>
		''' Saves a glossary list definition. It checks glIName, converts the element count, then
		''' adds or updates depending on curlistGlossaryID, in the same way as the word editor.
		''' </summary>
		Private Sub updatelistGlossary_Click(ByVal sender As Object, ByVal e As EventArgs) Handles updatelistGlossary.Click
			Try
				Dim NumElememnt As Integer = 0
				' A non-numeric element count becomes 0 rather than throwing in CInt.
				If IsNumeric(glNumElements.Text) Then NumElememnt = CInt(glNumElements.Text)

				' Only glIName is required; glTitle is passed separately and is not checked.
				If glIName.Text.Length = 0 Then
					theMessage.MessageType = beldaVan.TypMessages.Failure
					theMessage.TextMessage = "You must enter a title"
					theMessage2.MessageType = beldaVan.TypMessages.Failure
					theMessage2.TextMessage = "You must enter a title"
					Return
				End If


				' The returned ID is stored so a repeat save on the same page updates this list
				' rather than adding another.
				If curlistGlossaryID.Text = "" Or curlistGlossaryID.Text = "0" Then
					' The target page fields (internal flag, tab, element, portal, URL) all come
					' from ccPageType, and glGlossaryTypeID supplies the type, not the type
					' selector itself.
					curlistGlossaryID.Text = objHub.Glossary.AddglossaryList(Me.portalModule.CurrentUser.UserID, Now(), Me.glTitle.Text, CInt(Me.glPortalList.SelectedValue), Me.glFilterType.IDGlobalType, NumElememnt, Me.glShowPaging.Checked, CInt(Me.glGlossaryTypeID.Text), Me.glForceTitle.Checked, Me.glKeyValue.Text, Me.glDescription.Text, CInt(Me.glStartLocation.SelectedValue), CInt(Me.glListType.SelectedValue), CInt(Me.glAlphaSelect.SelectedValue), CInt(Me.glIGFilter.SelectedValue), Me.glCSSHighlight.Text, CInt(Me.glFocusType.SelectedValue), Me.ccPageType.Internal, Me.ccPageType.TabID, Me.ccPageType.ElementsID, Me.ccPageType.PortalID, Me.glAppendVars.Text, Me.ccPageType.URL, Me.glIName.Text)
				Else
					objHub.Glossary.UpdateglossaryList(CInt(curlistGlossaryID.Text), Me.portalModule.CurrentUser.UserID, Now(), Me.glTitle.Text, CInt(Me.glPortalList.SelectedValue), Me.glFilterType.IDGlobalType, NumElememnt, Me.glShowPaging.Checked, CInt(Me.glGlossaryTypeID.Text), Me.glForceTitle.Checked, Me.glKeyValue.Text, Me.glDescription.Text, CInt(Me.glStartLocation.SelectedValue), CInt(Me.glListType.SelectedValue), CInt(Me.glAlphaSelect.SelectedValue), CInt(Me.glIGFilter.SelectedValue), Me.glCSSHighlight.Text, CInt(Me.glFocusType.SelectedValue), Me.ccPageType.Internal, Me.ccPageType.TabID, Me.ccPageType.ElementsID, Me.ccPageType.PortalID, Me.glAppendVars.Text, Me.ccPageType.URL, Me.glIName.Text)
				End If

				EditlistGlossaryPane.Visible = False

				theMessage.MessageType = beldaVan.TypMessages.Success
				theMessage.TextMessage = "The glossary list was updated"
				theMessage2.MessageType = beldaVan.TypMessages.Success
				theMessage2.TextMessage = "The glossary list was updated"

				SystemMSG1.Visible = True
				SystemMsg2.Visible = True
				SetReturn(Me.portalModule.SectionTypes.Section("Glossary", True).Value, -2)
			Catch ex As Exception
				Dim theCurContext As HttpContext = Context
				Call ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(theCurContext))

			End Try

		End Sub
		''' <summary>
		''' Before the list has been saved, a type change takes effect at once: the new type ID goes
		''' into glGlossaryTypeID and the filter type is rebuilt with a "No Filter" option. For a
		''' saved list, only the selector is refreshed and glGlossaryTypeID keeps the old type until
		''' glOK or glCancel runs.
		''' </summary>
		Private Sub glGlossaryType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles glGlossaryType.SelectedIndexChanged
			Try
				If curlistGlossaryID.Text = "" Or curlistGlossaryID.Text = "0" Then
					glGlossaryType.SetType(Me.glGlossaryType.IDGlobalType, -1, CInt(Me.PortalList.SelectedValue), "", False, False)
					Me.glGlossaryTypeID.Text = glGlossaryType.IDGlobalType
					Me.glFilterType.SetType(-1, Me.glGlossaryType.IDGlobalType, CInt(Me.PortalList.SelectedValue), "No Filter", False, False)
				Else
					'If they're already set, mark it for reset
					Me.glGlossaryType.SetType(Me.glGlossaryType.IDGlobalType, -1, CInt(Me.PortalList.SelectedValue), "", False, False)

					' Shows the confirm buttons that let the user commit or undo the pending type
					' change.
					glOK.Visible = True
					glCancel.Visible = True

					theMessage.MessageType = beldaVan.TypMessages.Failure
					theMessage.TextMessage = "Changing the url type will result in reseting all the <b>LINKED</b> urls.  Please confirm the action with the OK or CANCEL buttons."
					theMessage2.MessageType = beldaVan.TypMessages.Failure
					theMessage2.TextMessage = "Changing the url type will result in reseting all the <b>LINKED</b> urls.  Please confirm the action with the OK or CANCEL buttons."

				End If
			Catch ex As Exception
				Dim theCurContext As HttpContext = Context
				Call ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(theCurContext))

			End Try

		End Sub
		''' <summary>
		''' Handles both arrow buttons: a CommandName of "down" moves the item down, and any other
		''' value moves it up.
		''' </summary>
		Private Sub UpDownBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GlossaryUpBtn.Click, GlossaryDownBtn.Click
			Try

				Dim strDirection As String = CType(sender, ImageButton).CommandName
				'Move selected item up or down 1 spot

				If Not GlossaryList.SelectedItem Is Nothing Then
					'Move the item up, down or to the top of the list
					Dim direction As Integer
					Dim newIndex As Integer = -1

					If strDirection = "down" Then
						' The chosen item's Order is shifted by plus or minus 3 before OrderItems
						' reorders the whole array.
						direction = 3
						If GlossaryList.SelectedIndex < (GlossaryList.Items.Count - 1) Then
							newIndex = GlossaryList.SelectedIndex + 1
						End If
					Else
						direction = -3
						If GlossaryList.SelectedIndex > 0 Then
							newIndex = GlossaryList.SelectedIndex - 1
						End If
					End If

					Dim theItem As New Data.GlossaryItem
					Dim theArray As ArrayList
					Dim varItem As Data.GlossaryItem

					'Reorder everything first
					theArray = theItem.GetWords(CStr(Me.Context.Items("connectionString")), CInt(TreeIndex.SelectedValue), CInt(curGlossaryFocus.SelectedValue))
					varItem = CType(theArray(GlossaryList.SelectedIndex), Data.GlossaryItem)
					varItem.Order = varItem.Order + direction
					theItem.OrderItems(theArray)

					'Update order of each of the items in the array
					For Each theItem In theArray
						' Writes back the Order of every item in the array, not just the moved
						' one; theItem is reused as the loop variable.
						objHub.Glossary.UpdateGlossaryLinkOrder(theItem.Id, theItem.Order)
					Next

					theMessage.MessageType = beldaVan.TypMessages.Information
					theMessage.TextMessage = "Item has been moved."
					theMessage2.MessageType = beldaVan.TypMessages.Information
					theMessage2.TextMessage = "Item has been moved."
				Else
					theMessage.MessageType = beldaVan.TypMessages.Failure
					theMessage.TextMessage = "Please select an item to move"
					theMessage2.MessageType = beldaVan.TypMessages.Failure
					theMessage2.TextMessage = "Please select an item to move"
				End If

				' Returns to the Glossary section even when no item was selected.
				SetReturn(Me.portalModule.SectionTypes.Section("Glossary", True).Value, -2)

			Catch ex As Exception

				Dim theCurContext As HttpContext = Context
				Call ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(theCurContext))

			End Try

		End Sub
		''' <summary>
		''' Fills the preview labels for one word. When no row comes back, the title falls back to
		''' tGlossarys.Text and the type and release show "Unknown".
		''' </summary>
		Private Sub SetGlossaryPreview(ByVal IDGlossary As Integer)
			Try
				Dim theSection As SqlDataReader
				theSection = objHub.Glossary.GetSingleGlossaryShort(IDGlossary, portalModule.SectionTypes.Section("Glossary").GlobalType)
				Me.tGlossaryID.Text = IDGlossary

				If Not theSection Is Nothing AndAlso theSection.Read Then
					Me.tGlossaryTitle.Text = theSection("Title")
					Me.tGlossaryType.Text = theSection("TypeTitle")

					' Release 0 shows "Not Released"; any other value shows "External".
					Select Case theSection("Release")
						Case 0 : Me.tGlossaryRelease.Text = "Not Released"
						Case Else : Me.tGlossaryRelease.Text = "External"
					End Select
				Else
					Me.tGlossaryTitle.Text = tGlossarys.Text
					Me.tGlossaryType.Text = "Unknown"
					Me.tGlossaryRelease.Text = "Unknown"
				End If

				If Not theSection Is Nothing Then theSection.Close()

			Catch ex As Exception
				Dim theCurContext As HttpContext = Context
				Call ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(theCurContext))

			End Try

		End Sub
		''' <summary>
		''' Loads the chosen word's title into lgAltTitle only while lgState is "1" and the value is
		''' numeric. updateGlossary_Click clears lgState after saving a link, so later changes are
		''' ignored until lgState is set to "1" again.
		''' </summary>
		Private Sub lgGlossary_SelectedItemChanged(ByVal sender As Object, ByVal e As EventArgs)
			Try

				Dim theSection As SqlDataReader

				If lgState.Text = "1" And IsNumeric(lgGlossary.Value) Then
					theSection = objHub.Glossary.GetSingleGlossaryShort(CInt(lgGlossary.Value), -1)

					If Not theSection Is Nothing AndAlso theSection.Read Then
						lgAltTitle.Text = theSection("Title")
						' Preselects the word's own type only when the dropdown is enabled and the
						' filter type equals the Glossary section's global type. If that type is
						' not in the list, the current selection stays.
						If IsNumeric(Me.curFilterTypeID.Text) And Me.lgGlossaryType.Enabled Then
							If CInt(Me.curFilterTypeID.Text) = Me.portalModule.SectionTypes.Section("Glossary").GlobalType Then
								'Section specific, so use the section type
								Dim ListItemTest As ListItem = Me.lgGlossaryType.Items.FindByValue(theSection("GlossaryTypeID"))
								If Not IsNothing(ListItemTest) Then
									Me.lgGlossaryType.ClearSelection()
									ListItemTest.Selected = True
								End If
							End If
						End If
					End If
					If Not theSection Is Nothing Then theSection.Close()

					EditGlossaryPane.Visible = True
				End If

			Catch ex As Exception

				Dim theCurContext As HttpContext = Context
				Call ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(theCurContext))

			End Try

		End Sub
		Private Sub tGlossarys_SelectedItemChanged(ByVal sender As Object, ByVal e As EventArgs)
			Try
				If IsNumeric(tGlossarys.Value) Then

					' A non-numeric value previews ID -1, which shows the "Unknown" labels when no
					' row is returned.
					SetGlossaryPreview(CInt(Me.tGlossarys.Value))
				Else
					SetGlossaryPreview(-1)
				End If
				EditGlossaryPane.Visible = False

			Catch ex As Exception
				Dim theCurContext As HttpContext = Context
				Call ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(theCurContext))

			End Try

		End Sub
		''' <summary>
		''' Commits the pending type change: stores the new type ID, rebuilds the filter type with
		''' "No Filter" and hides the confirm buttons.
		''' </summary>
		Private Sub glOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles glOK.Click
			Try
				Me.glGlossaryTypeID.Text = glGlossaryType.IDGlobalType
				Me.glFilterType.SetType(-1, Me.glGlossaryType.IDGlobalType, CInt(Me.PortalList.SelectedValue), "No Filter", False, False)

				glOK.Visible = False
				glCancel.Visible = False

			Catch ex As Exception

				Dim theCurContext As HttpContext = Context
				Call ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(theCurContext))

			End Try

		End Sub
		Private Sub glCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles glCancel.Click
			Try
				' Restores the selector from glGlossaryTypeID, which still holds the type from
				' before the change, because only glOK overwrites it for a saved list.
				Me.glGlossaryType.SetType(CInt(glGlossaryTypeID.Text), -1, CInt(Me.PortalList.SelectedValue), "", False, False)

				glOK.Visible = False
				glCancel.Visible = False

			Catch ex As Exception
				Dim theCurContext As HttpContext = Context
				Call ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(theCurContext))

			End Try

		End Sub
	End Class
End Namespace
