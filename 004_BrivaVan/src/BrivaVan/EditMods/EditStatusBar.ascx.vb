' Admin editor for portal status bars and their items. Bars appear in a paged, sortable grid and
' in a list box, and each bar's layout fields can be edited. The items of the bar chosen in
' curStatusBar can be edited, reordered, released and deleted. Most handlers act through
' objHub.StatusBar, post the same text to both message controls, then call SetReturn, which routes
' to GetProperty to rebuild every list, dropdown and the grid from the database. The current bar
' and item are carried between postbacks as the text of the curStatusBarID and curStatusItemID
' labels, where empty or "0" means the next save adds a record. Page_Init must run first, because
' it supplies the helper objects that every later method depends on.
Imports System.Math
Imports System.Collections
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Data.SqlClient

Imports beldaVan
Imports beldaVan.FileSystem
Imports beldaVan.Core
Imports PriteLix
Imports BrivaVan.Data
Imports BrivaVan
Imports PriteLix.Support.DBConvertNulls

Namespace BrivaVan.EditMods
Public Class EditStatusBar
	Inherits beldaVan.PortalModuleControl

	''' <summary>
	''' Chooses the bar whose items fill StatusItemList. Once it has a selection, GetProperty keeps
	''' that value instead of curStatusBarID, and new items are saved under it.
	''' </summary>
	Protected WithEvents curStatusBar As System.Web.UI.WebControls.DropDownList
	Protected WithEvents siShowTitle As System.Web.UI.WebControls.CheckBox
  Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
  Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
  ''' <summary>
  ''' Holds the current sort expression for the grid's DataView between postbacks. It is empty until
  ''' a column header is clicked.
  ''' </summary>
  Protected WithEvents curSort As System.Web.UI.WebControls.Label

  Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
  Protected WithEvents lblNoRecords_2 As System.Web.UI.WebControls.HyperLink

  Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid

  ''' <summary>
  ''' Page-size choice for EnumGrid. Its selected value is multiplied by 10 in GetProperty.
  ''' </summary>
  Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
  Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton

  Protected WithEvents htmlFilter As System.Web.UI.WebControls.DropDownList
  Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton

  Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
  Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
  Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
  Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
  Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlContainerControl

  Protected WithEvents StatusControl As beldaVan.Control.StatusBarControl

  Protected WithEvents sbRelease As System.Web.UI.WebControls.Label

  Protected WithEvents siCellvAlign As System.Web.UI.WebControls.DropDownList

  Protected WithEvents siTextCSS As beldaVan.Support.CssControl
  Protected WithEvents siCssOnClass As System.Web.UI.WebControls.TextBox

  Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink

  Protected WithEvents theMessage As beldaVan.Control.MessageControl
  Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
  ''' <summary>
  ''' Module id taken from the "Mid" query value on the first request only.
  ''' </summary>
  Protected WithEvents curModuleID As System.Web.UI.WebControls.Label
  Protected WithEvents titlePortalID As System.Web.UI.WebControls.Label
  Protected WithEvents titleRelease As System.Web.UI.WebControls.Label

  ''' <summary>
  ''' Id of the bar being viewed or edited, kept across postbacks as label text. The value "0" (or
  ''' empty) makes updateStatusBar call AddStatusBar instead of UpdateStatusBar.
  ''' </summary>
  Protected WithEvents curStatusBarID As System.Web.UI.WebControls.Label
  ''' <summary>
  ''' Portal filter. Its selected value feeds the bar queries, the grid data, the role list and the
  ''' portal of a new bar or item.
  ''' </summary>
  Protected WithEvents StatusPortals As System.Web.UI.WebControls.DropDownList

  Protected WithEvents StatusBarList As System.Web.UI.WebControls.ListBox
  Protected WithEvents StatusBarReleaseBtn As System.Web.UI.WebControls.ImageButton
  Protected WithEvents StatusBarAddBtn As System.Web.UI.WebControls.ImageButton
  Protected WithEvents StatusBarEditBtn As System.Web.UI.WebControls.ImageButton
  Protected WithEvents StatusBarDeleteBtn As System.Web.UI.WebControls.ImageButton
  Protected WithEvents StatusBarGroupBtn As System.Web.UI.WebControls.ImageButton

  Protected WithEvents sbTitle As System.Web.UI.WebControls.TextBox
  Protected WithEvents sbPortalID As System.Web.UI.WebControls.Label

  Protected WithEvents sbCSSClass As beldaVan.Support.CssControl
  Protected WithEvents sbBackgroundColor As beldaVan.Support.ColorControl
  Protected WithEvents sbCellPadding As System.Web.UI.WebControls.TextBox
  Protected WithEvents sbCellSpacing As System.Web.UI.WebControls.TextBox
  Protected WithEvents sbBorder As System.Web.UI.WebControls.TextBox
  Protected WithEvents sbWidth As System.Web.UI.WebControls.TextBox
  Protected WithEvents sbHeight As System.Web.UI.WebControls.TextBox
  Protected WithEvents sbAppendVars As System.Web.UI.WebControls.TextBox

  Protected WithEvents updateStatusBar As System.Web.UI.WebControls.LinkButton
  Protected WithEvents cancelStatusBar As System.Web.UI.WebControls.LinkButton
  Protected WithEvents EditStatusBarPane As System.Web.UI.WebControls.Panel

  ''' <summary>
  ''' Id of the item being edited, kept as label text. "0" or empty makes updateStatusItem add a new
  ''' item, and SetReturn uses it to reload in item mode.
  ''' </summary>
  Protected WithEvents curStatusItemID As System.Web.UI.WebControls.Label
  Protected WithEvents curStatusItemName As System.Web.UI.WebControls.TextBox

  Protected WithEvents StatusItemList As System.Web.UI.WebControls.ListBox
  Protected WithEvents StatusItemUpBtn As System.Web.UI.WebControls.ImageButton
  Protected WithEvents StatusItemDownBtn As System.Web.UI.WebControls.ImageButton
  Protected WithEvents StatusItemReleaseBtn As System.Web.UI.WebControls.ImageButton
  Protected WithEvents StatusItemEditBtn As System.Web.UI.WebControls.ImageButton
  Protected WithEvents StatusItemAddBtn As System.Web.UI.WebControls.ImageButton
  Protected WithEvents StatusItemDeleteBtn As System.Web.UI.WebControls.ImageButton

  Protected WithEvents siTitle As System.Web.UI.WebControls.TextBox
  Protected WithEvents siSort As System.Web.UI.WebControls.Label
  Protected WithEvents siRelease As System.Web.UI.WebControls.Label
  Protected WithEvents siCellAlign As System.Web.UI.WebControls.DropDownList

  Protected WithEvents siTooltip As System.Web.UI.WebControls.TextBox
  Protected WithEvents siRequireLogin As System.Web.UI.WebControls.DropDownList

  Protected WithEvents siCssClass As beldaVan.Support.CssControl
  Protected WithEvents siBackgroundColor As beldaVan.Support.ColorControl
  Protected WithEvents siXwidth As System.Web.UI.WebControls.TextBox
  Protected WithEvents siXheight As System.Web.UI.WebControls.TextBox
  Protected WithEvents siCanMerge As System.Web.UI.WebControls.CheckBox
  Protected WithEvents siIsDivider As System.Web.UI.WebControls.CheckBox
  Protected WithEvents siIconWidth As System.Web.UI.WebControls.TextBox
  Protected WithEvents siIconHeight As System.Web.UI.WebControls.TextBox


  Protected WithEvents siSelected As System.Web.UI.WebControls.DropDownList
  Protected WithEvents mViewRoles As System.Web.UI.WebControls.CheckBoxList
  Protected WithEvents siEnableCounts As System.Web.UI.WebControls.DropDownList
  Protected WithEvents siCountType As System.Web.UI.WebControls.TextBox

  Protected WithEvents siAppendVars As System.Web.UI.WebControls.TextBox

  Protected WithEvents siIconImage As beldaVan.Support.ImageControl

  Protected WithEvents siDividerImage As beldaVan.Support.ImageControl

  Protected WithEvents siBackgroundImage As beldaVan.Support.ImageControl

  Protected WithEvents updateStatusItem As System.Web.UI.WebControls.LinkButton
  Protected WithEvents cancelStatusItem As System.Web.UI.WebControls.LinkButton
  Protected WithEvents EditStatusItemPane As System.Web.UI.WebControls.Panel

  Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
  Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
  Protected WithEvents previewName As System.Web.UI.WebControls.Label
  Protected WithEvents blankMessage As System.Web.UI.WebControls.Label
  Protected WithEvents lblNoPreview As System.Web.UI.WebControls.Label

  Protected WithEvents tblStatusBar As System.Web.UI.HtmlControls.HtmlTable
  Protected WithEvents tblStatusItem As System.Web.UI.HtmlControls.HtmlTable
  Protected WithEvents tblTable As System.Web.UI.HtmlControls.HtmlTable
  Protected WithEvents siSelectType As beldaVan.Support.SectionControl
  Protected WithEvents siPageType As beldaVan.Support.PageControl
  Protected WithEvents sbBackgroundImage As beldaVan.Support.ImageControl

    ''' <summary>
    ''' Declared but not read by the shown methods.
    ''' </summary>
    Private itemId As Int32 = 0
    ''' <summary>
    ''' Row count of the grid data, set each time GetProperty runs and used to choose between the
    ''' grid and the no-records labels.
    ''' </summary>
    Private ResultCount As Int32

    ''' <summary>
    ''' Section selector passed to SetReturn and GetProperty. The value 1 means item mode, and 0
    ''' means bar mode.
    ''' </summary>
    Const StatusItem As Int32 = 1



    Private objUtils As PriteLix.Support.DBConvertNulls
    Private objControlUtils As beldaVan.Support.DropDowns
    Private objPageUtils As beldaVan.Support.Utilities
    Private objHub As BrivaVan.Data.Hub
    ''' <summary>
    ''' Refers to this control itself, so the cache calls in Page_Init and the user and portal
    ''' lookups go through the PortalModuleControl base members.
    ''' </summary>
    Private portalModule As beldaVan.PortalModuleControl = Me

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        ' Each helper is looked up under a fixed key through ReadObject. When that returns False,
        ' a new instance is built from the request's "connectionString" context item and stored
        ' with SetObject. The next two lines repeat the pattern for Utilities and Hub, so
        ' objControlUtils, objPageUtils and objHub are set before Load runs.
        If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CStr(Me.Context.Items("connectionString")), Me.Context, Me.Request), 0)
        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CStr(Me.Context.Items("connectionString")), Me.Context, Me.Request, Me.Application, Me.Server), 0)
        If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(CStr(Me.Context.Items("connectionString"))), 0)
    End Sub


#End Region
    ''' <summary>
    ''' Runs on every request before any button or list event handler. It builds the initial state
    ''' on first load and the preview at the end.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' The client-side confirm returns false when the user declines, which stops the image
        ' button from posting back. A delete therefore reaches the server only after confirmation.
        Me.StatusBarDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        Me.StatusItemDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        ' When ReturnHelpEditLink returns True, the help script is registered once per page under
        ' the key "launchEditHelp". The IsStartupScriptRegistered check keeps a second
        ' registration from being added.
        If objPageUtils.ReturnHelpEditLink(Me.helpImage) = True Then
            If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
            End If
        End If


        If Not Page.IsPostBack Then
            ' Parsing and then converting back to text means curModuleID only ever holds an
            ' integer string. A non-numeric "Mid" value raises an exception here.
            If Me.Request.Params("Mid") Is Nothing = False Then
                Me.curModuleID.Text = CStr(Int32.Parse(Me.Request("Mid")))
            End If

            ' An "ID" query value is treated as a status bar id (section 0). Without it,
            ' GetProperty(0, 0) loads the editor with no bar chosen, so no preview is shown.
            If Me.Request("ID") Is Nothing = False Then
                Call GetProperty(CType(Me.Request("ID"), Int32), 0, 0)
            Else
                Call GetProperty(0, 0)
            End If
        Else
            ' On postbacks the section selector gets its connection and portals again before the
            ' event handlers run. Handlers such as updateStatusItem read its SectionType and
            ' SectionID.
            Me.siSelectType.Connection = CStr(Me.Context.Items("connectionString"))
            Me.siSelectType.PortalID = CType(Me.StatusPortals.SelectedValue, Int32)
            Me.siSelectType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)

        End If

        ' Called at the end of Load, so the preview uses curStatusBarID as it stood before this
        ' postback's event handler ran. A change made by a handler appears in the preview on the
        ' following request.
        reSetBar()
    End Sub

#Region "basic functions"

    ''' <summary>
    ''' Routes a refresh. With aSection = StatusItem and a numeric curStatusItemID, it reloads in
    ''' item mode. For example, an item id "7" calls GetProperty(7, 0, 1). Every other case reloads
    ''' the bar in curStatusBarID in bar mode, and that label's text must convert to Int32.
    ''' </summary>
    Private Sub SetReturn(Optional ByVal aSection As Int32 = 0)
        If IsNumeric(curStatusItemID.Text) And aSection = StatusItem Then
            Call GetProperty(CType(curStatusItemID.Text, Int32), 0, StatusItem)
        Else
            Call GetProperty(CType(curStatusBarID.Text, Int32))
        End If

    End Sub

    Private Sub reSetBar()
        ' The preview is shown only for a numeric id greater than 0. Id "0" (add mode) and empty
        ' text both show blankMessage instead.
        If IsNumeric(curStatusBarID.Text) AndAlso CType(curStatusBarID.Text, Int32) > 0 Then
            ' GetCompleteStatusBar supplies the data the StatusControl renders. The image and link
            ' paths are built by joining the "System.Address" context item with the image URL and
            ' the desktop start page plus "?".
            Me.StatusControl.DataSource = objHub.StatusBar.GetCompleteStatusBar(CType(curStatusBarID.Text, Int32), True)
            Me.StatusControl.imagePath = CStr(Me.Context.Items("System.Address") & Me.Context.Items("Common.ImageURL"))
            ' The whole current query string is passed as CurrentMatch for the preview control to
            ' compare against item links.
            Me.StatusControl.CurrentMatch = Me.Request.QueryString.ToString()
            Me.StatusControl.linkPath = CStr(Me.Context.Items("System.Address") & Me.Context.Items("Start.Desktop") & "?")
            Me.StatusControl.Visible = True
            Me.blankMessage.Visible = False
            Me.lblNoPreview.Visible = True
        Else
            Me.StatusControl.Visible = False
            Me.blankMessage.Visible = True
            Me.lblNoPreview.Visible = False
        End If
    End Sub
#End Region

#Region "grid and start"


    ''' <summary>
    ''' Central refresh used by SetReturn. It first settles the bar and item ids for the requested
    ''' section. It then rebuilds, in order: the portal dropdown, the bar list box, the curStatusBar
    ''' dropdown, the item list, the bar grid with its row count, and the pager controls. Later
    ''' steps read values set by earlier ones, so the order matters.
    ''' </summary>
    Private Sub GetProperty(ByVal theID As Int32, Optional ByVal theSelectedItem As Int32 = 0, Optional ByVal aSection As Int32 = 0)
        Select Case aSection
            Case StatusItem
                ' In item mode the owning bar is looked up from the item id only when no numeric
                ' bar id is held yet. In bar mode the item id defaults to "-1", and theID always
                ' becomes the current bar.
                If curStatusBarID.Text = "" Or Not IsNumeric(curStatusBarID.Text) Then
                    curStatusBarID.Text = CStr(objHub.StatusBar.GetStatusBarByStatusItem(theID))
                End If
                curStatusItemID.Text = CStr(theID)
            Case 0
                If curStatusItemID.Text = "" Or Not IsNumeric(curStatusItemID.Text) Then
                    curStatusItemID.Text = "-1"
                End If
                curStatusBarID.Text = CStr(theID)
        End Select

        tblStatusItem.Visible = True
        tblStatusBar.Visible = True


        ' The portal dropdown is rebuilt on every refresh. Its selected value then drives
        ' GetStatusBarSR, StatusBarDropdown and GetStatusBarDS below.
        Me.objControlUtils.PortalDropdown(Me.StatusPortals, ReturnInt(Me.StatusPortals.SelectedValue, Me.portalModule.PortalID), "No Portals", False, ReturnInt(Me.Context.Items("Common.PortalID"), -1))

        'We will now deal with the listcontrols
        'Built the Statusbars
        Me.StatusBarList.Items.Clear()
        ' The bar list box is filled only when curStatusBarID is numeric. Non-numeric text shows
        ' an error entry. Empty text hides the whole bar table, with no error shown.
        If IsNumeric(curStatusBarID.Text) Then
            Dim dr As SqlClient.SqlDataReader = objHub.StatusBar.GetStatusBarSR(CType(StatusPortals.SelectedValue, Int32))
            If Not dr Is Nothing AndAlso dr.HasRows Then
                While dr.Read
                    ' Release values of 1 or more are shown as "( ON )" and lower values as
                    ' "(OFF)". The value of each entry is the bar id, which the bar buttons read
                    ' back.
                    If dr("Release") >= 1 Then
                        StatusBarList.Items.Add(New ListItem("( ON ) " & dr("Title"), CStr(dr("IDStatusBar"))))
                    Else
                        StatusBarList.Items.Add(New ListItem("(OFF) " & dr("Title"), CStr(dr("IDStatusBar"))))
                    End If
                    ' The bar matching curStatusBarID also supplies the title shown above the
                    ' preview.
                    If dr("IDStatusBar") = CInt(curStatusBarID.Text) Then
                        previewName.Text = CStr(dr("Title"))
                    End If
                End While

            Else
                StatusBarList.Items.Add("No StatusBars")
            End If
            ' The reader is closed whether or not it returned rows.
            If Not dr Is Nothing Then dr.Close()

        ElseIf curStatusBarID.Text <> "" Then
            StatusBarList.Items.Add("Error reading StatusBars")
        Else
            Me.tblStatusBar.Visible = False
            'Do not show Error in adding
        End If


        ' On the first fill the dropdown is set from curStatusBarID. After that, its own selected
        ' value is kept, so changing curStatusBarID alone does not switch the item list;
        ' Title_Click and StatusBarGroupBtn_Click also select the entry directly.
        If curStatusBar.SelectedItem Is Nothing Then
            objControlUtils.StatusBarDropdown(curStatusBar, CType(curStatusBarID.Text, Int32), CType(StatusPortals.SelectedValue, Int32), "No Status Bars", "")
        Else
            objControlUtils.StatusBarDropdown(curStatusBar, CType(curStatusBar.SelectedValue, Int32), CType(StatusPortals.SelectedValue, Int32), "No Status Bars", "")
        End If

        Me.StatusItemList.Items.Clear()
        Me.StatusItemDownBtn.Visible = True
        Me.StatusItemUpBtn.Visible = True

        ' Items always come from the bar selected in curStatusBar, not from the bar selected in
        ' StatusBarList. "No items" is a placeholder with a non-numeric value, so the item buttons
        ' reject it as a selection.
        Dim dr2 As SqlClient.SqlDataReader = objHub.StatusBar.GetStatusItemSR(CType(Me.curStatusBar.SelectedValue, Int32), True)
        If Not dr2 Is Nothing AndAlso dr2.HasRows Then
            While dr2.Read
                If dr2("Release") >= 1 Then
                    Me.StatusItemList.Items.Add(New ListItem("( ON ) " & dr2("Title"), CStr(dr2("IDStatusItem"))))
                Else
                    Me.StatusItemList.Items.Add(New ListItem("(OFF) " & dr2("Title"), CStr(dr2("IDStatusItem"))))
                End If

            End While
        Else
            Me.StatusItemList.Items.Add("No items")
        End If
        If Not dr2 Is Nothing Then dr2.Close()

        ' The grid lists every bar of the selected portal through a DataView. That lets the
        ' curSort text order the rows without another query; an empty sort keeps the table's own
        ' order.
        Dim dsStatusBarItems As DataSet = objHub.StatusBar.GetStatusBarDS(CType(StatusPortals.SelectedValue, Int32))
        Dim dv As DataView = New DataView(dsStatusBarItems.Tables(0))
        dv.Sort = curSort.Text
        Me.EnumGrid.DataSource = dv

        Dim itemCount As Int32 = dv.Count

        lblPageCount.Visible = True
        RecordCount.Visible = True

        ResultCount = itemCount

        ' One row gives "1 statusbar found" and three give "3 statusbars found". Zero rows hide
        ' the grid, the counts and the page label, and show the no-records labels instead.
        If ResultCount > 0 Then

            If ResultCount = 1 Then
                Me.RecordCount.Text = CStr(itemCount) & " statusbar found"
            Else
                Me.RecordCount.Text = CStr(itemCount) & " statusbars found"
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


        ' PerPageDropdown is rebuilt around the current selection. The numbers 10 and 5 are passed
        ' through unchanged.
        Me.objControlUtils.PerPageDropdown(Me.ps, ReturnInt(Me.ps.SelectedValue, 0), 10, 5, " items/page")

        ' The first request always shows 10 rows per page starting at page 0. On postbacks the
        ' page size is the dropdown value times 10, so a selection of "3" gives 30 rows, and a
        ' non-numeric value falls back to 10.
        If Not Page.IsPostBack Then
            Me.EnumGrid.PageSize = 10
            EnumGrid.CurrentPageIndex = 0
        Else

            If IsNumeric(Me.ps.SelectedValue) Then
                Me.EnumGrid.PageSize = ReturnInt(Me.ps.SelectedValue, 1) * 10
            Else
                Me.EnumGrid.PageSize = 10
            End If
        End If


        ' Binding raises EnumGrid_ItemDataBound once per row, which fills the row's labels and
        ' links.
        Me.EnumGrid.DataBind()

        ' First and Prev appear only after page 1. Next and Last are hidden on the last page,
        ' where CurrentPageIndex equals PageCount - 1.
        If EnumGrid.CurrentPageIndex <> 0 Then

            Me.Firstbutton.Visible = True
            Me.Prevbutton.Visible = True

        Else
            Me.Firstbutton.Visible = False
            Me.Prevbutton.Visible = False
        End If


        If EnumGrid.CurrentPageIndex <> EnumGrid.PageCount - 1 Then
            Me.Nextbutton.Visible = True
            Me.Lastbutton.Visible = True
        Else
            Me.Nextbutton.Visible = False
            Me.Lastbutton.Visible = False
        End If

        ' The index is zero-based, so index 1 with 4 pages reads "Page 2 of 4 - ".
        Me.lblPageCount.Text = "Page " & CStr(EnumGrid.CurrentPageIndex + 1) & " of " & CStr(EnumGrid.PageCount) & " - "

        Me.PageOptions.Visible = True

        Me.ps.Visible = True
        Me.updatebutton.Visible = True


    End Sub

    ''' <summary>
    ''' The clicked button's CommandArgument chooses the move. "next" and "prev" stay within 0 to
    ''' PageCount - 1, "last" jumps to PageCount - 1, and any other text goes to the first page. The
    ''' new index takes effect when SetReturn rebinds the grid.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lastbutton.Click, Nextbutton.Click, Prevbutton.Click, Firstbutton.Click

        Dim arg As String = CType(sender.CommandArgument, String)

        Select Case arg
            Case "next"
                If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then
                    EnumGrid.CurrentPageIndex += 1
                End If
            Case "prev"
                If EnumGrid.CurrentPageIndex > 0 Then
                    EnumGrid.CurrentPageIndex -= 1
                End If
            Case "last"
                EnumGrid.CurrentPageIndex = EnumGrid.PageCount - 1
            Case Else
                EnumGrid.CurrentPageIndex = 0
        End Select

        SetReturn(0)

    End Sub

    ''' <summary>
    ''' Going back to page 0 keeps the index valid after the page size changes. For example, 25 rows
    ''' on page index 2 at 10 per page would be out of range at 20 per page, which gives only 2
    ''' pages.
    ''' </summary>
    Private Sub Repage(ByVal sender As Object, ByVal e As System.EventArgs) Handles filterbutton.Click, updatebutton.Click
        EnumGrid.CurrentPageIndex = 0
        SetReturn(0)
    End Sub

    ''' <summary>
    ''' Stores the clicked column's sort expression in curSort. GetProperty applies it to the
    ''' DataView during the rebind.
    ''' </summary>
    Private Sub Sort_Grid(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        curSort.Text = e.SortExpression
        SetReturn(0)
    End Sub

    ''' <summary>
    ''' Only data rows (Item and AlternatingItem) are filled, since header, footer and pager rows
    ''' have no DataItem. Each data row needs the eStatus, eTitle, eWidth, eHeight, eDelete and
    ''' eDate controls in its template.
    ''' </summary>
    Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs) Handles EnumGrid.ItemDataBound

        If (e.Item.ItemType = ListItemType.Item Or _
            e.Item.ItemType = ListItemType.AlternatingItem) Then

            Dim theStatus As Label = CType(e.Item.FindControl("eStatus"), Label)
            Dim theTitle As LinkButton = CType(e.Item.FindControl("eTitle"), LinkButton)
            Dim theWidth As Label = CType(e.Item.FindControl("eWidth"), Label)
            Dim theHeight As Label = CType(e.Item.FindControl("eHeight"), Label)
            Dim theDelete As LinkButton = CType(e.Item.FindControl("eDelete"), LinkButton)
            Dim theDate As Label = CType(e.Item.FindControl("eDate"), Label)

            ' Release is shown as 1 = "Internal Only" and 0 = "Not Released". Any other value,
            ' such as 2, shows "External".
            Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                Case 1
                    theStatus.Text = "Internal Only"
                Case 0
                    theStatus.Text = "Not Released"
                Case Else
                    theStatus.Text = "External"
            End Select

            '-> Fire this event on moving Mouse Over EAch Row of Grid 
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")

            '-> Fire this on Move  Mouse Out EAch Row of Grid 
            If e.Item.ItemType = ListItemType.Item Then
                ' On mouse-out the row gets back the CSS class matching its own type, so
                ' alternating rows keep their distinct style after the hover class is applied.
                e.Item.Attributes.Add("onmouseout", "this.className='" + Me.EnumGrid.ItemStyle.CssClass.ToString() + "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" + Me.EnumGrid.AlternatingItemStyle.CssClass.ToString() + "'")
            End If

            ' CDBNull turns a database null into an empty string, so both null and empty titles
            ' show "blank title" and the link stays clickable.
            If CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), DBDataTypes.DBstring) = "" Then
                theTitle.Text = "blank title"
            Else
                theTitle.Text = CType(DataBinder.Eval(e.Item.DataItem, "Title"), String)
            End If

            ' The title and delete links both carry the row's IDStatusBar as CommandArgument,
            ' which Title_Click and Delete_Click read back.
            theTitle.CommandArgument = CType(DataBinder.Eval(e.Item.DataItem, "IDStatusBar"), String)

            theWidth.Text = CType(DataBinder.Eval(e.Item.DataItem, "xWidth"), String)
            theHeight.Text = CType(DataBinder.Eval(e.Item.DataItem, "xHeight"), String)

            theDate.Text = CType(DataBinder.Eval(e.Item.DataItem, "LastUpdated"), String)

            theDelete.Text = "Delete"
            theDelete.CommandArgument = CType(DataBinder.Eval(e.Item.DataItem, "IDStatusBar"), String)

            theDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        End If
    End Sub


    ''' <summary>
    ''' Has no Handles clause. Its sender must expose CommandArgument, which EnumGrid_ItemDataBound
    ''' sets to the row's bar id. After deleting, it clears both ids to "0" and empty text and
    ''' returns the grid to page 0 before refreshing.
    ''' </summary>
    Public Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim ID As String = CType(sender.CommandArgument, String)

        If IsNumeric(ID) Then
            Me.objHub.StatusBar.DeleteStatusBar(CType(ID, Int32))

            Me.theMessage.MessageType = beldaVan.TypMessages.Success
            Me.theMessage.TextMessage = "The statusbar was deleted."
            Me.theMessage2.MessageType = beldaVan.TypMessages.Success
            Me.theMessage2.TextMessage = "The statusbar was deleted."

            Me.curStatusBarID.Text = "0"
            Me.curStatusItemID.Text = ""
            EnumGrid.CurrentPageIndex = 0
            Call SetReturn(0)
        Else
            Me.theMessage.MessageType = beldaVan.TypMessages.[Error]
            Me.theMessage.TextMessage = "Unknown item to delete."
            Me.theMessage2.MessageType = beldaVan.TypMessages.[Error]
            Me.theMessage2.TextMessage = "Unknown item to delete."
        End If
        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Also has no Handles clause and reads the bar id from the clicked grid title. It selects that
    ''' bar in curStatusBar so the item list follows it, sets the item id to "0", and closes both
    ''' edit panes before refreshing in bar mode.
    ''' </summary>
    Public Sub Title_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim ID As String = CType(sender.CommandArgument, String)
        If IsNumeric(ID) Then
            Me.curStatusBarID.Text = ID
            Me.curStatusBar.ClearSelection()
            Dim theItem As System.Web.UI.WebControls.ListItem = curStatusBar.Items.FindByValue(ID)
            If Not theItem Is Nothing Then theItem.Selected = True
            Me.curStatusItemID.Text = "0"
            Me.EditStatusBarPane.Visible = False
            Me.EditStatusItemPane.Visible = False

            Call SetReturn(0)
        Else
            Me.theMessage.MessageType = beldaVan.TypMessages.[Error]
            Me.theMessage.TextMessage = "Unknown item to load."
            Me.theMessage2.MessageType = beldaVan.TypMessages.[Error]
            Me.theMessage2.TextMessage = "Unknown item to load."
        End If
        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the item pane without saving and reloads in item mode, so the current item stays
    ''' selected.
    ''' </summary>
    Private Sub cancelStatusItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelStatusItem.Click

        Me.EditStatusItemPane.Visible = False

        Me.theMessage.MessageType = beldaVan.TypMessages.Success
        Me.theMessage.TextMessage = "The operation was canceled"
        Me.theMessage2.MessageType = beldaVan.TypMessages.Success
        Me.theMessage2.TextMessage = "The operation was canceled"

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True

        Call SetReturn(StatusItem)
    End Sub

    ''' <summary>
    ''' Hides the bar pane without saving. The refresh uses the default section 0, which reloads the
    ''' bar held in curStatusBarID.
    ''' </summary>
    Private Sub cancelStatusBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelStatusBar.Click

        Me.EditStatusBarPane.Visible = False

        Me.theMessage.MessageType = beldaVan.TypMessages.Success
        Me.theMessage.TextMessage = "The operation was canceled"
        Me.theMessage2.MessageType = beldaVan.TypMessages.Success
        Me.theMessage2.TextMessage = "The operation was canceled"

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True

        Call SetReturn()
    End Sub

    ''' <summary>
    ''' Setting the item id to "0" puts the form in add mode, so updateStatusItem will call
    ''' AddStatusItem. The fields are reset to defaults, with sort 999 and release "0".
    ''' </summary>
    Private Sub StatusItemAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatusItemAddBtn.Click
        Me.curStatusItemID.Text = "0"
        Me.theMessage.MessageType = beldaVan.TypMessages.Warning
        Me.theMessage.TextMessage = "Add-mode enabled"
        Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
        Me.theMessage2.TextMessage = "Add-mode enabled"
        Me.EditStatusItemPane.Visible = True

        Me.siTitle.Text = ""
        Me.siSort.Text = CStr(999)
        Me.siRelease.Text = "0"

        objControlUtils.AlignDropdown(Me.siCellAlign, -1, "Select alignment")
        objControlUtils.VAlignDropdown(Me.siCellvAlign, -1, "Select verticle alignment")
        Me.siTooltip.Text = ""
        objControlUtils.LoginDropdown(Me.siRequireLogin, -1, "Select login")
        Me.siShowTitle.Checked = True

        Me.siCssClass.Text = ""
        Me.siCssOnClass.Text = ""
        Me.siBackgroundColor.Text = ""
        Me.siXwidth.Text = ""
        Me.siXheight.Text = ""
        Me.siCanMerge.Checked = False
        Me.siIsDivider.Checked = False

        Me.siIconWidth.Text = ""
        Me.siIconHeight.Text = ""

        ' The role list always starts with "All Users" (value "ALL") followed by the portal's
        ' roles. None are ticked for a new item.
        Dim dr As System.Data.SqlClient.SqlDataReader = Me.objHub.User.GetRolesSR(CType(Me.StatusPortals.SelectedValue, Int32))
        Me.mViewRoles.Items.Clear()

        Dim li As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem
        li.Text = "All Users"
        li.Value = "ALL"
        Me.mViewRoles.Items.Add(li)

        While dr.Read
            li = New ListItem
            li.Text = CStr(dr("RoleName"))
            li.Value = dr("RoleCode").ToString
            Me.mViewRoles.Items.Add(li)
        End While

        If Not dr Is Nothing Then dr.Close()


        objControlUtils.SelectedDropdown(Me.siSelected, -1, "Select a method")

        objControlUtils.CountOptionsDropdown(Me.siEnableCounts, 0, "Select a method")
        Me.siCountType.Text = ""


        Me.siAppendVars.Text = ""


        Me.siIconImage.Text = ""
        Me.siBackgroundImage.Text = ""



        Me.siTextCSS.Text = ""


        Me.siPageType.URL = ""
        Me.siPageType.TabID = 0
        ' The page selector starts as internal with no tab, URL or element, on the selected
        ' portal. SetState is called after all of its properties are assigned.
        Me.siPageType.PortalID = CInt(Me.StatusPortals.SelectedValue)
        Me.siPageType.Internal = 1
        Me.siPageType.ElementsID = 0
        Me.siPageType.SetState()

        ' The section selector is reset and pointed at the current connection and portal, with
        ' SectionID and SectionType both 0 for a new item.
        Me.siSelectType.ResetSelector()
        Me.siSelectType.UnKnownTitle = "Default Node"
        Me.siSelectType.Connection = CStr(Me.Context.Items("connectionString"))
        Me.siSelectType.PortalID = CType(Me.StatusPortals.SelectedValue, Int32)
        Me.siSelectType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)
        Me.siSelectType.SectionID = 0
        Me.siSelectType.SectionType = 0
        Me.tblTable.Visible = True

        ' The refresh in item mode uses item id 0, so the bar id already held is kept.
        Call SetReturn(StatusItem)

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Requires a numeric selected value, so the "No items" placeholder is refused. After a delete
    ''' the item id becomes "0".
    ''' </summary>
    Private Sub StatusItemDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatusItemDeleteBtn.Click
        If Not Me.StatusItemList.SelectedItem Is Nothing AndAlso IsNumeric(Me.StatusItemList.SelectedValue) Then
            Me.objHub.StatusBar.DeleteStatusItem(CType(Me.StatusItemList.SelectedValue, Int32))
            Me.theMessage.MessageType = beldaVan.TypMessages.Success
            Me.theMessage.TextMessage = "Item deleted"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Success
            Me.theMessage2.TextMessage = "Item deleted"
            Me.curStatusItemID.Text = "0"
        Else
            Me.theMessage.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage.TextMessage = "Please select a item to delete first"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage2.TextMessage = "Please select a item to delete first"
            Me.EditStatusBarPane.Visible = False
        End If

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True

        Call SetReturn(StatusItem)
    End Sub

    ''' <summary>
    ''' Loads the selected item through GetSingleStatusItem and copies each column into the form. It
    ''' sets curStatusItemID to the stored id, so the next save updates that record instead of
    ''' adding one.
    ''' </summary>
    Private Sub StatusItemEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatusItemEditBtn.Click
        If Not Me.StatusItemList.SelectedItem Is Nothing AndAlso IsNumeric(Me.StatusItemList.SelectedValue) Then
            Dim dr As System.Data.SqlClient.SqlDataReader = Me.objHub.StatusBar.GetSingleStatusItem(CType(Me.StatusItemList.SelectedValue, Int32))
            If Not dr Is Nothing AndAlso dr.Read Then

                Me.curStatusItemID.Text = CStr(dr("IDStatusItem"))
                Me.siTitle.Text = CStr(dr("Title"))
                Me.siSort.Text = CStr(dr("SortOrder"))
                Me.siRelease.Text = CStr(dr("Release"))

                objControlUtils.AlignDropdown(Me.siCellAlign, CType(dr("CellAlign"), Int32), "Select alignment")
                Me.siTooltip.Text = CStr(dr("Tooltip"))

                objControlUtils.VAlignDropdown(Me.siCellvAlign, CType(dr("CellvAlign"), Int32), "Select verticle alignment")
                objControlUtils.LoginDropdown(Me.siRequireLogin, CType(dr("RequireLogin"), Int32), "Select login")

                Me.siTextCSS.Text = CStr(dr("CssText"))
                Me.siCssOnClass.Text = CStr(dr("CssOnClass"))
                Me.siCssClass.Text = CStr(dr("CssClass"))
                Me.siBackgroundColor.Text = CStr(dr("BackgroundColor"))
                Me.siXwidth.Text = CStr(dr("xWidth"))
                Me.siXheight.Text = CStr(dr("xHeight"))
                Me.siCanMerge.Checked = CBool(dr("CanMerge"))
                Me.siIsDivider.Checked = CBool(dr("IsDivider"))


                Me.siIconWidth.Text = CStr(dr("IconWidth"))
                Me.siIconHeight.Text = CStr(dr("IconHeight"))

                Me.siShowTitle.Checked = CBool(dr("ShowTitle"))


                ' The role reader is opened while the item reader dr is still open and being read,
                ' because AuthorizedRoles is checked for each role row.
                Dim dr2 As System.Data.SqlClient.SqlDataReader = Me.objHub.User.GetRolesSR(CType(Me.StatusPortals.SelectedValue, Int32))
                Me.mViewRoles.Items.Clear()

                Dim li As ListItem

                li = New ListItem
                li.Text = "All Users"
                li.Value = "ALL"

                ' All Users is ticked when ALL appears in the stored AuthorizedRoles text; a role
                ' is ticked when its code is one of the ";"-separated entries of that text.
                If CStr(dr("AuthorizedRoles")).LastIndexOf("ALL") > -1 Then li.Selected = True

                Me.mViewRoles.Items.Add(li)

                While dr2.Read
                    li = New ListItem
                    li.Text = CStr(dr2("RoleName"))
                    li.Value = dr2("RoleCode").ToString

                    Me.mViewRoles.Items.Add(li)

                    ' The stored text is split on ";" and each role code is looked up among the
                    ' entries. For example, stored "ALL;R2;" ticks All Users and the role with
                    ' code R2.
                    If Array.IndexOf(CStr(dr("AuthorizedRoles")).Split(";"c), li.Value) > -1 Then li.Selected = True

                End While

                If Not dr2 Is Nothing Then dr2.Close()


                objControlUtils.SelectedDropdown(Me.siSelected, CType(dr("Selected"), Int32), "Select a method")

                objControlUtils.CountOptionsDropdown(Me.siEnableCounts, CType(dr("EnableCounts"), Int32), "Select a method")
                Me.siCountType.Text = CStr(dr("spCountType"))


                Me.siAppendVars.Text = CStr(dr("AppendVars"))


                Me.siIconImage.Text = dr("IconImage")

                Me.siBackgroundImage.Text = dr("BackgroundImage")

                Me.siPageType.URL = CStr(dr("sURL"))
                Me.siPageType.TabID = CType(dr("TabID"), Int32)
                Me.siPageType.PortalID = CType(dr("StatusPortalID"), Int32)
                Me.siPageType.Internal = CType(dr("Internal"), Int32)
                Me.siPageType.ElementsID = CType(dr("ElementsID"), Int32)
                Me.siPageType.SetState()

                Me.siSelectType.ResetSelector()
                Me.siSelectType.UnKnownTitle = "Default Item"
                Me.siSelectType.Connection = CStr(Me.Context.Items("connectionString"))
                Me.siSelectType.PortalID = CType(Me.StatusPortals.SelectedValue, Int32)
                Me.siSelectType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)
                ' The section selector is loaded from the item's StatusItemID and StatusType
                ' columns, which updateStatusItem later reads back as SectionID and SectionType.
                Me.siSelectType.SectionID = CType(dr("StatusItemID"), Int32)
                Me.siSelectType.SectionType = CType(dr("StatusType"), Int32)

                Me.EditStatusItemPane.Visible = True
                Me.theMessage.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage.TextMessage = "item edit-mode enabled."
                Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage2.TextMessage = "item edit-mode enabled."


            Else


                Me.theMessage.MessageType = beldaVan.TypMessages.[Error]
                Me.theMessage.TextMessage = "Error reading the item."
                Me.theMessage2.MessageType = beldaVan.TypMessages.[Error]
                Me.theMessage2.TextMessage = "Error reading the item."
                Me.EditStatusItemPane.Visible = False
            End If
            ' The item reader is closed on both the success and the read-failure paths.
            If Not dr Is Nothing Then dr.Close()

        Else
            Me.theMessage.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage.TextMessage = "Please select a item to edit first"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage2.TextMessage = "Please select a item to edit first"
            Me.EditStatusItemPane.Visible = False

        End If

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True

        Call SetReturn(StatusItem)
    End Sub

    ''' <summary>
    ''' Calls FlipStatusItemRelease on the selected item. The refreshed list then shows its "( ON )"
    ''' or "(OFF)" prefix from the stored Release value.
    ''' </summary>
    Private Sub StatusItemReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatusItemReleaseBtn.Click
        If Not Me.StatusItemList.SelectedItem Is Nothing AndAlso IsNumeric(Me.StatusItemList.SelectedValue) Then

            Me.objHub.StatusBar.FlipStatusItemRelease(CType(Me.StatusItemList.SelectedValue, Int32))

            Me.theMessage.MessageType = beldaVan.TypMessages.Success
            Me.theMessage.TextMessage = "The item was updated"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Success
            Me.theMessage2.TextMessage = "The item was updated"

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
        Else
            Me.theMessage.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage.TextMessage = "Please select a item to enable/disable"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage2.TextMessage = "Please select a item to enable/disable"
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
        End If
        Call SetReturn(StatusItem)
    End Sub

    ''' <summary>
    ''' Setting curStatusBarID to "0" puts the bar form in add mode, and the new bar takes the
    ''' portal selected in StatusPortals. The defaults are padding, spacing and border "0" and width
    ''' "100%".
    ''' </summary>
    Private Sub StatusBarAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatusBarAddBtn.Click
        Me.curStatusBarID.Text = "0"
        Me.theMessage.MessageType = beldaVan.TypMessages.Warning
        Me.theMessage.TextMessage = "Add-mode enabled"
        Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
        Me.theMessage2.TextMessage = "Add-mode enabled"
        Me.EditStatusBarPane.Visible = True

        Me.sbPortalID.Text = Me.StatusPortals.SelectedValue
        Me.sbRelease.Text = "0"

        Me.curStatusBarID.Text = "0"
        Me.sbTitle.Text = ""
        Me.sbBackgroundImage.Text = ""
        Me.sbCSSClass.Text = ""
        Me.sbBackgroundColor.Text = ""
        Me.sbCellPadding.Text = "0"
        Me.sbCellSpacing.Text = "0"
        Me.sbBorder.Text = "0"
        Me.sbWidth.Text = "100%"
        Me.sbHeight.Text = ""
        Me.sbAppendVars.Text = ""

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True

        ' With curStatusBarID at "0", the refresh shows no preview and GetProperty keeps
        ' curStatusItemID.
        Call SetReturn(0)
    End Sub

    ''' <summary>
    ''' Deletes the bar selected in the list box, resets curStatusBarID to "0" and returns the grid
    ''' to page 0, because the row count drops.
    ''' </summary>
    Private Sub StatusBarDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatusBarDeleteBtn.Click
        If Not Me.StatusBarList.SelectedItem Is Nothing AndAlso IsNumeric(Me.StatusBarList.SelectedValue) Then
            Me.objHub.StatusBar.DeleteStatusBar(CType(Me.StatusBarList.SelectedValue, Int32))
            Me.theMessage.MessageType = beldaVan.TypMessages.Success
            Me.theMessage.TextMessage = "StatusItem List deleted"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Success
            Me.theMessage2.TextMessage = "StatusItem List deleted"
            Me.curStatusBarID.Text = "0"
            EnumGrid.CurrentPageIndex = 0
        Else
            Me.theMessage.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage.TextMessage = "Please select a StatusBar list to delete first"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage2.TextMessage = "Please select a StatusBar list to delete first"
            Me.EditStatusBarPane.Visible = False
        End If

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True

        Call SetReturn(0)
    End Sub

    ''' <summary>
    ''' Loads the selected bar's stored fields into the form. curStatusBarID takes the stored id, so
    ''' updateStatusBar will update that bar rather than add one.
    ''' </summary>
    Private Sub StatusBarEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatusBarEditBtn.Click
        If Not Me.StatusBarList.SelectedItem Is Nothing AndAlso IsNumeric(Me.StatusBarList.SelectedValue) Then
            Dim dr As SqlClient.SqlDataReader = Me.objHub.StatusBar.GetSingleStatusBar(CType(Me.StatusBarList.SelectedValue, Int32))
            If Not dr Is Nothing AndAlso dr.Read Then

                Me.curStatusBarID.Text = CStr(dr("IDStatusBar"))
                Me.sbPortalID.Text = CStr(dr("PortalID"))
                Me.sbTitle.Text = CStr(dr("Title"))
                Me.sbRelease.Text = CStr(dr("Release"))
                Me.sbCSSClass.Text = CStr(dr("CssClass"))
                Me.sbBackgroundColor.Text = CStr(dr("BackgroundColor"))
                Me.sbBackgroundImage.Text = dr("BackgroundImage")
                Me.sbCellPadding.Text = CStr(dr("CellPadding"))
                Me.sbCellSpacing.Text = CStr(dr("CellSpacing"))
                Me.sbBorder.Text = CStr(dr("Border"))
                Me.sbWidth.Text = CStr(dr("xWidth"))
                Me.sbHeight.Text = CStr(dr("xHeight"))
                Me.sbAppendVars.Text = CStr(dr("AppendVars"))


                Me.EditStatusBarPane.Visible = True
                Me.theMessage.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage.TextMessage = "StatusBar edit-mode enabled."
                Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage2.TextMessage = "StatusBar edit-mode enabled."
            Else
                Me.theMessage.MessageType = beldaVan.TypMessages.[Error]
                Me.theMessage.TextMessage = "Error reading the StatusBar."
                Me.theMessage2.MessageType = beldaVan.TypMessages.[Error]
                Me.theMessage2.TextMessage = "Error reading the StatusBar."
                Me.EditStatusBarPane.Visible = False
            End If
            If Not dr Is Nothing Then dr.Close()

        Else
            Me.theMessage.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage.TextMessage = "Please select a StatusBar to edit first"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage2.TextMessage = "Please select a StatusBar to edit first"
            Me.EditStatusBarPane.Visible = False
        End If

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True

        Call SetReturn(0)
    End Sub

    ''' <summary>
    ''' Makes the list box's selected bar current, both in curStatusBarID and in the curStatusBar
    ''' dropdown, so the item list shows that bar's items. Item mode with item id "0" keeps this bar
    ''' id during the refresh.
    ''' </summary>
    Private Sub StatusBarGroupBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatusBarGroupBtn.Click
        If Not Me.StatusBarList.SelectedItem Is Nothing AndAlso IsNumeric(Me.StatusBarList.SelectedValue) Then
            Me.curStatusBarID.Text = CStr(CType(Me.StatusBarList.SelectedValue, Int32))
            Me.curStatusBar.ClearSelection()
            Dim theItem As System.Web.UI.WebControls.ListItem = curStatusBar.Items.FindByValue(Me.curStatusBarID.Text)
            If Not theItem Is Nothing Then theItem.Selected = True
            Me.curStatusItemID.Text = "0"
            Me.EditStatusBarPane.Visible = False
            Me.EditStatusItemPane.Visible = False
            Me.theMessage.MessageType = beldaVan.TypMessages.Warning
            Me.theMessage.TextMessage = "View StatusBar items."
            Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
            Me.theMessage2.TextMessage = "View StatusBar items."
            Call SetReturn(1)
        Else
            Me.theMessage.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage.TextMessage = "Please select a StatusBar to view items"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage2.TextMessage = "Please select a StatusBar to view items"
            Call SetReturn(0)
        End If

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Joins the codes of all ticked roles, each followed by ";". For example, ticking All Users
    ''' and R1 stores "ALL;R1;". This is the format StatusItemEditBtn_Click splits when the item is
    ''' edited again.
    ''' </summary>
    Private Sub updateStatusItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateStatusItem.Click
        Dim li As System.Web.UI.WebControls.ListItem
        Dim val As String = ""
        For Each li In Me.mViewRoles.Items
            If li.Selected = True Then val &= li.Value & ";"
        Next

        ' Non-numeric sort, release and icon sizes are replaced with 999, 0, 0 and 0 before the
        ' CInt and CType conversions below.
        If Not IsNumeric(Me.siSort.Text) Then Me.siSort.Text = CStr(999)
        If Not IsNumeric(Me.siRelease.Text) Then Me.siRelease.Text = CStr(0)

        If Not IsNumeric(Me.siIconWidth.Text) Then Me.siIconWidth.Text = CStr(0)
        If Not IsNumeric(Me.siIconHeight.Text) Then Me.siIconHeight.Text = CStr(0)


        ' Any id other than empty or "0" updates that item. Otherwise AddStatusItem runs, and its
        ' returned id becomes curStatusItemID, so a second save updates the new item instead of
        ' adding another. The owning bar is always curStatusBar's selected value.
        If Me.curStatusItemID.Text <> "" And Me.curStatusItemID.Text <> "0" Then

            objHub.StatusBar.UpdateStatusItem(CInt(Me.curStatusItemID.Text), _
                                            Me.siTitle.Text, _
                                            Me.siTooltip.Text, _
                                            CInt(Me.siSort.Text), _
                                            Me.siAppendVars.Text, _
                                            Me.siSelectType.SectionType, _
                                            Me.siSelectType.SectionID, _
                                            CType(Me.siSelected.SelectedValue, Int32), _
                                            Me.siPageType.Internal, _
                                            Me.siPageType.TabID, _
                                            Me.siPageType.ElementsID, _
                                            Me.siPageType.PortalID, _
                                            CType(Me.siEnableCounts.SelectedValue, Int32), _
                                            Me.siCountType.Text, _
                                            val, _
                                            Me.siBackgroundColor.Text, _
                                            Me.siBackgroundImage.Text, _
                                            Me.siCssClass.Text, _
                                            Me.siTextCSS.Text, _
                                            CType(Me.siIconHeight.Text, Int32), _
                                            Me.siIconImage.Text, _
                                            CType(Me.siIconWidth.Text, Int32), _
                                            Me.siIsDivider.Checked, _
                                            CInt(Me.siRequireLogin.SelectedValue), _
                                            CInt(Me.siRelease.Text), _
                                            Me.siXwidth.Text, _
                                            Me.siXheight.Text, _
                                            Me.siCanMerge.Checked, _
                                            CInt(Me.siCellAlign.SelectedValue), _
                                            CInt(Me.curStatusBar.SelectedValue), _
                                            Me.siPageType.URL, _
                                            Me.siCssOnClass.Text, _
                                            CType(Me.siCellvAlign.SelectedValue, Int32), _
                                            Me.siShowTitle.Checked)
        Else
            Me.curStatusItemID.Text = CStr(objHub.StatusBar.AddStatusItem(Me.siTitle.Text, _
                                    Me.siTooltip.Text, _
                                    CInt(Me.siSort.Text), _
                                    Me.siAppendVars.Text, _
                                    Me.siSelectType.SectionType, _
                                    Me.siSelectType.SectionID, _
                                    CType(Me.siSelected.SelectedValue, Int32), _
                                    Me.siPageType.Internal, _
                                    Me.siPageType.TabID, _
                                    Me.siPageType.ElementsID, _
                                    Me.siPageType.PortalID, _
                                    CType(Me.siEnableCounts.SelectedValue, Int32), _
                                    Me.siCountType.Text, _
                                    val, _
                                    Me.siBackgroundColor.Text, _
                                    Me.siBackgroundImage.Text, _
                                    Me.siCssClass.Text, _
                                    Me.siTextCSS.Text, _
                                    CType(Me.siIconHeight.Text, Int32), _
                                    Me.siIconImage.Text, _
                                    CType(Me.siIconWidth.Text, Int32), _
                                    Me.siIsDivider.Checked, _
                                    CInt(Me.siRequireLogin.SelectedValue), _
                                    CInt(Me.siRelease.Text), _
                                    Me.siXwidth.Text, _
                                    Me.siXheight.Text, _
                                    Me.siCanMerge.Checked, _
                                    CInt(Me.siCellAlign.SelectedValue), _
                                    CInt(Me.curStatusBar.SelectedValue), _
                                    Me.siPageType.URL, _
                                    Me.siCssOnClass.Text, _
                                    CType(Me.siCellvAlign.SelectedValue, Int32), _
                                    Me.siShowTitle.Checked))

        End If

        ' The pane is closed after saving, and the item-mode refresh reselects curStatusItemID.
        Me.EditStatusItemPane.Visible = False

        Me.theMessage.MessageType = beldaVan.TypMessages.Success
        Me.theMessage.TextMessage = "The item was updated"
        Me.theMessage2.MessageType = beldaVan.TypMessages.Success
        Me.theMessage2.TextMessage = "The item was updated"

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True

        Call SetReturn(StatusItem)
    End Sub

    Private Sub updateStatusBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateStatusBar.Click

        ' Non-numeric border, spacing, padding and release are set to 0 before they are converted
        ' for the data call.
        If Not IsNumeric(Me.sbBorder.Text) Then Me.sbBorder.Text = CStr(0)
        If Not IsNumeric(Me.sbCellSpacing.Text) Then Me.sbCellSpacing.Text = CStr(0)
        If Not IsNumeric(Me.sbCellPadding.Text) Then Me.sbCellPadding.Text = CStr(0)
        If Not IsNumeric(Me.sbRelease.Text) Then Me.sbRelease.Text = CStr(0)

        ' An empty or "0" bar id adds a new bar and stores the returned id. Any other id updates
        ' that bar. Both calls record the current user's id and the current time.
        If Me.curStatusBarID.Text <> "" And Me.curStatusBarID.Text <> "0" Then
            objHub.StatusBar.UpdateStatusBar(CInt(Me.curStatusBarID.Text), _
                                        portalModule.CurrentUser.UserID, _
                                        Now, _
                                        Me.sbTitle.Text, _
                                        CInt(Me.sbPortalID.Text), _
                                        CInt(Me.sbRelease.Text), _
                                        Me.sbAppendVars.Text, _
                                        Me.sbBackgroundImage.Text, _
                                        Me.sbCSSClass.Text, _
                                        Me.sbBackgroundColor.Text, _
                                        Me.sbWidth.Text, _
                                        Me.sbHeight.Text, _
                                        CInt(Me.sbCellPadding.Text), _
                                        CInt(Me.sbCellSpacing.Text), _
                                        CInt(Me.sbBorder.Text))
        Else
            Me.curStatusBarID.Text = CStr(objHub.StatusBar.AddStatusBar(portalModule.CurrentUser.UserID, _
                                        Now, _
                                        Me.sbTitle.Text, _
                                        CInt(Me.sbPortalID.Text), _
                                        CInt(Me.sbRelease.Text), _
                                        Me.sbAppendVars.Text, _
                                        Me.sbBackgroundImage.Text, _
                                        Me.sbCSSClass.Text, _
                                        Me.sbBackgroundColor.Text, _
                                        Me.sbWidth.Text, _
                                        Me.sbHeight.Text, _
                                        CInt(Me.sbCellPadding.Text), _
                                        CInt(Me.sbCellSpacing.Text), _
                                        CInt(Me.sbBorder.Text)))

        End If

        Me.EditStatusBarPane.Visible = False

        Me.theMessage.MessageType = beldaVan.TypMessages.Success
        Me.theMessage.TextMessage = "The StatusBar was updated"
        Me.theMessage2.MessageType = beldaVan.TypMessages.Success
        Me.theMessage2.TextMessage = "The StatusBar was updated"

        Me.SystemMSG1.Visible = True
        Me.SystemMSG2.Visible = True

        Call SetReturn(0)
    End Sub

    ''' <summary>
    ''' The button's CommandName "down" adds 3 to the selected item's Order, and any other name
    ''' subtracts 3. For example, Order 2 becomes 5 or -1. The collection is then passed to
    ''' OrderItems, and every item's Id and Order is written back with UpdateItemOrder.
    ''' </summary>
    Private Sub UpDownBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatusItemDownBtn.Click, StatusItemUpBtn.Click
        Dim strCommand As String = CType(sender, System.Web.UI.WebControls.ImageButton).CommandName
        Dim sortAdd As Integer
        If Not Me.StatusItemList.SelectedItem Is Nothing Then
            Dim nextInt As Integer = -1
            If strCommand = "down" Then
                sortAdd = 3
                If (Me.StatusItemList.SelectedIndex < (Me.StatusItemList.Items.Count - 1)) Then
                    nextInt = Me.StatusItemList.SelectedIndex + 1
                End If
            Else
                sortAdd = -3
                If Me.StatusItemList.SelectedIndex > 0 Then
                    nextInt = Me.StatusItemList.SelectedIndex - 1
                End If
            End If

            'load the collection

            Dim objItem As New Data.StatusItem
            ' Items are reloaded for curStatusBar's bar, and the list's SelectedIndex is used
            ' directly as an index into the results. StatusItemList must therefore hold the same
            ' items in the same order.
            Dim theItems As ArrayList = objItem.GetStatusItems(Me.Context.Items("connectionString"), CType(Me.curStatusBar.SelectedValue, Int32), -1)
            If theItems.Count = 0 Then
                Me.theMessage.MessageType = beldaVan.TypMessages.Failure
                Me.theMessage.TextMessage = "Unable to locate items in the statusbar."
                Me.theMessage2.MessageType = beldaVan.TypMessages.Failure
                Me.theMessage2.TextMessage = "Unable to locate items in the statusbar."
            Else

                'insure the order of the currently selected property to be higher/lower
                Dim currentItem As Data.StatusItem = theItems(Me.StatusItemList.SelectedIndex)
                currentItem.Order += sortAdd
                'order the collection
                objItem.OrderItems(theItems)
                Dim theProperty As Data.StatusItem
                'update the collection
                For Each theProperty In theItems
                    ' One update is issued per item in the bar, not only for the moved item.
                    objHub.StatusBar.UpdateItemOrder(theProperty.Id, theProperty.Order)
                Next

                Me.theMessage.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage.TextMessage = "Item has been moved."
                Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage2.TextMessage = "Item has been moved."
            End If


        Else
            Me.theMessage.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage.TextMessage = "Please select an item to move"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage2.TextMessage = "Please select an item to move"
        End If

        Call SetReturn(StatusItem)
    End Sub

    ''' <summary>
    ''' Calls FlipStatusBarRelease on the bar selected in the list box. The refreshed list and grid
    ''' then show its stored Release value.
    ''' </summary>
    Private Sub StatusBarReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatusBarReleaseBtn.Click
        If Not Me.StatusBarList.SelectedItem Is Nothing AndAlso IsNumeric(Me.StatusBarList.SelectedValue) Then
            Me.objHub.StatusBar.FlipStatusBarRelease(CType(Me.StatusBarList.SelectedValue, Int32))
            Me.theMessage.MessageType = beldaVan.TypMessages.Success
            Me.theMessage.TextMessage = "The StatusBar was updated"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Success
            Me.theMessage2.TextMessage = "The StatusBar was updated"

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
        Else
            Me.theMessage.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage.TextMessage = "Please select a StatusBar to enable/disable"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Failure
            Me.theMessage2.TextMessage = "Please select a StatusBar to enable/disable"
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
        End If
        Call SetReturn(0)
    End Sub

    ''' <summary>
    ''' Switching portals clears the item id and closes both edit panes. The grid goes back to page
    ''' 0, because the new portal may have fewer bars.
    ''' </summary>
    Private Sub StatusPortals_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusPortals.SelectedIndexChanged
        Me.curStatusItemID.Text = "0"
        Me.EditStatusBarPane.Visible = False
        Me.EditStatusItemPane.Visible = False

        Me.theMessage.MessageType = beldaVan.TypMessages.Warning
        Me.theMessage.TextMessage = "Switched Portals"
        Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
        Me.theMessage2.TextMessage = "Switched Portals"
        EnumGrid.CurrentPageIndex = 0
        Call SetReturn(0)
    End Sub

    ''' <summary>
    ''' Choosing another bar in the dropdown clears the item id and closes both panes. The refresh
    ''' then fills the item list from the newly selected bar, which GetProperty keeps because the
    ''' dropdown now has a selection.
    ''' </summary>
    Private Sub curStatusBar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles curStatusBar.SelectedIndexChanged
        Me.curStatusItemID.Text = "0"
        Me.EditStatusBarPane.Visible = False
        Me.EditStatusItemPane.Visible = False
        Call SetReturn(0)
    End Sub

#End Region

End Class
End Namespace
