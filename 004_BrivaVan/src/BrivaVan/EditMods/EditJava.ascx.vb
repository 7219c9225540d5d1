' Provides an admin editor for Java applet records and their parameters. LoadData rebuilds the
' portal and type dropdowns, binds a filtered, sorted and paged grid of applets, and sets the
' record count and pager controls. SetJavaPreview renders one applet, with its released
' parameters, and fills the parameter list. LoadJava fills the applet edit pane, and the button
' handlers add, update, delete or flip records through objHub.Java. Between postbacks the
' selection lives in label text: tJavaID, curJavaTextID, curParameterID and curSort. Most handlers
' end by calling SetJavaPreview and/or LoadData so the screen matches the database.
Imports BrivaVan.Data
Imports PriteLix.Support
Imports PriteLix.WebControls
Imports beldaVan.Support
Imports beldaVan.Data
Imports Cambro.Web.DbCombo
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace BrivaVan.EditMods
''' <summary>
''' Inherits the portal module base so it can use ReadObject/SetObject caching, SectionTypes,
''' CurrentUser and PortalID, all reached through the portalModule field.
''' </summary>
Public Class EditJava
    Inherits beldaVan.PortalModuleControl


    ''' <summary>
    ''' Set only on the first request, from the ItemId query parameter. On postbacks it is
    ''' reinitialised to -1, so LoadData never previews from it then.
    ''' </summary>
    Dim ItemID As Integer = -1
    ''' <summary>
    ''' Holds the row count of the filtered view from the last LoadData.
    ''' </summary>
    Dim ResultCount As Integer

    Dim objUtils As PriteLix.Support.DBConvertNulls
    ''' <summary>
    ''' Autocomplete search box for applets. Page_Load fills its server state on every request so
    ''' that the shared DbComboMethod can run the search without the page instance.
    ''' </summary>
    Protected WithEvents tJavas As beldaVan.Control.DbCombo
    ''' <summary>
    ''' Per-request helpers fetched or created in Page_Init. They must be set before Page_Load,
    ''' LoadData and every handler use them.
    ''' </summary>
    Dim objControlUtils As beldaVan.Support.DropDowns
    Dim objPageUtils As beldaVan.Support.Utilities
    Dim objHub As BrivaVan.Data.Hub

    Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
    Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Holds the grid's sort expression across postbacks. Sort_Grid writes it and LoadData applies
    ''' it to the DataView; empty text leaves the rows unsorted.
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
    Protected WithEvents theMessage As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
    Protected WithEvents jPortalID As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Id of the applet currently loaded for editing, or "0" in add mode. updateJava_Click adds
    ''' when it is "0" or empty and updates otherwise. Parameter saves attach to this applet.
    ''' </summary>
    Protected WithEvents curJavaTextID As System.Web.UI.WebControls.Label
    Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
    Protected WithEvents itemFilter As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Id shown in the preview. The release, edit and delete buttons act only when it is numeric
    ''' and not "0".
    ''' </summary>
    Protected WithEvents tJavaID As System.Web.UI.WebControls.Label
    Protected WithEvents tJavaType As System.Web.UI.WebControls.Label
    Protected WithEvents tJavaTitle As System.Web.UI.WebControls.Label
    Protected WithEvents tJavaRelease As System.Web.UI.WebControls.Label
    Protected WithEvents JavaViewBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents JavaEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents JavaAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents JavaReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents JavaDeleteBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents SelectBtn As System.Web.UI.WebControls.LinkButton
    Protected WithEvents ExitBtn As System.Web.UI.WebControls.LinkButton
    Protected WithEvents jTitle As System.Web.UI.WebControls.TextBox
    Protected WithEvents jJavaType As beldaVan.Support.GlobalControl
    Protected WithEvents jCode As System.Web.UI.WebControls.TextBox
    Protected WithEvents jName As System.Web.UI.WebControls.TextBox
    Protected WithEvents jCodebase As System.Web.UI.WebControls.TextBox
    Protected WithEvents jArchive As System.Web.UI.WebControls.TextBox
    Protected WithEvents jWidth As System.Web.UI.WebControls.TextBox
    Protected WithEvents jHeight As System.Web.UI.WebControls.TextBox
    Protected WithEvents jAlign As System.Web.UI.WebControls.DropDownList
    Protected WithEvents jAltText As System.Web.UI.WebControls.TextBox
    Protected WithEvents jHSpace As System.Web.UI.WebControls.TextBox
    Protected WithEvents jVSpace As System.Web.UI.WebControls.TextBox
    Protected WithEvents jMayScript As System.Web.UI.WebControls.CheckBox
    Protected WithEvents jRelease As System.Web.UI.WebControls.DropDownList
    Protected WithEvents jSuggestedFlag As System.Web.UI.WebControls.TextBox
    Protected WithEvents updateJava As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cancelJava As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditJavaPane As System.Web.UI.WebControls.Panel
    ''' <summary>
    ''' Id of the parameter being edited. "0" or empty makes updateParameter_Click add a new
    ''' parameter instead of updating one.
    ''' </summary>
    Protected WithEvents curParameterID As System.Web.UI.WebControls.Label
    Protected WithEvents curParameterName As System.Web.UI.WebControls.TextBox
    Protected WithEvents ParameterList As System.Web.UI.WebControls.ListBox
    Protected WithEvents ParameterReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ParameterEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ParameterAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ParameterDeleteBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents pName As System.Web.UI.WebControls.TextBox
    Protected WithEvents pValue As System.Web.UI.WebControls.TextBox
    Protected WithEvents pRelease As System.Web.UI.WebControls.CheckBox
    Protected WithEvents updateParameter As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cancelParameter As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditParameterPane As System.Web.UI.WebControls.Panel
    Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
    Protected WithEvents previewName As System.Web.UI.WebControls.Label
    Protected WithEvents blankMessage As System.Web.UI.WebControls.Label
    Protected WithEvents JavaControl As PriteLix.WebControls.Java
    Protected WithEvents lblNoPreview As System.Web.UI.WebControls.Label
    Protected WithEvents rowFilter As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents rowID As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents rowType As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents rowTitle As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents rowRelease As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents tblParameter As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents tblTable As System.Web.UI.HtmlControls.HtmlTable


    ''' <summary>
    ''' Points to this control typed as the base class, so the caching and portal members below are
    ''' reached the same way in every method.
    ''' </summary>
    Dim portalModule As beldaVan.PortalModuleControl = Me

    ''' <summary>
    ''' Runs before Page_Load. For each helper, ReadObject looks it up by key; on a miss, a new
    ''' instance built from the request's connection string is stored with SetObject, so later
    ''' lookups under the same key can reuse it.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init

        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
            objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Request), 0)
        End If

        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
            objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
        End If

        If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
            objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")), 0)
        End If
    End Sub

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        JavaDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        ' The client-side confirm returns false when the user declines, which stops the postback
        ' before any delete handler runs.
        ParameterDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        'configure help link
        If objPageUtils.ReturnHelpEditLink(helpImage) Then
            ' The help script is registered only when the help link is shown, and only once under
            ' its key, so it is not emitted twice.
            If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
            End If
        End If

        ' The first request starts with an empty preview. SetJavaPreview(0) skips the parameter
        ' query and shows "None Selected" and "No parameters".
        If Not Page.IsPostBack Then
            SetJavaPreview(0)

            ' Integer.Parse throws on a non-numeric ItemId. Without the parameter, the Select and
            ' Exit buttons are hidden.
            If Not Request.Params("ItemId") Is Nothing Then
                ItemID = Integer.Parse(Request.Params("ItemId"))
            Else
                SelectBtn.Visible = False
                ExitBtn.Visible = False
            End If

            ' With ItemID still -1, LoadData binds the grid but skips the preview.
            LoadData(ItemID)

        End If

        'EditJava
        tJavas.ServerDir = Context.Items("System.Address")
        ' Rebuilt on every request, after postback data has loaded, so the search always uses the
        ' current portal and type filter. Clearing first drops keys left from earlier requests.
        tJavas.ClearAllServerState()
        tJavas.AddServerState("EnumValue", portalModule.SectionTypes.Section("Java").Value)
        tJavas.AddServerState("GlobalType", portalModule.SectionTypes.Section("Java").GlobalType)
        tJavas.AddServerState("Connection", Context.Items("connectionString"))
        ' Falls back to the request's Common.PortalID when the portal list has no selection.
        If PortalList.SelectedItem Is Nothing Then
            tJavas.AddServerState("PortalID", Context.Items("Common.PortalID"))
        Else
            tJavas.AddServerState("PortalID", PortalList.SelectedValue)
        End If
        ' A non-numeric type filter is sent as -1 rather than as the raw value.
        If Not itemFilter.SelectedValue Is Nothing AndAlso IsNumeric(itemFilter.SelectedValue) Then
            tJavas.AddServerState("ItemFilter", itemFilter.SelectedValue)
        Else
            tJavas.AddServerState("ItemFilter", -1)
        End If
        tJavas.SaveServerState()
        ' Names the shared method below by type and method, which DbCombo uses to call it for
        ' search results.
        tJavas.ServerMethod = "DbComboMethod"
        tJavas.ServerType = "BrivaVan.EditMods.EditJava.DbComboMethod"

    End Sub

#Region "Dbcombo"
    ''' <summary>
    ''' Has no access to page state; every input comes from the server state saved in Page_Load.
    ''' args.Top and args.Query come from the combo and are passed on unchanged with the saved type,
    ''' portal and filter.
    ''' </summary>
    <Cambro.Web.DbCombo.ResultsMethod(True)> _
    Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object
        Dim myJavaDB As New BrivaVan.Data.JavaDB(args.ServerState("Connection"))
        Return myJavaDB.GetAllApplet( _
            args.ServerState("GlobalType"), _
            args.Top, _
            args.Query, _
            args.ServerState("PortalID"), _
            args.ServerState("ItemFilter"), False, True)
    End Function
#End Region

    ''' <summary>
    ''' Rebuilds the whole list view: dropdowns, optional preview, grid data, record count and
    ''' pager. Callers set EnumGrid.CurrentPageIndex or curSort first, and this method rebinds with
    ''' them.
    ''' </summary>
    Private Sub LoadData(Optional ByVal TheID As Integer = -1)
        'Page Variables
        Dim DV As DataView
        Dim TotalPages As Integer
        Dim ItemCount As Integer
        Dim PagerText As String

        'Setup dropdowns
        objControlUtils.PortalDropdown(PortalList, beldaVan.PortalModuleControl.ReturnInt(PortalList.SelectedValue, portalModule.PortalID), "No Portals", False, Context.Items("Common.PortalID"))
        ' The first build selects -1 in the type filter; later builds pass the current selection
        ' back so the choice survives the rebuild.
        If itemFilter.SelectedItem Is Nothing Then
            objHub.GlobalType.GlobalTypeDropdown(portalModule.SectionTypes.Section("Java").GlobalType, -1, itemFilter, PortalList.SelectedValue, "All Types")
        Else
            objHub.GlobalType.GlobalTypeDropdown(portalModule.SectionTypes.Section("Java").GlobalType, itemFilter.SelectedValue, itemFilter, PortalList.SelectedValue, "All Types")
        End If

        'ready preview
        If (Not (TheID = -1)) And (Not (ItemID = -1)) Then
            SetJavaPreview(ItemID)
            LoadJava(ItemID)
        End If

        'databind grid
        Dim ds As DataSet = objHub.Java.GetAppletDS(CInt(PortalList.SelectedValue))
        DV = New DataView(ds.Tables(0))

        If htmlFilter.SelectedItem Is Nothing Then
            objHub.GlobalType.GlobalTypeDropdown(portalModule.SectionTypes.Section("Java").GlobalType, -1, htmlFilter, PortalList.SelectedValue, "All Types")
        Else
            objHub.GlobalType.GlobalTypeDropdown(portalModule.SectionTypes.Section("Java").GlobalType, CInt(htmlFilter.SelectedValue), htmlFilter, PortalList.SelectedValue, "All Types")
        End If
        ' -1 means all types. Any other value builds a filter such as "JavaTypeID=7" for a
        ' selected value of 7.
        If CInt(htmlFilter.SelectedValue) = -1 Then
            DV.RowFilter = ""
        Else
            DV.RowFilter = "JavaTypeID=" & htmlFilter.SelectedValue
        End If
        DV.Sort = curSort.Text
        EnumGrid.DataSource = DV

        'Setup Pager
        'Get the total number of records from the  database
        ItemCount = DV.Count

        'mode the Page Controls
        lblPageCount.Visible = True
        RecordCount.Visible = True
        ResultCount = ItemCount
        ' Picks singular or plural wording, for example "1 applet found" or "3 applets found".
        ' With no rows, the grid and counters are hidden and the no-records labels shown.
        If ResultCount > 0 Then
            If ResultCount = 1 Then
                recordCount.Text = ItemCount & " applet found"
            Else
                recordCount.Text = ItemCount & " applets found"
            End If
            lblNoRecords_1.Visible = False
            lblNoRecords_2.Visible = False
            EnumGrid.Visible = True
        Else
            lblPageCount.Visible = False
            RecordCount.Visible = False
            lblNoRecords_1.Visible = True
            lblNoRecords_2.Visible = True
            EnumGrid.Visible = False
        End If

        ' calculate the number of pages
        DropDowns.PerPageDropdown(ps, beldaVan.PortalModuleControl.ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")
        ' The first request always starts on page 0 with 10 rows. On postbacks the page size is
        ' the selected ps value times 10, so a selection of 2 gives 20 rows. A non-numeric value
        ' falls back to 10.
        If (Not Page.IsPostBack) Then
            EnumGrid.PageSize = 10
            EnumGrid.CurrentPageIndex = 0
        Else
            If IsNumeric(ps.SelectedValue) Then
                EnumGrid.PageSize = beldaVan.PortalModuleControl.ReturnInt(ps.SelectedValue, 1) * 10
            Else
                EnumGrid.PageSize = 10
            End If
        End If

        'databind to grid
        EnumGrid.DataBind()

        ' enable/disable the database paging buttons we created
        If EnumGrid.CurrentPageIndex <> 0 Then
            Firstbutton.Visible = True
            Prevbutton.Visible = True
        Else
            Firstbutton.Visible = False
            Prevbutton.Visible = False
        End If
        If EnumGrid.CurrentPageIndex <> EnumGrid.PageCount - 1 Then
            Nextbutton.Visible = True
            Lastbutton.Visible = True
        Else
            Nextbutton.Visible = False
            Lastbutton.Visible = False
        End If

        ' setup pager text
        lblPageCount.Text = "Page " & (EnumGrid.CurrentPageIndex + 1).ToString() & " of " & EnumGrid.PageCount.ToString & " - "

        'enable/disable page options
        PageOptions.Visible = True
        ps.Visible = True
        updatebutton.Visible = True

    End Sub

    ''' <summary>
    ''' Reads CommandArgument late-bound from the clicked button. "next" and "prev" move one page
    ''' only within bounds, "last" jumps to PageCount - 1, and any other value returns to page 0.
    ''' LoadData then rebinds at the new index.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
        Select Case sender.CommandArgument
            Case "next" : If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then EnumGrid.CurrentPageIndex += 1
            Case "prev" : If EnumGrid.CurrentPageIndex > 0 Then EnumGrid.CurrentPageIndex -= 1
            Case "last" : EnumGrid.CurrentPageIndex = (EnumGrid.PageCount - 1)
            Case Else : EnumGrid.CurrentPageIndex = 0
        End Select

        LoadData()
    End Sub

    ''' <summary>
    ''' A new page size or type filter can leave the old page index past the new page count, so
    ''' paging restarts at 0.
    ''' </summary>
    Private Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click, filterbutton.Click
        EnumGrid.CurrentPageIndex = 0
        LoadData()
    End Sub
    
    ''' <summary>
    ''' Keeps the current page index; only the sort expression changes before the rebind.
    ''' </summary>
    Private Sub Sort_Grid(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        curSort.Text = e.SortExpression
        LoadData()
    End Sub

    ''' <summary>
    ''' Header, footer and pager rows lack these template controls, so only data rows and
    ''' alternating rows are filled.
    ''' </summary>
    Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs) Handles EnumGrid.ItemDataBound

        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then

            Dim eStatus As Label = CType(e.Item.FindControl("eStatus"), Label)
            Dim eType As Label = CType(e.Item.FindControl("eType"), Label)
            Dim eTitle As LinkButton = CType(e.Item.FindControl("eTitle"), LinkButton)
            Dim eSuggest As Label = CType(e.Item.FindControl("eSuggest"), Label)
            Dim eDate As Label = CType(e.Item.FindControl("eDate"), Label)
            Dim eDelete As LinkButton = CType(e.Item.FindControl("eDelete"), LinkButton)

            ' Release codes map as 1 to internal only and 0 to not released; every other value
            ' counts as external. SetJavaPreview uses the same mapping.
            Select Case System.Web.UI.DataBinder.Eval(e.Item.DataItem, "Release")
                Case 1 : eStatus.Text = "Internal Only"
                Case 0 : eStatus.Text = "Not Released"
                Case Else : eStatus.Text = "External"
            End Select

            ' On mouseout the row gets back its own style class; alternating rows use the
            ' alternating style so the striping returns.
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            If e.Item.ItemType = ListItemType.Item Then
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass & "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass & "'")
            End If

            ' Looks up the type name in htmlFilter's items, which LoadData fills before DataBind.
            ' A JavaTypeID with no matching item shows as "unknown".
            Dim myListItem As ListItem = htmlFilter.Items.FindByValue(System.Web.UI.DataBinder.Eval(e.Item.DataItem, "JavaTypeID"))
            If myListItem Is Nothing Then
                eType.Text = "unknown"
            Else
                eType.Text = myListItem.Text
            End If
            ' A null or empty title is shown as "blank title" so the row still has clickable text.
            If DBConvertNulls.CDBNull(System.Web.UI.DataBinder.Eval(e.Item.DataItem, "Title"), DBConvertNulls.DBDataTypes.DbEmptyString) = "" Then
                eTitle.Text = "blank title"
            Else
                eTitle.Text = CType(System.Web.UI.DataBinder.Eval(e.Item.DataItem, "Title"), String)
            End If

            ' create and assign arguments to the link buttons
            eTitle.CommandArgument = System.Web.UI.DataBinder.Eval(e.Item.DataItem, "IDApplet")
            eSuggest.Text = CType(System.Web.UI.DataBinder.Eval(e.Item.DataItem, "SuggestedFlag"), String)
            eDate.Text = CType(System.Web.UI.DataBinder.Eval(e.Item.DataItem, "LastUpdated"), String)
            eDelete.Text = "Delete"
            eDelete.CommandArgument = System.Web.UI.DataBinder.Eval(e.Item.DataItem, "IDApplet")
            eDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        End If

    End Sub

#Region "Delete Record"
    ''' <summary>
    ''' Deletes the applet whose id the grid link carried. A non-numeric argument only shows a
    ''' warning, with no database call.
    ''' </summary>
    Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim strID As String = sender.CommandArgument

        If IsNumeric(strID) Then
            objHub.Java.DeleteApplet(strID)

            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "The applet was deleted."

            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "The applet was deleted."

            ' Clears the preview whichever applet it was showing, so it cannot keep showing the
            ' deleted one.
            SetJavaPreview(0)

            ' Rebinds so the deleted row leaves the grid. The current page may no longer exist,
            ' so paging restarts at 0.
            EnumGrid.CurrentPageIndex = 0
            LoadData()
        Else
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "Unknown item to delete."

            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "Unknown item to delete."

        End If

        ' Both message panels are shown in every branch so the outcome appears at top and bottom.
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub
#End Region

#Region "Load Item from title"
    ''' <summary>
    ''' Loads the clicked applet into the edit pane first. The preview is refreshed only when
    ''' LoadJava returns True; a missing row or an exception inside LoadJava shows the error message
    ''' instead.
    ''' </summary>
    Sub Title_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim strID As String = sender.CommandArgument

        If IsNumeric(strID) Then
            If LoadJava(strID) Then
                SetJavaPreview(strID)
                theMessage.MessageType = beldaVan.TypMessages.Success
                theMessage.TextMessage = "Edit-mode enabled for the java."

                theMessage2.MessageType = beldaVan.TypMessages.Success
                theMessage2.TextMessage = "Edit-mode enabled for the java."
            Else
                theMessage.MessageType = beldaVan.TypMessages.Error
                theMessage.TextMessage = "Java failed to load."

                theMessage2.MessageType = beldaVan.TypMessages.Error
                theMessage2.TextMessage = "Java failed to load."
            End If
        Else
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "Unknown item to load."

            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "Unknown item to load."
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub

#End Region

    'Java Preview
    Private Sub SetJavaPreview(ByVal IDApplet As Integer)
        ' Fills the preview from two readers: a short row for the labels and the full row for the
        ' rendered applet. It then rebuilds the parameter list. With an id of 0 or less the
        ' parameter query is skipped. The readers are closed within the method.
        Dim srSingle As SqlDataReader
        Dim srParams As SqlDataReader
        srSingle = objHub.Java.GetSingleAppletShort(IDApplet, portalModule.SectionTypes.Section("Java").GlobalType)
        ' Set before the row is read, so the release, edit and delete buttons see the requested id
        ' even when no row comes back.
        tJavaID.Text = IDApplet
        If Not srSingle Is Nothing Then
            ' Title, type and release labels come from the short row. The same title seeds
            ' curParameterName so the parameter section names the applet.
            If srSingle.Read Then
                'previewID
                curJavaTextID.Text = IDApplet
                'previewTitle
                tJavaTitle.Text = DBConvertNulls.CDBNull(srSingle("Title"), DBConvertNulls.DBDataTypes.DbEmptyString)
                'txtParameterName
                curParameterName.Text = DBConvertNulls.CDBNull(srSingle("Title"), DBConvertNulls.DBDataTypes.DbEmptyString)
                'lblType
                tJavaType.Text = srSingle("TypeTitle")

                Select Case srSingle("Release")
                    Case 0 : tJavaRelease.Text = "Not Released"
                    Case 1 : tJavaRelease.Text = "Internal Only"
                    Case Else : tJavaRelease.Text = "External"
                End Select

                'java object
                Dim myReader As SqlDataReader = objHub.Java.GetSingleApplet(IDApplet)
                ' The applet's rendering attributes come from this second, full query. Without a
                ' row the control is hidden and the blank message shown.
                If myReader.Read Then
                    JavaControl.Visible = True
                    blankMessage.Visible = False

                    'How to Populate Java Text control.
                    JavaControl.Align = myReader("Align")
                    JavaControl.Alt = myReader("AltText")
                    JavaControl.Archive = myReader("Archive")
                    JavaControl.Code = myReader("Code")
                    JavaControl.Codebase = myReader("Codebase")
                    JavaControl.HSpace = myReader("HSpace")
                    JavaControl.MayScript = myReader("MayScript")
                    JavaControl.Name = myReader("aName")
                    JavaControl.VSpace = myReader("VSpace")
                    JavaControl.Width = myReader("aWidth")
                    JavaControl.Height = myReader("aHeight")

                    Dim rsParams As SqlDataReader = objHub.Java.GetAppParamSR(IDApplet)
                    ' Only parameters with Release set are attached to the rendered applet. The
                    ' list below shows every parameter with its ON/OFF state.
                    If Not rsParams Is Nothing AndAlso rsParams.HasRows Then
                        While rsParams.Read
                            If CBool(rsParams("Release")) Then JavaControl.AddParameter(rsParams("pName"), rsParams("pValue"))
                        End While

                    End If
                    rsParams.Close()
                Else
                    JavaControl.Visible = False
                    blankMessage.Visible = True
                End If
                If Not myReader Is Nothing Then
                    myReader.Close()
                End If
                myReader = Nothing

            Else
                ' When no row is read, curJavaTextID becomes "0", so a later save takes the add
                ' path. The title falls back to the search box text.
                curJavaTextID.Text = "0"
                tJavaTitle.Text = tJavas.Text
                tJavaType.Text = "Unknown"

                tJavaRelease.Text = "Unknown"

                JavaControl.Visible = False
                blankMessage.Visible = True

            End If
        End If
        srSingle.Close()
        srSingle = Nothing

        ' Cleared on each call so entries do not pile up across postbacks.
        ParameterList.Items.Clear()

        If IDApplet > 0 Then
            srParams = objHub.Java.GetAppParamSR(IDApplet)
            If Not srParams Is Nothing AndAlso srParams.HasRows Then
                While srParams.Read
                    ' Release of 1 or more is labelled ON. Each item's value is IDAppParam, which
                    ' the parameter buttons read back. The "No parameters" placeholder has a
                    ' non-numeric value, so their IsNumeric check rejects it.
                    If srParams("Release") >= 1 Then
                        ParameterList.Items.Add(New ListItem("( ON ) " & srParams("pName"), srParams("IDAppParam")))
                    Else
                        ParameterList.Items.Add(New ListItem("(OFF) " & srParams("pName"), srParams("IDAppParam")))
                    End If
                End While
            Else
                ParameterList.Items.Add("No parameters")
            End If
        Else
            curParameterName.Text = "None Selected"
            ParameterList.Items.Add("No parameters")
        End If
        If Not srParams Is Nothing Then
            srParams.Close()
        End If
        srParams = Nothing

    End Sub

#Region "Hide Edit pane - cancel"
    ''' <summary>
    ''' Only hides the pane and rebinds; no data is written.
    ''' </summary>
    Private Sub cancelJava_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cancelJava.Click

        EditJavaPane.Visible = False

        theMessage.MessageType = beldaVan.TypMessages.Success
        theMessage.TextMessage = "The operation was canceled"

        theMessage2.MessageType = beldaVan.TypMessages.Success
        theMessage2.TextMessage = "The operation was canceled"

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData()
    End Sub

    Private Sub cancelParameter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cancelParameter.Click
        EditParameterPane.Visible = False

        theMessage.MessageType = beldaVan.TypMessages.Success
        theMessage.TextMessage = "The operation was canceled"

        theMessage2.MessageType = beldaVan.TypMessages.Success
        theMessage2.TextMessage = "The operation was canceled"

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData()
    End Sub
#End Region

#Region "Flip release"
    ''' <summary>
    ''' Acts on the previewed id in tJavaID, not on the edit pane's id. The preview is refreshed
    ''' before LoadData so both the preview and the grid show the flipped release.
    ''' </summary>
    Private Sub JavaReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles JavaReleaseBtn.Click
        If IsNumeric(tJavaID.Text) And (Not (tJavaID.Text = "0")) Then
            objHub.Java.FlipAppletRelease(tJavaID.Text)

            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "The Applet was updated."

            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "The Applet was updated."

            SetJavaPreview(tJavaID.Text)
        Else
            theMessage.MessageType = beldaVan.TypMessages.Error
            theMessage.TextMessage = "Please select an Applet to update."

            theMessage2.MessageType = beldaVan.TypMessages.Error
            theMessage2.TextMessage = "Please select an Applet to update."

        End If

        EditJavaPane.Visible = False
        LoadData()

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub

    ''' <summary>
    ''' The selected list value is the IDAppParam. After the flip, the preview is rebuilt from
    ''' curJavaTextID so the ON/OFF labels update.
    ''' </summary>
    Private Sub ParameterReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ParameterReleaseBtn.Click
        If Not IsNothing(ParameterList.SelectedItem) AndAlso IsNumeric(ParameterList.SelectedValue) Then
            objHub.Java.FlipAppParamRelease(ParameterList.SelectedValue)

            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "The Parameter was updated."

            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "The Parameter was updated."
        Else
            theMessage.MessageType = beldaVan.TypMessages.Error
            theMessage.TextMessage = "Please select a Parameter to update."

            theMessage2.MessageType = beldaVan.TypMessages.Error
            theMessage2.TextMessage = "Please select a Parameter to update."

        End If


        EditParameterPane.Visible = False
        SetJavaPreview(CInt(curJavaTextID.Text))
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub
#End Region

#Region "Java Editor save"
    ''' <summary>
    ''' Non-numeric suggested flag and spacing values are reset to "0" before the title check, so
    ''' the reset shows even when the save is refused.
    ''' </summary>
    Private Sub updateJava_Click(ByVal sender As Object, ByVal e As EventArgs) Handles updateJava.Click

        If Not IsNumeric(jSuggestedFlag.Text) Then jSuggestedFlag.Text = "0"
        If Not IsNumeric(jHSpace.Text) Then jHSpace.Text = "0"
        If Not IsNumeric(jVSpace.Text) Then jVSpace.Text = "0"

        If jTitle.Text.Length = 0 Then
            theMessage.MessageType = beldaVan.TypMessages.Error
            theMessage.TextMessage = "You must enter a title"

            theMessage2.MessageType = beldaVan.TypMessages.Error
            theMessage2.TextMessage = "You must enter a title"
        Else
            ' Add mode is marked by "0" or empty text. The id returned by AddApplet is kept in
            ' curJavaTextID, so a second save of the same form updates that applet instead of
            ' adding another.
            If curJavaTextID.Text = "0" Or curJavaTextID.Text = "" Then
                curJavaTextID.Text = objHub.Java.AddApplet(portalModule.CurrentUser.UserID, Now(), jTitle.Text, jCode.Text, jCodebase.Text, jArchive.Text, jAltText.Text, jAlign.SelectedValue, jHeight.Text, jWidth.Text, jHSpace.Text, jVSpace.Text, jMayScript.Checked, jName.Text, jPortalID.SelectedValue, jRelease.SelectedValue, jJavaType.IDGlobalType, jSuggestedFlag.Text)
                theMessage.TextMessage = "The Applet was added."
                theMessage2.TextMessage = "The Applet was added."
            Else
                '***update content***
                objHub.Java.UpdateApplet(curJavaTextID.Text, portalModule.CurrentUser.UserID, Now(), jTitle.Text, jCode.Text, jCodebase.Text, jArchive.Text, jAltText.Text, jAlign.SelectedValue, jHeight.Text, jWidth.Text, jHSpace.Text, jVSpace.Text, jMayScript.Checked, jName.Text, jPortalID.SelectedValue, jRelease.SelectedValue, jJavaType.IDGlobalType, jSuggestedFlag.Text)
                theMessage.TextMessage = "The Applet was updated."
                theMessage2.TextMessage = "The Applet was updated."
            End If


            EditJavaPane.Visible = False
            ' The preview is rebuilt from the saved id, and the Success message type is set after
            ' either branch.
            SetJavaPreview(curJavaTextID.Text)
            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage2.MessageType = beldaVan.TypMessages.Success
            LoadData()
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Saves a parameter under the applet in curJavaTextID. pRelease is sent as "1" or "0", and the
    ''' name is required.
    ''' </summary>
    Private Sub updateParameter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles updateParameter.Click

        If pName.Text.Length = 0 Then
            theMessage.MessageType = beldaVan.TypMessages.Error
            theMessage.TextMessage = "You must enter a title"

            theMessage2.MessageType = beldaVan.TypMessages.Error
            theMessage2.TextMessage = "You must enter a title"
        Else
            ' Same add-or-update rule as applets: "0" or empty adds, and the returned id is stored
            ' so later saves update it.
            If curParameterID.Text = "0" Or curParameterID.Text = "" Then
                'add parameter content
                curParameterID.Text = objHub.Java.AddAppParam(curJavaTextID.Text, pName.Text, pValue.Text, IIf(pRelease.Checked, "1", "0"))
                theMessage.TextMessage = "The parameter was added."
                theMessage2.TextMessage = "The parameter was added."
            Else
                '***update content***
                objHub.Java.UpdateAppParam(curParameterID.Text, curJavaTextID.Text, pName.Text, pValue.Text, IIf(pRelease.Checked, "1", "0"))
                theMessage.TextMessage = "The parameter was updated."
                theMessage2.TextMessage = "The parameter was updated."
            End If


            EditParameterPane.Visible = False
            SetJavaPreview(curJavaTextID.Text)
            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage2.MessageType = beldaVan.TypMessages.Success
            LoadData()
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End If

    End Sub
#End Region

#Region "Java Loader"
    ''' <summary>
    ''' Returns True only when a row is read and every field is assigned. With no row, or with an
    ''' exception such as a null column in a CType conversion, it stays False. Exceptions are
    ''' published instead of rethrown, and the reader is closed in Finally either way. Setting
    ''' EditJavaPane visible is its signal to callers that a row was found.
    ''' </summary>
    Private Function LoadJava(ByVal TheID As Integer) As Boolean
        Dim myReader As SqlDataReader
        Try
            myReader = objHub.Java.GetSingleApplet(TheID)
            If myReader.Read Then
                EditJavaPane.Visible = True

                ' Get all textual data
                curJavaTextID.Text = myReader("IDApplet")

                ' load dropdowns
                jTitle.Text = CType(myReader("Title"), String)
                ' The portal dropdown selects the applet's own PortalID. The type control is
                ' scoped to the portal chosen in PortalList.
                objControlUtils.PortalDropdown(jPortalID, myReader("PortalID"), "No Portals", True, beldaVan.PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1))
                jJavaType.SetType(CInt(myReader("JavaTypeID")), "Java", CInt(PortalList.SelectedValue), "", False, False)

                jCode.Text = CType(myReader("Code"), String)
                jName.Text = CType(myReader("aName"), String)
                jCodebase.Text = CType(myReader("Codebase"), String)
                jArchive.Text = CType(myReader("Archive"), String)
                jWidth.Text = CType(myReader("aWidth"), String)
                jHeight.Text = CType(myReader("aHeight"), String)
                beldaVan.Support.DropDowns.AppletAlignDropdown(jAlign, myReader("Align"), "Select alignment")
                jAltText.Text = myReader("AltText")
                jHSpace.Text = myReader("hSpace")
                jVSpace.Text = myReader("vSpace")
                jMayScript.Checked = myReader("MayScript")
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(jRelease, myReader("Release"), False, "Internal Only", "")
                jSuggestedFlag.Text = CType(myReader("SuggestedFlag"), String)
                LoadJava = True
            End If

        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        Finally
            If Not myReader Is Nothing Then
                myReader.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Hides the pane first so it is shown again only if LoadJava finds the row. Afterwards the
    ''' preview is rebuilt from curJavaTextID, which a successful LoadJava has set to the loaded id.
    ''' </summary>
    Private Sub JavaEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles JavaEditBtn.Click
        If IsNumeric(tJavaID.Text) And (Not (tJavaID.Text = "0")) Then

            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "Edit-mode enabled for the Applet."

            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "Edit-mode enabled for the Applet."

            EditJavaPane.Visible = False
            LoadJava(tJavaID.Text)
        Else
            theMessage.MessageType = beldaVan.TypMessages.Error
            theMessage.TextMessage = "Please select a Applet to edit."

            theMessage2.MessageType = beldaVan.TypMessages.Error
            theMessage2.TextMessage = "Please select a Applet to edit."

            LoadData(0)
        End If

        SetJavaPreview(CInt(curJavaTextID.Text))
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub

    ''' <summary>
    ''' Loads the selected parameter into its pane. The pane is hidden first and shown only if the
    ''' row is read. The preview is refreshed afterwards so the list stays filled.
    ''' </summary>
    Private Sub ParameterEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ParameterEditBtn.Click
        Dim myReader As SqlDataReader
        If Not IsNothing(ParameterList.SelectedItem) AndAlso IsNumeric(ParameterList.SelectedValue) Then

            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "Edit-mode enabled for the parameter."

            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "Edit-mode enabled for the parameter."

            EditParameterPane.Visible = False
            myReader = objHub.Java.GetSingleAppParam(ParameterList.SelectedValue)
            If myReader.Read Then
                EditParameterPane.Visible = True
                curParameterID.Text = myReader("IDAppParam")
                pName.Text = myReader("pName")
                pValue.Text = myReader("pValue")
                pRelease.Checked = CBool(myReader("Release"))
            End If
            If Not myReader Is Nothing Then
                myReader.Close()
            End If
        Else
            theMessage.MessageType = beldaVan.TypMessages.Error
            theMessage.TextMessage = "Please select a parameter to edit."

            theMessage2.MessageType = beldaVan.TypMessages.Error
            theMessage2.TextMessage = "Please select a parameter to edit."

            LoadData(0)
        End If

        SetJavaPreview(CInt(curJavaTextID.Text))
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub


#End Region

#Region "Reset dropdowns & Show edit pane - add"
    ''' <summary>
    ''' Clears every editor field and sets curJavaTextID to "0", so updateJava_Click adds a new
    ''' applet. Spacing and suggested flag start at "0" so they pass the numeric checks on save.
    ''' Exceptions are published, not rethrown.
    ''' </summary>
    Private Sub JavaAddBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles JavaAddBtn.Click
        Try

            theMessage.MessageType = beldaVan.TypMessages.Add
            theMessage.TextMessage = "Add-mode enabled for the Applet."

            theMessage2.MessageType = beldaVan.TypMessages.Add
            theMessage2.TextMessage = "Add-mode enabled for the Applet."

            EditJavaPane.Visible = True

            curJavaTextID.Text = "0"
            jTitle.Text = ""
            objControlUtils.PortalDropdown(jPortalID, PortalList.SelectedValue, "No Portals", True, beldaVan.PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1))
            jJavaType.SetType(-1, "Java", CInt(PortalList.SelectedValue), "", False, False)

            jCode.Text = ""
            jName.Text = ""
            jCodebase.Text = ""
            jArchive.Text = ""
            jWidth.Text = ""
            jHeight.Text = ""
            beldaVan.Support.DropDowns.AppletAlignDropdown(jAlign, -2, "Select alignment")
            jAltText.Text = ""
            jHSpace.Text = "0"
            jVSpace.Text = "0"
            jMayScript.Checked = False
            beldaVan.Core.Support.DropDowns.ReleaseDropdown(jRelease, 0, False, "Internal Only", "")
            jSuggestedFlag.Text = "0"

        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Setting curParameterID to "0" makes the next save add a parameter under the applet in
    ''' curJavaTextID.
    ''' </summary>
    Private Sub ParameterAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ParameterAddBtn.Click

        theMessage.MessageType = beldaVan.TypMessages.Add
        theMessage.TextMessage = "Add-mode enabled for the Parameter."

        theMessage2.MessageType = beldaVan.TypMessages.Add
        theMessage2.TextMessage = "Add-mode enabled for the Parameter."

        EditParameterPane.Visible = True

        curParameterID.Text = "0"
        pName.Text = ""
        pValue.Text = ""
        pRelease.Checked = False
    End Sub
#End Region

    ''' <summary>
    ''' Response.Redirect ends the request by raising ThreadAbortException, so that exception is
    ''' expected and is not published.
    ''' </summary>
    Private Sub ExitBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitBtn.Click
        Try
            Response.Redirect(objPageUtils.ReturnToPage(portalModule.CurrentUser.UserID, Context.Items("System.PortalID")))
        Catch ex As Exception
            If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End If
        End Try
    End Sub

    ''' <summary>
    ''' After the delete, the preview is rebuilt from curJavaTextID so the list drops the removed
    ''' parameter.
    ''' </summary>
    Private Sub ParameterDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ParameterDeleteBtn.Click
        If Not IsNothing(ParameterList.SelectedItem) AndAlso IsNumeric(ParameterList.SelectedValue) Then
            objHub.Java.DeleteAppParam(ParameterList.SelectedValue)
            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "The parameter was deleted."

            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "The parameter was deleted."

        Else
            theMessage.MessageType = beldaVan.TypMessages.Error
            theMessage.TextMessage = "Please select a parameter to delete."

            theMessage2.MessageType = beldaVan.TypMessages.Error
            theMessage2.TextMessage = "Please select a parameter to delete."

        End If

        SetJavaPreview(CInt(curJavaTextID.Text))
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Deletes the previewed applet. LoadData(0) runs in both branches so the grid always rebinds;
    ''' paging restarts at 0 only after a delete.
    ''' </summary>
    Private Sub JavaDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles JavaDeleteBtn.Click
        If IsNumeric(tJavaID.Text) And (Not (tJavaID.Text = "0")) Then
            objHub.Java.DeleteApplet(tJavaID.Text)

            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "The Applet was deleted."

            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "The Applet was deleted."
            SetJavaPreview(0)
            EnumGrid.CurrentPageIndex = 0
        Else
            theMessage.MessageType = beldaVan.TypMessages.Error
            theMessage.TextMessage = "Please select a Applet to delete."

            theMessage2.MessageType = beldaVan.TypMessages.Error
            theMessage2.TextMessage = "Please select a Applet to delete."

        End If
        LoadData(0)
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub

    ''' <summary>
    ''' Runs after Page_Load, which has already stored the new portal in the search box state. The
    ''' edit pane is hidden because its contents may belong to the old portal.
    ''' </summary>
    Private Sub PortalList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
        EditJavaPane.Visible = False

        EnumGrid.CurrentPageIndex = 0
        LoadData(0)

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub

    ''' <summary>
    ''' Previews the applet picked in the search box; a non-numeric value leaves the preview
    ''' unchanged. Both edit panes close either way.
    ''' </summary>
    Private Sub tJavas_SelectedItemChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tJavas.SelectedItemChanged
        If IsNumeric(tJavas.Value) Then
            SetJavaPreview(CInt(tJavas.Value))
        End If
        
        EditJavaPane.Visible = False
        EditParameterPane.Visible = False
    End Sub
End Class
End Namespace
