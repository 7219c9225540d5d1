' Runs an admin screen that lists elements and edits the selected one. The list is filtered by
' release state, review status and portal and shown in a paged grid. On every request Page_Load
' fills the portal dropdown, registers popup scripts, and then calls SetTabPage to pick up the
' tab's inner controls and SetFlip to set up the client-side toggles and images. Only on the first
' request does it call BindData, which reads the element ID from the request, loads it into the
' panel and calls PageListings. After that, PagerButtonClick moves between pages by setting
' PageIndex and calling PageListings again. IDElements, PageIndex, PageCount, ResultCount and
' curSort hold the state these methods share.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports beldaVan.Data
Imports beldaVan.Management
Imports beldaVan.Support
Imports beldaVan.Control

Imports ActiveUp.WebControls
Imports Infragistics.WebUI.UltraWebGrid
Imports Infragistics.WebUI.UltraWebNavigator
Imports Infragistics.WebUI.UltraWebTab
Imports Microsoft.ApplicationBlocks.ExceptionManagement
#End Region

Namespace BrivaVan.Manage
  Partial Public Class [Page]
      Inherits beldaVan.PortalModuleControl

#Region "Page Properties"

		''' <summary>
		''' The editors sit inside the tab control, so each one is fetched with FindControl on
		''' tabPage and stored in a field. This runs on every request because the fields start empty
		''' on each new page instance. CType throws if a found control has a different type, and a
		''' control that is not found leaves its field Nothing.
		''' </summary>
		Private Sub SetTabPage()
			Call objPageUtils.SetInfragistics(Me.tabPage, "")
			' Page_Load registers this same key before it calls here, so on that path the check is
			' already true and the script is registered only once.
			If Not Page.IsStartupScriptRegistered("launchScriptPAGE") Then
				Page.RegisterStartupScript("launchScriptPAGE", objPageUtils.Scripts.launchWindow("PAGE", False, 750, 500))
			End If

			Call objPageUtils.SetInfragistics(Me.tabPage, "")

			Me.editTitleBar = CType(tabPage.FindControl("editTitleBar"), Button)
			Me.editPanelBar = CType(tabPage.FindControl("editPanelBar"), Button)
			Me.editStatusBar = CType(tabPage.FindControl("editStatusBar"), Button)
			Me.editPopupBar = CType(tabPage.FindControl("editPopupBar"), Button)
			Me.editMenuBar = CType(tabPage.FindControl("editMenuBar"), Button)
            Me.editFaceBar = CType(tabPage.FindControl("editFaceBar"), Button)
            Me.editSkinBar = CType(tabPage.FindControl("editSkinBar"), Button)
            Me.pViewRoles = CType(tabPage.FindControl("pViewRoles"), CheckBoxList)
            Me.pPageTypeID = CType(tabPage.FindControl("pPageTypeID"), GlobalControl)
            Me.pTitle = CType(tabPage.FindControl("pTitle"), TextBox)
            Me.pMobile = CType(tabPage.FindControl("pMobile"), TextBox)

            Me.pTitleBar = CType(tabPage.FindControl("pTitleBar"), DropDownList)
            Me.pMenuBar = CType(tabPage.FindControl("pMenuBar"), DropDownList)
            Me.pStatusBar = CType(tabPage.FindControl("pStatusBar"), DropDownList)
            Me.pPopupBar = CType(tabPage.FindControl("pPopupBar"), DropDownList)
            Me.pTabList = CType(tabPage.FindControl("pTabList"), DropDownList)
            Me.pTabs = CType(tabPage.FindControl("pTabs"), DropDownList)
            Me.pFacesID = CType(tabPage.FindControl("pFacesID"), DropDownList)
            Me.pSkinsID = CType(tabPage.FindControl("pSkinsID"), DropDownList)

            Me.pPageOnLoad = CType(tabPage.FindControl("pPageOnLoad"), TextBox)
            Me.pPageOnRefresh = CType(tabPage.FindControl("pPageOnRefresh"), TextBox)
            Me.pPageTop = CType(tabPage.FindControl("pPageTop"), TextBox)
            Me.pMetaRefresh = CType(tabPage.FindControl("pMetaRefresh"), TextBox)
            Me.pMetaLocation = CType(tabPage.FindControl("pMetaLocation"), TextBox)
            Me.pMetaAbstract = CType(tabPage.FindControl("pMetaAbstract"), TextBox)
            Me.pMetaAuthor = CType(tabPage.FindControl("pMetaAuthor"), TextBox)
            Me.pMetaKeyword = CType(tabPage.FindControl("pMetaKeyword"), TextBox)
            Me.pMetaDescription = CType(tabPage.FindControl("pMetaDescription"), TextBox)
            Me.pMetaCopyright = CType(tabPage.FindControl("pMetaCopyright"), TextBox)
            Me.pMetaRevisit = CType(tabPage.FindControl("pMetaRevisit"), TextBox)
            Me.pMetaExpire = CType(tabPage.FindControl("pMetaExpire"), TextBox)
            Me.pMetaRobots = CType(tabPage.FindControl("pMetaRobots"), DropDownList)
            Me.pIsStart = CType(tabPage.FindControl("pIsStart"), CheckBox)
            Me.pColLeft = CType(tabPage.FindControl("pColLeft"), TextBox)
            Me.pColCenter = CType(tabPage.FindControl("pColCenter"), TextBox)
            Me.pColRight = CType(tabPage.FindControl("pColRight"), TextBox)
            Me.pCSSHeader = CType(tabPage.FindControl("pCSSHeader"), CssControl)
            Me.pCSSLeft = CType(tabPage.FindControl("pCSSLeft"), CssControl)
            Me.pCSSCenter = CType(tabPage.FindControl("pCSSCenter"), CssControl)
            Me.pCSSRight = CType(tabPage.FindControl("pCSSRight"), CssControl)
            Me.pCSSFooter = CType(tabPage.FindControl("pCSSFooter"), CssControl)
            Me.pPageType = CType(tabPage.FindControl("pPageType"), PageControl)
            Me.pSelectType = CType(tabPage.FindControl("pSelectType"), SectionControl)

            Me.pDescription = CType(tabPage.FindControl("pDescription"), EditorControl)
            ' The limit is set again on each request because the editor field is reassigned above.
            Me.pDescription.Maxlength = 2000

            Me.pLogin = CType(tabPage.FindControl("pLogin"), CheckBox)
            Me.pSecure = CType(tabPage.FindControl("pSecure"), CheckBox)
            Me.pReturnTo = CType(tabPage.FindControl("pReturnTo"), CheckBox)
            Me.pShowMobile = CType(tabPage.FindControl("pShowMobile"), CheckBox)
            Me.pStatus = CType(tabPage.FindControl("pStatus"), DropDownList)
            Me.pImageOff = CType(tabPage.FindControl("pImageOff"), ImageControl)
            Me.pImageOn = CType(tabPage.FindControl("pImageOn"), ImageControl)
            Me.pOrder = CType(tabPage.FindControl("pOrder"), Label)
            Me.pRelease = CType(tabPage.FindControl("pRelease"), DropDownList)
            Me.pAutoKeyword = CType(tabPage.FindControl("pAutoKeyword"), DropDownList)
            Me.pLockContent = CType(tabPage.FindControl("pLockContent"), DropDownList)
    
            Me.pColAHeader = CType(tabPage.FindControl("pColAHeader"), DropDownList)
            Me.pColVHeader = CType(tabPage.FindControl("pColVHeader"), DropDownList)
            Me.pColHeader = CType(tabPage.FindControl("pColHeader"), TextBox)
            Me.pColAFooter = CType(tabPage.FindControl("pColAFooter"), DropDownList)
            Me.pColVFooter = CType(tabPage.FindControl("pColVFooter"), DropDownList)
            Me.pColFooter = CType(tabPage.FindControl("pColFooter"), TextBox)
            Me.pColALeft = CType(tabPage.FindControl("pColALeft"), DropDownList)
            Me.pColVLeft = CType(tabPage.FindControl("pColVLeft"), DropDownList)
            Me.pColACenter = CType(tabPage.FindControl("pColACenter"), DropDownList)
            Me.pColVCenter = CType(tabPage.FindControl("pColVCenter"), DropDownList)
            Me.pColARight = CType(tabPage.FindControl("pColARight"), DropDownList)
            Me.pColVRight = CType(tabPage.FindControl("pColVRight"), DropDownList)

            Me.syncPopupFace = CType(tabPage.FindControl("syncPopupFace"), Button)
            Me.syncPopupAll = CType(tabPage.FindControl("syncPopupAll"), Button)
            Me.syncTitleFace = CType(tabPage.FindControl("syncTitleFace"), Button)
            Me.syncTitleAll = CType(tabPage.FindControl("syncTitleAll"), Button)
            Me.syncPanelFace = CType(tabPage.FindControl("syncPanelFace"), Button)
            Me.syncPanelAll = CType(tabPage.FindControl("syncPanelAll"), Button)
            Me.syncStatusFace = CType(tabPage.FindControl("syncStatusFace"), Button)
            Me.syncStatusAll = CType(tabPage.FindControl("syncStatusAll"), Button)
            Me.syncMenuFace = CType(tabPage.FindControl("syncMenuFace"), Button)
            Me.syncMenuAll = CType(tabPage.FindControl("syncMenuAll"), Button)
            Me.syncFaceAll = CType(tabPage.FindControl("syncFaceAll"), Button)
            Me.syncSkinFace = CType(tabPage.FindControl("syncSkinFace"), Button)
            Me.syncSkinAll = CType(tabPage.FindControl("syncSkinAll"), Button)
            Me.syncCLeftFace = CType(tabPage.FindControl("syncCLeftFace"), Button)
            Me.syncCLeftAll = CType(tabPage.FindControl("syncCLeftAll"), Button)
            Me.syncCCenterFace = CType(tabPage.FindControl("syncCCenterFace"), Button)
            Me.syncCCenterAll = CType(tabPage.FindControl("syncCCenterAll"), Button)
            Me.syncCRightFace = CType(tabPage.FindControl("syncCRightFace"), Button)
            Me.syncCRightAll = CType(tabPage.FindControl("syncCRightAll"), Button)
            Me.syncSHeaderFace = CType(tabPage.FindControl("syncSHeaderFace"), Button)
            Me.syncSHeaderAll = CType(tabPage.FindControl("syncSHeaderAll"), Button)
            Me.syncSLeftFace = CType(tabPage.FindControl("syncSLeftFace"), Button)
            Me.syncSLeftAll = CType(tabPage.FindControl("syncSLeftAll"), Button)
            Me.syncSCenterFace = CType(tabPage.FindControl("syncSCenterFace"), Button)
            Me.syncSCenterAll = CType(tabPage.FindControl("syncSCenterAll"), Button)
            Me.syncSRightFace = CType(tabPage.FindControl("syncSRightFace"), Button)
            Me.syncSRightAll = CType(tabPage.FindControl("syncSRightAll"), Button)
            Me.syncSFooterFace = CType(tabPage.FindControl("syncSFooterFace"), Button)
            Me.syncSFooterAll = CType(tabPage.FindControl("syncSFooterAll"), Button)
        End Sub


#End Region

#Region "Page Functions"

#Region "Page Controls"

        ''' <summary>
        ''' Registers four client scripts, each guarded by its key. It then wires the panel and list
        ''' toggles and sets the button images. The panel's starting visibility follows the element
        ''' ID.
        ''' </summary>
        Private Sub SetFlip()
			If Not Page.IsStartupScriptRegistered("flipBarScript") Then
				Page.RegisterStartupScript("flipBarScript", objPageUtils.Scripts.flipBar("", "misc/expBar.gif", "misc/colBar.gif"))
			End If
			If Not Page.IsStartupScriptRegistered("flipListScript") Then
				Page.RegisterStartupScript("flipListScript", objPageUtils.Scripts.flipList())
			End If
			If Not Page.IsStartupScriptRegistered("flipFilterScript") Then
				Page.RegisterStartupScript("flipFilterScript", objPageUtils.Scripts.flipFilter())
			End If
			If Not Page.IsStartupScriptRegistered("flipFindScript") Then
				Page.RegisterStartupScript("flipFindScript", objPageUtils.Scripts.flipFind())
			End If

			' The link calls the client-side flipBar with the table and image client IDs, so the
			' panel opens and closes in the browser without a postback.
			showPanel.NavigateUrl = "javascript:flipBar('" & tablePanel.ClientID & "','" & imgPanel.ClientID & "');"
			' The panel opens only for a positive ID. For example, IDElements = 7 shows the table
			' with the collapse image, while 0 or -1 hides it and shows the expand image.
			If IsNumeric(IDElements) AndAlso IDElements > 0 Then
				tablePanel.Attributes.Add("style", "display:block;")
				imgPanel.ImageUrl = objPageUtils.BuildImagePath("misc/colBar.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
			Else
				tablePanel.Attributes.Add("style", "display:none;")
				imgPanel.ImageUrl = objPageUtils.BuildImagePath("misc/expBar.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
			End If

			' flipList switches between the edit table and the list table on the client.
			showPageListing.NavigateUrl = "javascript:flipList('" & tblPageEdit.ClientID & "','" & tblPageList.ClientID & "');"
			imgPListing.ImageUrl = objPageUtils.BuildImagePath("admin/previewList.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")

			addPage.ImageUrl = objPageUtils.BuildImagePath("admin/new.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
			updatePage.ImageUrl = objPageUtils.BuildImagePath("admin/save.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
			cancelPage.ImageUrl = objPageUtils.BuildImagePath("admin/cancel.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")

			Firstbutton.ImageUrl = objPageUtils.BuildImagePath("misc/first.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
			Prevbutton.ImageUrl = objPageUtils.BuildImagePath("misc/prev.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
			Nextbutton.ImageUrl = objPageUtils.BuildImagePath("misc/next.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
			Lastbutton.ImageUrl = objPageUtils.BuildImagePath("misc/last.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")

			' The previous and next item buttons start disabled and use their "Off" images.
			prevItem.ImageUrl = objPageUtils.BuildImagePath("misc/prevOff.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
			prevItem.Enabled = False

			nextItem.ImageUrl = objPageUtils.BuildImagePath("misc/nextOff.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
			nextItem.Enabled = False
		End Sub

        ''' <summary>
        ''' An empty message hides both message areas. Otherwise the same text and type go to both
        ''' the top and bottom message controls. The message must not be Nothing, because its Length
        ''' is read directly.
        ''' </summary>
        Public Sub setMessage(ByVal aMessage As String, Optional ByVal typMessage As beldaVan.TypMessages = beldaVan.TypMessages.Alert)
            If aMessage.Length = 0 Then
                SystemMSG1.Visible = False
                SystemMSG2.Visible = False
            Else
                SystemMSG1.Visible = True
                theMessage.TextMessage = aMessage
                theMessage.MessageType = typMessage
                SystemMSG2.Visible = True
                theMessage2.TextMessage = aMessage
                theMessage2.MessageType = typMessage
            End If
        End Sub

#End Region

#End Region

#Region "Events"

        ''' <summary>
        ''' The catch publishes any exception with the request context and swallows it, so the page
        ''' still renders.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
			Try
				' The portal dropdown is filled first because PageListings reads its selection.
				' The context's portal ID is the fallback passed to ReturnInt when the current
				' selection gives no usable number.
				objControlUtils.PortalDropdown(PortalList, ReturnInt(PortalList.SelectedValue, CInt(Me.Context.Items("Common.PortalID"))), "No Portals", True, -1)

				If Not Page.IsStartupScriptRegistered("launchScriptPAGE") Then
					Page.RegisterStartupScript("launchScriptPAGE", objPageUtils.Scripts.launchWindow("PAGE", False, 750, 500))
				End If
				If Not Page.IsStartupScriptRegistered("launchScriptREV") Then
					Page.RegisterStartupScript("launchScriptREV", objPageUtils.Scripts.launchWindow("REV", False, 600, 400))
				End If

				' These run on postbacks too, because the control fields and startup scripts have
				' to be set up again on each request.
				Call SetTabPage()
				Call SetFlip()

				' Binding happens only on the first request. Postbacks rely on view state and on
				' handlers such as PagerButtonClick to rebind the grid.
				If Not Page.IsPostBack Then
					SystemMSG1.Visible = False
					SystemMSG2.Visible = False
					Call BindData()
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
			End Try
		End Sub

		''' <summary>
		''' Takes the element ID from the request parameter named by the "Page" section code, tries
		''' to load that element into the panel, and then builds the listing. A failed load resets
		''' IDElements to -1 and shows the no-info view.
		''' </summary>
		Private Sub BindData()
			Try
				If Not Page.IsPostBack Then
					tblPageEdit.Visible = False
					If Not Me.Request(portalModule.SectionTypes.Section("Page").Code) Is Nothing Then
						' A non-numeric value is ignored and leaves IDElements unchanged. For
						' example, "abc" is skipped, while "12" sets IDElements to 12.
						If IsNumeric(Me.Request(portalModule.SectionTypes.Section("Page").Code)) Then IDElements = CInt(Me.Request(portalModule.SectionTypes.Section("Page").Code))
					End If
				End If

				If IsNumeric(IDElements) AndAlso IDElements > 0 Then
					' If the load fails, control falls through to the reset below. For example, an
					' ID of 12 that cannot be loaded becomes -1 and NoInfo is shown.
					If gPanel.LoadElement(IDElements, "", False) Then
						tablePanel.Attributes.Add("style", "display:block;")
						imgPanel.ImageUrl = objPageUtils.BuildImagePath("misc/colBar.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
						IsInfo.Visible = True
						NoInfo.Visible = False
						' The jump skips the reset lines so that a successful load keeps its ID
						' and the info view.
						GoTo nextStep
					End If
				End If
				IDElements = -1
				IsInfo.Visible = False
				NoInfo.Visible = True

nextStep:
				' Both outcomes reach the listing, which uses IDElements to choose the grid page
				' on the first request.
				PageListings()

			Catch ex As Exception
				ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
			End Try
		End Sub

#Region "Page Controls"

#Region "Page Datagrid"

		''' <summary>
		''' Fills the two filter dropdowns, keeping their current selections, with -2 as the
		''' fallback. It then fetches matching elements for the selected portal, sorts them, sets up
		''' the pager buttons and binds the grid.
		''' </summary>
		Private Sub PageListings()
			Dim intPos As Integer
			Dim toPage As Integer

			beldaVan.Core.Support.DropDowns.ReviewStatusDropdown(pageStatus, ReturnInt(pageStatus.SelectedValue, -2), "All states")
			beldaVan.Core.Support.DropDowns.ReleaseDropdown(pageState, ReturnInt(pageState.SelectedValue, -2), False, "Internal Only", "All Status")

			' The table is wrapped in a DataView so it can be sorted and searched by key with
			' Find.
			Dim PageView As New DataView(objHub.Element.GetElementsByStatusDS(ReturnInt(pageState.SelectedValue, -2), ReturnInt(pageStatus.SelectedValue, -2), ReturnInt(PortalList.SelectedValue, CInt(Me.Context.Items("Common.PortalID")))).Tables(0))
			' With no stored sort, the view is sorted on IDElements, so Find below looks up the
			' element ID in the sort column.
			If curSort.Text.Length = 0 Then curSort.Text = "IDElements"
			PageView.Sort = curSort.Text
			Try
				' Find returns the row's position in the sorted view, and integer division by the
				' first-request page size of 10 gives its page. For example, position 23 gives
				' page 2, and -1 (not found) gives 0. Any exception is swallowed and leaves toPage
				' at 0.
				intPos = PageView.Find(IDElements)
				toPage = intPos \ 10
			Catch
			End Try
			EnumGrid.DataSource = PageView

			Dim intResults As Integer = PageView.Count
			RecordCount.Visible = True
			' The row count is stored in ResultCount, and the label uses singular or plural
			' wording for it.
			ResultCount = intResults
			If ResultCount > 0 Then
				If ResultCount = 1 Then
					RecordCount.Text = intResults & " Page found"
				Else
					RecordCount.Text = intResults & " Pages found"
				End If
			Else
				RecordCount.Visible = False
			End If

			' Each step in the per-page dropdown is worth 10 rows.
			Call beldaVan.Core.Support.DropDowns.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 20, " Products/page")
			' The first request opens on the page that holds the loaded element. Postbacks use the
			' stored PageIndex instead.
			If Not Page.IsPostBack Then
				EnumGrid.PageSize = 10
				EnumGrid.CurrentPageIndex = toPage
			Else
				If IsNumeric(ps.SelectedValue) Then
					' For example, a selected value of 2 gives 20 rows per page. A value that is
					' not numeric falls back to 10.
					EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
				Else
					EnumGrid.PageSize = 10
				End If
				' PageIndex is clamped to the last valid page. For example, 25 rows at 20 per page
				' give lastPage = 24 \ 20 = 1, so a stored index of 2 becomes 1. With no rows, (0
				' - 1) \ 20 truncates to 0.
				Dim lastPage As Integer = Math.Max(0, (intResults - 1) \ EnumGrid.PageSize)
				If ReturnInt(PageIndex, 0) > lastPage Then
					PageIndex = lastPage
				End If
				EnumGrid.CurrentPageIndex = PageIndex

			End If

			If intResults > 0 Then
				EnumGrid.Visible = True
				' First and Prev show only past page 0. Their command arguments are what
				' PagerButtonClick switches on.
				If EnumGrid.CurrentPageIndex <> 0 Then
					Firstbutton.Visible = True
					Prevbutton.Visible = True
					Firstbutton.CommandArgument = "0"
					Prevbutton.CommandArgument = "prev"
				Else
					Firstbutton.Visible = False
					Prevbutton.Visible = False
				End If

				' Ceiling gives the page count. For example, 25 rows at 10 per page gives 3, so Next
				' and Last show on pages 0 and 1.
				If EnumGrid.CurrentPageIndex < CInt(Math.Ceiling(PageView.Count / EnumGrid.PageSize)) - 1 Then
					Nextbutton.Visible = True
					Lastbutton.Visible = True
					Nextbutton.CommandArgument = "next"
					Lastbutton.CommandArgument = "last"
				Else
					Nextbutton.Visible = False
					Lastbutton.Visible = False
				End If

				PageOptions.Visible = True
				ps.Visible = True
				' PageCount becomes the target of the Last button. For example, 25 rows at 10 per
				' page give Floor(2.5) = 2, which is the index of the third page.
				PageCount = CInt(Math.Floor(PageView.Count / EnumGrid.PageSize))
				lblNoRecords_1.Visible = False

				EnumGrid.DataSource = PageView
				EnumGrid.DataBind()
			Else
				' With no rows, the grid and all four pager buttons are hidden and the no-records
				' label is shown, while PageOptions stays visible.
				PageOptions.Visible = True
				Firstbutton.Visible = False
				Prevbutton.Visible = False
				Nextbutton.Visible = False
				Lastbutton.Visible = False
				lblNoRecords_1.Visible = True
				EnumGrid.Visible = False
			End If
		End Sub

		''' <summary>
		''' CommandArgument is read from sender through late binding. First carries "0" and so falls
		''' to Case Else, which returns to page 0. Next and Prev move only within the grid's page
		''' count from the last bind.
		''' </summary>
		Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
			Dim strArg As String = sender.CommandArgument
			Select Case strArg
				Case "next"
					If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then
						PageIndex = EnumGrid.CurrentPageIndex + 1
					End If
				Case "prev"
					If EnumGrid.CurrentPageIndex > 0 Then
						PageIndex = EnumGrid.CurrentPageIndex - 1
					End If
				Case "last"
					' PageIndex is set to the PageCount stored by the last listing, and
					' PageListings clamps it if it lies past the last page.
					PageIndex = PageCount
				Case Else
					PageIndex = 0
			End Select
			' The listing is rebuilt for the new index, and the list table is forced visible while
			' the edit table is hidden, so the grid is what the user sees after paging.
			PageListings()
			tblPageEdit.Attributes.Add("style", "display:none;")
			tblPageList.Attributes.Add("style", "display:block;")
		End Sub

#End Region


#End Region

#End Region

  End Class
End Namespace
