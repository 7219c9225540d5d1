' Provides the edit screen for tab lists, tabs or links, and tab items, kept across postbacks in
' hidden labels (curTabID, curTabListID, curTabItemID) and in the selections of the list controls.
' Page_Load resolves each pane's child controls on every request. It loads the data once on the
' first request and rebuilds the server state of ltTabs every time. LoadData refills every list in
' a fixed order, each step reading the selection made by the one before. The button handlers
' change state or delete records, write the same message to both message areas, and end by calling
' LoadData(-1) so the lists show the result.
Imports BrivaVan.Data
Imports System
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Web
Imports System.configuration
Imports Microsoft.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports beldaVan

'----------------------------------------------------------------------
' Namespace
'----------------------------------------------------------------------
Namespace BrivaVan.EditMods

	'----------------------------------------------------------------------
	' Class
	'----------------------------------------------------------------------
	Partial Public Class EditTab
		Inherits beldaVan.PortalModuleControl

#Region " Form Components "

		#Region " Dropdowns, DataReader and Objects "

		#End Region

#End Region

#Region " Item Pane Controls "

		''' <summary>
		''' Looks up each child control of tabItem by ID and casts it into a class field. Fields are
		''' not kept between requests, so this must run on every request before any handler reads
		''' them. A control found under a different type makes CType throw InvalidCastException.
		''' </summary>
		Private Sub SetItem()

			objPageUtils.SetInfragistics(tabItem, "")

			tiURLTarget = CType(tabItem.FindControl("tiURLTarget"), TextBox)
			tiTitle = CType(tabItem.FindControl("tiTitle"), TextBox)
			tiSort = CType(tabItem.FindControl("tiSort"), Label)
			tiViewRoles = CType(tabItem.FindControl("tiViewRoles"), CheckBoxList)
			tiRequireLogin = CType(tabItem.FindControl("tiRequireLogin"), DropDownList)
			tiRelease = CType(tabItem.FindControl("tiRelease"), DropDownList)

			' These are custom image, section, page and CSS controls, so the markup must declare
			' each ID with exactly the matching control type.
			tiIcon = CType(tabItem.FindControl("tiIcon"), beldaVan.Support.ImageControl)
			tiIconOn = CType(tabItem.FindControl("tiIconOn"), beldaVan.Support.ImageControl)
			tiImage = CType(tabItem.FindControl("tiImage"), beldaVan.Support.ImageControl)
			tiImageOn = CType(tabItem.FindControl("tiImageOn"), beldaVan.Support.ImageControl)

			tiSelectType = CType(tabItem.FindControl("tiSelectType"), beldaVan.Support.SectionControl)
			tiPageType = CType(tabItem.FindControl("tiPageType"), beldaVan.Support.PageControl)

			tiItemCssOn = CType(tabItem.FindControl("tiItemCssOn"), beldaVan.Support.CssControl)
			tiItemCssOff = CType(tabItem.FindControl("tiItemCssOff"), beldaVan.Support.CssControl)
			tiAppendVars = CType(tabItem.FindControl("tiAppendVars"), TextBox)

		End Sub

#End Region

#Region " Menu Components "

#Region " Item Pane "


#End Region

#Region " Tab Files Pane "

#End Region

#End Region

#Region " Page Events "

        Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' The browser confirm returns false when the user declines, which cancels the
            ' postback, so the server delete handlers run only after the user agrees.
            TabListDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            TabDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            TabItemDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            ' All four setup calls run on postbacks too, because the event handlers that fire
            ' after Load depend on the fields they fill.
            SetPanelTab()
            SetTab()
            SetLink()
            SetItem()

            ltPreHTML.Maxlength = 4000
            ltPostHTML.Maxlength = 4000

            ' The help script is registered only when ReturnHelpEditLink returns True, and the key
            ' check stops it being registered twice on the same page.
            If objPageUtils.ReturnHelpEditLink(helpImage) Then
                If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                    Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp())
                End If
            End If

            ' Loads data only on the first request; on postbacks the lists keep their view state,
            ' and each handler reloads them itself.
            If Not Page.IsPostBack Then
                ' Integer.Parse followed by CStr normalises the value, so " 42" is stored as "42";
                ' text that is not a number throws FormatException.
                If Not Request("Mid") Is Nothing Then curModuleID.Text = CStr(Integer.Parse(Request("Mid")))
                ' With no ID in the query, LoadData(0) keeps any existing curTabID, or sets it to
                ' "-1" when there is none.
                If Not Request("ID") Is Nothing Then
                    LoadData(CInt(Request("ID")))
                Else
                    LoadData(0)
                End If
            End If

            ' The state of ltTabs is cleared before the connection and portal entries are added,
            ' so no entry from an earlier request survives, and it is then saved. The portal falls
            ' back to Common.PortalID from Context when PortalList has nothing selected.
            ltTabs.ServerDir = CStr(Context.Items("System.Address"))
            ltTabs.ClearAllServerState()
            ltTabs.AddServerState("Connection", CStr(Context.Items("connectionString")))
            If PortalList.SelectedItem Is Nothing Then
                ltTabs.AddServerState("PortalID", CStr(Context.Items("Common.PortalID")))
            Else
                ltTabs.AddServerState("PortalID", PortalList.SelectedValue)
            End If
            ltTabs.SaveServerState()
            ' ServerType names a method of this class as a string, so renaming DbComboMethod or
            ' moving the class means updating this literal.
            ltTabs.ServerType = "BrivaVan.EditMods.EditTab.DbComboMethod"

        End Sub

        ''' <summary>
        ''' A theID above zero makes that tab current, while 0 or -1 keep the current IDs. The lists
        ''' are then rebuilt in this order: portals, tab lists, TabIndex, TabList, TabItemIndex,
        ''' TabItemList. Each step reads PortalList.SelectedValue, so the portal dropdown must be
        ''' filled first.
        ''' </summary>
        Private Sub LoadData(Optional ByVal theID As Integer = -1)

            If theID > 0 Then
                curTabID.Text = CStr(theID)
            Else
                ' For example, a curTabID of "" or "abc" becomes "-1", while "12" is kept.
                If curTabID.Text = "" Or Not IsNumeric(curTabID.Text) Then curTabID.Text = "-1"
            End If
            If curTabListID.Text = "" Then curTabListID.Text = "0"
            If curTabItemID.Text = "" Then curTabItemID.Text = "0"

            Dim dr As SqlDataReader
            Dim linkName As String
            Dim tabName As String

            ' Keeps the portal the user chose. On the first fill it defaults from System.PortalID,
            ' and ReturnInt passes Common.PortalID, or -1 when that is missing.
            If PortalList.SelectedItem Is Nothing Then
                objControlUtils.PortalDropdown(PortalList, CInt(Context.Items("System.PortalID")), "No Portals", False, ReturnInt(Context.Items("Common.PortalID"), -1))
            Else
                objControlUtils.PortalDropdown(PortalList, CInt(PortalList.SelectedValue), "No Portals", False, ReturnInt(Context.Items("Common.PortalID"), -1))
            End If

            TabListList.Items.Clear()
            dr = objHub.Tab.GetTabListSR(CInt(PortalList.SelectedValue))
            If Not dr Is Nothing AndAlso dr.HasRows Then
                While dr.Read()
                    TabListList.Items.Add(New ListItem(CStr(dr("Title")), CStr(dr("IDTabList"))))
                End While
            Else
                ' The placeholder item has the same text and value, so code that needs a numeric
                ' value has to check IsNumeric before using it.
                TabListList.Items.Add("No Tab Lists")
            End If
            If Not dr Is Nothing Then dr.Close()

            ' The selection in TabIndex sets the mode of TabList: -1 ("All Panels") lists tabs,
            ' and any other value lists the links of that tab list.
            If TabIndex.SelectedItem Is Nothing Then
                objControlUtils.TabListDropdown(TabIndex, -1, CInt(PortalList.SelectedValue), "No Tab Lists", "All Panels")
            Else
                objControlUtils.TabListDropdown(TabIndex, CInt(TabIndex.SelectedValue), CInt(PortalList.SelectedValue), "No Tab Lists", "All Panels")
            End If

            ' Drops the cached entry keyed by the selected tab list value before its links are
            ' read again.
            objPageUtils.RemoveCache("TabList:" & TabIndex.SelectedValue)

            TabList.Items.Clear()
            ' The up and down buttons are shown only in link mode, where the items have an order
            ' within a tab list.
            If CInt(TabIndex.SelectedValue) <> -1 Then
                TabDownBtn.Visible = True
                TabUpBtn.Visible = True
                dr = objHub.Tab.GetTabLinkSR(CInt(TabIndex.SelectedValue), True)
                If Not dr Is Nothing AndAlso dr.HasRows Then
                    While dr.Read()
                        ' The label is built in three steps: AltTitle, or TabName when AltTitle is
                        ' empty; a Release prefix; and a LinkRelease prefix. For example, AltTitle
                        ' "", TabName "News", Release 1 and LinkRelease 2 give "(EXP) [IMG] News",
                        ' with IDTabLink as the value.
                        If dr("AltTitle") <> "" Then
                            linkName = CStr(dr("AltTitle"))
                        Else
                            linkName = CStr(dr("TabName"))
                        End If
                        Select Case dr("Release")
                            Case 0
                                linkName = "[OFF] " & linkName
                            Case 1
                                linkName = "[IMG] " & linkName
                            Case Else
                                linkName = "[TXT] " & linkName
                        End Select
                        Select Case dr("LinkRelease")
                            Case 0
                                TabList.Items.Add(New ListItem("(OFF) " & linkName, CStr(dr("IDTabLink"))))
                            Case 1
                                TabList.Items.Add(New ListItem("(COL) " & linkName, CStr(dr("IDTabLink"))))
                            Case Else
                                TabList.Items.Add(New ListItem("(EXP) " & linkName, CStr(dr("IDTabLink"))))
                        End Select
                    End While
                Else
                    TabList.Items.Add("No links")
                End If
                If Not dr Is Nothing Then dr.Close()
            Else
                TabDownBtn.Visible = False
                TabUpBtn.Visible = False
                dr = objHub.Tab.GetTabSR(CInt(PortalList.SelectedValue))
                If Not dr Is Nothing AndAlso dr.HasRows Then
                    While dr.Read()
                        ' In tab mode only the Release prefix is added, so Release 0 with TabName
                        ' "Home" gives "[OFF] Home", with IDTab as the value.
                        Select Case dr("Release")
                            Case 0
                                tabName = CStr("[OFF] " & dr("TabName"))
                            Case 1
                                tabName = CStr("[IMG] " & dr("TabName"))
                            Case Else
                                tabName = CStr("[TXT] " & dr("TabName"))
                        End Select
                        TabList.Items.Add(New ListItem(tabName, CStr(dr("IDTab"))))
                    End While
                Else
                    TabList.Items.Add("No panels")
                End If
                If Not dr Is Nothing Then dr.Close()
            End If

            ' The Enabled state that TabDropdown leaves on TabItemIndex decides below whether tab
            ' items are loaded.
            If TabItemIndex.SelectedItem Is Nothing Then
                objControlUtils.TabDropdown(TabItemIndex, -1, CInt(PortalList.SelectedValue), "No Panels", "", True)
            Else
                objControlUtils.TabDropdown(TabItemIndex, CInt(TabItemIndex.SelectedValue), CInt(PortalList.SelectedValue), "No Panels", "", True)
            End If

            TabItemList.Items.Clear()
            If TabItemIndex.Enabled Then
                dr = objHub.Tab.GetTabItemSR(CInt(TabItemIndex.SelectedValue), True)
                If Not dr Is Nothing AndAlso dr.HasRows Then
                    While dr.Read()
                        ' Release 1 or higher shows "( ON )", and anything lower shows "(OFF)".
                        If dr("Release") >= 1 Then
                            TabItemList.Items.Add(New ListItem(CStr("( ON ) " & dr("Title")), CStr(dr("IDTabItem"))))
                        Else
                            TabItemList.Items.Add(New ListItem(CStr("(OFF) " & dr("Title")), CStr(dr("IDTabItem"))))
                        End If
                    End While
                Else
                    TabItemList.Items.Add("No panel items")
                End If
                If Not dr Is Nothing Then dr.Close()
                TabItemList.Enabled = True
                TabItemUpBtn.Enabled = True
                TabItemDownBtn.Enabled = True
                TabItemReleaseBtn.Enabled = True
                TabItemEditBtn.Enabled = True
                TabItemAddBtn.Enabled = True
                TabItemDeleteBtn.Enabled = True
            Else
                ' When items do not apply, the item list and all item buttons are disabled and a
                ' placeholder is shown. TabItemIndex is then enabled again so the user can pick
                ' another panel on the next postback.
                TabItemList.Enabled = False
                TabItemUpBtn.Enabled = False
                TabItemDownBtn.Enabled = False
                TabItemReleaseBtn.Enabled = False
                TabItemEditBtn.Enabled = False
                TabItemAddBtn.Enabled = False
                TabItemDeleteBtn.Enabled = False
                TabItemList.Items.Add("Not applicable")
                TabItemIndex.Enabled = True
            End If

        End Sub

#End Region

#Region " Button Events "

        ''' <summary>
        ''' Hides the tab pane, shows an information message in both message areas and rebuilds the
        ''' lists without changing the current IDs.
        ''' </summary>
        Private Sub cancelTab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelTab.Click
            EditTabPane.Visible = False
            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            LoadData(-1)
        End Sub

        ''' <summary>
        ''' Follows the same pattern as cancelTab_Click, applied to the tab item pane.
        ''' </summary>
        Private Sub cancelTabItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelTabItem.Click
            EditTabItemPane.Visible = False
            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            LoadData(-1)
        End Sub

        ''' <summary>
        ''' Follows the same pattern as cancelTab_Click, applied to the tab list pane.
        ''' </summary>
        Private Sub cancelTabList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelTabList.Click
            EditTabListPane.Visible = False
            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            LoadData(-1)
        End Sub

        ''' <summary>
        ''' A curTabID of "0" marks add mode. The form that is reset depends on TabIndex: the link
        ''' form when a tab list is selected, and the tab form under "All Panels".
        ''' </summary>
        Private Sub TabAddBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TabAddBtn.Click

            curTabID.Text = "0"
            theMessage.MessageType = TypMessages.Edit
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = TypMessages.Edit
            theMessage2.TextMessage = "Add-mode enabled"
            EditTabPane.Visible = True

            Dim allItem As ListItem
            Dim dr As SqlDataReader
            Dim roleItem As ListItem

            If CInt(TabIndex.SelectedValue) <> -1 Then
                ' Sets ltState to "1" for the link form; TabDeleteBtn_Click clears it.
                ltState.Text = "1"
                tblLink.Visible = True
                tblTable.Visible = False
                ltAltTitle.Text = ""
                ltPreHTML.Text = ""
                ltPostHTML.Text = ""
                ltTabCssOff.Text = ""
                ltTabCssOn.Text = ""
                ltDefaultItemCssOff.Text = ""
                ltDefaultItemCssOn.Text = ""
                ' Link defaults are sort 999, div height -1 and position 2 in the release
                ' dropdown.
                ltSort.Text = "999"
                ltDivHeight.Text = "-1"
                ltDivColor.Text = ""
                beldaVan.Support.DropDowns.TabExpandDropdown(ltRelease, 2)
            Else
                tblTable.Visible = True
                tblLink.Visible = False
                objControlUtils.PortalDropdown(tPortalID, -1, "All Portals", True, ReturnInt(Context.Items("Common.PortalID"), -1))
                tName.Text = ""
                tTabCssOff.Text = ""
                tTabCssOn.Text = ""
                tDefaultItemCssOff.Text = ""
                tDefaultItemCssOn.Text = ""
                tMaxItems.Text = "0"
                beldaVan.Core.Support.DropDowns.LoginDropdown(tRequireLogin, -1, "Select login")
                beldaVan.Support.DropDowns.TabTypeDropdown(tType, 1)
                tGroupsID.IDGroup = 0
                portalModule.SectionTypes.FillSectionTypes(tSectionsID, 0, "Not applicable", "", False)

                ' The role list starts with "All Users" (value "ALL") already selected, followed
                ' by each role of the selected portal with its RoleCode as the value.
                dr = objHub.User.GetRolesSR(CInt(PortalList.SelectedValue))
                mViewRoles.Items.Clear()
                allItem = New ListItem
                allItem.Text = "All Users"
                allItem.Value = "ALL"
                allItem.Selected = True
                mViewRoles.Items.Add(allItem)
                While dr.Read()
                    roleItem = New ListItem
                    roleItem.Text = CStr(dr("RoleName"))
                    roleItem.Value = dr("RoleCode").ToString()
                    mViewRoles.Items.Add(roleItem)
                End While
                If Not dr Is Nothing Then dr.Close()

                tOrder.Text = "99"
                tMobile.Text = ""
                tImageOn.Text = ""
                tImageOff.Text = ""
                tMobileVisible.Checked = False
                beldaVan.Support.DropDowns.TabReleaseDropdown(tTabVisible, 2)
            End If

            ' LoadData(-1) keeps add mode, because -1 is not above zero and "0" is numeric, so
            ' curTabID stays "0".
            LoadData(-1)
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        End Sub

        Private Sub TabDeleteBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TabDeleteBtn.Click

            ltState.Text = ""
            ' Placeholder rows such as "No links" or "No panels" fail the IsNumeric test, so
            ' choosing one shows the warning instead of deleting anything.
            If Not TabList.SelectedItem Is Nothing AndAlso IsNumeric(TabList.SelectedValue) Then
                If CInt(TabIndex.SelectedValue) <> -1 Then
                    objHub.Tab.DeleteTabLink(CInt(TabList.SelectedValue))
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "Link deleted"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "Link deleted"
                Else
                    ' In tab mode the tab's elements are deleted before the tab itself; in link
                    ' mode only the link record is removed.
                    objHub.Element.DeleteElementsByTabID(CInt(TabList.SelectedValue))
                    objHub.Tab.DeleteTab(CInt(TabList.SelectedValue))
                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "Tab deleted"
                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "Tab deleted"
                End If
                ' Resets curTabID to "0" after a delete, so no deleted ID remains current.
                curTabID.Text = "0"
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a item to delete first"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a item to delete first"
            End If

            ' Every edit pane is hidden whatever the outcome, and the lists are then rebuilt
            ' without the deleted entry.
            EditTabPane.Visible = False
            EditTabListPane.Visible = False
            EditTabItemPane.Visible = False
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            LoadData(-1)

        End Sub

#End Region

	End Class

End Namespace
