' Drives the menu bar editor. It finds the menu tab's controls, loads the lists of menu bars and
' menu items for the chosen portal, shows a live preview of the selected bar, and pages a grid
' listing the portal's menu bars. On the first request Page_Load reads "Mid", "ID" or "ti" from
' the query string and calls GetProperty, which fills the dropdowns and lists and ends in
' MenuListing. On later requests the hidden text fields curMenuBarID, curMenuItemID and curSelect
' carry the selection between posts, and SetReturn reads them back to rebuild the same view.
' SetMenuTab must run before any code touches the tab's control fields.
Option Explicit On

Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.EditMods

Partial Public Class EditMenuBar
    Inherits beldaVan.PortalModuleControl

#Region " Tab setup "

    ''' <summary>
    ''' Looks up each editor control inside tabMenu by its ID and stores it in the matching field. A
    ''' missing ID leaves that field Nothing. A control of another type makes CType throw, which
    ''' Page_Load's Catch publishes, skipping the rest of the load. Page_Load calls this on every
    ''' request, before it sets miHTML.Maxlength or reads any icon fields.
    ''' </summary>
    Private Sub SetMenuTab()
        objPageUtils.SetInfragistics(Me.tabMenu, "")

        Me.miTitle = CType(Me.tabMenu.FindControl("miTitle"), TextBox)
        Me.miiName = CType(Me.tabMenu.FindControl("miiName"), TextBox)
        Me.miHTML = CType(Me.tabMenu.FindControl("miHTML"), beldaVan.Support.EditorControl)
        Me.setTitle = CType(Me.tabMenu.FindControl("setTitle"), Button)
        ' A handler added in code is not kept between requests, so it is attached again on every
        ' load; the click event is raised after Load, so it is in place in time. Calling this
        ' method twice in one request would attach it twice.
        AddHandler Me.setTitle.Click, AddressOf Me.setTitle_Click
        Me.miAppendVars = CType(Me.tabMenu.FindControl("miAppendVars"), TextBox)
        Me.miSortOrder = CType(Me.tabMenu.FindControl("miSortOrder"), System.Web.UI.WebControls.Label)
        Me.miRelease = CType(Me.tabMenu.FindControl("miRelease"), System.Web.UI.WebControls.DropDownList)
        Me.miiTextAlign = CType(Me.tabMenu.FindControl("miiTextAlign"), System.Web.UI.WebControls.DropDownList)
        Me.miSearchText = CType(Me.tabMenu.FindControl("miSearchText"), System.Web.UI.WebControls.TextBox)
        Me.miiShortcut = CType(Me.tabMenu.FindControl("miiShortcut"), System.Web.UI.WebControls.TextBox)
        Me.miShowTitle = CType(Me.tabMenu.FindControl("miShowTitle"), System.Web.UI.WebControls.CheckBox)
        Me.miShowImage = CType(Me.tabMenu.FindControl("miShowImage"), System.Web.UI.WebControls.CheckBox)
        Me.miNoWrap = CType(Me.tabMenu.FindControl("miNoWrap"), System.Web.UI.WebControls.CheckBox)
        Me.miIsDisabled = CType(Me.tabMenu.FindControl("miIsDisabled"), System.Web.UI.WebControls.CheckBox)
        Me.miRequireLogin = CType(Me.tabMenu.FindControl("miRequireLogin"), System.Web.UI.WebControls.DropDownList)
        Me.miGroupID = CType(Me.tabMenu.FindControl("miGroupID"), System.Web.UI.WebControls.TextBox)
        Me.migCss = CType(Me.tabMenu.FindControl("migCss"), beldaVan.Support.CssControl)
        Me.migSelectedCss = CType(Me.tabMenu.FindControl("migSelectedCss"), beldaVan.Support.CssControl)
        Me.migItemSpacing = CType(Me.tabMenu.FindControl("migItemSpacing"), System.Web.UI.WebControls.TextBox)
        Me.migChildSelectedCss = CType(Me.tabMenu.FindControl("migChildSelectedCss"), beldaVan.Support.CssControl)
        Me.miSelected = CType(Me.tabMenu.FindControl("miSelected"), System.Web.UI.WebControls.DropDownList)
        Me.migExpandEffect = CType(Me.tabMenu.FindControl("migExpandEffect"), System.Web.UI.WebControls.DropDownList)
        Me.migExpandDirection = CType(Me.tabMenu.FindControl("migExpandDirection"), System.Web.UI.WebControls.DropDownList)
        Me.migOrientation = CType(Me.tabMenu.FindControl("migOrientation"), System.Web.UI.WebControls.DropDownList)
        Me.miExpandOffsetX = CType(Me.tabMenu.FindControl("miExpandOffsetX"), System.Web.UI.WebControls.TextBox)
        Me.miExpandOffsetY = CType(Me.tabMenu.FindControl("miExpandOffsetY"), System.Web.UI.WebControls.TextBox)
        Me.migHeight = CType(Me.tabMenu.FindControl("migHeight"), System.Web.UI.WebControls.TextBox)
        Me.migWidth = CType(Me.tabMenu.FindControl("migWidth"), System.Web.UI.WebControls.TextBox)
        Me.miiID = CType(Me.tabMenu.FindControl("miiID"), TextBox)
        Me.miiItemType = CType(Me.tabMenu.FindControl("miiItemType"), System.Web.UI.WebControls.DropDownList)
        Me.miiItemShortcut = CType(Me.tabMenu.FindControl("miiItemShortcut"), System.Web.UI.WebControls.TextBox)
        Me.miiCss = CType(Me.tabMenu.FindControl("miiCss"), beldaVan.Support.CssControl)
        Me.miiCssDown = CType(Me.tabMenu.FindControl("miiCssDown"), beldaVan.Support.CssControl)
        Me.miiCssOver = CType(Me.tabMenu.FindControl("miiCssOver"), beldaVan.Support.CssControl)
        Me.miiAlt = CType(Me.tabMenu.FindControl("miiAlt"), TextBox)
        Me.miiLIconWidth = CType(Me.tabMenu.FindControl("miiLIconWidth"), TextBox)
        Me.miiLIconHeight = CType(Me.tabMenu.FindControl("miiLIconHeight"), TextBox)
        Me.miiRIconWidth = CType(Me.tabMenu.FindControl("miiRIconWidth"), TextBox)
        Me.miiRIconHeight = CType(Me.tabMenu.FindControl("miiRIconHeight"), TextBox)
        Me.miiCausesValidation = CType(Me.tabMenu.FindControl("miiCausesValidation"), CheckBox)
        Me.miiClientSideOnClick = CType(Me.tabMenu.FindControl("miiClientSideOnClick"), TextBox)
        Me.miiHeight = CType(Me.tabMenu.FindControl("miiHeight"), TextBox)
        Me.miiWidth = CType(Me.tabMenu.FindControl("miiWidth"), TextBox)
        Me.miiSCss = CType(Me.tabMenu.FindControl("miiSCss"), beldaVan.Support.CssControl)
        Me.miiSCssDown = CType(Me.tabMenu.FindControl("miiSCssDown"), beldaVan.Support.CssControl)
        Me.miiSCssOver = CType(Me.tabMenu.FindControl("miiSCssOver"), beldaVan.Support.CssControl)
        Me.miiChildExpandedCss = CType(Me.tabMenu.FindControl("miiChildExpandedCss"), beldaVan.Support.CssControl)
        Me.miiChildSelectedCss = CType(Me.tabMenu.FindControl("miiChildSelectedCss"), beldaVan.Support.CssControl)
        Me.miiChildSelectedCssDown = CType(Me.tabMenu.FindControl("miiChildSelectedCssDown"), beldaVan.Support.CssControl)
        Me.miiChildSelectedCssOver = CType(Me.tabMenu.FindControl("miiChildSelectedCssOver"), beldaVan.Support.CssControl)
        Me.miiURLTarget = CType(Me.tabMenu.FindControl("miiURLTarget"), TextBox)
        Me.miiImage = CType(Me.tabMenu.FindControl("miiImage"), beldaVan.Support.ImageControl)
        Me.miiImageDown = CType(Me.tabMenu.FindControl("miiImageDown"), beldaVan.Support.ImageControl)
        Me.miiImageOver = CType(Me.tabMenu.FindControl("miiImageOver"), beldaVan.Support.ImageControl)
        Me.miiLIcon = CType(Me.tabMenu.FindControl("miiLIcon"), beldaVan.Support.ImageControl)
        Me.miiLIconDown = CType(Me.tabMenu.FindControl("miiLIconDown"), beldaVan.Support.ImageControl)
        Me.miiLIconOver = CType(Me.tabMenu.FindControl("miiLIconOver"), beldaVan.Support.ImageControl)
        Me.miiRIcon = CType(Me.tabMenu.FindControl("miiRIcon"), beldaVan.Support.ImageControl)
        Me.miiRIconDown = CType(Me.tabMenu.FindControl("miiRIconDown"), beldaVan.Support.ImageControl)
        Me.miiRIconOver = CType(Me.tabMenu.FindControl("miiRIconOver"), beldaVan.Support.ImageControl)
        Me.miiSImage = CType(Me.tabMenu.FindControl("miiSImage"), beldaVan.Support.ImageControl)
        Me.miiSImageDown = CType(Me.tabMenu.FindControl("miiSImageDown"), beldaVan.Support.ImageControl)
        Me.miiSImageOver = CType(Me.tabMenu.FindControl("miiSImageOver"), beldaVan.Support.ImageControl)
        Me.miiSLIcon = CType(Me.tabMenu.FindControl("miiSLIcon"), beldaVan.Support.ImageControl)
        Me.miiSLIconDown = CType(Me.tabMenu.FindControl("miiSLIconDown"), beldaVan.Support.ImageControl)
        Me.miiSLIconOver = CType(Me.tabMenu.FindControl("miiSLIconOver"), beldaVan.Support.ImageControl)
        Me.miiSRIcon = CType(Me.tabMenu.FindControl("miiSRIcon"), beldaVan.Support.ImageControl)
        Me.miiSRIconDown = CType(Me.tabMenu.FindControl("miiSRIconDown"), beldaVan.Support.ImageControl)
        Me.miiSRIconOver = CType(Me.tabMenu.FindControl("miiSRIconOver"), beldaVan.Support.ImageControl)
        Me.miiChildExpandedImage = CType(Me.tabMenu.FindControl("miiChildExpandedImage"), beldaVan.Support.ImageControl)
        Me.miiChildExpandedLIcon = CType(Me.tabMenu.FindControl("miiChildExpandedLIcon"), beldaVan.Support.ImageControl)
        Me.miiChildExpandedRIcon = CType(Me.tabMenu.FindControl("miiChildExpandedRIcon"), beldaVan.Support.ImageControl)
        Me.miiChildSelectedImage = CType(Me.tabMenu.FindControl("miiChildSelectedImage"), beldaVan.Support.ImageControl)
        Me.miiChildSelectedImageDown = CType(Me.tabMenu.FindControl("miiChildSelectedImageDown"), beldaVan.Support.ImageControl)
        Me.miiChildSelectedImageOver = CType(Me.tabMenu.FindControl("miiChildSelectedImageOver"), beldaVan.Support.ImageControl)
        Me.miiChildLSelectedIcon = CType(Me.tabMenu.FindControl("miiChildLSelectedIcon"), beldaVan.Support.ImageControl)
        Me.miiChildLSelectedIconDown = CType(Me.tabMenu.FindControl("miiChildLSelectedIconDown"), beldaVan.Support.ImageControl)
        Me.miiChildLSelectedIconOver = CType(Me.tabMenu.FindControl("miiChildLSelectedIconOver"), beldaVan.Support.ImageControl)
        Me.miiChildRSelectedIcon = CType(Me.tabMenu.FindControl("miiChildRSelectedIcon"), beldaVan.Support.ImageControl)
        Me.miiChildRSelectedIconDown = CType(Me.tabMenu.FindControl("miiChildRSelectedIconDown"), beldaVan.Support.ImageControl)
        Me.miiChildRSelectedIconOver = CType(Me.tabMenu.FindControl("miiChildRSelectedIconOver"), beldaVan.Support.ImageControl)

        Me.miEnableCount = CType(Me.tabMenu.FindControl("miEnableCount"), System.Web.UI.WebControls.DropDownList)
        Me.mispCountType = CType(Me.tabMenu.FindControl("mispCountType"), System.Web.UI.WebControls.TextBox)
        Me.mViewRoles = CType(Me.tabMenu.FindControl("mViewRoles"), System.Web.UI.WebControls.CheckBoxList)

        Me.miPageType = CType(Me.tabMenu.FindControl("miPageType"), beldaVan.Support.PageControl)
        Me.miSelectType = CType(Me.tabMenu.FindControl("miSelectType"), beldaVan.Support.SectionControl)
        Me.miParentNode = CType(Me.tabMenu.FindControl("miParentNode"), System.Web.UI.WebControls.DropDownList)

    End Sub

#End Region

#Region " Page load stuph "

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' The browser's confirm dialog returns false on Cancel, which stops the delete
            ' postback before it reaches the server.
            Me.MenuBarDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            Me.MenuItemDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            ' Both tab setups run before anything else in the load reads the fields they assign.
            SetListTab()
            SetMenuTab()
            miHTML.Maxlength = 4000
            If objPageUtils.ReturnHelpEditLink(Me.helpImage) Then
                ' The key check keeps the help launcher script from being registered more than
                ' once on the page.
                If Page.IsStartupScriptRegistered("launchEditHelp") = False Then
                    Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)

                End If
            End If
            If Not Page.IsPostBack Then


                ' Integer.Parse rejects a non-numeric "Mid" with a FormatException. The Catch
                ' below publishes it and the rest of the first load is skipped.
                If Not Me.Request.Params("Mid") Is Nothing Then
                    Me.curModuleID.Text = CStr(Integer.Parse(Me.Request.Params("Mid")))

                End If

                ' "ID" takes priority and is loaded as a menu bar with the default section 0.
                ' Otherwise a numeric "ti" is passed with section 1. With neither, GetProperty(0)
                ' loads with no bar chosen.
                If Not Me.Request.Item("ID") Is Nothing Then
                    GetProperty(CInt(Me.Request.Item("ID")))
                Else
                    If Not (Request.Item("ti") Is Nothing) AndAlso IsNumeric(Request.Item("ti")) Then
                        GetProperty(CInt(Request.Item("ti")), , 1)
                    Else
                        GetProperty(0)
                    End If
                End If
            Else
                ' The section control is given its connection string and portals again on each
                ' postback, taking the portal from the current TreePortal selection. The common
                ' portal ID falls back to -1 when it is not an integer.
                miSelectType.Connection = CType(Me.Context.Items("connectionString"), String)
                miSelectType.PortalID = CInt(TreePortal.SelectedValue)
                miSelectType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)


                'set default dimensions on the RollOver button images
                If Me.EditMenuItemPane.Visible Then
                    If Not IsNumeric(miiRIconWidth.Text) OrElse miiRIconWidth.Text = "0" Then
                        miiRIconWidth.Text = miiRIcon.ImageWidth.ToString
                    End If
                    If Not IsNumeric(miiRIconHeight.Text) OrElse miiRIconHeight.Text = "0" Then
                        miiRIconHeight.Text = miiRIcon.ImageHeight.ToString
                    End If
                    If Not IsNumeric(miiLIconWidth.Text) OrElse miiLIconWidth.Text = "0" Then
                        miiLIconWidth.Text = miiLIcon.ImageWidth.ToString
                    End If
                    If Not IsNumeric(miiLIconHeight.Text) OrElse miiLIconHeight.Text = "0" Then
                        miiLIconHeight.Text = miiLIcon.ImageHeight.ToString
                    End If

                End If

            End If
            ' The preview is rebuilt on every request whenever a bar is selected; on the first
            ' request GetProperty has already filled curMenuBar by this point.
            If Not curMenuBar.SelectedItem Is Nothing Then
                SetPreview(CInt(curMenuBar.SelectedValue))
            End If

        Catch ex As Exception
            ' Any failure in the load is published with the request context and swallowed, so the
            ' page renders with whatever state was reached.
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try

    End Sub
    ''' <summary>
    ''' Builds the preview for one menu bar. The top group is emptied first so the rebuilt menu does
    ''' not add to nodes left from an earlier build. After the build it clears the three cache keys
    ''' for this ID, so for ID 12 these are "MenuItems:12", "ReadMenu:12" and "MenuBar:12". An ID of
    ''' zero or less hides the menu and shows blankMessage instead.
    ''' </summary>
    Private Sub SetPreview(ByVal TheID As Integer)
        If TheID > 0 Then
            Me.WebMenu1.TopGroupNode.RemoveAll()

            objHub.MenuBar.buildMenus(TheID, Me.WebMenu1, Me.objPageUtils, Me.Request.QueryString.ToString)

            objPageUtils.RemoveCache("MenuItems:" & TheID.ToString)
            objPageUtils.RemoveCache("ReadMenu:" & TheID.ToString)
            objPageUtils.RemoveCache("MenuBar:" & TheID.ToString)
            blankMessage.Visible = False
            Me.lblNoPreview.Visible = True
            Me.WebMenu1.Visible = True

        Else
            blankMessage.Visible = True
            Me.lblNoPreview.Visible = False
            Me.WebMenu1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the current view from the hidden fields. A non-numeric curSelect becomes "0", which
    ''' makes GetProperty fall back to the bar's start item. The item branch runs only when aSection
    ''' equals MenuItem and curMenuItemID is numeric; otherwise the bar in curMenuBarID is reloaded
    ''' with section 0.
    ''' </summary>
    Private Sub SetReturn(Optional ByVal aSection As Integer = 0)
        If Not IsNumeric(Me.curSelect.Text) Then
            Me.curSelect.Text = "0"
        End If
        If IsNumeric(Me.curMenuItemID.Text) And aSection = MenuItem Then
            GetProperty(CInt(Me.curMenuItemID.Text), CInt(Me.curSelect.Text), MenuItem)
        Else
            GetProperty(CInt(Me.curMenuBarID.Text), CInt(Me.curSelect.Text))
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Central loader. How theID is read depends on aSection: for MenuItem it is an item ID, and
    ''' for 0 it is a bar ID. It records the IDs in hidden fields, refills the portal and bar
    ''' dropdowns, lists the portal's bars and the items under the selected item, then rebinds the
    ''' grid through MenuListing.
    ''' </summary>
    Private Sub GetProperty(ByVal theID As Integer, Optional ByVal theSelectedItem As Integer = 0, Optional ByVal aSection As Integer = 0)
        Dim dr As System.Data.SqlClient.SqlDataReader
        Dim SD As String
        ' The item field is normalised to "-1" so later numeric checks and conversions see a
        ' number.
        If Me.curMenuItemID.Text = "" Or Not IsNumeric(Me.curMenuItemID.Text) Then
            Me.curMenuItemID.Text = "-1"

        End If

        Select Case aSection
            Case MenuItem
                ' The bar is looked up from the item only when no numeric bar ID is stored yet; a
                ' bar ID kept from an earlier request is left as it is.
                If Not IsNumeric(Me.curMenuBarID.Text) Then

                    Me.curMenuBarID.Text = CStr(objHub.MenuBar.GetMenuBarByMenuItem(theID))

                End If
                Me.curMenuItemID.Text = CStr(theID)
            Case 0
                Me.curMenuBarID.Text = CStr(theID)

        End Select
        ' On the first call the portal list starts at the system portal from the request context;
        ' after that the user's current portal choice is kept.
        If TreePortal.SelectedItem Is Nothing Then
            objControlUtils.PortalDropdown(Me.TreePortal, CInt(Me.Context.Items("System.PortalID")), "No Portals", False, ReturnInt(Me.Context.Items("Common.PortalID"), -1))
        Else

            objControlUtils.PortalDropdown(Me.TreePortal, CInt(Me.TreePortal.SelectedValue), "No Portals", False, ReturnInt(Me.Context.Items("Common.PortalID"), -1))

        End If
        ' With nothing selected yet, the bar dropdown starts at curMenuBarID; otherwise the
        ' selected bar is kept. CInt throws here if curMenuBarID is not numeric.
        If curMenuBar.SelectedItem Is Nothing Then

            objControlUtils.MenuBarDropdown(Me.curMenuBar, CInt(Me.curMenuBarID.Text), CInt(Me.TreePortal.SelectedValue), "No Menus", "")
        Else
            objControlUtils.MenuBarDropdown(Me.curMenuBar, CInt(Me.curMenuBar.SelectedValue), CInt(Me.TreePortal.SelectedValue), "No Menus", "")
        End If

        Me.MenuBarList.Items.Clear()
        ' Each row is one bar of the portal. The row matching the selected bar sets the preview
        ' title and start item. Every row is listed with a prefix from Release: 1 or more gives "(
        ' ON ) ", anything lower gives "(OFF) ", so Release 0 with title "Main" shows as "(OFF)
        ' Main".
        dr = objHub.MenuBar.GetMenuBarSR(CInt(Me.TreePortal.SelectedValue))
        If Not dr Is Nothing AndAlso dr.HasRows Then
            Do While dr.Read()
                If dr.Item("IDMenuBar") = CInt(Me.curMenuBar.SelectedValue) Then
                    Me.previewName.Text = CStr(dr("Title"))
                    Me.curStartItemID.Text = CStr(dr("StartItemID"))
                End If
                If dr.Item("Release") >= 1 Then
                    MenuBarList.Items.Add(New ListItem("( ON ) " & dr.Item("Title"), CStr(dr.Item("IDMenuBar"))))
                Else
                    MenuBarList.Items.Add(New ListItem("(OFF) " & dr.Item("Title"), CStr(dr.Item("IDMenuBar"))))
                End If
            Loop
        Else
            ' This placeholder's value is its own text, not a numeric ID.
            MenuBarList.Items.Add("No Menus")

        End If
        ' The reader is closed before dr is reused for the item query.
        If Not dr Is Nothing Then
            dr.Close()
        End If


        Me.MenuItemList.Items.Clear()
        ' When no listed bar matched the selection, the start item field may be empty or hold text
        ' from an earlier request; it is forced to "0" so CInt below works.
        If Not IsNumeric(Me.curStartItemID.Text) Then
            Me.curStartItemID.Text = CStr(0)
        End If
        ' 0 means no item was chosen, so the listing starts from the bar's start item; SetReturn
        ' reaches this case whenever curSelect holds "0".
        If theSelectedItem = 0 Then

            theSelectedItem = CInt(curStartItemID.Text)
        End If

        objControlUtils.MenuDropdown(Me.MenuIndex, theSelectedItem, CInt(Me.curMenuBar.SelectedValue), True, CInt(Me.TreePortal.SelectedValue), "No Items", "", -1)

        dr = objHub.MenuBar.GetMenuItemSR(theSelectedItem, CInt(Me.TreePortal.SelectedValue), True)
        If Not dr Is Nothing AndAlso dr.HasRows Then
            Do While dr.Read()
                ' An item whose iName converts to an empty string is listed as "<blank>", so the
                ' row is still visible and can be selected.
                If PriteLix.Support.DBConvertNulls.CDBNull(dr.Item("iName"), PriteLix.Support.DBConvertNulls.DBDataTypes.DBString) = "" Then
                    SD = "<blank>"
                Else
                    SD = CStr(dr.Item("iName"))
                End If
                If dr.Item("Release") >= 1 Then
                    MenuItemList.Items.Add(New ListItem("( ON ) " & SD, CStr(dr.Item("IDMenuItem"))))
                Else

                    MenuItemList.Items.Add(New ListItem("(OFF) " & SD, CStr(dr.Item("IDMenuItem"))))
                End If
            Loop
        Else
            ' The placeholder carries value "0", so code reading the selection still gets a
            ' number.
            MenuItemList.Items.Add(New ListItem("No items", "0"))
        End If
        If Not dr Is Nothing Then
            dr.Close()
        End If

        MenuListing()

    End Sub


    ''' <summary>
    ''' Loads the portal's menu bars into a DataView sorted by the expression in curSort (an empty
    ''' expression leaves rows in source order). It binds them to EnumGrid with paging, then shows
    ''' the record count, the page label and the pager buttons that fit the current page.
    ''' </summary>
    Private Sub MenuListing()
        Dim ds As DataSet
        Dim dv As DataView
        Dim numrows As Integer
        ds = objHub.MenuBar.GetMenuBarDS(CInt(Me.TreePortal.SelectedValue))
        dv = New DataView(ds.Tables(0))
        dv.Sort = curSort.Text
        EnumGrid.DataSource = dv
        numrows = dv.Count

        Me.lblPageCount.Visible = True
        Me.RecordCount.Visible = True
        Me.ResultCount = numrows
        ' Zero rows hide the count and the grid and show the two "no records" labels; one row uses
        ' the singular wording.
        If Me.ResultCount > 0 Then
            If Me.ResultCount = 1 Then
                RecordCount.Text = numrows.ToString & " menubar found"
            Else
                RecordCount.Text = numrows.ToString & " menubars found"
            End If
            Me.lblNoRecords_1.Visible = False
            Me.lblNoRecords_2.Visible = False
            Me.EnumGrid.Visible = True
        Else
            Me.lblPageCount.Visible = False
            Me.RecordCount.Visible = False
            Me.lblNoRecords_1.Visible = True
            Me.lblNoRecords_2.Visible = True
            Me.EnumGrid.Visible = False
        End If

        ' The per-page dropdown is refilled on each call, keeping the current selection, or 0 when
        ' it is not numeric.
        beldaVan.Core.Support.DropDowns.PerPageDropdown(Me.ps, ReturnInt(Me.ps.SelectedValue, 0), 10, 5, " items/page")
        ' The first request shows 10 rows on page 0. On postback the selection is multiplied by
        ' 10, so selection 2 gives 20 rows. An index past the end is pulled back to the last page:
        ' with 25 rows, a size of 20 and index 3, 3*20=60 ≥ 25, so the index becomes (25-1)\20 =
        ' 1.
        If Not Page.IsPostBack Then
            Me.EnumGrid.PageSize = 10
            Me.EnumGrid.CurrentPageIndex = 0
        Else

            If IsNumeric(Me.ps.SelectedValue) Then
                Me.EnumGrid.PageSize = ReturnInt(Me.ps.SelectedValue, 1) * 10
            Else
                Me.EnumGrid.PageSize = 10
            End If
            If Me.EnumGrid.CurrentPageIndex * Me.EnumGrid.PageSize >= numrows Then
                Me.EnumGrid.CurrentPageIndex = Math.Max(0, (numrows - 1) \ Me.EnumGrid.PageSize)
            End If
        End If
        EnumGrid.DataBind()

        ' First/Prev are shown only when not on the first page, and Next/Last only when not on the
        ' last page.
        If Me.EnumGrid.CurrentPageIndex <> 0 Then
            Me.Firstbutton.Visible = True
            Me.Prevbutton.Visible = True
        Else
            Me.Firstbutton.Visible = False
            Me.Prevbutton.Visible = False
        End If

        If Me.EnumGrid.CurrentPageIndex <> Me.EnumGrid.PageCount - 1 Then
            Me.Nextbutton.Visible = True
            Me.Lastbutton.Visible = True
        Else
            Me.Nextbutton.Visible = False
            Me.Lastbutton.Visible = False
        End If

        ' Page numbers shown to the user are 1-based, for example "Page 2 of 3 - " when
        ' CurrentPageIndex is 1.
        Me.lblPageCount.Text = "Page " & CStr(EnumGrid.CurrentPageIndex + 1) & " of " & CStr(EnumGrid.PageCount) & " - "

        Me.PageOptions.Visible = True
        Me.ps.Visible = True
        Me.updatebutton.Visible = True

    End Sub

#Region " New and Old pagers "
    ''' <summary>
    ''' Handles all four pager buttons by reading each button's CommandArgument through late
    ''' binding. "next" and "prev" stay within the page range, "last" jumps to the final page, and
    ''' any other argument goes to page 0. Because click events run after Page_Load, the grid has
    ''' already been bound once with the old index; SetReturn then rebuilds the view and rebinds it
    ''' with the new index, through the clamp in MenuListing.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
        Dim arg As String = CStr(sender.CommandArgument)
        Select Case arg

            Case "next" : If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then EnumGrid.CurrentPageIndex += 1
            Case "prev" : If EnumGrid.CurrentPageIndex > 0 Then EnumGrid.CurrentPageIndex -= 1
            Case "last" : EnumGrid.CurrentPageIndex = (EnumGrid.PageCount - 1)
            Case Else : EnumGrid.CurrentPageIndex = 0

        End Select
        Me.SetReturn()

    End Sub


#End Region


End Class
End Namespace
