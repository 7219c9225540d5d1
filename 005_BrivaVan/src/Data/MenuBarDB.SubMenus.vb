' Builds a navigation menu's nested groups from a flat table of menu rows, where each row names
' its parent through ParentItemID. addSubMenu handles one level at a time. It adds every visible
' child of a parent to the given group, and for a child that has visible children of its own, it
' creates a subgroup and calls itself on that child. The parentHash member is shared across these
' recursive calls, so each parent ID is expanded at most once per instance. The ThrowErrors
' setting decides whether failures are raised or published.
Namespace Data

	Partial Public Class MenuBarDB
		Inherits beldaVan.Data.Base
#Region " Methods "

		''' <summary>
		''' Returns False at once when aTable is Nothing. Otherwise it returns True unless a nested
		''' call for some child reported failure. A failing child is reported and marked, but its
		''' siblings are still processed.
		''' </summary>
		Private Function addSubMenu(ByRef TheMenu As ALSARO.WebControls.Navigation.ASPnetMenu, ByVal ParentID As Integer, ByVal UserID As Integer, ByRef aTable As System.Data.DataTable, ByRef aGroup As ALSARO.WebControls.Navigation.MenuGroup) As Boolean
			Dim tempCount As Integer = 0
			Dim _Success As Boolean = True
			Dim tempItem As ALSARO.WebControls.Navigation.MenuItem
			Dim y, iMenuItemType, iTextAlign As Integer
			Try
				If aTable Is Nothing Then Return False
				Dim dv As New System.Data.DataView(aTable)
				' parentHash entries are never removed here, so repeating a ParentID on the same
				' instance adds nothing and still returns True. This also stops a row cycle from
				' recursing forever.
				If parentHash.ContainsKey(ParentID) = False Then
					parentHash.Add(ParentID, 0)
					dv.RowFilter = "ParentItemID=" & ParentID & " AND Release <> 0"
					' Siblings are added in ascending order of the Sort column, which fixes their
					' on-screen order.
					dv.Sort = "Sort"
					If dv.Count > 0 Then
						For Each dRow As System.Data.DataRowView In dv
							If beldaVan.Security.UserProfile.IsInRoles(dRow("AuthorizedRoles")) And dRow("Release") <> 0 Then
								' RequireLogin 2 shows the row only to logged-in users (UserID >
								' 0), 1 only to anonymous users (UserID < 1), and 0 to everyone.
								' For example, with UserID 0 a row with RequireLogin 2 is skipped.
								If ((dRow("RequireLogin") = 2 And UserID > 0) Or _
									(dRow("RequireLogin") = 1 And UserID < 1) Or _
									(dRow("RequireLogin") = 0)) Then
									' Children are pre-scanned with the same role, release and
									' login tests. A subgroup is then created only when at least
									' one child would actually be shown, which avoids empty
									' expandable groups.
									Dim bHasSub As Boolean = False
									Dim mydv As System.Data.DataView = New System.Data.DataView(aTable)
									mydv.RowFilter = "ParentItemID=" & dRow("IDMenuItem") & " AND Release <> 0"
									If mydv.Count > 0 Then
										For Each d As System.Data.DataRowView In mydv
											If beldaVan.Security.UserProfile.IsInRoles(d("AuthorizedRoles")) And d("Release") <> 0 Then
												If ((d("RequireLogin") = 2 And UserID > 0) Or _
													(d("RequireLogin") = 1 And UserID < 1) Or _
													(d("RequireLogin") = 0)) Then
													bHasSub = True
												End If
											End If
										Next
									End If
									mydv.RowFilter = ""
									' The item is added to the group before its properties are
									' set. This is why a hidden-by-selection item further down has
									' to be removed again rather than simply skipped.
									tempItem = aGroup.Items.Add
									If dRow("iAlt") <> "" Then tempItem.Alt = dRow("iAlt")
									tempItem.CausesValidation = dRow("iCausesValidation")
									If dRow("iChildExpandedCss") <> "" Then tempItem.ChildExpandedCssClass = dRow("iChildExpandedCss")
									' Image and icon paths go through BuildImagePath
									' unconditionally, unlike the CSS and text fields, which are
									' set only when non-empty.
									tempItem.ChildExpandedImage = objPageUtils.BuildImagePath(dRow("iChildExpandedImage"))
									tempItem.ChildExpandedLeftIcon = objPageUtils.BuildImagePath(dRow("iChildExpandedLIcon"))
									tempItem.ChildExpandedRightIcon = objPageUtils.BuildImagePath(dRow("iChildExpandedRIcon"))
									If dRow("iChildSelectedCss") <> "" Then tempItem.ChildSelectedCssClass = dRow("iChildSelectedCss")
									If dRow("iChildSelectedCssDown") <> "" Then tempItem.ChildSelectedCssClassDown = dRow("iChildSelectedCssDown")
									If dRow("iChildSelectedCssOver") <> "" Then tempItem.ChildSelectedCssClassOver = dRow("iChildSelectedCssOver")
									tempItem.ChildSelectedImage = objPageUtils.BuildImagePath(dRow("iChildSelectedImage"))
									tempItem.ChildSelectedImageDown = objPageUtils.BuildImagePath(dRow("iChildSelectedImageDown"))
									tempItem.ChildSelectedImageOver = objPageUtils.BuildImagePath(dRow("iChildSelectedImageOver"))
									tempItem.ChildSelectedLeftIcon = objPageUtils.BuildImagePath(dRow("iChildLSelectedIcon"))
									tempItem.ChildSelectedLeftIconDown = objPageUtils.BuildImagePath(dRow("iChildLSelectedIconDown"))
									tempItem.ChildSelectedLeftIconOver = objPageUtils.BuildImagePath(dRow("iChildLSelectedIconOver"))
									tempItem.ChildSelectedRightIcon = objPageUtils.BuildImagePath(dRow("iChildRSelectedIcon"))
									tempItem.ChildSelectedRightIconDown = objPageUtils.BuildImagePath(dRow("iChildRSelectedIconDown"))
									tempItem.ChildSelectedRightIconOver = objPageUtils.BuildImagePath(dRow("iChildRSelectedIconOver"))
									If dRow("iClientSideOnClick") <> "" Then tempItem.ClientSideOnClick = dRow("iClientSideOnClick")
									If dRow("iCss") <> "" Then tempItem.CssClass = dRow("iCss")
									If dRow("iCssDown") <> "" Then tempItem.CssClassDown = dRow("iCssDown")
									If dRow("iCssOver") <> "" Then tempItem.CssClassOver = dRow("iCssOver")
									' A numeric value of "0" counts as unset and leaves the
									' control's default. So "24" sets Height to 24, while "0" or a
									' non-numeric value changes nothing. The same rule applies to
									' the other size columns.
									If IsNumeric(dRow("iHeight")) Then If dRow("iHeight") <> "0" Then tempItem.Height = dRow("iHeight")
									If dRow("iID") <> "" Then tempItem.ID = dRow("iID")
									' The item's own images are applied only when ShowImage is
									' true. Child and selected image states are set regardless.
									If dRow("ShowImage") Then
										tempItem.Image = objPageUtils.BuildImagePath(dRow("iImage"))
										tempItem.ImageDown = objPageUtils.BuildImagePath(dRow("iImageDown"))
										tempItem.ImageOver = objPageUtils.BuildImagePath(dRow("iImageOver"))
									End If
									' Only iItemType 1 maps to "Grip". Any other value leaves the
									' item type at its default.
									Select Case dRow("iItemType")
										Case 1
											tempItem.ItemType = "Grip"
									End Select
									If dRow("iShortCut") <> "" Then tempItem.KeyboardShortcut = dRow("iShortCut")
									tempItem.LeftIcon = objPageUtils.BuildImagePath(dRow("iLIcon"))
									tempItem.LeftIconDown = objPageUtils.BuildImagePath(dRow("iLIconDown"))
									tempItem.LeftIconOver = objPageUtils.BuildImagePath(dRow("iLIconOver"))
									If IsNumeric(dRow("iLIconHeight")) Then If dRow("iLIconHeight") <> "0" Then tempItem.LeftIconHeight = dRow("iLIconHeight")
									If IsNumeric(dRow("iLIconWidth")) Then If dRow("iLIconWidth") <> "0" Then tempItem.LeftIconWidth = dRow("iLIconWidth")
									tempItem.NoWrap = dRow("NoWrap")
									tempItem.RightIcon = objPageUtils.BuildImagePath(dRow("iRIcon"))
									tempItem.RightIconDown = objPageUtils.BuildImagePath(dRow("iRIconDown"))
									If IsNumeric(dRow("iRIconHeight")) Then If dRow("iRIconHeight") <> "0" Then tempItem.RightIconHeight = dRow("iRIconHeight")
									tempItem.RightIconOver = objPageUtils.BuildImagePath(dRow("iRIconOver"))
									If IsNumeric(dRow("iRIconWidth")) Then If dRow("iRIconWidth") <> "0" Then tempItem.RightIconWidth = dRow("iRIconWidth")
									If dRow("iSearchText") <> "" Then tempItem.SearchEngineLabel = dRow("iSearchText")
									If dRow("iSCss") <> "" Then tempItem.SelectedCssClass = dRow("iSCss")
									If dRow("iSCssDown") <> "" Then tempItem.SelectedCssClassDown = dRow("iSCssDown")
									If dRow("iSCssOver") <> "" Then tempItem.SelectedCssClassOver = dRow("iSCssOver")
									tempItem.SelectedImage = objPageUtils.BuildImagePath(dRow("iSImage"))
									tempItem.SelectedImageDown = objPageUtils.BuildImagePath(dRow("iSImageDown"))
									tempItem.SelectedImageOver = objPageUtils.BuildImagePath(dRow("iSImageOver"))
									tempItem.SelectedLeftIcon = objPageUtils.BuildImagePath(dRow("iSLIcon"))
									tempItem.SelectedLeftIconDown = objPageUtils.BuildImagePath(dRow("iSLIconDown"))
									tempItem.SelectedLeftIconOver = objPageUtils.BuildImagePath(dRow("iSLIconOver"))
									tempItem.SelectedRightIcon = objPageUtils.BuildImagePath(dRow("iSRIcon"))
									tempItem.SelectedRightIconDown = objPageUtils.BuildImagePath(dRow("iSRIconDown"))
									tempItem.SelectedRightIconOver = objPageUtils.BuildImagePath(dRow("iSRIconOver"))
									' iTextAlign 1 gives Right and 2 gives Center. Any other
									' value, including 0, falls back to Left.
									Select Case dRow("iTextAlign")
										Case 1
											tempItem.TextAlign = "Right"
										Case 2
											tempItem.TextAlign = "Center"
										Case Else
											tempItem.TextAlign = "Left"
									End Select
									tempItem.URLAbsolute = True
									If dRow("iURLTarget") <> "" Then tempItem.URLTarget = dRow("iURLTarget")
									If IsNumeric(dRow("iWidth")) Then If dRow("iWidth") <> "0" Then tempItem.Width = dRow("iWidth")
									' A label is set only when ShowTitle is true and Title is
									' non-empty, so an item can render with images alone.
									If dRow("ShowTitle") AndAlso dRow("Title") <> "" Then tempItem.Label = dRow("Title")
									tempItem.IsDisabled = dRow("iIsDisabled")
									' The instance's _AppendPath is merged with the row's own
									' AppendVars and then formatted by BuildVars. Both internal
									' and external URLs carry the same variables.
									Dim AppendVars As String = beldaVan.Core.Support.Utilities.MergeAppendVars(_AppendPath, dRow("AppendVars"))
									AppendVars = objPageUtils.BuildVars(AppendVars)
									' External rows use IURL directly with the variables appended,
									' and only when IURL is non-empty. Internal rows have their
									' link composed by BuildLink from the tab, element and portal
									' columns.
									If Not dRow("Internal") Then
										If dRow("IURL") <> "" Then tempItem.URL = objPageUtils.AppendVariables(dRow("IURL"), AppendVars)
									Else
										tempItem.URL = objPageUtils.BuildLink(dRow("Internal"), dRow("tabType"), dRow("tabItemID"), dRow("ElementsID"), dRow("TabID"), dRow("IURL"), dRow("PortalID"), AppendVars)
									End If
									' Selected = 2 keeps the item visible but clears the URL just
									' built, leaving it non-navigating.
									If dRow("Selected") = 2 Then tempItem.URL = ""
									' Selected = 3 means the item stays only while it is the
									' selected tool, compared against the row's first column. For
									' example, with SelectedToolID 5 and a row whose first column
									' is 7, the item is renamed and removed by that ID. Its
									' children are then never built.
									If SelectedToolID <> dRow(0) And dRow("Selected") = 3 Then
										tempItem.ID = "removeit"
										aGroup.Items.Remove(tempItem.ID)
									Else
										If bHasSub Then
											' The subgroup hangs off the new item. The recursive
											' call below fills it with rows whose ParentItemID
											' equals this row's IDMenuItem.
											Dim tGroup As ALSARO.WebControls.Navigation.MenuGroup = tempItem.AddSubGroup
											Dim iTValue As Integer

											If dRow("gChildSelectedCss") <> "" Then tGroup.ChildSelectedCssClass = dRow("gChildSelectedCss")
											If dRow("gCss") <> "" Then tGroup.CssClass = dRow("gCss")
											' gExpandDirection codes 1–7 map to the named
											' directions. Any other value, including 0, falls back
											' to BelowLeft.
											Select Case dRow("gExpandDirection")
												Case 1
													tGroup.ExpandDirection = "BelowRight"
												Case 2
													tGroup.ExpandDirection = "AboveLeft"
												Case 3
													tGroup.ExpandDirection = "AboveRight"
												Case 4
													tGroup.ExpandDirection = "RightDown"
												Case 5
													tGroup.ExpandDirection = "RightUp"
												Case 6
													tGroup.ExpandDirection = "LeftDown"
												Case 7
													tGroup.ExpandDirection = "LeftUp"
												Case Else
													tGroup.ExpandDirection = "BelowLeft"
											End Select
											' gExpandEffect codes 1–7 select an effect. Any other
											' value gives None.
											Select Case dRow("gExpandEffect")
												Case 1
													tGroup.ExpandEffect = "Inset"
												Case 2
													tGroup.ExpandEffect = "Pixelate"
												Case 3
													tGroup.ExpandEffect = "StretchLeftRight"
												Case 4
													tGroup.ExpandEffect = "StretchTopDown"
												Case 5
													tGroup.ExpandEffect = "Dissolve"
												Case 6
													tGroup.ExpandEffect = "SquareIris"
												Case 7
													tGroup.ExpandEffect = "Random"
												Case Else
													tGroup.ExpandEffect = "None"
											End Select
											tGroup.ExpandOffsetX = dRow("gExpandOffsetX")
											tGroup.ExpandOffsetY = dRow("gExpandOffsetY")
											If IsNumeric(dRow("gHeight")) = True Then If dRow("gHeight") <> "0" Then tGroup.Height = dRow("gHeight")
											If dRow("GroupID") <> "" Then tGroup.ID = dRow("GroupID")
											tGroup.ItemSpacing = dRow("gItemSpacing")
											' Orientation is set only for codes 0 (Horizontal) and
											' 1 (Vertical). Other values leave the group's
											' default.
											Select Case dRow("gOrientation")
												Case 0
													tGroup.Orientation = "Horizontal"
												Case 1
													tGroup.Orientation = "Vertical"
											End Select
											If dRow("gSelectedCss") <> "" Then tGroup.SelectedCssClass = dRow("gSelectedCss")
											If IsNumeric(dRow("gWidth")) = True Then If dRow("gWidth") <> "0" Then tGroup.Width = dRow("gWidth")
											' Recursion passes the same table, user and menu down,
											' so deeper levels apply the same visibility rules. A
											' False result is reported according to ThrowErrors
											' and marks this level unsuccessful.
											If Not addSubMenu(TheMenu, dRow("IDMenuItem"), UserID, aTable, tGroup) Then
												If ThrowErrors Then RaiseError(Me, New System.Exception("Submenu failed to add to IDMenuBar:" & dRow("IDMenuItem"))) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(New System.Exception("Submenu failed to add to IDMenuBar:" & dRow("IDMenuItem")))
												_Success = False
											End If
										End If
									End If
								End If
							End If
						Next
					End If
					dv.RowFilter = ""
				End If
			Catch ex As System.Exception
				' Any exception during row processing ends the loop for this level. It is either
				' raised through RaiseError or published, depending on ThrowErrors.
				If ThrowErrors Then RaiseError(Me, ex) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
			End Try
			Return _Success
		End Function

#End Region
	End Class
End Namespace
