' Builds the items of one navigation menu group from a view of toolbar element rows and reports
' whether the build finished without an exception. Each row that passes the role, release and
' login checks becomes a menu item whose styling, icons, URL and label come from its columns. At
' the top level, the row matching SelectedToolID is recorded in selPItem and its group settings
' are pushed onto the submenu and into groupHeight and groupWidth. At the sub level, the row
' matching SelectedSubToolID is recorded in selCItem. In tab mode, spacer items separate the
' entries and a filler item closes the row.
#Region " Imports "
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports beldaVan.Core
Imports beldaVan.Data
Imports beldaVan.Core.Support
Imports System.Web.HttpContext
Imports Microsoft.ApplicationBlocks.ExceptionManagement
#End Region

'****************************************************************
'    Class ToolBarDB
'****************************************************************
Namespace Data
Partial Public Class ToolBarDB

    Inherits beldaVan.Data.Base

#Region " Variable Declarations "

#End Region

    '****************************************************************
    '   Private Functions
    '****************************************************************

    Private Function addTools(ByVal IsTop As Boolean, ByRef TheMenu As ALSARO.WebControls.Navigation.ASPnetMenu, ByVal UserID As Integer, _
                            ByRef dvElements As DataView, ByRef aGroup As ALSARO.WebControls.Navigation.MenuGroup, _
                            Optional ByRef SubMenu As ALSARO.WebControls.Navigation.ASPnetMenu = Nothing, _
                            Optional ByRef overrideClass As String = Nothing, _
                            Optional ByVal DisplayAsTabs As Boolean = False) As Boolean
        Dim aItem As ALSARO.WebControls.Navigation.MenuItem
        Dim topItem As ALSARO.WebControls.Navigation.MenuItem
        Dim objRowView As DataRowView
        Dim i, j As Integer
        Dim style As String
        Dim successFlag As Boolean = True
        Dim itemCount As Integer = 0

        Try
            ' A view that is Nothing or has no rows hides the whole menu instead of leaving it
            ' empty. Otherwise the menu is made visible before any item is added.
            If Not dvElements Is Nothing AndAlso dvElements.Count > 0 Then
                TheMenu.Visible = True

                For Each objRowView In dvElements
                    ' Plain And evaluates both the role check and the Release test, so a row must
                    ' pass both. Rows with Release 0 are skipped even when the user holds the
                    ' role.
                    If beldaVan.Security.UserProfile.IsInRoles(objRowView("AuthorizedRoles")) And (objRowView("Release") <> 0) Then
                        ' RequireLogin 0 shows the row to everyone, 1 only to anonymous users
                        ' (UserID below 1), and 2 only to logged-in users. For example, UserID 0
                        ' with RequireLogin 2 fails every clause and the row is skipped.
                        If (objRowView("RequireLogin") = 2 And UserID > 0) Or (objRowView("RequireLogin") = 1 And UserID < 1) Or objRowView("RequireLogin") = 0 Then
                            If DisplayAsTabs Then
                                ' In tab mode each visible entry is preceded by a 1x1 image spacer
                                ' that is DefaultItemSpacing wide. This item stays in topItem so
                                ' it can be removed together with its entry further down.
                                topItem = aGroup.Items.Add()
                                topItem.Image = objPageUtils.BuildImagePath("1x1.gif")
                                topItem.Width = TheMenu.DefaultItemSpacing
                                If MenuHeight.Length > 0 Then topItem.Height = MenuHeight

                                If IsTop Then
                                    topItem.CssClass = "TabSep"
                                    ' When the menu has no selected group class, the spacer's
                                    ' selected class falls back to the plain group class, so
                                    ' selection never leaves the spacer unstyled.
                                    If TheMenu.DefaultGroupSelectedCssClass Is Nothing Then
                                        topItem.SelectedCssClass = TheMenu.DefaultGroupCssClass
                                    Else
                                        topItem.SelectedCssClass = TheMenu.DefaultGroupSelectedCssClass
                                    End If
                                End If

                            Else
                                ' Clearing topItem means the removal branches below only remove a
                                ' spacer that was added for this same row.
                                topItem = Nothing
                            End If

                            aItem = aGroup.Items.Add

                            ' Optional text and class columns are copied only when non-empty,
                            ' leaving the item's own defaults in place for blank values.
                            If objRowView("iAlt") <> "" Then aItem.Alt = objRowView("iAlt")
                            aItem.CausesValidation = objRowView("iCausesValidation")
                            If objRowView("iClientSideOnClick") <> "" Then aItem.ClientSideOnClick = objRowView("iClientSideOnClick")

                            If objRowView("iCss") <> "" Then aItem.CssClass = objRowView("iCss")
                            If objRowView("iCssDown") <> "" Then aItem.CssClassDown = objRowView("iCssDown")
                            If objRowView("iCssOver") <> "" Then aItem.CssClassOver = objRowView("iCssOver")

                            ' Size columns are applied only when numeric and not "0". For example,
                            ' iHeight "25" sets Height to "25", while "0" or a non-numeric value
                            ' keeps the default height.
                            If IsNumeric(objRowView("iHeight")) Then If objRowView("iHeight") <> "0" Then aItem.Height = CStr(objRowView("iHeight"))
                            If objRowView("iID") <> "" Then aItem.ID = CStr(objRowView("iID"))

                            ' The three image states are set only when ShowImage is true. Icons
                            ' and selected images below are always passed through BuildImagePath,
                            ' whatever the column holds.
                            If objRowView("ShowImage") Then
                                aItem.Image = objPageUtils.BuildImagePath(objRowView("iImage"))
                                aItem.ImageDown = objPageUtils.BuildImagePath(objRowView("iImageDown"))
                                aItem.ImageOver = objPageUtils.BuildImagePath(objRowView("iImageOver"))
                            End If
                            ' An iItemType of 1 makes the item a grip. Every other value keeps the
                            ' default item type.
                            Select Case objRowView("iItemType")
                                Case 1
                                    aItem.ItemType = "Grip"
                                Case Else
                                    'Do Nothing

                            End Select

                            If objRowView("iShortCut") <> "" Then aItem.KeyboardShortcut = CStr(objRowView("iShortCut"))

                            aItem.LeftIcon = objPageUtils.BuildImagePath(objRowView("iLIcon"))
                            aItem.LeftIconDown = objPageUtils.BuildImagePath(objRowView("iLIconDown"))
                            aItem.LeftIconOver = objPageUtils.BuildImagePath(objRowView("iLIconOver"))

                            If IsNumeric(objRowView("iLIconHeight")) Then If objRowView("iLIconHeight") <> "0" Then aItem.LeftIconHeight = CInt(objRowView("iLIconHeight"))
                            If IsNumeric(objRowView("iLIconWidth")) Then If objRowView("iLIconWidth") <> "0" Then aItem.LeftIconWidth = CInt(objRowView("iLIconWidth"))

                            aItem.NoWrap = objRowView("NoWrap")

                            aItem.RightIcon = objPageUtils.BuildImagePath(objRowView("iRIcon"))
                            aItem.RightIconDown = objPageUtils.BuildImagePath(objRowView("iRIconDown"))
                            If IsNumeric(objRowView("iRIconHeight")) Then If objRowView("iRIconHeight") <> "0" Then aItem.RightIconHeight = CInt(objRowView("iRIconHeight"))
                            aItem.RightIconOver = objPageUtils.BuildImagePath(objRowView("iRIconOver"))
                            If IsNumeric(objRowView("iRIconWidth")) Then If objRowView("iRIconWidth") <> "0" Then aItem.RightIconWidth = CInt(objRowView("iRIconWidth"))

                            If objRowView("iSearchText") <> "" Then aItem.SearchEngineLabel = objRowView("iSearchText")

                            If objRowView("iSCss") <> "" Then aItem.SelectedCssClass = objRowView("iSCss")
                            If objRowView("iSCssDown") <> "" Then aItem.SelectedCssClassDown = objRowView("iSCssDown")
                            If objRowView("iSCssOver") <> "" Then aItem.SelectedCssClassOver = objRowView("iSCssOver")

                            aItem.SelectedImage = objPageUtils.BuildImagePath(objRowView("iSImage"))
                            aItem.SelectedImageDown = objPageUtils.BuildImagePath(objRowView("iSImageDown"))
                            aItem.SelectedImageOver = objPageUtils.BuildImagePath(objRowView("iSImageOver"))

                            aItem.SelectedLeftIcon = objPageUtils.BuildImagePath(objRowView("iSLIcon"))
                            aItem.SelectedLeftIconDown = objPageUtils.BuildImagePath(objRowView("iSLIconDown"))
                            aItem.SelectedLeftIconOver = objPageUtils.BuildImagePath(objRowView("iSLIconOver"))

                            aItem.SelectedRightIcon = objPageUtils.BuildImagePath(objRowView("iSRIcon"))
                            aItem.SelectedRightIconDown = objPageUtils.BuildImagePath(objRowView("iSRIconDown"))
                            aItem.SelectedRightIconOver = objPageUtils.BuildImagePath(objRowView("iSRIconOver"))

                            ' An iTextAlign of 1 gives Right and 2 gives Center. Any other value
                            ' gives Left, so alignment is always set explicitly.
                            Select Case objRowView("iTextAlign")
                                Case 1
                                    aItem.TextAlign = "Right"
                                Case 2
                                    aItem.TextAlign = "Center"
                                Case Else
                                    aItem.TextAlign = "Left"
                            End Select

                            aItem.URLAbsolute = False
                            If objRowView("iURLTarget") <> "" Then aItem.URLTarget = CStr(objRowView("iURLTarget"))

                            If IsNumeric(objRowView("iWidth")) Then If objRowView("iWidth") <> "0" Then aItem.Width = CStr(objRowView("iWidth"))

                            ' A label is written only when ShowTitle is on and Title is non-empty,
                            ' so an item can show just its image or icons.
                            If objRowView("ShowTitle") AndAlso objRowView("Title") <> "" Then aItem.Label = CStr(objRowView("Title"))

                            ' CBool turns the stored flag into the disabled state of the item.
                            aItem.IsDisabled = CBool(objRowView("iIsDisabled"))

                            'URL Logic
                            style = beldaVan.Core.Support.Utilities.MergeAppendVars(_AppendPath, objRowView("AppendVars"))
                            style = objPageUtils.BuildVars(style)

                            ' External rows use IURL as given plus the variables, and an empty
                            ' IURL leaves the URL unset. Internal rows get a link built from the
                            ' tab and element identifiers instead.
                            If Not objRowView("Internal") Then
                                If objRowView("IURL") <> "" Then aItem.URL = objPageUtils.AppendVariables(CStr(objRowView("IURL")), style)
                            Else
                                aItem.URL = objPageUtils.BuildLink(CBool(objRowView("Internal")), CInt(objRowView("tabType")), CInt(objRowView("tabItemID")), _
                                                                CInt(objRowView("ElementsID")), CInt(objRowView("TabID")), CStr(objRowView("IURL")), CInt(objRowView("PortalID")), style)
                            End If
                            ' A Selected value of 2 clears the URL after it has been built, so the
                            ' item renders without a link.
                            If objRowView("Selected") = 2 Then aItem.URL = ""
                            If IsTop Then
                                ' And binds tighter than Or, so this reads (not the selected tool
                                ' And Selected = 3) Or Selected = 4. A row with Selected 4 is
                                ' always removed, and a row with Selected 3 is removed unless it
                                ' is the currently selected tool.
                                If SelectedToolID <> objRowView(0) And objRowView("Selected") = 3 Or objRowView("Selected") = 4 Then 'This is the remove from current tool tab
                                    ' Removal works by ID, so the new item first gets a fixed ID
                                    ' and is then removed. Its spacer gets a different ID so that
                                    ' both can be removed.
                                    aItem.ID = "removeit"
                                    aGroup.Items.Remove(aItem.ID)
                                    If Not topItem Is Nothing Then
                                        topItem.ID = "sremoveit"
                                        aGroup.Items.Remove(topItem.ID)
                                    End If
                                Else
                                    ' The selected top item is kept in selPItem for later use.
                                    ' When a submenu was passed in, the selected row's group
                                    ' settings style that submenu.
                                    If SelectedToolID = objRowView("IDToolItem") Then 'Compare as integer
                                        selPItem = aItem
                                        If Not SubMenu Is Nothing Then 'Add submenu attributes here
                                            If objRowView("gSelectedCss") <> "" Then SubMenu.DefaultGroupSelectedCssClass = CStr(objRowView("gSelectedCss"))
                                            If objRowView("gCss") <> "" Then
                                                ' If the caller passed a non-Nothing overrideClass,
                                                ' the group class is returned through that ByRef
                                                ' argument instead of being set on the submenu,
                                                ' leaving the caller to apply it.
                                                If overrideClass Is Nothing Then
                                                    SubMenu.DefaultGroupCssClass = objRowView("gCss")
                                                Else
                                                    overrideClass = CStr(objRowView("gCss"))
                                                End If
                                            End If
                                            ' Group height and width go into class fields rather
                                            ' than onto the submenu. The rule is the same as for
                                            ' item sizes: numeric and not "0".
                                            If IsNumeric(objRowView("gHeight")) Then If objRowView("gHeight") <> "0" Then groupHeight = objRowView("gHeight")
                                            If objRowView("GroupID") <> "" Then SubMenu.ID = CStr(objRowView("GroupID"))
                                            ' gItemSpacing is assigned without a check, so this
                                            ' column must always hold a value the spacing property
                                            ' accepts.
                                            SubMenu.TopGroup.ItemSpacing = objRowView("gItemSpacing")
                                            If IsNumeric(objRowView("gWidth")) Then If objRowView("gWidth") <> "0" Then groupWidth = objRowView("gWidth")
                                        End If
                                    End If
                                End If
                            Else
                                ' The sub level uses the same removal rule as the top level, but
                                ' keyed on SelectedSubToolID and the IDToolSubItem column.
                                If SelectedSubToolID <> objRowView("IDToolSubItem") And objRowView("Selected") = 3 Or objRowView("Selected") = 4 Then 'This is the remove from current tool tab
                                    aItem.ID = "removeit"
                                    aGroup.Items.Remove(aItem.ID)
                                    If Not topItem Is Nothing Then
                                        topItem.ID = "sremoveit"
                                        aGroup.Items.Remove(topItem.ID)
                                    End If
                                Else
                                    If SelectedSubToolID = objRowView("IDToolSubItem") Then 'Compare as integer
                                        ' The matching sub item is kept in selCItem. Sub-level
                                        ' rows never change submenu settings.
                                        selCItem = aItem
                                    End If
                                End If
                            End If

                        End If

                    End If

                Next

                ' After the loop, tab mode closes the row with one more spacer and a 1x1 filler
                ' item. The filler is 100% wide, so it takes up the rest of the row's width.
                If DisplayAsTabs Then 'Add a spacer image at the end
                    topItem = aGroup.Items.Add()
                    topItem.Image = objPageUtils.BuildImagePath("1x1.gif")
                    topItem.Width = TheMenu.DefaultItemSpacing
                    If MenuHeight.Length > 0 Then topItem.Height = MenuHeight

                    If IsTop Then
                        topItem.CssClass = "TabSep"
                        If TheMenu.DefaultGroupSelectedCssClass Is Nothing Then
                            topItem.SelectedCssClass = TheMenu.DefaultGroupCssClass
                        Else
                            topItem.SelectedCssClass = TheMenu.DefaultGroupSelectedCssClass
                        End If
                    End If

                    aItem = aGroup.Items.Add()
                    aItem.Image = objPageUtils.BuildImagePath("1x1.gif")
                    aItem.Width = "100%"

                    If MenuHeight.Length > 0 Then aItem.Height = MenuHeight

                    ' At the top level the filler takes the group class, and its selected class
                    ' uses the same fallback as the spacers.
                    If IsTop Then
                        aItem.CssClass = TheMenu.DefaultGroupCssClass
                        If TheMenu.DefaultGroupSelectedCssClass Is Nothing Then
                            aItem.SelectedCssClass = TheMenu.DefaultGroupCssClass
                        Else
                            aItem.SelectedCssClass = TheMenu.DefaultGroupSelectedCssClass
                        End If
                    End If
                End If
            Else  'This is added cause it leaves the custom ones at the bottom showing when you clear the cache
                ' Hiding the menu here keeps stale or custom items from staying visible when the
                ' view comes back empty.
                TheMenu.Visible = False
            End If

        Catch ex As Exception
            ' ThrowErrors chooses between passing the exception to RaiseError and only publishing
            ' it. In both cases the function returns False, and any items added before the failure
            ' stay in the group.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            successFlag = False
        End Try

        Return successFlag

    End Function

End Class
End Namespace
