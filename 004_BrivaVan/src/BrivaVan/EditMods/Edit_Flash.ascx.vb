' Drives an admin screen for Flash movie records: a paged, sortable, type-filtered grid of a
' portal's records, a summary panel for the currently selected record, and an edit pane for adding
' or changing one. Page_Init gets the shared helper objects, Page_Load builds the server state for
' the search combo, and LoadData rebuilds the grid. Every action handler sets the same text on
' both message controls and then usually calls LoadData again. The selected record's ID lives in
' the tFLASHID label, which the release, edit and delete buttons read. The record being edited
' lives in curFlashTextID, where "0" or empty means a new record.
Imports System.Web.UI.WebControls
Imports Cambro.Web.DbCombo
Imports BrivaVan.Data
Imports PriteLix
Imports PriteLix.Core
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.EditMods
''' <summary>
''' The .ascx markup inherits from this class, and ASP.NET wires its declared controls to the
''' Protected WithEvents fields below by matching IDs, so renaming a field means renaming the
''' control in the markup too.
''' </summary>
Public MustInherit Class EditFlash
    Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
    Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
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
    Protected WithEvents tFLASHs As beldaVan.Control.DbCombo
    Protected WithEvents itemFilter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents tFLASHID As System.Web.UI.WebControls.Label
    Protected WithEvents tFLASHType As System.Web.UI.WebControls.Label
    Protected WithEvents tFLASHTitle As System.Web.UI.WebControls.Label
    Protected WithEvents tFLASHRelease As System.Web.UI.WebControls.Label
    Protected WithEvents rowFilter As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents rowID As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents rowType As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents rowTitle As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents rowRelease As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents fCodebase As System.Web.UI.WebControls.TextBox
    Protected WithEvents fClassID As System.Web.UI.WebControls.TextBox
    Protected WithEvents fFlashFile As beldaVan.Support.ImageControl
    Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents theMessage As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
    Protected WithEvents fPortalID As System.Web.UI.WebControls.DropDownList
    Protected WithEvents curFlashTextID As System.Web.UI.WebControls.Label
    Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
    Protected WithEvents FlashViewBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents FlashEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents FlashAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents FlashReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents FlashDeleteBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents SelectBtn As System.Web.UI.WebControls.LinkButton
    Protected WithEvents ExitBtn As System.Web.UI.WebControls.LinkButton
    Protected WithEvents fTitle As System.Web.UI.WebControls.TextBox
    Protected WithEvents fFlashType As beldaVan.Support.GlobalControl
    Protected WithEvents fName As System.Web.UI.WebControls.TextBox
    Protected WithEvents fWidth As System.Web.UI.WebControls.TextBox
    Protected WithEvents fHeight As System.Web.UI.WebControls.TextBox
    Protected WithEvents fQuality As System.Web.UI.WebControls.DropDownList
    Protected WithEvents fBGColor As beldaVan.Support.ColorControl
    Protected WithEvents fIsLoop As System.Web.UI.WebControls.CheckBox
    Protected WithEvents fExpire As System.Web.UI.WebControls.TextBox
    Protected WithEvents fRelease As System.Web.UI.WebControls.DropDownList
    Protected WithEvents fSuggestedFlag As System.Web.UI.WebControls.TextBox
    Protected WithEvents updateFlash As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cancelFlash As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditFlashPane As System.Web.UI.WebControls.Panel
    Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
    Protected WithEvents cellPreview As System.Web.UI.HtmlControls.HtmlTableCell

#End Region

    ''' <summary>
    ''' -1 means no ItemID came in the query string; LoadData only opens a record for editing when
    ''' this differs from -1.
    ''' </summary>
    Dim ItemID As Integer = -1
    ''' <summary>
    ''' Holds the row count after filtering, set by LoadData and used to keep the page index inside
    ''' the result set.
    ''' </summary>
    Dim ResultCount As Integer
    Dim objUtils As PriteLix.Support.DBConvertNulls
    Dim objControlUtils As beldaVan.Support.DropDowns
    Dim objPageUtils As beldaVan.Support.Utilities
    Dim objHub As BrivaVan.Data.Hub
    ''' <summary>
    ''' Alias for this control as its base type, used for the object store, section types and
    ''' current user.
    ''' </summary>
    Private portalModule As beldaVan.PortalModuleControl = Me

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        ' Each helper is taken from the portal module's object store under a fixed key when one is
        ' already there; otherwise it is built from the connection string in Context.Items and
        ' stored under that key. These must exist before Page_Load, which uses objPageUtils and
        ' objHub straight away.
        If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Request), 0)
        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Request, Me.Application, Me.Server), 0)
        If Not portalModule.ReadObject("System.Hub", GetType(Hub), objHub, 0) Then objHub = portalModule.SetObject("System.Hub", New Hub(CType(Me.Context.Items("connectionString"), String)), 0)
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds a browser confirm dialog to the delete button; returning false from onClick stops
        ' the postback, so FlashDeleteBtn_Click only runs after the user agrees.
        FlashDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        ' The startup script is registered once per page under a fixed key, so several copies of
        ' this control on one page don't emit it twice. The grid's popup links call the window
        ' function this script sets up.
        If Not Page.IsStartupScriptRegistered("launchScriptFLASH") Then Page.RegisterStartupScript("launchScriptFLASH", objPageUtils.Scripts.launchWindow("FLASH", True, 0, 0))
        ' The help script is only added when ReturnHelpEditLink reports that it set up the help
        ' link.
        If objPageUtils.ReturnHelpEditLink(helpImage) Then
            If Not Page.IsStartupScriptRegistered("launchEditHelp") Then Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
        End If

        ' Determine if this is the first time through
        If Not Page.IsPostBack Then
            ' On the first request the summary panel starts from ID 0, i.e. no selection.
            SetFlashPreview(0)
            If Not Request("ItemID") Is Nothing Then
                ' ItemID must be an integer string here, or Integer.Parse throws. Without it the
                ' Select and Exit links are hidden.
                ItemID = Integer.Parse(Request.Params("ItemID"))
            Else
                SelectBtn.Visible = False
                ExitBtn.Visible = False
            End If
            LoadData(ItemID)
        End If

        ' The combo's server state is cleared and rebuilt on every request, postbacks included, so
        ' it always holds the current portal and type filter before SaveServerState stores it for
        ' DbComboMethod.
        tFLASHs.ServerDir = Context.Items("System.Address")
        tFLASHs.ClearAllServerState()
        tFLASHs.AddServerState("EnumValue", portalModule.SectionTypes.Section("Flash").Value)
        tFLASHs.AddServerState("GlobalType", portalModule.SectionTypes.Section("Flash").GlobalType)
        tFLASHs.AddServerState("Connection", CType(Context.Items("connectionString"), String))
        ' PortalList has no selection only before it has been filled; in that case the portal
        ' comes from Context.Items("Common.PortalID").
        If PortalList.SelectedItem Is Nothing Then
            tFLASHs.AddServerState("PortalID", CType(Context.Items("Common.PortalID"), String))
        Else
            tFLASHs.AddServerState("PortalID", CInt(PortalList.SelectedValue))
        End If
        ' A non-numeric or missing type filter is sent as -1. DbComboMethod casts this entry with
        ' CType to Integer, so it must stay numeric.
        If Not itemFilter.SelectedValue Is Nothing AndAlso IsNumeric(itemFilter.SelectedValue) Then
            tFLASHs.AddServerState("ItemFilter", itemFilter.SelectedValue)
        Else
            tFLASHs.AddServerState("ItemFilter", -1)
        End If
        tFLASHs.SaveServerState()
        tFLASHs.ServerMethod = "DbComboMethod"
        ' ServerType spells out this class's fully qualified name plus the method name, so it has
        ' to change if the namespace, class or DbComboMethod is renamed.
        tFLASHs.ServerType = "BrivaVan.EditMods.EditFlash." & "DbComboMethod"
    End Sub

    ''' <summary>
    ''' Called by the combo control with the Hashtable that Page_Load saved. It reads the
    ''' Connection, GlobalType, PortalID and ItemFilter entries and passes them to GetAllFlash,
    ''' together with the combo's row limit (Top) and the typed text (Query). It is Shared and works
    ''' only from args, so it has no access to page state.
    ''' </summary>
    <ResultsMethodAttribute(True)> _
    Public Shared Function DbComboMethod(ByVal args As ServerMethodArgs)
        Dim myICE As New BrivaVan.Data.FlashDB(CType(CType(args.ServerState, Hashtable)("Connection"), String))

        Return myICE.GetAllFlash(CType(CType(args.ServerState, Hashtable)("GlobalType"), Integer), args.Top, args.Query, CType(CType(args.ServerState, Hashtable)("PortalID"), Integer), CType(CType(args.ServerState, Hashtable)("ItemFilter"), Integer), False, True)
    End Function

    ''' <summary>
    ''' Rebuilds the dropdowns and the grid from the database. Dropdowns come first, because the
    ''' grid query, the row filter and EnumGrid_ItemDataBound all read their selections. Most
    ''' handlers call this after changing state so the grid shows the change.
    ''' </summary>
    Private Sub LoadData(Optional ByVal TheID As Integer = -1)
        ' The portal dropdown keeps its current selection when ReturnInt can read one, otherwise
        ' it defaults to the module's PortalID. Everything below reads
        ' CInt(PortalList.SelectedValue), so this must run first.
        objControlUtils.PortalDropdown(PortalList, beldaVan.PortalModuleControl.ReturnInt(PortalList.SelectedValue, portalModule.PortalID), "No Portals", False, Me.Context.Items("Common.PortalID"))

        ' Configure the item types dropdown
        If itemFilter.SelectedItem Is Nothing Then
            ' With no selection yet, the type filter starts at -1, the "All Types" entry; after
            ' that the user's choice is passed back so the rebuild keeps it.
            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Flash").GlobalType, -1, itemFilter, CInt(PortalList.SelectedValue), "All Types", False, False)
        Else
            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Flash").GlobalType, CInt(itemFilter.SelectedValue), itemFilter, CInt(PortalList.SelectedValue), "All Types", False, False)
        End If

        ' Both TheID and the ItemID field must differ from -1; in practice only the first-load
        ' call passes ItemID, and the other callers use the default -1.
        If Not TheID = -1 And Not ItemID = -1 Then
            SetFlashPreview(ItemID)
            LoadFlash(ItemID)
        End If

        'Sort and filter dataset
        Dim dsGrab As DataSet = objHub.Flash.GetFlashDS(CInt(PortalList.SelectedValue))
        ' Filtering and sorting happen in memory on a DataView over the first table of the
        ' portal's full dataset, not in the query.
        Dim tblView As DataView = New DataView(dsGrab.Tables(0))

        If htmlFilter.SelectedItem Is Nothing Then
            ' htmlFilter must be filled before the row filter reads it and before DataBind,
            ' because EnumGrid_ItemDataBound turns each row's FlashTypeID into text by looking up
            ' this dropdown's items.
            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Flash").GlobalType, -1, htmlFilter, CInt(PortalList.SelectedValue), "All Types", False, False)
        Else
            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Flash").GlobalType, CInt(htmlFilter.SelectedValue), htmlFilter, CInt(PortalList.SelectedValue), "All Types", False, False)
        End If

        ' -1 clears the filter. Any other value becomes an equality test, e.g. a selected value of
        ' 7 gives "FlashTypeID=7".
        If CInt(htmlFilter.SelectedValue) = -1 Then
            tblView.RowFilter = ""
        Else
            tblView.RowFilter = "FlashTypeID=" & htmlFilter.SelectedValue
        End If
        ' curSort.Text is set by Sort_Grid and kept across postbacks by the label, so a sort
        ' survives paging and filtering. Empty text leaves the view unsorted.
        tblView.Sort = curSort.Text

        EnumGrid.DataSource = tblView

        Dim myResultCount As Integer = tblView.Count

        lblPageCount.Visible = True
        RecordCount.Visible = True

        ResultCount = myResultCount
        ' Exactly one row gives the singular wording. Zero rows hide the count, the page label and
        ' the grid, and show the no-records label and link instead.
        If ResultCount > 0 Then
            If ResultCount = 1 Then
                RecordCount.Text = myResultCount & " flash found"
            Else
                RecordCount.Text = myResultCount & " flashs found"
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

        ' PageSize is the dropdown's value times 10, e.g. a selected value of 3 gives 30 rows per
        ' page. The first request always uses 10 rows on page 0, and a non-numeric value also
        ' falls back to 10.
        beldaVan.Core.Support.DropDowns.PerPageDropdown(ps, beldaVan.PortalModuleControl.ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")
        If Not Page.IsPostBack Then
            EnumGrid.PageSize = 10
            EnumGrid.CurrentPageIndex = 0
        ElseIf IsNumeric(ps.SelectedValue) Then
            EnumGrid.PageSize = beldaVan.PortalModuleControl.ReturnInt(ps.SelectedValue, 1) * 10
        Else
            EnumGrid.PageSize = 10
        End If
        ' Pulls the page index back inside the data when the filter, page size or a delete has
        ' shrunk the results. Example: page index 4, PageSize 10 and 25 rows gives 40 >= 25, so
        ' the index becomes (25-1)\10 = 2, the third page. With 0 rows, (0-1)\10 is 0, so it lands
        ' on page 0.
        If EnumGrid.CurrentPageIndex * EnumGrid.PageSize >= ResultCount Then
            EnumGrid.CurrentPageIndex = Math.Max(0, (ResultCount - 1) \ EnumGrid.PageSize)
        End If

        EnumGrid.DataBind()

        ' First and Previous are hidden on page 0; Next and Last are hidden on the last page.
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

        ' Page numbers are shown 1-based, e.g. index 1 of 3 pages reads "Page 2 of 3 - ".
        lblPageCount.Text = "Page " & EnumGrid.CurrentPageIndex + 1 & " of " & EnumGrid.PageCount & " - "

        PageOptions.Visible = True
        ps.Visible = True
        updatebutton.Visible = True
    End Sub

    ''' <summary>
    ''' The four pager buttons share this handler and are told apart by CommandArgument, read
    ''' late-bound from sender. Next and Previous stop at the ends, Last jumps to PageCount - 1, and
    ''' any other argument (the First button) goes to page 0. LoadData then rebinds and re-checks
    ''' the index.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Lastbutton.Click, Nextbutton.Click, Prevbutton.Click, Firstbutton.Click
        Dim arg As String = sender.CommandArgument
        Select Case arg
            Case "next" : If EnumGrid.CurrentPageIndex < EnumGrid.PageCount - 1 Then EnumGrid.CurrentPageIndex += 1
            Case "prev" : If EnumGrid.CurrentPageIndex > 0 Then EnumGrid.CurrentPageIndex -= 1
            Case "last" : EnumGrid.CurrentPageIndex = EnumGrid.PageCount - 1
            Case Else : EnumGrid.CurrentPageIndex = 0
        End Select
        LoadData()
    End Sub

    ''' <summary>
    ''' A new page size or type filter can change the page count, so the grid goes back to page 0
    ''' before reloading.
    ''' </summary>
    Private Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click, filterbutton.Click
        EnumGrid.CurrentPageIndex = 0
        LoadData()
    End Sub

    ''' <summary>
    ''' Stores the column's sort expression in curSort so that LoadData, and later reloads, apply
    ''' it.
    ''' </summary>
    Private Sub Sort_Grid(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        curSort.Text = e.SortExpression
        LoadData()
    End Sub

    Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
        ' Only data rows are filled; header, footer and pager rows have no template controls.
        ' Every FindControl below expects the grid template to contain a control with that ID.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then

            '*** SAVE AND DELETEBUTTONS
            Dim eStatus As Label = CType(e.Item.FindControl("eStatus"), Label)
            Dim eType As Label = CType(e.Item.FindControl("eType"), Label)
            Dim eTitle As LinkButton = CType(e.Item.FindControl("eTitle"), LinkButton)
            Dim eLink As HyperLink = CType(e.Item.FindControl("eLink"), HyperLink)
            Dim eSuggest As Label = CType(e.Item.FindControl("eSuggest"), Label)
            Dim eExpire As Label = CType(e.Item.FindControl("eExpire"), Label)
            Dim eDelete As LinkButton = CType(e.Item.FindControl("eDelete"), LinkButton)
            Dim eDate As Label = CType(e.Item.FindControl("eDate"), Label)

            ' Release codes map the same way as in SetFlashPreview: 0 is "Not Released", 1 is
            ' "Internal Only", and any other value is "External".
            Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                Case 1
                    eStatus.Text = "Internal Only"
                Case 0
                    eStatus.Text = "Not Released"
                Case Else
                    eStatus.Text = "External"
            End Select

            ' Highlights the row on hover. On mouse-out it restores the CSS class of its own row
            ' style, so alternating rows keep their colours.
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            If e.Item.ItemType = ListItemType.Item Then
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
            End If

            ' The type name comes from htmlFilter's items, which LoadData fills before binding. A
            ' FlashTypeID with no matching item shows as "unknown".
            Dim myLi As ListItem = htmlFilter.Items.FindByValue(CStr(DataBinder.Eval(e.Item.DataItem, "FlashTypeID")))
            If myLi Is Nothing Then
                eType.Text = "unknown"
            Else
                eType.Text = myLi.Text
            End If
            ' CDBNull is compared against the empty string so that a null or empty title both show
            ' the placeholder text and give the link something to click.
            If PriteLix.Support.DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), PriteLix.Support.DBConvertNulls.DBDataTypes.NVarChar) = "" Then
                eTitle.Text = "blank title"
            Else
                eTitle.Text = CStr(DataBinder.Eval(e.Item.DataItem, "Title"))
            End If
            ' The title and delete links carry the record ID as CommandArgument; Title_Click and
            ' Delete_Click read it back from sender.
            eTitle.CommandArgument = CStr(DataBinder.Eval(e.Item.DataItem, "IDFlash"))

            eSuggest.Text = CStr(DataBinder.Eval(e.Item.DataItem, "SuggestedFlag"))

            eLink.Text = "(popup)"
            ' Opens the record in a popup through the window function registered in Page_Load with
            ' the "FLASH" argument, using the site address from Context.Items.
            eLink.NavigateUrl = "javascript:launchWindowFLASH('" & Context.Items("System.Address") & "teleport/Flash.aspx?ID=" & DataBinder.Eval(e.Item.DataItem, "IDFlash") & "','FLASH');"

            ' 1/1/1970 is the "no expiry" value that updateFlash stores for a blank or invalid
            ' date. Any expireDate on that calendar day, whatever its time, shows as "N/A".
            If DateDiff(DateInterval.Day, CDate(DataBinder.Eval(e.Item.DataItem, "expireDate")), CDate("1/1/1970")) = 0 Then
                eExpire.Text = "N/A"
            Else
                eExpire.Text = CStr(DataBinder.Eval(e.Item.DataItem, "expireDate"))
            End If

            eDate.Text = CStr(DataBinder.Eval(e.Item.DataItem, "LastUpdated"))

            eDelete.Text = "Delete"
            eDelete.CommandArgument = CStr(DataBinder.Eval(e.Item.DataItem, "IDFlash"))
            eDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        End If

    End Sub

    ''' <summary>
    ''' Deletes the grid row whose ID came from the delete link. The grid is reloaded only when the
    ''' argument is numeric, and a successful delete also resets the summary panel to ID 0.
    ''' </summary>
    Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim arg As String = sender.CommandArgument

        If IsNumeric(arg) Then
            If objHub.Flash.DeleteFlash(arg) Then
                theMessage.MessageType = beldaVan.TypMessages.Emphasis
                theMessage.TextMessage = "The flash was deleted."
                theMessage2.MessageType = beldaVan.TypMessages.Emphasis
                theMessage2.TextMessage = "The flash was deleted."

                SetFlashPreview(0)
            Else
                theMessage.MessageType = beldaVan.TypMessages.Notice
                theMessage.TextMessage = "The flash could not be deleted."
                theMessage2.MessageType = beldaVan.TypMessages.Notice
                theMessage2.TextMessage = "The flash could not be deleted."
            End If

            LoadData()
        Else
            theMessage.MessageType = beldaVan.TypMessages.Complete
            theMessage.TextMessage = "Unknown item to delete."
            theMessage2.MessageType = beldaVan.TypMessages.Complete
            theMessage2.TextMessage = "Unknown item to delete."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Opens the clicked row's record in the edit pane through LoadFlash, which returns False when
    ''' no row was found or an exception was logged.
    ''' </summary>
    Sub Title_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim arg As String = sender.CommandArgument
        If IsNumeric(arg) Then
            If LoadFlash(arg) Then
                theMessage.MessageType = beldaVan.TypMessages.Emphasis
                theMessage.TextMessage = "Edit-mode enabled for the flash."
                theMessage2.MessageType = beldaVan.TypMessages.Emphasis
                theMessage2.TextMessage = "Edit-mode enabled for the flash."

            Else
                theMessage.MessageType = beldaVan.TypMessages.Notice
                theMessage.TextMessage = "Flash failed to load."
                theMessage2.MessageType = beldaVan.TypMessages.Notice
                theMessage2.TextMessage = "Flash failed to load."

            End If
        Else
            theMessage.MessageType = beldaVan.TypMessages.Complete
            theMessage.TextMessage = "Unknown item to load."
            theMessage2.MessageType = beldaVan.TypMessages.Complete
            theMessage2.TextMessage = "Unknown item to load."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Fills the summary panel from the short record query and stores the ID in tFLASHID, which is
    ''' where the release, edit and delete buttons look for the current selection. Callers pass 0 to
    ''' clear it. When the reader is Nothing or returns no row, the title falls back to the combo's
    ''' text and the type and status read "Unknown". The reader is closed in both cases.
    ''' </summary>
    Private Sub SetFlashPreview(ByVal IDFlash As Integer)
        Dim dr As SqlClient.SqlDataReader = objHub.Flash.GetSingleFlashShort(IDFlash, portalModule.SectionTypes.Section("Flash").GlobalType)
        Dim eAction As Object

        tFLASHID.Text = IDFlash
        If Not dr Is Nothing AndAlso dr.Read Then
            tFLASHTitle.Text = CType(dr.Item("Title"), String)
            tFLASHType.Text = CType(dr.Item("TypeTitle"), String)
            ' Release codes: 0 is "Not Released", 1 is "Internal Only", and anything else is
            ' "External".
            eAction = CInt(dr.Item("Release"))
            Select Case eAction
                Case 0
                    tFLASHRelease.Text = "Not Released"
                Case 1
                    tFLASHRelease.Text = "Internal Only"
                Case Else
                    tFLASHRelease.Text = "External"
            End Select

        Else
            tFLASHTitle.Text = tFLASHs.Text
            tFLASHType.Text = "Unknown"
            tFLASHRelease.Text = "Unknown"
        End If
        If Not dr Is Nothing Then dr.Close()
    End Sub

    ''' <summary>
    ''' Closes the edit pane without saving anything and reloads the grid.
    ''' </summary>
    Private Sub cancelFlash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelFlash.Click
        EditFlashPane.Visible = False
        theMessage.MessageType = beldaVan.TypMessages.Emphasis
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = beldaVan.TypMessages.Emphasis
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        LoadData()
    End Sub

    ''' <summary>
    ''' tFLASHID must hold a non-zero number, i.e. a record chosen in the summary panel. After the
    ''' data layer changes the release state, the preview is read again so the status label shows
    ''' what is stored.
    ''' </summary>
    Private Sub FlashReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles FlashReleaseBtn.Click
        If IsNumeric(tFLASHID.Text) And Not tFLASHID.Text = "0" Then
            objHub.Flash.FlipFlashRelease(CInt(tFLASHID.Text))
            theMessage.MessageType = beldaVan.TypMessages.Emphasis
            theMessage.TextMessage = "The flash was updated."
            theMessage2.MessageType = beldaVan.TypMessages.Emphasis
            theMessage2.TextMessage = "The flash was updated."

            SetFlashPreview(CInt(tFLASHID.Text))

        Else
            theMessage.MessageType = beldaVan.TypMessages.Notice
            theMessage.TextMessage = "Please select a flash to update."
            theMessage2.MessageType = beldaVan.TypMessages.Notice
            theMessage2.TextMessage = "Please select a flash to update."
        End If
        EditFlashPane.Visible = False
        LoadData()

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Saves the edit pane. curFlashTextID decides between insert and update.
    ''' </summary>
    Private Sub updateFlash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateFlash.Click
        ' Default values let the later CInt and CDate conversions succeed: a non-numeric suggested
        ' flag becomes 0, and an empty or invalid expiry becomes the 1/1/1970 "no expiry" value.
        If Not IsNumeric(fSuggestedFlag.Text) Then fSuggestedFlag.Text = "0"
        If Not IsDate(fExpire.Text) Then fExpire.Text = CDate("1/1/1970")

        ' A blank title stops the save with a notice and leaves the pane open.
        If fTitle.Text.Length = 0 Then
            theMessage.MessageType = beldaVan.TypMessages.Notice
            theMessage.TextMessage = "You must enter a title"
            theMessage2.MessageType = beldaVan.TypMessages.Notice
            theMessage2.TextMessage = "You must enter a title"
            Return
        End If

        ' If the textID is undefined or 0, then create a new Flash Module
        ' Otherwise, we will be updating an existing Flash Module
        If curFlashTextID.Text = "0" Or curFlashTextID.Text = "" Then
            ' AddFlash's return value is stored as the current ID, so the preview below shows the
            ' new record and a second save updates it instead of adding another.
            curFlashTextID.Text = objHub.Flash.AddFlash(portalModule.CurrentUser.UserID, CInt(Context.Items("User.UserID")), Date.Now, _
                fTitle.Text, CStr(fFlashFile.Text), fClassID.Text, fCodebase.Text, fName.Text, fWidth.Text, fHeight.Text, CInt(fQuality.SelectedValue), _
                                                fBGColor.Text, CDate(fExpire.Text), fIsLoop.Checked, fFlashType.IDGlobalType, CInt(fSuggestedFlag.Text), _
                                                CInt(fPortalID.SelectedValue), CInt(fRelease.SelectedValue))

            theMessage.TextMessage = "The flash was added."
            theMessage2.TextMessage = "The flash was added."
        Else
            objHub.Flash.UpdateFlash(CInt(curFlashTextID.Text), portalModule.CurrentUser.UserID, CInt(Context.Items("User.UserID")), Date.Now, _
                    fTitle.Text, CStr(fFlashFile.Text), fClassID.Text, fCodebase.Text, fName.Text, fWidth.Text, fHeight.Text, CInt(fQuality.SelectedValue), _
                                               fBGColor.Text, CDate(fExpire.Text), fIsLoop.Checked, fFlashType.IDGlobalType, CInt(fSuggestedFlag.Text), _
                                               CInt(fPortalID.SelectedValue), CInt(fRelease.SelectedValue))

            theMessage.TextMessage = "The flash was updated."
            theMessage2.TextMessage = "The flash was updated."
        End If

        EditFlashPane.Visible = False
        ' The preview is refreshed from the saved ID so the summary panel matches what was just
        ' written.
        SetFlashPreview(CInt(curFlashTextID.Text))
        theMessage.MessageType = beldaVan.TypMessages.Emphasis
        theMessage2.MessageType = beldaVan.TypMessages.Emphasis

        LoadData()

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Copies one full record into the edit pane, and sets curFlashTextID so that updateFlash takes
    ''' the update path. It returns True only when a row was read. With no row, or on any exception
    ''' (which is published), the function's default False is returned. The reader is closed in
    ''' Finally either way.
    ''' </summary>
    Private Function LoadFlash(ByVal TheID As Integer) As Boolean
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
            dr = objHub.Flash.GetSingleFlash(TheID)

            If dr.Read Then

                EditFlashPane.Visible = True

                curFlashTextID.Text = TheID
                fTitle.Text = CStr(dr.Item("Title"))

                ' The edit pane's portal dropdown shows the record's own portal, which may differ
                ' from the grid's PortalList selection.
                objControlUtils.PortalDropdown(fPortalID, CInt(dr.Item("PortalID")), "No Portals", True, beldaVan.PortalModuleControl.ReturnInt(Me.Context.Items("Common.PortalID"), -1))
                fFlashFile.Text = dr.Item("FlashFile")

                fName.Text = CStr(dr.Item("Name"))
                fWidth.Text = CStr(dr.Item("Width"))
                fCodebase.Text = CStr(dr.Item("Codebase"))
                fClassID.Text = CStr(dr.Item("ClassID"))
                fHeight.Text = CStr(dr.Item("Height"))
                fBGColor.Text = CStr(dr.Item("BGColor"))
                fIsLoop.Checked = CBool(dr.Item("IsLoop"))

                ' An expiry equal to exactly 1/1/1970 is the "no expiry" value and shows as a
                ' blank box. On save, a blank box turns back into that date.
                If dr.Item("ExpireDate") = CDate("1/1/1970") Then
                    fExpire.Text = ""
                Else
                    fExpire.Text = CStr(dr.Item("ExpireDate"))
                End If

                fSuggestedFlag.Text = dr.Item("SuggestedFlag")

                beldaVan.Support.DropDowns.FlashQualityDropdown(fQuality, CInt(dr.Item("quality")))
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(fRelease, CInt(dr.Item("Release")), False, "Internal Only", "")
                ' The type control is scoped to the portal selected in PortalList, with the
                ' record's FlashTypeID preselected.
                fFlashType.SetType(CInt(dr.Item("FlashTypeID")), "Flash", CInt(PortalList.SelectedValue), "", False, False)

                LoadFlash = True
            End If

        Catch exc As Exception
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
        Finally
            If Not dr Is Nothing Then dr.Close()
        End Try
    End Function

    ''' <summary>
    ''' Edits the record shown in the summary panel. The pane is hidden first and LoadFlash makes it
    ''' visible again only when it finds the record, so a failed load leaves it closed.
    ''' </summary>
    Private Sub FlashEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles FlashEditBtn.Click
        If IsNumeric(tFLASHID.Text) And Not tFLASHID.Text = "0" Then
            theMessage.MessageType = beldaVan.TypMessages.Emphasis
            theMessage.TextMessage = "Edit-mode enabled for the flash."
            theMessage2.MessageType = beldaVan.TypMessages.Emphasis
            theMessage2.TextMessage = "Edit-mode enabled for the flash."
            EditFlashPane.Visible = False
            If Not LoadFlash(CInt(tFLASHID.Text)) Then
                theMessage.MessageType = beldaVan.TypMessages.Notice
                theMessage.TextMessage = "Flash failed to load."
                theMessage2.MessageType = beldaVan.TypMessages.Notice
                theMessage2.TextMessage = "Flash failed to load."
            End If
        Else
            theMessage.MessageType = beldaVan.TypMessages.Notice
            theMessage.TextMessage = "Please select a flash to edit."
            theMessage2.MessageType = beldaVan.TypMessages.Notice
            theMessage2.TextMessage = "Please select a flash to edit."
            LoadData()
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Switches the edit pane to a blank new record. Setting curFlashTextID to "0" makes
    ''' updateFlash insert. The defaults are looping on, quality 0, release 0, suggested flag 0, and
    ''' the portal selected in PortalList. Any exception is published, not thrown.
    ''' </summary>
    Private Sub FlashAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles FlashAddBtn.Click
        Try
            theMessage.MessageType = beldaVan.TypMessages.Instruction
            theMessage.TextMessage = "Add-mode enabled for the flash."
            theMessage2.MessageType = beldaVan.TypMessages.Instruction
            theMessage2.TextMessage = "Add-mode enabled for the flash."

            EditFlashPane.Visible = True

            curFlashTextID.Text = "0"
            fTitle.Text = ""

            objControlUtils.PortalDropdown(fPortalID, CInt(PortalList.SelectedValue), "No Portals", True, beldaVan.PortalModuleControl.ReturnInt(Me.Context.Items("Common.PortalID"), -1))
            fFlashFile.Text = ""
            fName.Text = ""
            fCodebase.Text = ""
            fClassID.Text = ""
            fWidth.Text = ""
            fHeight.Text = ""
            beldaVan.Support.DropDowns.FlashQualityDropdown(fQuality, 0)
            beldaVan.Core.Support.DropDowns.ReleaseDropdown(fRelease, 0, False, "Internal Only", "")
            fBGColor.Text = ""
            fIsLoop.Checked = True
            fExpire.Text = ""
            fSuggestedFlag.Text = "0"
            fFlashType.SetType(-1, "Flash", CInt(PortalList.SelectedValue), "", False, False)
            LoadData()

        Catch exc As Exception
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
        End Try
    End Sub

    ''' <summary>
    ''' Response.Redirect ends the request by throwing ThreadAbortException, so that exception is
    ''' expected and is not logged; any other failure is published.
    ''' </summary>
    Private Sub ExitBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitBtn.Click
        Try
            Response.Redirect(objPageUtils.ReturnToPage(portalModule.CurrentUser.UserID, CInt(Context.Items("System.PortalID"))))
        Catch exc As Exception
            If exc.GetType IsNot GetType(Threading.ThreadAbortException) Then
                ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the record shown in the summary panel. The confirm dialog added in Page_Load guards
    ''' the click. The ID must be non-zero, and the grid is reloaded in every case so it no longer
    ''' lists a deleted row.
    ''' </summary>
    Private Sub FlashDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles FlashDeleteBtn.Click
        If IsNumeric(tFLASHID.Text) And Not tFLASHID.Text = "0" Then
            If objHub.Flash.DeleteFlash(CInt(tFLASHID.Text)) Then
                SetFlashPreview(0)
                theMessage.MessageType = beldaVan.TypMessages.Emphasis
                theMessage.TextMessage = "The flash was deleted."
                theMessage2.MessageType = beldaVan.TypMessages.Emphasis
                theMessage2.TextMessage = "The flash was deleted."
            Else
                theMessage.MessageType = beldaVan.TypMessages.Notice
                theMessage.TextMessage = "The flash could not be deleted."
                theMessage2.MessageType = beldaVan.TypMessages.Notice
                theMessage2.TextMessage = "The flash could not be deleted."
            End If
        Else
            theMessage.MessageType = beldaVan.TypMessages.Notice
            theMessage.TextMessage = "Please select a flash to delete."
            theMessage2.MessageType = beldaVan.TypMessages.Notice
            theMessage2.TextMessage = "Please select a flash to delete."
        End If
        LoadData()

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Choosing a record in the search combo closes any open edit pane and, when the combo's value
    ''' is numeric, shows that record in the summary panel. This makes it the target of the release,
    ''' edit and delete buttons.
    ''' </summary>
    Private Sub tFLASHs_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tFLASHs.SelectedItemChanged
        EditFlashPane.Visible = False
        If IsNumeric(tFLASHs.Value) Then
            SetFlashPreview(CInt(tFLASHs.Value))
        End If
    End Sub

End Class
End Namespace
