' Sets up the page-editing screen on each request and fills its selection lists on the first one.
' Page_Load first calls SetListTab to bind the designer fields to controls inside tabPage, since
' later code reads those fields. It then reads the Pit query value once, on the first request, and
' passes it to LoadData. LoadData builds the portal, tab, type and page lists, opens one page for
' editing only when its ID is positive and equals Pit, and ends with syncPages. Both methods
' publish any exception through ExceptionManager and swallow it, so the page still renders.
Imports System.Web.mail
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Nuts
Imports beldaVan.Core
Imports beldaVan.Support
Imports PriteLix.LordaZo
Imports beldaVan.Vines
Imports beldaVan.WebModule
Imports BrivaVan
Imports BrivaVan.Data
Imports beldaVan.Control
Imports System.Web.Mobile
Imports beldaVan.Data
Imports Microsoft.Web.Services2
Imports Microsoft.Web.Services2.Security.X509
Namespace beldaVan.EditMods
Partial Class EditPage
    Inherits beldaVan.PortalModuleControl

#Region " Classes "


#End Region
#Region " Variables "
#End Region
#Region " Properties "
#End Region

#Region " Web Form Designer Generated Code "

#End Region

#Region " Tab Display / Intr "
    ''' <summary>
    ''' Binds each field to the control of the same ID inside tabPage, so it must run before
    ''' anything reads these fields; Page_Load calls it first on every request. FindControl returns
    ''' Nothing for an ID it cannot find, so a renamed control leaves its field empty.
    ''' </summary>
    Private Sub SetListTab()
        'Intr
        If Not Page.IsStartupScriptRegistered("launchScriptPAGE") Then
            ' The key check means the window script is emitted once per request even if this
            ' method runs twice; "PAGE" is the same name that PageLayout's link passes as its
            ' second argument in LoadData.
            Page.RegisterStartupScript("launchScriptPAGE", objPageUtils.Scripts.launchWindow("PAGE", False, 750, 500))
        End If
        objPageUtils.SetInfragistics(tabPage, "")

        editTitleBar = tabPage.FindControl("editTitleBar")
        editPanelBar = tabPage.FindControl("editPanelBar")
        editStatusBar = tabPage.FindControl("editStatusBar")
        editPopupBar = tabPage.FindControl("editPopupBar")
        editMenuBar = tabPage.FindControl("editMenuBar")
        editFaceBar = tabPage.FindControl("editFaceBar")
        editSkinBar = tabPage.FindControl("editSkinBar")


        pViewRoles = tabPage.FindControl("pViewRoles")
        pPageTypeID = tabPage.FindControl("pPageTypeID")
        pTitle = tabPage.FindControl("pTitle")
        pMobile = tabPage.FindControl("pMobile")


        pTitleBar = tabPage.FindControl("pTitleBar")
        pMenuBar = tabPage.FindControl("pMenuBar")
        pStatusBar = tabPage.FindControl("pStatusBar")
        pPopupBar = tabPage.FindControl("pPopupBar")
        pTabList = tabPage.FindControl("pTabList")
        pTabs = tabPage.FindControl("pTabs")
        pFacesID = tabPage.FindControl("pFacesID")
        pSkinsID = tabPage.FindControl("pSkinsID")
        pPageOnLoad = tabPage.FindControl("pPageOnLoad")
        pPageOnRefresh = tabPage.FindControl("pPageOnRefresh")
        pPageTop = tabPage.FindControl("pPageTop")

        pMetaRefresh = tabPage.FindControl("pMetaRefresh")
        pMetaLocation = tabPage.FindControl("pMetaLocation")
        pMetaAbstract = tabPage.FindControl("pMetaAbstract")
        pMetaAuthor = tabPage.FindControl("pMetaAuthor")
        pMetaKeyword = tabPage.FindControl("pMetaKeyword")
        pMetaDescription = tabPage.FindControl("pMetaDescription")
        pMetaCopyright = tabPage.FindControl("pMetaCopyright")
        pMetaRevisit = tabPage.FindControl("pMetaRevisit")
        pMetaExpire = tabPage.FindControl("pMetaExpire")
        pMetaRobots = tabPage.FindControl("pMetaRobots")

        pIsStart = tabPage.FindControl("pIsStart")

        'Columns
        pColLeft = tabPage.FindControl("pColLeft")
        pColCenter = tabPage.FindControl("pColCenter")
        pColRight = tabPage.FindControl("pColRight")

        'CSS
        pCSSHeader = tabPage.FindControl("pCSSHeader")
        pCSSLeft = tabPage.FindControl("pCSSLeft")
        pCSSCenter = tabPage.FindControl("pCSSCenter")
        pCSSRight = tabPage.FindControl("pCSSRight")
        pCSSFooter = tabPage.FindControl("pCSSFooter")

        'Object Controls
        pPageType = tabPage.FindControl("pPageType")
        pSelectType = tabPage.FindControl("pSelectType")
        pDescription = tabPage.FindControl("pDescription")
        ' The 2000-character limit is set in code on every request, not in markup.
        pDescription.Maxlength = 2000
        pLogin = tabPage.FindControl("pLogin")
        pSecure = tabPage.FindControl("pSecure")
        pReturnTo = tabPage.FindControl("pReturnTo")
        pShowMobile = tabPage.FindControl("pShowMobile")

        pStatus = tabPage.FindControl("pStatus")
        pImageOff = tabPage.FindControl("pImageOff")
        pImageOn = tabPage.FindControl("pImageOn")
        pOrder = tabPage.FindControl("pOrder")
        pRelease = tabPage.FindControl("pRelease")

        pAutoKeyword = tabPage.FindControl("pAutoKeyword")
        pLockContent = tabPage.FindControl("pLockContent")
        'Columns
        pColAHeader = tabPage.FindControl("pColAHeader")
        pColVHeader = tabPage.FindControl("pColVHeader")
        pColHeader = tabPage.FindControl("pColHeader")

        pColAFooter = tabPage.FindControl("pColAFooter")
        pColVFooter = tabPage.FindControl("pColVFooter")
        pColFooter = tabPage.FindControl("pColFooter")

        pColALeft = tabPage.FindControl("pColALeft")
        pColVLeft = tabPage.FindControl("pColVLeft")

        pColACenter = tabPage.FindControl("pColACenter")
        pColVCenter = tabPage.FindControl("pColVCenter")

        pColARight = tabPage.FindControl("pColARight")
        pColVRight = tabPage.FindControl("pColVRight")

        ' Face/All checkbox pairs for each bar, column and CSS region.
        syncPopupFace = tabPage.FindControl("syncPopupFace")
        syncPopupAll = tabPage.FindControl("syncPopupAll")
        syncTitleFace = tabPage.FindControl("syncTitleFace")
        syncTitleAll = tabPage.FindControl("syncTitleAll")
        syncPanelFace = tabPage.FindControl("syncPanelFace")
        syncPanelAll = tabPage.FindControl("syncPanelAll")
        syncStatusFace = tabPage.FindControl("syncStatusFace")
        syncStatusAll = tabPage.FindControl("syncStatusAll")
        syncMenuFace = tabPage.FindControl("syncMenuFace")
        syncMenuAll = tabPage.FindControl("syncMenuAll")

        syncFaceAll = tabPage.FindControl("syncFaceAll")
        syncSkinFace = tabPage.FindControl("syncSkinFace")
        syncSkinAll = tabPage.FindControl("syncSkinAll")

        syncCLeftFace = tabPage.FindControl("syncCLeftFace")
        syncCLeftAll = tabPage.FindControl("syncCLeftAll")
        syncCCenterFace = tabPage.FindControl("syncCCenterFace")
        syncCCenterAll = tabPage.FindControl("syncCCenterAll")
        syncCRightFace = tabPage.FindControl("syncCRightFace")
        syncCRightAll = tabPage.FindControl("syncCRightAll")

        syncSHeaderFace = tabPage.FindControl("syncSHeaderFace")
        syncSHeaderAll = tabPage.FindControl("syncSHeaderAll")
        syncSLeftFace = tabPage.FindControl("syncSLeftFace")
        syncSLeftAll = tabPage.FindControl("syncSLeftAll")
        syncSCenterFace = tabPage.FindControl("syncSCenterFace")
        syncSCenterAll = tabPage.FindControl("syncSCenterAll")
        syncSRightFace = tabPage.FindControl("syncSRightFace")
        syncSRightAll = tabPage.FindControl("syncSRightAll")
        syncSFooterFace = tabPage.FindControl("syncSFooterFace")
        syncSFooterAll = tabPage.FindControl("syncSFooterAll")

    End Sub
#End Region

#Region " Page Intr "
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            SetListTab()
            ' The help script is only registered when ReturnHelpEditLink returns True for
            ' helpImage.
            If objPageUtils.ReturnHelpEditLink(helpImage) Then
                If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                    Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp())
                End If
            End If

            ' The client confirm returning false cancels the delete postback, so the server-side
            ' delete only runs after the user accepts.
            PageDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            ' Pit is read only on the first request. A missing or non-integer Pit gives -1, which
            ' loads the lists without opening a page.
            If Not Page.IsPostBack Then
                'Current Page
                If Not Request("Pit") Is Nothing AndAlso Integer.TryParse(Request("Pit"), mvarPit) Then
                Else
                    mvarPit = -1
                End If

                ' With Pit -1 or 0, LoadData builds the lists but opens no page, because it
                ' requires an ID above zero.
                LoadData(mvarPit)
            Else
                ' On postbacks LoadData is not called, so pSelectType's connection and portal
                ' context are restored here from the request items and the posted portal choice; a
                ' missing Common.PortalID gives -1.
                pSelectType.Connection = Me.Context.Items("connectionString")
                pSelectType.PortalID = CInt(PortalList.SelectedValue)
                pSelectType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)

            End If
        Catch ex As Exception
            ' Errors are logged with request context and not rethrown.
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
        End Try
    End Sub
    ''' <summary>
    ''' TheID defaults to -1, which leaves the page editor closed.
    ''' </summary>
    Private Sub LoadData(Optional ByVal TheID As Integer = -1)
        Try
            'Create Portal

            If Not Page.IsPostBack Then
                ' On the first request the list starts at the system portal; on a postback it
                ' keeps the user's current choice.
                objControlUtils.PortalDropdown(PortalList, CInt(Me.Context.Items("System.PortalID")), "No Portals", False, -1)
            Else
                objControlUtils.PortalDropdown(PortalList, CInt(PortalList.SelectedValue), "No Portals", False, -1)
            End If
            ' A set Common.PortalID, anything other than -1, locks the portal list so the user
            ' cannot switch portals.
            If ReturnInt(Me.Context.Items("Common.PortalID"), -1) <> -1 Then
                PortalList.Enabled = False
            Else
                PortalList.Enabled = True
            End If

            ' The layout link carries TheID, e.g. TheID 42 gives System.Address followed by
            ' "EditModules/EditLayout.aspx?ID=42"; with no page open it carries ID=-1.
            PageLayout.NavigateUrl = "javascript:launchWindowPAGE('" & Me.Context.Items("System.Address") & "EditModules/EditLayout.aspx?ID=" & TheID & "','PAGE');"

            'Tab System Menu
            If Not Page.IsPostBack Then
                ' enumList starts unselected (-1) on a first request and keeps its selection
                ' otherwise.
                objControlUtils.TabDropdown(enumList, -1, PortalList.SelectedValue, "No Panels", "All Panels", False)
            Else
                objControlUtils.TabDropdown(enumList, enumList.SelectedValue, PortalList.SelectedValue, "No Panels", "All Panels", False)
            End If

            ' TabList keeps any current selection and otherwise starts at -1; its value then
            ' drives the buttons and the page query below.
            If TabList.SelectedItem Is Nothing Then
                objControlUtils.TabDropdown(TabList, -1, PortalList.SelectedValue, "No Panels", "All Panels", False)
            Else
                objControlUtils.TabDropdown(TabList, TabList.SelectedValue, PortalList.SelectedValue, "No Panels", "All Panels", False)
            End If

            ' Up/down ordering buttons only show when a specific tab value, not -1, is selected.
            If CInt(TabList.SelectedValue) <> -1 Then
                PageUpBtn.Visible = True
                PageDownBtn.Visible = True
            Else
                PageUpBtn.Visible = False
                PageDownBtn.Visible = False
            End If

            If PageTypes.SelectedItem Is Nothing Then
                ' Types come from the global type of the "Element" section, filtered by the
                ' selected portal, with "All Types" as the unfiltered choice.
                objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Element").GlobalType, -1, PageTypes, PortalList.SelectedValue, "All Types", False, False)
            Else
                objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Element").GlobalType, PageTypes.SelectedValue, PageTypes, PortalList.SelectedValue, "All Types", False, False)
            End If

            PageList.Items.Clear()

            Dim objDS As System.Data.DataSet
            Dim objDV As System.Data.DataView
            ' Elements are fetched for the selected tab and portal; only the first table of the
            ' returned set is used.
            objDS = objHub.Element.GetElementsDS(CInt(TabList.SelectedValue), CInt(PortalList.SelectedValue), True, False)
            objDV = New System.Data.DataView(objDS.Tables(0))
            Dim i As Integer

            ' A type value of "-1" leaves the view unfiltered; otherwise e.g. value 3 gives the
            ' filter "PageTypeID=3".
            If PageTypes.SelectedValue <> "-1" Then
                objDV.RowFilter = "PageTypeID=" & PageTypes.SelectedValue
            End If

            If objDV.Count <> 0 Then
                For i = 0 To (objDV.Count - 1)
                    ' The Release value picks the prefix: 0 gives "(OFF)", 1 gives "(INT)", any
                    ' other value gives "(EXT)", so a row named Home with Release 2 shows as
                    ' "(EXT) Home" with IDElements as its value.
                    Select Case objDV(i).Item("Release")
                        Case 0
                            PageList.Items.Add(New ListItem("(OFF) " & objDV(i).Item("ElName"), objDV(i).Item("IDElements")))
                        Case 1
                            PageList.Items.Add(New ListItem("(INT) " & objDV(i).Item("ElName"), objDV(i).Item("IDElements")))
                        Case Else
                            PageList.Items.Add(New ListItem("(EXT) " & objDV(i).Item("ElName"), objDV(i).Item("IDElements")))
                    End Select
                Next
            Else
                ' An empty result still leaves one item, valued -1, so the list is never blank.
                PageList.Items.Add(New ListItem("No pages", -1))
            End If

            objDV = Nothing

            ' A page opens only for a positive ID that matches the requested Pit, e.g. Pit=5 on
            ' the first request loads page 5 and sets both tip messages.
            If TheID > 0 And mvarPit = TheID Then
                theMessage.MessageType = beldaVan.TypMessages.Tip
                theMessage.TextMessage = "Edit-mode enabled for page."
                theMessage2.MessageType = beldaVan.TypMessages.Tip
                theMessage2.TextMessage = "Edit-mode enabled for page."
                LoadPage(TheID)
            End If

            ' Runs whether or not a page was opened, after the page list is rebuilt.
            syncPages()

        Catch ex As Exception
            ' As in Page_Load, the error is published and swallowed, leaving the lists as far as
            ' they were filled.
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
        End Try
    End Sub
#End Region

End Class
End Namespace
