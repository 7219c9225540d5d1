' Lists a portal's title bars in two places and lets the user add, edit, delete, preview or flip
' the release state of one, or assign one to a module. The list box is filtered by itemFilter, and
' the pageable, sortable grid is filtered by htmlFilter. Page_Init gets the shared helper and data
' objects, and Page_Load rebinds the fields hosted in the tab control and, on the first request,
' chooses add or edit mode from the query string. Most handlers end by calling LoadData, which
' rebuilds the dropdowns, list box and edit pane and then calls TitlebarListings to rebind the
' grid. Labels carry state across postbacks: curTitleBarID holds the edited ID, curSort the grid
' sort and curModuleID the target module.
Imports BrivaVan
Imports beldaVan
Imports PriteLix
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.EditMods
Public Class EditTitleBar
    Inherits beldaVan.PortalModuleControl
    ''' <summary>
    ''' Set only from the ItemId query value on the first request; it is an instance field, so it is
    ''' back to 0 on every postback, and handlers read curTitleBarID instead.
    ''' </summary>
    Private itemId As Integer = 0
    ''' <summary>
    ''' Row count of the filtered grid view, set in TitlebarListings and used there to choose
    ''' between the count text and the no-records labels.
    ''' </summary>
    Dim ResultCount As Integer
    Dim objUtils As PriteLix.Support.DBConvertNulls

    ''' <summary>
    ''' These three helpers are filled in Page_Init before any other handler runs, and every data
    ''' and dropdown call below goes through them.
    ''' </summary>
    Dim objControlUtils As beldaVan.Support.DropDowns
    Dim objPageUtils As beldaVan.Support.Utilities
    Dim objHub As BrivaVan.Data.Hub

    ''' <summary>
    ''' The control itself, typed as its base class, so ReadObject, SetObject, ReturnInt,
    ''' SectionTypes and CurrentUser are all called through this reference.
    ''' </summary>
    Dim portalModule As beldaVan.PortalModuleControl = Me
    ''' <summary>
    ''' Built only when a preview is requested and added to cellPreview for that response alone.
    ''' </summary>
    Dim previewTitle As BrivaVan.Desktop.TitleBar

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents itemFilter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
    Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Holds the last sort expression from the grid header, so TitlebarListings can reapply it on
    ''' each rebind.
    ''' </summary>
    Protected WithEvents curSort As System.Web.UI.WebControls.Label
    Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblNoRecords_2 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
    Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
    Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents htmlFilter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlContainerControl
    Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
    Protected WithEvents SelectBtn As System.Web.UI.WebControls.LinkButton
    Protected WithEvents ExitBtn As System.Web.UI.WebControls.LinkButton
    Protected WithEvents dlImageAlign As System.Web.UI.WebControls.DropDownList
    Protected WithEvents titlePortalID As System.Web.UI.WebControls.DropDownList
    Protected WithEvents titleRelease As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Holds the Mid query value; SelectBtn_Click writes the chosen title bar to this module only
    ''' when the text is numeric and not "0".
    ''' </summary>
    Protected WithEvents curModuleID As System.Web.UI.WebControls.Label
    Protected WithEvents cellPreview As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents theMessage As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
    ''' <summary>
    ''' Holds the ID LoadData was last given; updateTitle_Click adds a new row when it is "0" or
    ''' empty and updates that row otherwise.
    ''' </summary>
    Protected WithEvents curTitleBarID As System.Web.UI.WebControls.Label
    Protected WithEvents TitleList As System.Web.UI.WebControls.ListBox
    Protected WithEvents TitleViewBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TitleEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TitleAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TitleReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TitleDeleteBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents titleName As System.Web.UI.WebControls.TextBox
    Protected WithEvents dlTextAlign As System.Web.UI.WebControls.DropDownList
    Protected WithEvents titleCSS As beldaVan.Support.CssControl
    Protected WithEvents titleURL As System.Web.UI.WebControls.TextBox
    Protected WithEvents titleDesc As beldaVan.Support.EditorControl
    Protected WithEvents titleDescCSS As beldaVan.Support.CssControl
    Protected WithEvents ShowDesc As System.Web.UI.WebControls.CheckBox
    Protected WithEvents ShowTitle As System.Web.UI.WebControls.CheckBox
    Protected WithEvents titleImage As beldaVan.Support.ImageControl
    Protected WithEvents titleImageWidth As System.Web.UI.WebControls.TextBox
    Protected WithEvents titleImageCSS As beldaVan.Support.CssControl
    Protected WithEvents ShowImage As System.Web.UI.WebControls.CheckBox
    Protected WithEvents updateTitle As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cancelTitle As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditTitlePane As System.Web.UI.WebControls.Panel
    Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
    Protected WithEvents TitleType As beldaVan.Support.GlobalControl
    Protected WithEvents tabList As Infragistics.WebUI.UltraWebTab.UltraWebTab

    Private designerPlaceholderDeclaration As System.Object

#End Region

    ''' <summary>
    ''' Runs before Load, so the helper fields are ready when SetTab and LoadData use them.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        ' Reuses an instance that ReadObject finds under the key; otherwise it builds one from the
        ' connection string in Context.Items, stores it with SetObject and keeps the returned
        ' object. The same pattern repeats for the utilities and data objects.
        If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
            objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Me.Context.Items("connectionString"), Me.Context, Me.Request), 0)
        End If
        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
            objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Me.Context.Items("connectionString"), Me.Context, Me.Request, Me.Application, Me.Server), 0)
        End If
        If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
            objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Me.Context.Items("connectionString")), 0)
        End If
    End Sub

#Region "initialization calls"

    ''' <summary>
    ''' The edit fields live inside tabList, so the declared fields are reassigned from
    ''' tabList.FindControl. Any code that touches these fields must run after this; Page_Load calls
    ''' it first on every request, postbacks included. A name that is not found leaves its field
    ''' Nothing.
    ''' </summary>
    Private Sub SetTab()
        objPageUtils.SetInfragistics(tabList, "")
        Me.TitleType = tabList.FindControl("TitleType")
        Me.titleName = tabList.FindControl("titleName")
        Me.titlePortalID = tabList.FindControl("titlePortalID")
        Me.dlTextAlign = tabList.FindControl("dlTextAlign")
        Me.titleCSS = tabList.FindControl("titleCSS")
        Me.titleURL = tabList.FindControl("titleURL")
        Me.titleDesc = tabList.FindControl("titleDesc")
        Me.titleDescCSS = tabList.FindControl("titleDescCSS")
        Me.ShowDesc = tabList.FindControl("ShowDesc")

        Me.titleImage = tabList.FindControl("titleImage")
        Me.titleImageWidth = tabList.FindControl("titleImageWidth")
        Me.titleImageCSS = tabList.FindControl("titleImageCSS")
        Me.ShowImage = tabList.FindControl("ShowImage")
        Me.ShowTitle = tabList.FindControl("ShowTitle")

        Me.dlImageAlign = tabList.FindControl("dlImageAlign")
        Me.titleRelease = tabList.FindControl("titleRelease")

    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SetTab()
            ' Client-side confirm: if the user declines, the click returns false and no postback
            ' happens.
            Me.TitleDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            titleDesc.Maxlength = 40000
            ' The startup script is registered once per page, even if several controls ask for it.
            If objPageUtils.ReturnHelpEditLink(helpImage) Then
                If Not Page.IsStartupScriptRegistered("launchEditHelp") Then Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp())
            End If
            ' Only the first request reads the query string; on postbacks the handlers drive
            ' LoadData themselves, and the form values come back from view state.
            If Not Page.IsPostBack Then
                If Not (Request("ItemId") Is Nothing) Then
                    ' Integer.Parse throws on a non-numeric ItemId; the Catch below publishes it
                    ' and the page renders without data loaded.
                    Me.itemId = Integer.Parse(Request("ItemId"))
                End If
                ' The Select and Exit buttons are offered only when a module ID came in, since
                ' SelectBtn_Click needs one to update.
                If Not (Request("Mid") Is Nothing) Then
                    Me.curModuleID.Text = Integer.Parse(Request("Mid"))
                    Me.SelectBtn.Visible = True
                    Me.ExitBtn.Visible = True
                Else
                    Me.SelectBtn.Visible = False
                    Me.ExitBtn.Visible = False
                End If

                ' ItemId 0 or absent opens the pane in add mode with defaults; any other ID tries
                ' to load that row for editing.
                If Me.itemId = 0 Then
                    LoadData(Me.itemId, True)
                Else
                    LoadData(Me.itemId, False)
                End If
            End If
        Catch objException As Exception
            ' Errors are published through ExceptionManager, not rethrown, so the page still
            ' renders.
            ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Me.Context))
        End Try
    End Sub
#Region " Methods "

    ''' <summary>
    ''' Central refresh used by almost every handler. It rebuilds the portal and type dropdowns
    ''' while keeping their current selections, refills TitleList, stores TheID in curTitleBarID,
    ''' then either fills the edit pane with defaults (EnableAdd), loads row TheID into it, or hides
    ''' it, and finally rebinds the grid. TheID arrives as label text from several callers and is
    ''' converted implicitly.
    ''' </summary>
    Private Sub LoadData(ByVal TheID As Integer, Optional ByVal EnableAdd As Boolean = False)
        Dim drTitleBar As SqlClient.SqlDataReader
        Try
            ' On the first build nothing is selected yet, so the portal from
            ' Context.Items("System.PortalID") becomes the default; after that the user's choice
            ' is passed back in so the rebuild keeps it.
            If PortalList.SelectedItem Is Nothing Then
                objControlUtils.PortalDropdown(PortalList, Me.Context.Items("System.PortalID"), "No Portals", True, Me.Context.Items("Common.PortalID"))
            Else
                objControlUtils.PortalDropdown(PortalList, PortalList.SelectedValue, "No Portals", True, Me.Context.Items("Common.PortalID"))
            End If

            ' Same keep-selection pattern for the type filter of the list box; -1 is the default
            ' choice labelled "All Types".
            If itemFilter.SelectedItem Is Nothing Then
                objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Element").GlobalType, -1, Me.itemFilter, portalModule.ReturnInt(Me.Context.Items("Common.PortalID"), -1), "All Types", False, False)
            Else
                objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Element").GlobalType, itemFilter.SelectedValue, Me.itemFilter, portalModule.ReturnInt(Me.Context.Items("Common.PortalID"), -1), "All Types", False, False)
            End If

            TitleList.Items.Clear()
            ' The list box shows rows for the selected type and portal; the grid is filtered
            ' separately by htmlFilter in TitlebarListings.
            Dim TitlebarSR As SqlClient.SqlDataReader = objHub.TitleBar.GetTitleBarSR(itemFilter.SelectedValue, PortalList.SelectedValue)

            If Not TitlebarSR Is Nothing AndAlso TitlebarSR.HasRows Then
                While TitlebarSR.Read()
                    ' The prefix shows the Release value: 0 gives "(OFF)", 1 gives "(EXT)" and any
                    ' other value "(OVR)". For example, Release 2 and Title "Home" give "(OVR)
                    ' Home" with the row's IDTitleBar as the item value.
                    Select Case TitlebarSR("Release")
                        Case 0
                            TitleList.Items.Add(New ListItem("(OFF) " & TitlebarSR("Title"), TitlebarSR("IDTitleBar")))
                        Case 1
                            TitleList.Items.Add(New ListItem("(EXT) " & TitlebarSR("Title"), TitlebarSR("IDTitleBar")))
                        Case Else
                            TitleList.Items.Add(New ListItem("(OVR) " & TitlebarSR("Title"), TitlebarSR("IDTitleBar")))
                    End Select
                End While
            Else
                ' Placeholder row with value -1 when the query returns nothing.
                TitleList.Items.Add(New ListItem("No Titlebars ", -1))
            End If
            TitlebarSR.Close()

            ' Written before the mode branch, so add mode leaves 0 here and the next save adds a
            ' row rather than updating one.
            Me.curTitleBarID.Text = TheID
            If EnableAdd Then
                Me.EditTitlePane.Visible = True
                ' A new title bar defaults to the portal chosen in PortalList.
                objControlUtils.PortalDropdown(Me.titlePortalID, PortalList.SelectedValue, "No Portals", True, portalModule.ReturnInt(Me.Context.Items("Common.PortalID"), -1))

                Me.titleName.Text = ""
                Me.titleCSS.Text = "ItemHeading"
                Me.titleURL.Text = ""
                Me.titleDesc.Text = ""
                Me.titleDescCSS.Text = "ItemSubTitle"
                Me.ShowDesc.Checked = False
                Me.ShowTitle.Checked = True
                Me.titleImage.Text = ""
                ' "0" keeps the width numeric; updateTitle_Click also resets any non-numeric width
                ' to "0" before saving.
                Me.titleImageWidth.Text = "0"
                ' The new row's type defaults to the type chosen in the list box filter.
                TitleType.SetType(itemFilter.SelectedValue, "Element", portalModule.ReturnInt(Me.Context.Items("Common.PortalID"), -1), "", False, False)
                objControlUtils.AlignImageDropdown(Me.dlImageAlign, -1, "Select alignment")
                objControlUtils.AlignDropdown(Me.dlTextAlign, -1, "Select alignment")
                objControlUtils.OverrideDropdown(Me.titleRelease, 0)
                Me.titleImageCSS.Text = "ItemImage"
                Me.ShowImage.Checked = False
            Else
                ' Hidden unless a row is actually found below, so an ID with no matching row
                ' leaves the pane closed while curTitleBarID still holds that ID.
                Me.EditTitlePane.Visible = False
                If Not TheID = 0 Then
                    drTitleBar = objHub.TitleBar.GetSingleTitleBar(TheID)

                    ' Only the first row is read; each column is copied straight into its field,
                    ' so a database null in a text column would raise here and end in the Catch.
                    If drTitleBar.Read() Then
                        Me.EditTitlePane.Visible = True
                        Me.titleName.Text = drTitleBar("Title")
                        Me.titleCSS.Text = drTitleBar("cssText")
                        Me.titleURL.Text = drTitleBar("tURL")

                        objControlUtils.PortalDropdown(Me.titlePortalID, drTitleBar("PortalID"), "No Portals", True, portalModule.ReturnInt(Me.Context.Items("Common.PortalID"), -1))

                        objControlUtils.OverrideDropdown(Me.titleRelease, drTitleBar("Release"))

                        Me.titleDesc.Text = drTitleBar("Description")
                        Me.titleDescCSS.Text = drTitleBar("cssDesc")
                        Me.ShowDesc.Checked = drTitleBar("ShowDesc")

                        Me.titleImage.Text = drTitleBar("imageFile")
                        Me.titleImageWidth.Text = drTitleBar("imgWidth")
                        Me.titleImageCSS.Text = drTitleBar("cssImage")
                        Me.ShowImage.Checked = drTitleBar("ShowImage")
                        Me.ShowTitle.Checked = drTitleBar("ShowTitle")

                        objControlUtils.AlignImageDropdown(Me.dlImageAlign, drTitleBar("imgAlign"), "Select alignment")
                        objControlUtils.AlignDropdown(Me.dlTextAlign, drTitleBar("txtAlign"), "Select alignment")

                        TitleType.SetType(drTitleBar("TitleTypeID"), "Element", portalModule.ReturnInt(Me.Context.Items("Common.PortalID"), -1), "", False, False)
                    End If
                    If Not drTitleBar Is Nothing Then
                        drTitleBar.Close()
                    End If
                End If
            End If

            ' Runs after the pane is set up, so every LoadData call also rebinds the grid with its
            ' current filter, sort and page.
            TitlebarListings()
        Catch objException As Exception
            ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Me.Context))
        Finally
            ' Closes the single-row reader if an exception came after it was opened and before the
            ' normal Close.
            If Not drTitleBar Is Nothing AndAlso Not drTitleBar.IsClosed Then drTitleBar.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the grid from all title bars of the selected portal. It rebuilds htmlFilter, keeping
    ''' its selection, turns that selection into a DataView row filter, applies the stored sort,
    ''' sets the page size and page index, binds, then sets the pager buttons and page label.
    ''' htmlFilter is filled before DataBind because EnumGrid_ItemDataBound looks up type names in
    ''' it.
    ''' </summary>
    Private Sub TitlebarListings()

        Dim dsTitleBar As DataSet = objHub.TitleBar.GetTitleBarDS(PortalList.SelectedValue, -1)

        Dim dvTitleBar As New DataView(dsTitleBar.Tables(0))

        If htmlFilter.SelectedItem Is Nothing Then
            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Element").GlobalType, -1, Me.htmlFilter, portalModule.ReturnInt(Me.Context.Items("Common.PortalID"), -1), "All Types", False, False)
        Else
            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Element").GlobalType, htmlFilter.SelectedValue, Me.htmlFilter, portalModule.ReturnInt(Me.Context.Items("Common.PortalID"), -1), "All Types", False, False)
        End If

        ' -1 is the "All Types" entry and clears the filter; any other value becomes, for example,
        ' "TitleTypeID=4".
        If htmlFilter.SelectedValue = -1 Then
            dvTitleBar.RowFilter = ""
        Else
            dvTitleBar.RowFilter = "TitleTypeID=" & htmlFilter.SelectedValue
        End If

        ' Empty until a header is clicked; Sort_Grid stores the clicked expression here.
        dvTitleBar.Sort = Me.curSort.Text
        Me.EnumGrid.DataSource = dvTitleBar

        Dim intCount As Integer = dvTitleBar.Count
        Me.lblPageCount.Visible = True
        Me.RecordCount.Visible = True
        Me.ResultCount = intCount
        ' A singular or plural count text for one or more rows; with no rows the grid is hidden
        ' and the no-records labels are shown instead.
        If Me.ResultCount > 0 Then
            If Me.ResultCount = 1 Then
                Me.RecordCount.Text = intCount & " title found"
            Else
                Me.RecordCount.Text = intCount & " titles found"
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

        ' Rebuilt on every bind, keeping the current selection, or 0 when there is none.
        objControlUtils.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")
        ' The first request starts at page 0 with 10 rows. On postbacks the page size is the ps
        ' value times ten, for example 3 gives 30 rows; a non-numeric value falls back to 10.
        If Not Page.IsPostBack Then
            Me.EnumGrid.PageSize = 10
            Me.EnumGrid.CurrentPageIndex = 0
        Else
            If IsNumeric(Me.ps.SelectedValue) Then
                Me.EnumGrid.PageSize = ReturnInt(Me.ps.SelectedValue, 1) * 10
            Else
                Me.EnumGrid.PageSize = 10
            End If
        End If
        ' Pulls an index that now lies past the data back to the last page. Example: 25 rows, page
        ' size 10, index 3: 3*10 >= 25, so the index becomes (25-1)\10 = 2, the third page. With 0
        ' rows, (-1)\10 truncates to 0 and Math.Max keeps it at 0.
        If Me.EnumGrid.CurrentPageIndex > 0 And Me.EnumGrid.CurrentPageIndex * Me.EnumGrid.PageSize >= intCount Then
            Me.EnumGrid.CurrentPageIndex = Math.Max(0, (intCount - 1) \ Me.EnumGrid.PageSize)
        End If
        Me.EnumGrid.DataBind()

        ' First and Prev show only when not on the first page; Next and Last show only when not on
        ' the last page.
        If Me.EnumGrid.CurrentPageIndex <> 0 Then
            Me.Firstbutton.Visible = True
            Me.Prevbutton.Visible = True
        Else
            Me.Firstbutton.Visible = False
            Me.Prevbutton.Visible = False
        End If

        If Me.EnumGrid.CurrentPageIndex <> (Me.EnumGrid.PageCount - 1) Then
            Me.Nextbutton.Visible = True
            Me.Lastbutton.Visible = True
        Else
            Me.Nextbutton.Visible = False
            Me.Lastbutton.Visible = False
        End If

        ' Shown 1-based, for example index 2 of 3 pages gives "Page 3 of 3 - ".
        Me.lblPageCount.Text = "Page " & (Me.EnumGrid.CurrentPageIndex + 1) & " of " & Me.EnumGrid.PageCount & " - "

        Me.PageOptions.Visible = True
        Me.ps.Visible = True
        Me.updatebutton.Visible = True
    End Sub
    ''' <summary>
    ''' All four pager links share this handler and differ only by CommandArgument, which is read
    ''' through late binding on the sender. Any value other than "next", "prev" or "last" goes to
    ''' the first page. "next" and "prev" stop at the ends, and LoadData then rebinds with the new
    ''' index.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Lastbutton.Click, Nextbutton.Click, Prevbutton.Click
        Dim arg As String = sender.CommandArgument
        Select Case arg
            Case "next" : If Me.EnumGrid.CurrentPageIndex < (Me.EnumGrid.PageCount - 1) Then Me.EnumGrid.CurrentPageIndex += 1
            Case "prev" : If Me.EnumGrid.CurrentPageIndex > 0 Then Me.EnumGrid.CurrentPageIndex -= 1
            Case "last" : Me.EnumGrid.CurrentPageIndex = Me.EnumGrid.PageCount - 1
            Case Else : Me.EnumGrid.CurrentPageIndex = 0
        End Select

        ' Keeps the current edit target, so paging does not close or change the open title bar.
        Me.LoadData(Me.curTitleBarID.Text)
    End Sub

    ''' <summary>
    ''' A page size or filter change can make the old index meaningless, so both restart at page 0
    ''' before the rebind.
    ''' </summary>
    Private Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click, filterbutton.Click
        Me.EnumGrid.CurrentPageIndex = 0
        Me.LoadData(Me.curTitleBarID.Text)
    End Sub

    Private Sub Sort_Grid(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        ' Each header click stores the column's expression as is; the rebind in LoadData applies
        ' it through DataView.Sort.
        Me.curSort.Text = e.SortExpression
        Me.LoadData(Me.curTitleBarID.Text)
    End Sub

    ''' <summary>
    ''' Fills the template controls of each data row. Header, footer and pager rows have no data
    ''' item and are skipped.
    ''' </summary>
    Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
        If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then

            Dim theStatus As Label = e.Item.FindControl("eStatus")
            Dim theType As Label = e.Item.FindControl("eType")
            Dim theTitle As LinkButton = e.Item.FindControl("eTitle")
            Dim theDesc As Label = e.Item.FindControl("eDesc")
            Dim theImage As Label = e.Item.FindControl("eImage")

            Dim theDelete As LinkButton = e.Item.FindControl("eDelete")
            Dim theDate As Label = e.Item.FindControl("eDate")

            Dim TypeItem As ListItem

            ' Same Release mapping as the list box prefixes: 1 is External, 0 is Not Released, and
            ' any other value is Override.
            Select Case System.Web.UI.DataBinder.Eval(e.Item.DataItem, "Release")
                Case 1
                    theStatus.Text = "External"
                Case 0
                    theStatus.Text = "Not Released"
                Case Else
                    theStatus.Text = "Override"
            End Select

            ' Hover highlight; on mouse out the row gets back the grid's item or alternating CSS
            ' class, depending on its row type.
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            If e.Item.ItemType = ListItemType.Item Then
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
            End If

            ' Shows the type's display name from htmlFilter's entries; a TitleTypeID that is not
            ' among them shows "unknown".
            TypeItem = htmlFilter.Items.FindByValue(System.Web.UI.DataBinder.Eval(e.Item.DataItem, "TitleTypeID"))
            If TypeItem Is Nothing Then
                theType.Text = "unknown"
            Else
                theType.Text = TypeItem.Text
            End If


            ' A null or empty title becomes "blank title", so the row's link still has text to
            ' click.
            If PriteLix.Support.DBConvertNulls.CDBNull(System.Web.UI.DataBinder.Eval(e.Item.DataItem, "Title"), PriteLix.Support.DBConvertNulls.DBDataTypes.StringType) = "" Then
                theTitle.Text = "blank title"
            Else
                theTitle.Text = System.Web.UI.DataBinder.Eval(e.Item.DataItem, "Title")
            End If

            ' Title_Click and Delete_Click read this ID back from CommandArgument.
            theTitle.CommandArgument = System.Web.UI.DataBinder.Eval(e.Item.DataItem, "IDTitleBar")

            theDesc.Text = System.Web.UI.DataBinder.Eval(e.Item.DataItem, "ShowDesc")
            theImage.Text = System.Web.UI.DataBinder.Eval(e.Item.DataItem, "ShowImage")
            theDate.Text = System.Web.UI.DataBinder.Eval(e.Item.DataItem, "LastUpdated")

            theDelete.Text = "Delete"
            theDelete.CommandArgument = System.Web.UI.DataBinder.Eval(e.Item.DataItem, "IDTitleBar")
            theDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        End If
    End Sub
    ''' <summary>
    ''' Deletes the row whose ID is in the sender's CommandArgument, read through late binding. A
    ''' non-numeric argument only shows a warning. After a delete, LoadData(0) closes the edit pane
    ''' and clears curTitleBarID, so a pane that was showing the deleted row cannot later save over
    ''' it.
    ''' </summary>
    Sub Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strArg As String = sender.CommandArgument
        If IsNumeric(strArg) Then
            objHub.TitleBar.DeleteTitleBar(strArg)
            ' Both message controls get the same text, and both panels are made visible below,
            ' whatever the outcome.
            Me.theMessage.MessageType = TypMessages.Alert
            Me.theMessage.TextMessage = "The titlebar was deleted."
            Me.theMessage2.MessageType = TypMessages.Alert
            Me.theMessage2.TextMessage = "The titlebar was deleted."
            Me.LoadData(0)
        Else
            Me.theMessage.MessageType = TypMessages.Exclamation
            Me.theMessage.TextMessage = "Unknown item to delete."
            Me.theMessage2.MessageType = TypMessages.Exclamation
            Me.theMessage2.TextMessage = "Unknown item to delete."
        End If
        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
    End Sub
    ''' <summary>
    ''' Opens the grid row's title bar in the edit pane by passing its CommandArgument ID to
    ''' LoadData; a non-numeric argument only shows a warning.
    ''' </summary>
    Sub Title_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strArg As String = sender.CommandArgument
        If IsNumeric(strArg) Then
            Me.LoadData(strArg)
            Me.theMessage.MessageType = TypMessages.Alert
            Me.theMessage.TextMessage = "Edit-mode enabled for the titlebar."
            Me.theMessage2.MessageType = TypMessages.Alert
            Me.theMessage2.TextMessage = "Edit-mode enabled for the titlebar."
        Else
            Me.theMessage.MessageType = TypMessages.Exclamation
            Me.theMessage.TextMessage = "Unknown item to load."
            Me.theMessage2.MessageType = TypMessages.Exclamation
            Me.theMessage2.TextMessage = "Unknown item to load."
        End If
        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
    End Sub
    ''' <summary>
    ''' LoadData(0) hides the pane again and resets curTitleBarID to 0, so any later save is treated
    ''' as an add.
    ''' </summary>
    Private Sub cancelTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelTitle.Click
        Me.EditTitlePane.Visible = False
        Me.theMessage.MessageType = TypMessages.Alert
        Me.theMessage.TextMessage = "The operation was canceled"
        Me.theMessage2.MessageType = TypMessages.Alert
        Me.theMessage2.TextMessage = "The operation was canceled"
        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
        Me.LoadData(0)
    End Sub

    ''' <summary>
    ''' Passes the selected list item's value, the IDTitleBar, to FlipTitleBarRelease, then
    ''' LoadData(0) refreshes the list prefixes and grid status and closes the edit pane.
    ''' </summary>
    Private Sub TitleReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TitleReleaseBtn.Click

        If Not TitleList.SelectedItem Is Nothing Then
            objHub.TitleBar.FlipTitleBarRelease(TitleList.SelectedItem.Value)

            Me.theMessage.MessageType = TypMessages.Alert
            Me.theMessage.TextMessage = "The titlebar was updated."
            Me.theMessage2.MessageType = TypMessages.Alert
            Me.theMessage2.TextMessage = "The titlebar was updated."
        Else
            Me.theMessage.MessageType = TypMessages.Info
            Me.theMessage.TextMessage = "Please select a titlebar to update."
            Me.theMessage2.MessageType = TypMessages.Info
            Me.theMessage2.TextMessage = "Please select a titlebar to update."
        End If
        Me.LoadData(0)
        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Saves the edit pane. An empty title is rejected without reloading, so the user's other input
    ''' stays on screen. Otherwise curTitleBarID chooses between AddTitleBar and UpdateTitleBar with
    ''' the same field values, and LoadData(0) closes the pane afterwards.
    ''' </summary>
    Private Sub updateTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateTitle.Click
        If Me.titleName.Text.Length = 0 Then
            Me.theMessage.MessageType = TypMessages.Info
            Me.theMessage.TextMessage = "You must enter a title"
            Me.theMessage2.MessageType = TypMessages.Info
            Me.theMessage2.TextMessage = "You must enter a title"
        Else
            If Not IsNumeric(titleImageWidth.Text) Then titleImageWidth.Text = "0"

            ' For example, after Title_Click on ID 12 the label holds "12", so UpdateTitleBar(12,
            ' ...) runs; after Add or Cancel it holds "0" and a new row is added.
            If Me.curTitleBarID.Text = "0" Or Me.curTitleBarID.Text = "" Then

                ' A new row gets the current user and the current time, plus every edit field,
                ' including the type from TitleType and the portal from titlePortalID.
                objHub.TitleBar.AddTitleBar(portalModule.CurrentUser.UserID, _
                                            Now(), _
                                            TitleType.IDGlobalType, _
                                            Me.titleName.Text, _
                                            Me.dlTextAlign.SelectedValue, _
                                            Me.titleImage.Text, _
                                            Me.dlImageAlign.SelectedValue, _
                                            Me.titleDesc.Text, _
                                            Me.ShowDesc.Checked, _
                                            Me.ShowImage.Checked, _
                                            Me.titleCSS.Text, _
                                            Me.titleDescCSS.Text, _
                                            Me.titleImageCSS.Text, _
                                            Me.titleImageWidth.Text, _
                                            Me.titleURL.Text, _
                                            Me.titleRelease.SelectedValue, _
                                            Me.titlePortalID.SelectedValue, _
                                            Me.ShowTitle.Checked)

            Else
                ' Integer.Parse is safe to reach only because "0" and "" were handled by the
                ' branch above.
                objHub.TitleBar.UpdateTitleBar(Integer.Parse(Me.curTitleBarID.Text), _
                                          portalModule.CurrentUser.UserID, _
                                           Now(), _
                                           Me.TitleType.IDGlobalType, _
                                           Me.titleName.Text, _
                                           Me.dlTextAlign.SelectedValue, _
                                           Me.titleImage.Text, _
                                           Me.dlImageAlign.SelectedValue, _
                                           Me.titleDesc.Text, _
                                           Me.ShowDesc.Checked, _
                                           Me.ShowImage.Checked, _
                                           Me.titleCSS.Text, _
                                           Me.titleDescCSS.Text, _
                                           Me.titleImageCSS.Text, _
                                           Me.titleImageWidth.Text, _
                                           Me.titleURL.Text, _
                                           Me.titleRelease.SelectedValue, Me.titlePortalID.SelectedValue, _
                                           Me.ShowTitle.Checked)

            End If
            Me.theMessage.MessageType = TypMessages.Alert
            Me.theMessage.TextMessage = "The titlebar was updated."
            Me.theMessage2.MessageType = TypMessages.Alert
            Me.theMessage2.TextMessage = "The titlebar was updated."

            Me.LoadData(0)
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

        End If
    End Sub

    ''' <summary>
    ''' Opens the selected list item in the edit pane; with nothing selected it shows a hint and
    ''' LoadData(0) closes the pane.
    ''' </summary>
    Private Sub TitleEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TitleEditBtn.Click
        If Not TitleList.SelectedItem Is Nothing Then
            Me.theMessage.MessageType = TypMessages.Alert
            Me.theMessage.TextMessage = "Edit-mode enabled for the titlebar."
            Me.theMessage2.MessageType = TypMessages.Alert
            Me.theMessage2.TextMessage = "Edit-mode enabled for the titlebar."
            Me.LoadData(Me.TitleList.SelectedItem.Value)

        Else
            Me.theMessage.MessageType = TypMessages.Info
            Me.theMessage.TextMessage = "Please select a titlebar to edit."
            Me.theMessage2.MessageType = TypMessages.Info
            Me.theMessage2.TextMessage = "Please select a titlebar to edit."
            Me.LoadData(0)
        End If
        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True

    End Sub

    ''' <summary>
    ''' Opens the edit pane with defaults; LoadData sets curTitleBarID to 0, so the next save adds a
    ''' row.
    ''' </summary>
    Private Sub TitleAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TitleAddBtn.Click
        Me.theMessage.MessageType = TypMessages.Notice
        Me.theMessage.TextMessage = "Add-mode enabled for the titlebar."
        Me.theMessage2.MessageType = TypMessages.Notice
        Me.theMessage2.TextMessage = "Add-mode enabled for the titlebar."

        Me.LoadData(0, True)
    End Sub

    ''' <summary>
    ''' Builds a TitleBar display control for the selected ID and adds it to cellPreview. A control
    ''' added this way exists only in this response, so the preview is gone after the next postback.
    ''' With nothing selected the cell is cleared, and in both cases LoadData(0) closes the edit
    ''' pane.
    ''' </summary>
    Private Sub TitleViewBtn_Command(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.CommandEventArgs) Handles TitleViewBtn.Command
        If Not TitleList.SelectedItem Is Nothing Then
            Me.theMessage.MessageType = TypMessages.Notice
            Me.theMessage.TextMessage = "View-mode enabled for the titlebar."
            Me.theMessage2.MessageType = TypMessages.Notice
            Me.theMessage2.TextMessage = "View-mode enabled for the titlebar."

            previewTitle = New BrivaVan.Desktop.TitleBar
            previewTitle.SelectedIndex = TitleList.SelectedItem.Value
            previewTitle.Visible = True
            cellPreview.Controls.Add(previewTitle)
        Else
            Me.theMessage.MessageType = TypMessages.Info
            Me.theMessage.TextMessage = "Please select a titlebar to view."
            Me.theMessage2.MessageType = TypMessages.Info
            Me.theMessage2.TextMessage = "Please select a titlebar to view."
            Me.cellPreview.Controls.Clear()
        End If
        Me.LoadData(0)
        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
    End Sub

#End Region

    ''' <summary>
    ''' Response.Redirect ends the request by throwing ThreadAbortException, so that one exception
    ''' type is not published as an error.
    ''' </summary>
    Private Sub ExitBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitBtn.Click
        Try
            Response.Redirect(objPageUtils.ReturnToPage(portalModule.CurrentUser.UserID, Me.Context.Items("System.PortalID")))
        Catch objException As Exception
            If objException.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Me.Context))
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes the selected title bar's ID to the module from curModuleID, but only for a numeric
    ''' module ID other than "0", then redirects back the same way ExitBtn does. With nothing
    ''' selected it stays on the page and shows a hint.
    ''' </summary>
    Private Sub SelectBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectBtn.Click
        If Not TitleList.SelectedItem Is Nothing Then
            If IsNumeric(curModuleID.Text) And (Not curModuleID.Text = "0") Then
                objHub.Modules.UpdateModuleItem(CInt(curModuleID.Text), CInt(TitleList.SelectedItem.Value))
            End If
            Try
                Response.Redirect(objPageUtils.ReturnToPage(portalModule.CurrentUser.UserID, Me.Context.Items("System.PortalID")))
            Catch objException As Exception
                If objException.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                    ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Me.Context))
                End If
            End Try
        Else
            Me.theMessage.MessageType = TypMessages.Info
            Me.theMessage.TextMessage = "Please select a titlebar to specify."
            Me.theMessage2.MessageType = TypMessages.Info
            Me.theMessage2.TextMessage = "Please select a titlebar to specify."
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
            Me.LoadData(0)
        End If

    End Sub

    ''' <summary>
    ''' The grid page index is reset because the new portal may have fewer rows. LoadData(0)
    ''' rebuilds PortalList with the new selection kept, so the list box and grid both follow the
    ''' new portal and the edit pane is closed.
    ''' </summary>
    Private Sub PortalList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
        Me.EnumGrid.CurrentPageIndex = 0
        Me.EditTitlePane.Visible = False
        Me.theMessage.MessageType = TypMessages.Alert
        Me.theMessage.TextMessage = "Portal switched"
        Me.theMessage2.MessageType = TypMessages.Alert
        Me.theMessage2.TextMessage = "Portal switched"
        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
        Me.LoadData(0)
    End Sub

    ''' <summary>
    ''' Only the list box depends on itemFilter. The grid keeps its page index, and TitlebarListings
    ''' pulls the index back if it now lies past the data.
    ''' </summary>
    Private Sub itemFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles itemFilter.SelectedIndexChanged
        Me.EditTitlePane.Visible = False
        Me.theMessage.MessageType = TypMessages.Alert
        Me.theMessage.TextMessage = "Portal switched"
        Me.theMessage2.MessageType = TypMessages.Alert
        Me.theMessage2.TextMessage = "Portal switched"
        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
        Me.LoadData(0)
    End Sub


    ''' <summary>
    ''' Only the grid depends on htmlFilter, so this rebinds the grid alone and restarts at page 0.
    ''' The list box and edit pane keep their state from view state.
    ''' </summary>
    Private Sub htmlFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles htmlFilter.SelectedIndexChanged
        Me.EnumGrid.CurrentPageIndex = 0
        TitlebarListings()
    End Sub
End Class
End Namespace
