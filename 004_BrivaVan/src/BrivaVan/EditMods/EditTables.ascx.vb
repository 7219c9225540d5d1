' Lets an editor maintain database-stored custom tables, their rows and their cells: adding,
' editing, copying, deleting, releasing and reordering them, with a live preview of the chosen
' table. A table is picked in a searchable combo, which looks up its results through the shared
' DbComboMethod. The picked id is held in tTableID, which SetTablePreview and reSetBar use to draw
' the preview. Most handlers set both message controls and then call SetReturn, which goes back
' into GetProperty to rebuild the portal dropdown, the row list and the cell list for the id held
' in curTableID. State between postbacks lives in hidden labels (curTableID, curRowID, curCellID,
' tTableID) and in dropdown selections, and an id label holding "" or "0" sends the matching
' update handler down its add path. The helper objects are read or created in Page_Init, so they
' exist before Page_Load and the click handlers use them.
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Math
Imports System.Collections
Imports System.Web.Security
Imports beldaVan
Imports beldaVan.Support
Imports PriteLix.Support
Imports BrivaVan.Data


Namespace BrivaVan.EditMods
    ''' <summary>
    ''' Portal module edit control; the portalModule field points back at this instance, and base
    ''' members such as ReadObject, SetObject, ModuleConfiguration, PortalID and CurrentUser are
    ''' reached through it.
    ''' </summary>
    Public Class EditTables : Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init

            'Put user code to initialize the page here
            Call InitializeComponent()

            ' Get Utility Functions
            If Not Me.portalModule.ReadObject("System.Dropdowns", GetType(DropDowns), objControlUtils, 0) Then
                ' If ReadObject reports failure for the key "System.Dropdowns", a new DropDowns is
                ' built from the connection string held in Context.Items, and the value SetObject
                ' returns becomes objControlUtils; the lookup and the store use the same key and
                ' the same trailing 0.
                Me.objControlUtils = Me.portalModule.SetObject("System.Dropdowns", New DropDowns(Me.Context.Items.Item("connectionString"), Me.Context, Me.Request), 0)

            End If
            ' Same read-or-create pattern for the page utilities, which also need Application and
            ' Server; Page_Load calls objPageUtils for the help link and its startup script.
            If Not Me.portalModule.ReadObject("System.Utilities", GetType(Utilities), objPageUtils, 0) Then
                Me.objPageUtils = Me.portalModule.SetObject("System.Utilities", New Utilities(Me.Context.Items.Item("connectionString"), Me.Context, Me.Request, Me.Application, Me.Server), 0)

            End If

            ' Same pattern for the Hub, which needs only the connection string; every custom
            ' table, row, cell and role query in this control goes through objHub.
            If Not Me.portalModule.ReadObject("System.Hub", GetType(Hub), objHub, 0) Then
                Me.objHub = Me.portalModule.SetObject("System.Hub", New Hub(Me.Context.Items.Item("connectionString")), 0)

            End If

        End Sub

#End Region

#Region "Variables"

        ''' <summary>
        ''' Stays 0 in this code; on first load it is passed to GetProperty when the module is not
        ''' configured for a single item, so curTableID starts as "0" and the row/cell area stays
        ''' hidden.
        ''' </summary>
        Dim itemId As Integer = 0
        ''' <summary>
        ''' The aSection value that switches GetProperty into row/cell mode and makes SetReturn look
        ''' things up by curRowID; 0 (the default) is table mode.
        ''' </summary>
        Const TableItem As Integer = 1

        ' Get Utility Functions
        Private objUtils As PriteLix.Support.DBConvertNulls
        Private objControlUtils As beldaVan.Support.DropDowns
        Private objPageUtils As beldaVan.Support.Utilities
        Private objHub As Hub

#End Region


        Protected WithEvents previewName As System.Web.UI.WebControls.Label
        Protected WithEvents blankMessage As System.Web.UI.WebControls.Label

        Protected WithEvents lblNoPreview As System.Web.UI.WebControls.Label

        Protected WithEvents tblControl As beldaVan.Control.TableControl
        Protected WithEvents TableCopyBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents RowCopyBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents CellCopyBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ctiName As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' Searchable table picker; its results come from DbComboMethod, and its server state
        ''' (connection and portal) is rebuilt on every Page_Load.
        ''' </summary>
        Protected WithEvents TableList As beldaVan.Control.DbCombo
        Protected WithEvents ctimgTable As beldaVan.Support.ImageControl
        Protected WithEvents ccBGImage As beldaVan.Support.ImageControl
        Protected WithEvents ccCellImage As beldaVan.Support.ImageControl
        Protected WithEvents ccSelectType As beldaVan.Support.SectionControl
        Protected WithEvents ccPageType As beldaVan.Support.PageControl
        ''' <summary>
        ''' Chooses the row whose cells fill CellList; new, updated and copied cells are saved under
        ''' its selected value, and CellUpDownBtn reorders that row's cells.
        ''' </summary>
        Protected WithEvents CellRowList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents ctViewRoles As System.Web.UI.WebControls.CheckBoxList
        Protected WithEvents ctRelease As System.Web.UI.WebControls.Label
        Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
        ''' <summary>
        ''' theMessage and theMessage2 show the same feedback in two places: each handler that sets
        ''' one sets the other with the same type and text, and SystemMSG1/SystemMSG2 are the panels
        ''' made visible to show them.
        ''' </summary>
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        Protected WithEvents curModuleID As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' Id of the table whose rows and cells GetProperty lists and under which rows and cells
        ''' are saved; "" or "0" makes updateTable add a new table.
        ''' </summary>
        Protected WithEvents curTableID As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' Portal whose tables, roles and counts are shown; its selected value is passed to role
        ''' lookups, CountItems, the section selector and, through Page_Load, to the table combo.
        ''' </summary>
        Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
        ''' <summary>
        ''' Id of the previewed table, written by SetTablePreview; delete, edit, copy, release and
        ''' view act on it, and it only reaches curTableID when TableViewBtn or TableEditBtn copy it
        ''' across.
        ''' </summary>
        Protected WithEvents tTableID As System.Web.UI.WebControls.Label
        Protected WithEvents tTableTitle As System.Web.UI.WebControls.Label
        Protected WithEvents tTableRelease As System.Web.UI.WebControls.Label
        Protected WithEvents TableViewBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents TableReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents TableEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents TableAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents TableDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents TableCount As System.Web.UI.WebControls.Label
        Protected WithEvents ctTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents ctPortalID As System.Web.UI.WebControls.Label
        Protected WithEvents ctWidth As System.Web.UI.WebControls.TextBox
        Protected WithEvents ctHeight As System.Web.UI.WebControls.TextBox
        Protected WithEvents ctCellpadding As System.Web.UI.WebControls.TextBox
        Protected WithEvents ctCellspacing As System.Web.UI.WebControls.TextBox
        Protected WithEvents ctBorder As System.Web.UI.WebControls.TextBox
        Protected WithEvents ctBorderColor As beldaVan.Support.ColorControl
        Protected WithEvents ctBorderLColor As beldaVan.Support.ColorControl
        Protected WithEvents ctBorderDColor As beldaVan.Support.ColorControl
        Protected WithEvents ctShowBothBorders As System.Web.UI.WebControls.CheckBox
        Protected WithEvents ctBGColor As beldaVan.Support.ColorControl
        Protected WithEvents ctUsePicture As System.Web.UI.WebControls.CheckBox
        Protected WithEvents ctTableAlign As System.Web.UI.WebControls.DropDownList
        Protected WithEvents ctTableFloat As System.Web.UI.WebControls.DropDownList
        Protected WithEvents ctTableCSS As beldaVan.Support.CssControl
        Protected WithEvents ctCSSAltCell1 As beldaVan.Support.CssControl
        Protected WithEvents ctCSSAltCell2 As beldaVan.Support.CssControl
        Protected WithEvents ctCSSHightlight As beldaVan.Support.CssControl
        Protected WithEvents ctActiveHighlight As System.Web.UI.WebControls.CheckBox
        Protected WithEvents updateTable As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelTable As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditTablePane As System.Web.UI.WebControls.Panel
        ''' <summary>
        ''' Row being edited: "0" means add mode for updateRow, a real id means update, and "-1" is
        ''' what GetProperty writes in table mode when the label is empty, which also triggers
        ''' CountItems.
        ''' </summary>
        Protected WithEvents curRowID As System.Web.UI.WebControls.Label
        Protected WithEvents RowList As System.Web.UI.WebControls.ListBox
        Protected WithEvents RowUpBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents RowDownBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents RowReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents RowEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents RowAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents RowDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents crTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents crSort As System.Web.UI.WebControls.Label
        Protected WithEvents crRelease As System.Web.UI.WebControls.Label
        Protected WithEvents crAlign As System.Web.UI.WebControls.DropDownList
        Protected WithEvents crVAlign As System.Web.UI.WebControls.DropDownList
        Protected WithEvents crBGColor As beldaVan.Support.ColorControl
        Protected WithEvents crBorderColor As beldaVan.Support.ColorControl
        Protected WithEvents crRowHighlight As System.Web.UI.WebControls.CheckBox
        Protected WithEvents crRowCSS As beldaVan.Support.CssControl
        Protected WithEvents crViewRoles As System.Web.UI.WebControls.CheckBoxList
        Protected WithEvents updateRow As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelRow As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditRowPane As System.Web.UI.WebControls.Panel
        ''' <summary>
        ''' Cell being edited; "0" or "" makes updateCell add a new cell under the selected
        ''' CellRowList row, and any other value updates that cell id.
        ''' </summary>
        Protected WithEvents curCellID As System.Web.UI.WebControls.Label
        Protected WithEvents CellList As System.Web.UI.WebControls.ListBox
        Protected WithEvents CellUpBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents CellDownBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents CellReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents CellEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents CellAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents CellDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ccTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents ccSort As System.Web.UI.WebControls.Label
        Protected WithEvents ccRelease As System.Web.UI.WebControls.Label
        Protected WithEvents ccTooltip As System.Web.UI.WebControls.TextBox
        Protected WithEvents ccAlign As System.Web.UI.WebControls.DropDownList
        Protected WithEvents ccVAlign As System.Web.UI.WebControls.DropDownList
        Protected WithEvents ccRowSpan As System.Web.UI.WebControls.TextBox
        Protected WithEvents ccCellSpan As System.Web.UI.WebControls.TextBox
        Protected WithEvents ccWidth As System.Web.UI.WebControls.TextBox
        Protected WithEvents ccHeight As System.Web.UI.WebControls.TextBox
        Protected WithEvents ccNoWrap As System.Web.UI.WebControls.CheckBox
        Protected WithEvents ccAutoActivate As System.Web.UI.WebControls.CheckBox
        Protected WithEvents ccBorderColor As beldaVan.Support.ColorControl
        Protected WithEvents ccBorderLColor As beldaVan.Support.ColorControl
        Protected WithEvents ccBorderDColor As beldaVan.Support.ColorControl
        Protected WithEvents ccBGColor As beldaVan.Support.ColorControl
        Protected WithEvents ccCellCSS As beldaVan.Support.CssControl
        Protected WithEvents ccCellHighlight As System.Web.UI.WebControls.CheckBox
        Protected WithEvents ccUsePicture As System.Web.UI.WebControls.CheckBox
        Protected WithEvents ccCellHeader As System.Web.UI.WebControls.CheckBox
        Protected WithEvents ccAppendVars As System.Web.UI.WebControls.TextBox
        Protected WithEvents updateCell As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelCell As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditCellPane As System.Web.UI.WebControls.Panel
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
        ''' <summary>
        ''' Row/cell editing area; GetProperty shows it in TableItem mode and hides it in table
        ''' mode.
        ''' </summary>
        Protected WithEvents tblRowCell As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblRowTable As System.Web.UI.HtmlControls.HtmlTable

        Protected WithEvents CellTable As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblTables As System.Web.UI.HtmlControls.HtmlTable
        ''' <summary>
        ''' Self-reference used to reach the base PortalModuleControl members; it is set when the
        ''' field initialiser runs, before Page_Init uses it.
        ''' </summary>
        Private portalModule As beldaVan.PortalModuleControl = Me

#Region "Page Events"

        ''' <summary>
        ''' Runs before the click handlers, so the preview and combo state built here are in place
        ''' when a handler runs; handlers then rebuild the lists through SetReturn.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' Returning false from the client confirm cancels the image button's submit, so a
            ' delete handler only runs after the user accepts the prompt.
            TableDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            RowDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            CellDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            ' The help link only gets its launch script when ReturnHelpEditLink returns True for
            ' helpImage.
            If objPageUtils.ReturnHelpEditLink(helpImage) Then

                ' A bug with the placeeditPAGE2.aspx page WILL cause you
                ' to not see the helpEditLink as being visible and
                ' Catching the error here doesn't work BUT causing an
                ' error in the startup script when either the Page.RegisterStartup
                ' or Page.SetFocus Scripts are run will effect the visibility
                ' of the helpEditLink.
                ' Error in placeedit.aspx is due to LogMod.ascx which may be
                ' invoking the placeedit page

                If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                    ' The key "launchEditHelp" is checked first so the script is registered once
                    ' per page even if another control registered it already.
                    Me.Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp())
                End If

            End If

            ' First request: read the module id from the query string and load the initial view;
            ' postbacks instead reconfigure the section selector from the current portal choice.
            If Not Page.IsPostBack Then

                If Not Me.Request.Params("Mid") Is Nothing Then
                    ' Integer.Parse throws on a non-numeric Mid, which stops the load; the parsed
                    ' value is stored back into the label as text.
                    Me.curModuleID.Text = Integer.Parse(Me.Request.Params("Mid"))
                End If

                ' Modifed to Pull Individual Item Configuration Depending
                ' Upon NEED
                If Not Me.portalModule.ModuleConfiguration Is Nothing AndAlso Me.portalModule.ModuleConfiguration.SingleItem Then
                    ' A single-item configuration opens directly on its configured ItemID as the
                    ' table id, through GetProperty's table mode (case 0).
                    GetProperty(Me.portalModule.ModuleConfiguration.ItemID, 0)
                Else
                    GetProperty(itemId, 0)
                End If

            Else
                ' Set any variables from control here
                ' set connection, PortalID for TableSelect
                Me.ccSelectType.Connection = Me.Context.Items.Item("connectionString")
                ' The selector's portal follows the posted PortalList choice, and PortalSelect
                ' gets Common.PortalID with -1 passed to ReturnInt as the fallback.
                Me.ccSelectType.PortalID = PortalList.SelectedValue
                Me.ccSelectType.PortalSelect = PortalModuleControl.ReturnInt(Me.Context.Items.Item("Common.PortalID"), -1)

            End If

            ' Rebuilds the preview from tTableID on every request; handlers that change the table
            ' data call reSetBar or SetTablePreview again afterwards.
            If IsNumeric(tTableID.Text) Then
                Call reSetBar(CInt(tTableID.Text))
            End If

            ' Server state is cleared and rebuilt each request, so the combo's lookup always sees
            ' the current connection and portal; the keys "Connection" and "PortalID" must match
            ' what DbComboMethod reads.
            Me.TableList.ServerDir = Me.Context.Items("System.Address")
            Me.TableList.ClearAllServerState()
            Me.TableList.AddServerState("Connection", Me.Context.Items.Item("connectionString"))
            ' When PortalList has no selected item, the portal id from Context.Items is used
            ' instead; otherwise the posted choice is converted with CInt.
            If Me.PortalList.SelectedItem Is Nothing Then
                Me.TableList.AddServerState("PortalID", Me.Context.Items.Item("Common.PortalID"))
            Else
                Me.TableList.AddServerState("PortalID", CInt(Me.PortalList.SelectedValue))
            End If
            ' Saves the state entries added above; it comes after every AddServerState call so
            ' none of them is left out.
            Me.TableList.SaveServerState()
            ' These strings name DbComboMethod by method name and by full type path, so they must
            ' keep matching its namespace, class and method name.
            Me.TableList.ServerMethod = "DbComboMethod"
            Me.TableList.ServerType = "BrivaVan.EditMods.EditTables.DbComboMethod"

        End Sub

        ''' <summary>
        ''' Shared results method for the table combo; it has no access to the page instance, so
        ''' everything it needs comes from args.ServerState as set up in Page_Load.
        ''' </summary>
        <Cambro.Web.DbCombo.ResultsMethod(True)> _
          Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object

            ' Need to know TOP, because the commandtext will be called with the {0}
            ' argument set so that the query will return up to one more item than Cambro will
            ' show by default.
            ' A datagrid can also be used to return multiple results for this method,
            ' by specify additional fields seperated by commas in the DataValueField
            ' and DataTextField properties

            Dim objCustomTablesDB As BrivaVan.Data.CustomTablesDB

            ' Connection String
            objCustomTablesDB = New BrivaVan.Data.CustomTablesDB(CType(args.ServerState, Hashtable)("Connection"))

            ' Passes the combo's requested row limit (Top) and typed search text (Query) along
            ' with the stored portal id; the final True is a flag of GetAllTables.
            Return objCustomTablesDB.GetAllTables(args.Top, args.Query, CType(args.ServerState, Hashtable)("PortalID"), True)


        End Function

#End Region

#Region "Methods"

        ''' <summary>
        ''' Routes a refresh to GetProperty: in TableItem mode with a numeric curRowID it loads by
        ''' row, otherwise by table, and that fallback needs curTableID to hold a number for CInt.
        ''' Example: after TableViewBtn sets curRowID "0", SetReturn(TableItem) calls GetProperty(0,
        ''' TableItem).
        ''' </summary>
        Private Sub SetReturn(Optional ByVal aSection As Integer = 0)

            ' And evaluates both sides, which is harmless here because neither side has side
            ' effects.
            If IsNumeric(Me.curRowID.Text) And aSection = TableItem Then
                GetProperty(CInt(Me.curRowID.Text), TableItem)
            Else
                GetProperty(CInt(Me.curTableID.Text))
            End If

        End Sub


        ''' <summary>
        ''' Shows the preview for any id above 0 and the blank message for 0 or below;
        ''' SetTablePreview(-1), used after a delete, lands in the blank branch.
        ''' </summary>
        Private Sub reSetBar(ByVal TheID As Integer)

            ' The preview is bound to GetCompleteTablesDS(TheID, True) with release mode and error
            ' display switched on.
            If TheID > 0 Then

                ' Set preview to True 
                Me.tblControl.IsRelease = True
                Me.tblControl.ShowErrors = True

                ' Set datasource
                Me.tblControl.DataSource = Me.objHub.CustomTable.GetCompleteTablesDS(TheID, True)

                ' Preview visible, blank message hidden; lblNoPreview is shown with the preview.
                Me.blankMessage.Visible = False
                Me.lblNoPreview.Visible = True
                Me.tblControl.Visible = True

            Else
                Me.blankMessage.Visible = True
                Me.lblNoPreview.Visible = False
                Me.tblControl.Visible = False

            End If

        End Sub

        ''' <summary>
        ''' Loads one of two views and then rebuilds the shared controls: the portal dropdown, the
        ''' table count when needed, RowList for curTableID, and CellRowList/CellList for the
        ''' selected row. In TableItem mode theID is a row id, used only to find the table when
        ''' curTableID is missing; in mode 0 theID is the table id itself.
        ''' </summary>
        Private Sub GetProperty(ByVal theID As Integer, Optional ByVal aSection As Integer = 0)

            ' read PageBar properties
            Select Case aSection

                ' Row/cell mode; curTableID is kept if it already holds a number.
                Case TableItem
                    ' reading cell

                    ' Set PageID if not set
                    If Me.curTableID.Text = "" Or Not IsNumeric(Me.curTableID.Text) Then
                        ' Missing or non-numeric table id is recovered from the row:
                        ' GetTableIDByTableRow maps row theID to its table.
                        Me.curTableID.Text = Me.objHub.CustomTable.GetTableIDByTableRow(theID)
                    End If

                    ' Shows both the table area and the row/cell area.
                    Me.tblRowCell.Visible = True
                    Me.tblTables.Visible = True

                ' Table mode: theID becomes the current table id.
                Case 0

                    ' Set ItemID if not set
                    If Me.curRowID.Text = "" Or Not IsNumeric(Me.curRowID.Text) Then
                        ' Only an empty or non-numeric row id becomes "-1"; an existing row id is
                        ' left alone, so "-1" appears only the first time and is what triggers
                        ' CountItems below.
                        Me.curRowID.Text = "-1"
                    End If

                    'set the page bar id
                    Me.curTableID.Text = theID

                    ' The row/cell area is hidden in table mode while the table area stays
                    ' visible.
                    Me.tblRowCell.Visible = False
                    Me.tblTables.Visible = True

            End Select

            ' Get Dropdowns used for configuration
            ' set PageBar dropdown from configuration
            objControlUtils.PortalDropdown(PortalList, PortalModuleControl.ReturnInt(PortalList.SelectedValue, Me.portalModule.PortalID), "No Portals", False, PortalModuleControl.ReturnInt(Me.Context.Items.Item("Common.PortalID"), -1))

            ' count entries
            If Me.curRowID.Text = "-1" Then
                ' The table count is refreshed here only on that "-1" state; updateTable and
                ' TableList_SelectedItemChanged call CountItems themselves.
                CountItems()
            End If

            ' populate rows
            Me.RowList.Items.Clear()
            ' RowList is cleared first and refilled only when curTableID is numeric, so a
            ' non-numeric id leaves it empty.
            If IsNumeric(Me.curTableID.Text) Then

                ' Reads the table's rows with GetCustomRowsSR(table id, True); the reader is
                ' closed after the loop.
                Dim drRows As SqlClient.SqlDataReader = Me.objHub.CustomTable.GetCustomRowsSR(CInt(Me.curTableID.Text), True)

                If Not drRows Is Nothing AndAlso drRows.HasRows Then
                    ' x numbers rows from 1 in reader order, so the label shows position, not the
                    ' row id.
                    Dim x As Short = 1
                    Dim lName As String = ""

                    Do While drRows.Read

                        ' A blank title still gets a position label. Example: a third row with an
                        ' empty Title becomes "3. <blank>".
                        If drRows.Item("Title") = "" Then
                            lName = CStr(x) & ". <blank>"
                        Else
                            lName = CStr(x) & ". " & drRows.Item("Title")
                        End If

                        ' Release of 1 or more shows as "( ON ) ", anything lower as "(OFF) "; the
                        ' item value is IDCustomRows, which the row handlers convert with CInt.
                        If drRows.Item("Release") >= 1 Then
                            Me.RowList.Items.Add(New ListItem("( ON ) " & lName, drRows.Item("IDCustomRows")))
                        Else
                            Me.RowList.Items.Add(New ListItem("(OFF) " & lName, drRows.Item("IDCustomRows")))
                        End If

                        x += 1

                    Loop
                    ' Adding cells is offered only when the table has at least one row, since a
                    ' new cell is saved under a row chosen in CellRowList.
                    Me.CellAddBtn.Visible = True
                Else
                    ' Adding by string makes the value equal the text, so "No rows" fails the
                    ' IsNumeric checks in the row handlers.
                    Me.RowList.Items.Add("No rows")
                    Me.CellAddBtn.Visible = False

                End If
                ' Closes the reader outside any Finally, so an exception thrown while reading
                ' would leave it open.
                If Not drRows Is Nothing Then
                    drRows.Close()
                End If

            End If


            ' populate Cells
            Me.CellList.Items.Clear()
            ' Cells are shown per row: CellRowList is refilled first, then CellList lists the
            ' cells of whichever row is selected.
            If IsNumeric(Me.curTableID.Text) Then
                ' get cells by Table
                If Not Page.IsPostBack Then
                    'a page postback will cause the state of the module to
                    ' change with respect to the activated row
                    Me.objControlUtils.RowDropdown(Me.CellRowList, CInt(curTableID.Text), -1, "No Rows", "", True)
                    ' First load passes -1 as the selection and then forces the first entry, so a
                    ' row is selected before its value is read below; Items(0) needs the list to
                    ' hold at least one entry.
                    If Me.CellRowList.SelectedItem Is Nothing Then
                        Me.CellRowList.Items(0).Selected = True
                    End If
                Else
                    ' On postback the posted row choice is passed back in, so refilling the
                    ' dropdown keeps the chosen row; CInt needs that selected value to be numeric.
                    Me.objControlUtils.RowDropdown(Me.CellRowList, CInt(curTableID.Text), CInt(Me.CellRowList.SelectedValue), "No Rows", "", True)
                End If

                ' get cells by row
                Dim drCells As SqlClient.SqlDataReader
                ' The selected value must be numeric for CInt here, so a non-numeric entry would
                ' throw before any cells are read.
                drCells = Me.objHub.CustomTable.GetCustomCellsSR(CInt(Me.CellRowList.SelectedValue))

                If Not drCells Is Nothing AndAlso drCells.HasRows Then
                    ' Cells are labelled by position only. Example: the third cell read becomes
                    ' "Column 3" with value IDCustomCells.
                    Dim x As Short = 1

                    Do While drCells.Read
                        ' The item value is IDCustomCells, which the cell handlers convert with
                        ' CInt.
                        Me.CellList.Items.Add(New ListItem("Column " & x, drCells.Item("IDCustomCells")))
                        x += 1
                    Loop

                Else
                    ' Like "No rows", this placeholder's value is its text and fails the IsNumeric
                    ' checks in the cell handlers.
                    Me.CellList.Items.Add("No cells")
                End If
                If Not drCells Is Nothing Then
                    drCells.Close()
                End If
            End If

        End Sub

#End Region

        ''' <summary>
        ''' Cancelling a cell edit hides only the cell pane and stays in row/cell mode through
        ''' SetReturn(TableItem).
        ''' </summary>
        Private Sub cancelCell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelCell.Click

            Me.EditCellPane.Visible = False
            Me.theMessage.MessageType = TypMessages.Success
            Me.theMessage.TextMessage = "The operation was canceled"
            Me.theMessage2.MessageType = TypMessages.Success
            Me.theMessage2.TextMessage = "The operation was canceled"
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            SetReturn(TableItem)

        End Sub

        ''' <summary>
        ''' Same as cancelCell for the row pane; the view stays in row/cell mode.
        ''' </summary>
        Private Sub cancelRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelRow.Click

            Me.EditRowPane.Visible = False
            Me.theMessage.MessageType = TypMessages.Success
            Me.theMessage.TextMessage = "The operation was canceled"
            Me.theMessage2.MessageType = TypMessages.Success
            Me.theMessage2.TextMessage = "The operation was canceled"
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            SetReturn(TableItem)

        End Sub

        ''' <summary>
        ''' Cancelling a table edit returns to table mode with SetReturn().
        ''' </summary>
        Private Sub cancelTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelTable.Click

            Me.EditTablePane.Visible = False
            Me.theMessage.MessageType = TypMessages.Success
            Me.theMessage.TextMessage = "The operation was canceled"
            Me.theMessage2.MessageType = TypMessages.Success
            Me.theMessage2.TextMessage = "The operation was canceled"
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            SetReturn()

        End Sub

        ''' <summary>
        ''' Prepares a blank cell form; curCellID "0" sends the next updateCell down its add path.
        ''' </summary>
        Private Sub CellAddBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles CellAddBtn.Click

            ' Must be "0" rather than a real id, or updateCell would overwrite an existing cell.
            Me.curCellID.Text = "0"
            Me.theMessage.MessageType = TypMessages.Info
            Me.theMessage.TextMessage = "Add-mode enabled"
            Me.theMessage2.MessageType = TypMessages.Info
            Me.theMessage2.TextMessage = "Add-mode enabled"
            Me.EditCellPane.Visible = True

            Me.ccTitle.Text = ""
            ' 999 is the default sort value; updateCell passes CInt(ccSort.Text) on both add and
            ' update.
            Me.ccSort.Text = "999"
            Me.ccTooltip.Text = ""
            ' -1 is passed as the selected value together with the prompt text for the alignment
            ' dropdowns.
            DropDowns.AlignDropdown(Me.ccAlign, -1, "Select alignment")
            DropDowns.VAlignDropdown(Me.ccVAlign, -1, "Select verticle alignment")
            Me.ccBGImage.Text = ""
            Me.ccCellImage.Text = ""
            Me.ccRowSpan.Text = "1"
            Me.ccCellSpan.Text = "1"
            Me.ccWidth.Text = ""
            Me.ccHeight.Text = ""
            Me.ccNoWrap.Checked = False
            Me.ccAutoActivate.Checked = False
            Me.ccBorderColor.Text = ""
            Me.ccBorderLColor.Text = ""
            Me.ccBorderDColor.Text = ""
            Me.ccBGColor.Text = ""
            Me.ccCellCSS.Text = ""
            Me.ccCellHighlight.Checked = False
            Me.ccUsePicture.Checked = False
            Me.ccCellHeader.Checked = False
            Me.ccAppendVars.Text = ""
            ' Page-link control reset: empty URL, tab 0, the selected portal, Internal 1 and
            ' ElementsID 0; SetState is called after all of them are assigned.
            Me.ccPageType.URL = ""
            Me.ccPageType.TabID = 0
            Me.ccPageType.PortalID = CInt(Me.PortalList.SelectedValue)
            Me.ccPageType.Internal = 1
            Me.ccPageType.ElementsID = 0
            ' SetState comes after the property assignments so the control is set up from the new
            ' values.
            Me.ccPageType.SetState()
            ' The section selector is reset first and then given connection, portal and a zero
            ' section id and type, the same setup CellEditBtn uses with stored values.
            Me.ccSelectType.ResetSelector()

            ' set connection, PortalID for TableSelect
            Me.ccSelectType.Connection = Me.Context.Items.Item("connectionString")
            Me.ccSelectType.PortalID = PortalList.SelectedValue
            Me.ccSelectType.PortalSelect = PortalModuleControl.ReturnInt(Me.Context.Items.Item("Common.PortalID"), -1)
            Me.ccSelectType.SectionID = 0
            Me.ccSelectType.SectionType = 0

            ' tblRowTable is made visible by the add handlers.
            Me.tblRowTable.Visible = True

            ' curRowID is unchanged, so the row/cell lists are rebuilt for the same table.
            SetReturn(TableItem)

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

        End Sub

        ''' <summary>
        ''' Prepares a blank row form; curRowID "0" sends updateRow down its add path.
        ''' </summary>
        Private Sub RowAddBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RowAddBtn.Click

            ' Must be "0" rather than a real id, or updateRow would overwrite an existing row.
            Me.curRowID.Text = "0"
            Me.theMessage.MessageType = TypMessages.Info
            Me.theMessage.TextMessage = "Add-mode enabled"
            Me.theMessage2.MessageType = TypMessages.Info
            Me.theMessage2.TextMessage = "Add-mode enabled"
            Me.EditRowPane.Visible = True

            Me.crTitle.Text = ""
            Me.crSort.Text = "999"
            ' New rows default to released (1), which updateRow passes with CInt(crRelease.Text).
            Me.crRelease.Text = "1"
            DropDowns.AlignDropdown(Me.crAlign, -1, "Select alignment")
            DropDowns.VAlignDropdown(Me.crVAlign, -1, "Select verticle alignment")
            Me.crBGColor.Text = ""
            Me.crBorderColor.Text = ""
            Me.crRowHighlight.Checked = False
            Me.crRowCSS.Text = ""

            ' View auths
            Dim dr As SqlClient.SqlDataReader
            ' Fills the role checklist for the selected portal: "All Users" (value ALL) checked by
            ' default, then one entry per role with RoleCode as the value; updateRow joins the
            ' checked values into the stored string.
            dr = Me.objHub.User.GetRolesSR(CType(Me.PortalList.SelectedValue, Integer))
            Dim newitem As System.Web.UI.WebControls.ListItem
            Me.crViewRoles.Items.Clear()
            newitem = New System.Web.UI.WebControls.ListItem
            newitem.Text = "All Users"
            newitem.Value = "ALL"
            newitem.Selected = True
            Me.crViewRoles.Items.Add(newitem)
            ' Each role read adds one list item, placed after the "All Users" entry.
            Do While dr.Read
                newitem = New System.Web.UI.WebControls.ListItem
                newitem.Text = dr.Item("RoleName")
                newitem.Value = dr.Item("RoleCode").ToString
                Me.crViewRoles.Items.Add(newitem)
            Loop
            If Not dr Is Nothing Then
                dr.Close()
            End If

            Me.tblRowTable.Visible = True

            ' With curRowID now "0" (numeric), this becomes GetProperty(0, TableItem), which keeps
            ' the current curTableID.
            SetReturn(TableItem)

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
        End Sub

        ''' <summary>
        ''' Deletes the cell selected in CellList; the IsNumeric guard rejects the "No cells"
        ''' placeholder.
        ''' </summary>
        Private Sub CellDeleteBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles CellDeleteBtn.Click

            ' The same guard appears in every cell handler: an item must be selected and its value
            ' must be a numeric cell id.
            If Not Me.CellList.SelectedItem Is Nothing AndAlso IsNumeric(Me.CellList.SelectedValue) Then
                ' delete cell
                Me.objHub.CustomTable.DeleteCustomCells(CInt(Me.CellList.SelectedValue))
                Me.theMessage.MessageType = TypMessages.Success
                Me.theMessage.TextMessage = "Cell deleted"
                Me.theMessage2.MessageType = TypMessages.Success
                Me.theMessage2.TextMessage = "Cell deleted"
                ' Puts the cell form back into add mode so a later save does not target the
                ' deleted id.
                Me.curCellID.Text = "0"

            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a cell to delete first"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a cell to delete first"
                Me.EditCellPane.Visible = False
            End If

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            SetReturn(TableItem)

        End Sub

        ''' <summary>
        ''' Deletes the row selected in RowList; the "No rows" placeholder fails the IsNumeric
        ''' guard.
        ''' </summary>
        Private Sub RowDeleteBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RowDeleteBtn.Click

            If Not Me.RowList.SelectedItem Is Nothing AndAlso IsNumeric(Me.RowList.SelectedValue) Then
                ' delete Row
                Me.objHub.CustomTable.DeleteCustomRows(CInt(Me.RowList.SelectedValue))
                Me.theMessage.MessageType = TypMessages.Success
                Me.theMessage.TextMessage = "Row deleted"
                Me.theMessage2.MessageType = TypMessages.Success
                Me.theMessage2.TextMessage = "Row deleted"
                ' Puts the row form back into add mode; SetReturn(TableItem) then finds "0"
                ' numeric and keeps the current table.
                Me.curRowID.Text = "0"

            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a row to delete first"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a row to delete first"
                Me.EditRowPane.Visible = False
            End If

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            SetReturn(TableItem)

        End Sub

        ''' <summary>
        ''' Loads the selected row into the form and pre-checks its view roles; both readers are
        ''' closed in Finally blocks so an exception while filling the form still releases them.
        ''' </summary>
        Private Sub RowEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RowEditBtn.Click

            Dim dr As SqlClient.SqlDataReader

            ' Same guard as the other row handlers: a selected item with a numeric row id.
            If Not Me.RowList.SelectedItem Is Nothing AndAlso IsNumeric(Me.RowList.SelectedValue) Then
                ' Edit Row
                dr = Me.objHub.CustomTable.GetSingleCustomRows(CType(Me.RowList.SelectedValue, Integer))
                ' Everything after GetSingleCustomRows is inside this Try so the outer reader is
                ' closed on every path.
                Try

                If Not dr Is Nothing AndAlso dr.Read Then
                    ' Storing the loaded id switches updateRow to its update path for this row.
                    Me.curRowID.Text = dr.Item("IDCustomRows")
                    Me.crTitle.Text = dr.Item("Title")
                    Me.crSort.Text = dr.Item("Sort")
                    Me.crRelease.Text = dr.Item("Release")
                    DropDowns.AlignDropdown(Me.crAlign, dr.Item("Align"), "Select alignment")
                    DropDowns.VAlignDropdown(Me.crVAlign, dr.Item("vAlign"), "Select verticle alignment")
                    Me.crBGColor.Text = dr.Item("BGColor")
                    Me.crBorderColor.Text = dr.Item("BorderColor")
                    ' The stored value is assigned straight to Checked and converted implicitly to
                    ' Boolean.
                    Me.crRowHighlight.Checked = dr.Item("RowHighlight")
                    Me.crRowCSS.Text = dr.Item("rowCSS")

                    ' View auths
                    Dim dr2 As SqlClient.SqlDataReader
                    ' Roles come from the portal selected in PortalList; the second reader is read
                    ' while dr is still open.
                    dr2 = Me.objHub.User.GetRolesSR(CType(Me.PortalList.SelectedValue, Integer))
                    Try
                    Dim newitem As System.Web.UI.WebControls.ListItem
                    Me.crViewRoles.Items.Clear()
                    newitem = New System.Web.UI.WebControls.ListItem
                    newitem.Text = "All Users"
                    newitem.Value = "ALL"
                    ' A role is pre-checked when its value is one of the entries in the stored
                    ' AuthorizedRoles text, which is the ";"-joined list built on save.
                    If CStr(dr.Item("AuthorizedRoles")).LastIndexOf("ALL") > -1 Then
                        newitem.Selected = True
                    End If
                    Me.crViewRoles.Items.Add(newitem)
                    Do While dr2.Read
                        newitem = New System.Web.UI.WebControls.ListItem
                        newitem.Text = dr2.Item("RoleName")
                        newitem.Value = dr2.Item("RoleCode").ToString
                        Me.crViewRoles.Items.Add(newitem)
                        ' Example: AuthorizedRoles "ALL;3;7;" splits into "ALL", "3", "7" and an
                        ' empty last entry, so a role whose RoleCode is "7" is checked and one
                        ' with "5" is not.
                        If Array.IndexOf(CStr(dr.Item("AuthorizedRoles")).Split(";"c), newitem.Value) > -1 Then
                            newitem.Selected = True
                        End If
                    Loop
                    Finally
                    If Not dr2 Is Nothing Then
                        dr2.Close()
                    End If
                    End Try

                    ' The pane is shown only after a successful read; the Else branch hides it and
                    ' reports an error.
                    Me.EditRowPane.Visible = True

                    Me.theMessage.MessageType = TypMessages.Info
                    Me.theMessage.TextMessage = "item edit-mode enabled."
                    Me.theMessage2.MessageType = TypMessages.Info
                    Me.theMessage2.TextMessage = "item edit-mode enabled."
                Else
                    Me.theMessage.MessageType = TypMessages.Error
                    Me.theMessage.TextMessage = "Error reading the item."
                    Me.theMessage2.MessageType = TypMessages.Error
                    Me.theMessage2.TextMessage = "Error reading the item."
                    Me.EditRowPane.Visible = False
                End If

                Finally
                ' Runs whether or not the read succeeded.
                If Not dr Is Nothing Then
                    dr.Close()
                End If
                End Try


            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a item to edit first"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a item to edit first"
                Me.EditRowPane.Visible = False
            End If

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            SetReturn(TableItem)

        End Sub

        ''' <summary>
        ''' Loads the selected cell into the form, including its page-link and section settings; the
        ''' reader is closed in Finally.
        ''' </summary>
        Private Sub CellEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles CellEditBtn.Click

            Dim dr As SqlClient.SqlDataReader

            ' Same cell guard as delete and copy.
            If Not Me.CellList.SelectedItem Is Nothing AndAlso IsNumeric(Me.CellList.SelectedValue) Then
                ' Edit PageLink
                ' set values for editing
                dr = Me.objHub.CustomTable.GetSingleCustomCells(CInt(Me.CellList.SelectedValue))
                Try

                If Not dr Is Nothing AndAlso dr.Read Then
                    ' Storing the loaded id switches updateCell to its update path for this cell.
                    Me.curCellID.Text = dr.Item("IDCustomCells")
                    Me.ccTitle.Text = dr.Item("Title")
                    Me.ccSort.Text = dr.Item("Sort")

                    Me.ccTooltip.Text = dr.Item("Tooltip")
                    DropDowns.AlignDropdown(Me.ccAlign, dr.Item("Align"), "Select alignment")
                    DropDowns.VAlignDropdown(Me.ccVAlign, dr.Item("vAlign"), "Select verticle alignment")
                    Me.ccRowSpan.Text = dr.Item("rowSpan")
                    Me.ccCellSpan.Text = dr.Item("cellSpan")
                    Me.ccWidth.Text = dr.Item("xWidth")
                    Me.ccHeight.Text = dr.Item("xHeight")
                    Me.ccNoWrap.Checked = dr.Item("NoWrap")
                    Me.ccAutoActivate.Checked = dr.Item("AutoActivate")
                    Me.ccBorderColor.Text = dr.Item("BorderColor")
                    Me.ccBorderLColor.Text = dr.Item("BorderlColor")
                    Me.ccBorderDColor.Text = dr.Item("BorderdColor")
                    Me.ccBGColor.Text = dr.Item("BGColor")
                    Me.ccCellCSS.Text = dr.Item("cellCSS")
                    Me.ccCellHighlight.Checked = dr.Item("cellHighlight")
                    Me.ccUsePicture.Checked = dr.Item("UsePicture")
                    Me.ccCellHeader.Checked = dr.Item("cellHeader")
                    Me.ccAppendVars.Text = dr.Item("AppendVars")
                    ' The page-link control gets URL, tab, portal, Internal and ElementsID from
                    ' the cell before SetState, matching the order used in CellAddBtn.
                    Me.ccPageType.URL = dr.Item("cURL")
                    Me.ccPageType.TabID = dr.Item("TabID")
                    Me.ccPageType.PortalID = dr.Item("PortalID")
                    Me.ccPageType.Internal = dr.Item("Internal")
                    Me.ccPageType.ElementsID = dr.Item("ElementsID")
                    ' SetState comes after all five properties so the control reflects the stored
                    ' values.
                    Me.ccPageType.SetState()

                    ' Browse Button for Image
                    Me.ccBGImage.Text = dr.Item("bgImage")
                    Me.ccCellImage.Text = dr.Item("cellImage")

                    ' Show current setting of Section Select
                    Me.ccSelectType.ResetSelector()

                    ' set connection, PortalID for TableSelect
                    Me.ccSelectType.Connection = Me.Context.Items.Item("connectionString")
                    Me.ccSelectType.PortalID = PortalList.SelectedValue
                    Me.ccSelectType.PortalSelect = PortalModuleControl.ReturnInt(Me.Context.Items.Item("Common.PortalID"), -1)
                    ' SectionID and SectionType are restored from cellItemID and cellType;
                    ' updateCell reads them back from the selector when saving.
                    Me.ccSelectType.SectionID = dr.Item("cellItemID")
                    Me.ccSelectType.SectionType = dr.Item("cellType")

                    Me.EditCellPane.Visible = True

                    Me.theMessage.MessageType = TypMessages.Info
                    Me.theMessage.TextMessage = "cell edit-mode enabled."
                    Me.theMessage2.MessageType = TypMessages.Info
                    Me.theMessage2.TextMessage = "cell edit-mode enabled."
                Else
                    Me.theMessage.MessageType = TypMessages.Error
                    Me.theMessage.TextMessage = "Error reading the cell."
                    Me.theMessage2.MessageType = TypMessages.Error
                    Me.theMessage2.TextMessage = "Error reading the cell."
                    Me.EditCellPane.Visible = False
                End If

                Finally
                If Not dr Is Nothing Then
                    dr.Close()
                End If
                End Try


            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a cell to edit first"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a cell to edit first"
                Me.EditCellPane.Visible = False
            End If

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            SetReturn(TableItem)

        End Sub

        ''' <summary>
        ''' Prepares a blank table form; curTableID "0" makes updateTable add a new table and makes
        ''' SetReturn() list rows for table 0.
        ''' </summary>
        Private Sub TableAddBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TableAddBtn.Click

            ' Must be "0" rather than a real id, or updateTable would overwrite an existing table.
            Me.curTableID.Text = "0"
            Me.theMessage.MessageType = TypMessages.Info
            Me.theMessage.TextMessage = "Add-mode enabled"
            Me.theMessage2.MessageType = TypMessages.Info
            Me.theMessage2.TextMessage = "Add-mode enabled"
            Me.EditTablePane.Visible = True

            Me.ctiName.Text = ""
            Me.ctTitle.Text = ""
            ' The new table takes the portal currently selected in PortalList; updateTable saves
            ' CInt(ctPortalID.Text).
            Me.ctPortalID.Text = Me.PortalList.SelectedValue
            Me.ctWidth.Text = ""
            Me.ctimgTable.Text = ""
            Me.ctHeight.Text = ""
            Me.ctCellpadding.Text = ""
            Me.ctCellspacing.Text = ""
            Me.ctBorder.Text = ""
            Me.ctRelease.Text = "1"
            Me.ctBorderColor.Text = ""
            Me.ctBorderLColor.Text = ""
            Me.ctBorderDColor.Text = ""
            Me.ctShowBothBorders.Checked = False
            Me.ctBGColor.Text = ""
            Me.ctUsePicture.Checked = False

            ' ViewRoleAuths
            Dim dr As SqlClient.SqlDataReader
            dr = Me.objHub.User.GetRolesSR(CType(Me.PortalList.SelectedValue, Integer))
            Dim newitem As System.Web.UI.WebControls.ListItem
            Me.ctViewRoles.Items.Clear()
            newitem = New System.Web.UI.WebControls.ListItem
            newitem.Text = "All Users"
            newitem.Value = "ALL"
            newitem.Selected = True
            Me.ctViewRoles.Items.Add(newitem)
            Do While dr.Read
                newitem = New System.Web.UI.WebControls.ListItem
                newitem.Text = dr.Item("RoleName")
                newitem.Value = dr.Item("RoleCode").ToString
                Me.ctViewRoles.Items.Add(newitem)
            Loop
            If Not dr Is Nothing Then
                dr.Close()
            End If

            ' -2 is passed as the selected value with the prompt text for the table alignment and
            ' float dropdowns.
            DropDowns.TableAlignDropdown(Me.ctTableAlign, -2, "Select alignment")
            DropDowns.TableFloatDropdown(Me.ctTableFloat, -2, "Select float")
            Me.ctTableCSS.Text = ""
            Me.ctCSSAltCell1.Text = ""
            Me.ctCSSAltCell2.Text = ""
            Me.ctCSSHightlight.Text = ""
            Me.ctActiveHighlight.Checked = False

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            ' curTableID is "0" here, so SetReturn() runs GetProperty(0) in table mode.
            SetReturn()

        End Sub

        ''' <summary>
        ''' Deletes the previewed table (tTableID), not curTableID.
        ''' </summary>
        Private Sub TableDeleteBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TableDeleteBtn.Click

            ' tTableID must be numeric; SetTablePreview writes it, including "-1" for the blank
            ' preview.
            If IsNumeric(tTableID.Text) Then
                ' delete Table
                Me.objHub.CustomTable.DeleteCustomTables(CInt(tTableID.Text))
                Me.theMessage.MessageType = TypMessages.Success
                Me.theMessage.TextMessage = "Table deleted"
                Me.theMessage2.MessageType = TypMessages.Success
                Me.theMessage2.TextMessage = "Table deleted"
                ' Overwritten at once by SetTablePreview(-1), which stores "-1" and shows the
                ' blank preview.
                Me.tTableID.Text = "0"

                ' Clears the preview title and release labels, since no row is found for id -1,
                ' and shows the blank message.
                Call SetTablePreview(-1)
            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a Table to delete first"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a Table to delete first"
                Me.EditTablePane.Visible = False
            End If

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            SetReturn()

        End Sub

        ''' <summary>
        ''' Loads the previewed table into the form and pre-checks its view roles.
        ''' </summary>
        Private Sub TableEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TableEditBtn.Click

            Dim dr As SqlClient.SqlDataReader

            ' Acts on tTableID, the previewed table.
            If IsNumeric(tTableID.Text) Then
                ' Edit Table
                dr = Me.objHub.CustomTable.GetSingleCustomTables(CInt(tTableID.Text))
                Try

                If Not dr Is Nothing AndAlso dr.Read Then
                    ' Copying the preview id into curTableID makes updateTable update this table,
                    ' and SetReturn() below list its rows.
                    Me.curTableID.Text = Me.tTableID.Text
                    Me.ctTitle.Text = dr.Item("Title")
                    Me.ctiName.Text = dr.Item("iName")
                    Me.ctimgTable.Text = dr.Item("imgTable")
                    Me.ctPortalID.Text = dr.Item("PortalID")
                    Me.ctWidth.Text = dr.Item("xWidth")
                    Me.ctRelease.Text = dr.Item("Release")
                    Me.ctHeight.Text = dr.Item("xHeight")
                    Me.ctCellpadding.Text = dr.Item("Cellpadding")
                    Me.ctCellspacing.Text = dr.Item("Cellspacing")
                    Me.ctBorder.Text = dr.Item("Border")
                    Me.ctBorderColor.Text = dr.Item("BorderColor")
                    Me.ctBorderLColor.Text = dr.Item("BorderlColor")
                    Me.ctBorderDColor.Text = dr.Item("BorderdColor")
                    Me.ctShowBothBorders.Checked = dr.Item("ShowBothBorders")
                    Me.ctBGColor.Text = dr.Item("BGColor")
                    Me.ctUsePicture.Checked = dr.Item("UsePicture")

                    DropDowns.TableAlignDropdown(Me.ctTableAlign, dr.Item("tableAlign"), "Select alignment")
                    DropDowns.TableFloatDropdown(Me.ctTableFloat, dr.Item("tableFloat"), "Select float")
                    Me.ctTableCSS.Text = dr.Item("tableCSS")
                    Me.ctCSSAltCell1.Text = dr.Item("cssAltCell1")
                    Me.ctCSSAltCell2.Text = dr.Item("cssAltCell2")
                    Me.ctCSSHightlight.Text = dr.Item("cssHighlight")
                    Me.ctActiveHighlight.Checked = dr.Item("activeHighlight")

                    ' View auths
                    Dim dr2 As SqlClient.SqlDataReader
                    ' Roles come from PortalList's portal; the inner reader is closed in its own
                    ' Finally.
                    dr2 = Me.objHub.User.GetRolesSR(CType(Me.PortalList.SelectedValue, Integer))
                    Try
                    Dim newitem As System.Web.UI.WebControls.ListItem
                    Me.ctViewRoles.Items.Clear()
                    newitem = New System.Web.UI.WebControls.ListItem
                    newitem.Text = "All Users"
                    newitem.Value = "ALL"
                    ' Same pre-check rule as for rows: a role is checked when its value is one
                    ' of the entries in the stored AuthorizedRoles string.
                    If CStr(dr.Item("AuthorizedRoles")).LastIndexOf("ALL") > -1 Then
                        newitem.Selected = True
                    End If
                    Me.ctViewRoles.Items.Add(newitem)
                    Do While dr2.Read
                        newitem = New System.Web.UI.WebControls.ListItem
                        newitem.Text = dr2.Item("RoleName")
                        newitem.Value = dr2.Item("RoleCode").ToString
                        Me.ctViewRoles.Items.Add(newitem)
                        ' Example: AuthorizedRoles "ALL;12;" checks the role with RoleCode "12";
                        ' matching is exact per entry, so "1" would not match "12".
                        If Array.IndexOf(CStr(dr.Item("AuthorizedRoles")).Split(";"c), newitem.Value) > -1 Then
                            newitem.Selected = True
                        End If
                    Loop
                    Finally
                    If Not dr2 Is Nothing Then
                        dr2.Close()
                    End If
                    End Try

                    Me.EditTablePane.Visible = True

                    Me.theMessage.MessageType = TypMessages.Info
                    Me.theMessage.TextMessage = "Table edit-mode enabled."
                    Me.theMessage2.MessageType = TypMessages.Info
                    Me.theMessage2.TextMessage = "Table edit-mode enabled."
                Else
                    Me.theMessage.MessageType = TypMessages.Error
                    Me.theMessage.TextMessage = "Error reading the Table."
                    Me.theMessage2.MessageType = TypMessages.Error
                    Me.theMessage2.TextMessage = "Error reading the Table."
                    Me.EditTablePane.Visible = False
                End If

                Finally
                If Not dr Is Nothing Then
                    dr.Close()
                End If
                End Try


            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a Table to edit first"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a Table to edit first"
                Me.EditTablePane.Visible = False
            End If

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            ' Rebuilds table mode for the table just loaded into curTableID.
            SetReturn()

        End Sub

        ''' <summary>
        ''' View button: takes the previewed table into row/cell mode. Example: tTableID "12" sets
        ''' curTableID "12" and curRowID "0", then GetProperty(0, TableItem) keeps 12 and shows its
        ''' rows.
        ''' </summary>
        Private Sub TableTableBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TableViewBtn.Click

            If IsNumeric(tTableID.Text) Then
                ' Only this handler and TableEditBtn copy tTableID into curTableID.
                Me.curTableID.Text = CInt(tTableID.Text)
                ' "0" is numeric, so SetReturn(TableItem) takes the row branch instead of falling
                ' back to table mode.
                Me.curRowID.Text = "0"

                'view table
                Me.EditTablePane.Visible = False
                ' Any open table or row form is closed before the row/cell view opens.
                Me.EditRowPane.Visible = False

                Me.theMessage.MessageType = TypMessages.Info
                Me.theMessage.TextMessage = "View Table items."
                Me.theMessage2.MessageType = TypMessages.Info
                Me.theMessage2.TextMessage = "View Table items."

                ' Shows tblRowCell and lists rows and cells for the new curTableID.
                SetReturn(TableItem)
            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a Table to view items"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a Table to view items"

                SetReturn()

            End If

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

        End Sub

        ''' <summary>
        ''' Saves the row form: builds the role string, defaults the sort, requires a title, then
        ''' updates or adds and refreshes the preview.
        ''' </summary>
        Private Sub updateRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateRow.Click

            Dim newOpt As System.Web.UI.WebControls.ListItem
            Dim newOptGroup As String = ""

            ' Each checked role value is followed by ";". Example: "All Users" and role "4"
            ' checked give "ALL;4;", the form RowEditBtn splits to re-check them.
            For Each newOpt In Me.crViewRoles.Items
                If newOpt.Selected Then
                    newOptGroup &= newOpt.Value & ";"
                End If
            Next

            ' A non-numeric sort becomes 999 so the CInt in the save call does not throw.
            If Not IsNumeric(Me.crSort.Text) Then
                Me.crSort.Text = "999"
            End If

            ' An empty title stops the save: no data is written, the pane stays open and SetReturn
            ' is not called.
            If Me.crTitle.Text.Length = 0 Then
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "You must enter a title"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "You must enter a title"
            Else
                ' "" or "0" adds the row and stores the new id in curRowID; any other value is
                ' sent to UpdateCustomRows as the row id. The checkbox goes through Abs(CInt(...))
                ' because CInt(True) is -1, giving 1 for checked and 0 for unchecked.
                If Me.curRowID.Text <> "" And Me.curRowID.Text <> "0" Then
                    ' update row
                    Me.objHub.CustomTable.UpdateCustomRows(CInt(Me.curRowID.Text), CInt(Me.curTableID.Text), Me.crTitle.Text, CInt(Me.crAlign.SelectedValue), CInt(Me.crVAlign.SelectedValue), Me.crBGColor.Text, Me.crBorderColor.Text, Abs(CInt(Me.crRowHighlight.Checked)), newOptGroup, Me.crRowCSS.Text, CInt(Me.crSort.Text), CInt(Me.crRelease.Text))
                Else
                    ' add row
                    Me.curRowID.Text = CStr(Me.objHub.CustomTable.AddCustomRows(CInt(Me.curTableID.Text), Me.crTitle.Text, CInt(Me.crAlign.SelectedValue), CInt(Me.crVAlign.SelectedValue), Me.crBGColor.Text, Me.crBorderColor.Text, Abs(CInt(Me.crRowHighlight.Checked)), newOptGroup, Me.crRowCSS.Text, CInt(Me.crSort.Text), CInt(Me.crRelease.Text)))
                End If


                ' update completed preview bar
                If IsNumeric(Me.tTableID.Text) Then
                    ' Redraws the preview of the previewed table so the saved row shows when it
                    ' belongs to that table.
                    Call reSetBar(CInt(Me.tTableID.Text))
                End If

                Me.EditRowPane.Visible = False
                Me.theMessage.MessageType = TypMessages.Success
                Me.theMessage.TextMessage = "The row was updated"
                Me.theMessage2.MessageType = TypMessages.Success
                Me.theMessage2.TextMessage = "The row was updated"

                Me.SystemMSG1.Visible = True
                Me.SystemMSG2.Visible = True

                ' Goes back to row/cell mode with the saved row id in curRowID.
                SetReturn(TableItem)

            End If

        End Sub

        ''' <summary>
        ''' Saves the cell form under the row selected in CellRowList, using the same add-or-update
        ''' rule as rows.
        ''' </summary>
        Private Sub updateCell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateCell.Click

            ' A non-numeric row span or cell span becomes 1 so the CInt calls in the save do not
            ' throw.
            If Not IsNumeric(Me.ccRowSpan.Text) Then
                Me.ccRowSpan.Text = "1"
            End If

            If Not IsNumeric(Me.ccCellSpan.Text) Then
                Me.ccCellSpan.Text = "1"
            End If

            ' An empty title stops the save: nothing is written and the pane stays open.
            If Me.ccTitle.Text.Length = 0 Then
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "You must enter a title"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "You must enter a title"
            Else
                ' "" or "0" adds and stores the new id in curCellID; otherwise the cell is
                ' updated. The checkbox flags are passed as 0/1 through Abs(CInt(...)), except
                ' ccAutoActivate, which is passed as a Boolean.
                If Me.curCellID.Text <> "" And Me.curCellID.Text <> "0" Then
                    ' update cell
                    Me.objHub.CustomTable.UpdateCustomCells(CInt(Me.curCellID.Text), CInt(Me.curTableID.Text), CInt(Me.CellRowList.SelectedValue), Me.ccTitle.Text, Me.ccTooltip.Text, CInt(Me.ccAlign.SelectedValue), CInt(Me.ccVAlign.SelectedValue), CInt(Me.ccRowSpan.Text), CInt(Me.ccCellSpan.Text), Me.ccWidth.Text, Me.ccHeight.Text, Abs(CInt(Me.ccNoWrap.Checked)), Me.ccBorderColor.Text, Me.ccBorderLColor.Text, Me.ccBorderDColor.Text, Me.ccBGColor.Text, Abs(CInt(Me.ccUsePicture.Checked)), Me.ccBGImage.Text, Me.ccCellImage.Text, Abs(CInt(Me.ccCellHeader.Checked)), Me.ccSelectType.SectionType, Me.ccSelectType.SectionID, Me.ccCellCSS.Text, Abs(CInt(Me.ccCellHighlight.Checked)), CInt(Me.ccSort.Text), Me.ccPageType.Internal, Me.ccPageType.TabID, Me.ccPageType.ElementsID, Me.ccPageType.PortalID, Me.ccAppendVars.Text, Me.ccPageType.URL, Me.ccAutoActivate.Checked)
                Else
                    ' add cell
                    Me.curCellID.Text = CStr(Me.objHub.CustomTable.AddCustomCells(CInt(Me.curTableID.Text), CInt(Me.CellRowList.SelectedValue), Me.ccTitle.Text, Me.ccTooltip.Text, CInt(Me.ccAlign.SelectedValue), CInt(Me.ccVAlign.SelectedValue), CInt(Me.ccRowSpan.Text), CInt(Me.ccCellSpan.Text), Me.ccWidth.Text, Me.ccHeight.Text, Abs(CInt(Me.ccNoWrap.Checked)), Me.ccBorderColor.Text, Me.ccBorderLColor.Text, Me.ccBorderDColor.Text, Me.ccBGColor.Text, Abs(CInt(Me.ccUsePicture.Checked)), Me.ccBGImage.Text, Me.ccCellImage.Text, Abs(CInt(Me.ccCellHeader.Checked)), Me.ccSelectType.SectionType, Me.ccSelectType.SectionID, Me.ccCellCSS.Text, Abs(CInt(Me.ccCellHighlight.Checked)), CInt(Me.ccSort.Text), Me.ccPageType.Internal, Me.ccPageType.TabID, Me.ccPageType.ElementsID, Me.ccPageType.PortalID, Me.ccAppendVars.Text, Me.ccPageType.URL, Me.ccAutoActivate.Checked))
                End If

                ' update completed preview bar
                If IsNumeric(Me.tTableID.Text) Then
                    Call reSetBar(CInt(Me.tTableID.Text))
                End If

                Me.EditCellPane.Visible = False
                Me.theMessage.MessageType = TypMessages.Success
                Me.theMessage.TextMessage = "The cell was updated"
                Me.theMessage2.MessageType = TypMessages.Success
                Me.theMessage2.TextMessage = "The cell was updated"

                Me.SystemMSG1.Visible = True
                Me.SystemMSG2.Visible = True

                SetReturn(TableItem)

            End If

        End Sub

        ''' <summary>
        ''' Saves the table form: builds the role string, fills numeric defaults, works out the
        ''' internal name, then updates or adds, moves the preview to the saved table and recounts.
        ''' </summary>
        Private Sub updateTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateTable.Click

            Dim newOpt As System.Web.UI.WebControls.ListItem
            Dim newOptGroup As String = ""

            ' Checked role values are joined with a trailing ";" each, the same format as for
            ' rows.
            For Each newOpt In Me.ctViewRoles.Items
                If newOpt.Selected Then
                    newOptGroup &= newOpt.Value & ";"
                End If
            Next

            ' Non-numeric padding, spacing, border and release become "0" so the CInt conversions
            ' in the save call do not throw.
            If Not IsNumeric(Me.ctCellpadding.Text) Then
                Me.ctCellpadding.Text = "0"
            End If

            If Not IsNumeric(Me.ctCellspacing.Text) Then
                Me.ctCellspacing.Text = "0"
            End If

            If Not IsNumeric(Me.ctBorder.Text) Then
                Me.ctBorder.Text = "0"
            End If

            If Not IsNumeric(Me.ctRelease.Text) Then
                Me.ctRelease.Text = "0"
            End If

            ' With no internal name, the first 100 characters of the title are used. Example:
            ' title "Price list" and an empty internal name save "Price list" as both; an internal
            ' name with no title is accepted as is.
            If Me.ctTitle.Text.Length <> 0 And Me.ctiName.Text.Length = 0 Then
                Me.ctiName.Text = Left(Me.ctTitle.Text, 100)
            ElseIf Me.ctTitle.Text.Length = 0 And Me.ctiName.Text.Length = 0 Then
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "The table must have either an internal title or a external title."
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "The table must have either an internal title or a external title."
                Me.SystemMSG1.Visible = True
                Me.SystemMSG2.Visible = True

                ' Leaves before anything is saved, so curTableID and the preview stay as they
                ' were.
                Exit Sub
            End If

            ' "" or "0" adds a table and stores its new id in curTableID; any other value updates
            ' that table. The current user's id is passed in both cases.
            If Me.curTableID.Text <> "" And Me.curTableID.Text <> "0" Then

                ' update Table
                Me.objHub.CustomTable.UpdateCustomTables(CInt(Me.curTableID.Text), Me.portalModule.CurrentUser.UserID, Me.ctTitle.Text, Me.ctWidth.Text, Me.ctHeight.Text, CInt(Me.ctCellpadding.Text), CInt(Me.ctCellspacing.Text), CInt(Me.ctBorder.Text), Me.ctBorderColor.Text, Me.ctBorderLColor.Text, Me.ctBorderDColor.Text, Abs(CInt(Me.ctShowBothBorders.Checked)), Me.ctBGColor.Text, Abs(CInt(Me.ctUsePicture.Checked)), Me.ctimgTable.Text, CInt(Me.ctTableAlign.SelectedValue), CInt(Me.ctTableFloat.SelectedValue), Me.ctTableCSS.Text, Me.ctCSSAltCell1.Text, Me.ctCSSAltCell2.Text, Me.ctCSSHightlight.Text, Abs(CInt(Me.ctActiveHighlight.Checked)), CInt(Me.ctRelease.Text), CInt(Me.ctPortalID.Text), newOptGroup, Me.ctiName.Text)
            Else

                ' add Table
                Me.curTableID.Text = CStr(Me.objHub.CustomTable.AddCustomTables(Me.portalModule.CurrentUser.UserID, Me.ctTitle.Text, Me.ctWidth.Text, Me.ctHeight.Text, CInt(Me.ctCellpadding.Text), CInt(Me.ctCellspacing.Text), CInt(Me.ctBorder.Text), Me.ctBorderColor.Text, Me.ctBorderLColor.Text, Me.ctBorderDColor.Text, Abs(CInt(Me.ctShowBothBorders.Checked)), Me.ctBGColor.Text, Abs(CInt(Me.ctUsePicture.Checked)), Me.ctimgTable.Text, CInt(Me.ctTableAlign.SelectedValue), CInt(Me.ctTableFloat.SelectedValue), Me.ctTableCSS.Text, Me.ctCSSAltCell1.Text, Me.ctCSSAltCell2.Text, Me.ctCSSHightlight.Text, Abs(CInt(Me.ctActiveHighlight.Checked)), CInt(Me.ctRelease.Text), CInt(Me.ctPortalID.Text), newOptGroup, Me.ctiName.Text))
            End If

            ' Moves the preview and tTableID to the table just saved, so a newly added table is
            ' previewed at once.
            Call SetTablePreview(CInt(Me.curTableID.Text))

            ' count entries
            CountItems()

            Me.EditTablePane.Visible = False
            Me.theMessage.MessageType = TypMessages.Success
            Me.theMessage.TextMessage = "The Table was updated"
            Me.theMessage2.MessageType = TypMessages.Success
            Me.theMessage2.TextMessage = "The Table was updated"

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            ' Rebuilds table mode for the saved table, since curTableID holds its id.
            SetReturn()

        End Sub

        ''' <summary>
        ''' Moves the selected row up or down by shifting its Order and writing back the order of
        ''' every row in the table.
        ''' </summary>
        Private Sub RowUpDownBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RowUpBtn.Click, RowDownBtn.Click

            Dim tmpButton As ImageButton
            tmpButton = CType(sender, ImageButton)
            ' The button's CommandName picks the direction: "down" adds 3 to Order, any other
            ' value subtracts 3.
            Dim strAction As String = tmpButton.CommandName
            Dim intItemSort As Integer
            Dim Ditem As BrivaVan.Data.RowItem
            Dim selItem As BrivaVan.Data.RowItem
            Dim lItem As BrivaVan.Data.RowItem
            Dim myList As System.Collections.ArrayList
            Dim nextIndex As Integer


            If Not Me.RowList.SelectedItem Is Nothing Then

                ' nextIndex is worked out from the list bounds, but the move below does not read
                ' it.
                nextIndex = -1

                ' Define direction
                If strAction = "down" Then
                    ' Example: a row with Order 5 becomes 8 when moved down, or 2 when moved up,
                    ' before OrderItems is called.
                    intItemSort = 3
                    If Me.RowList.SelectedIndex < Me.RowList.Items.Count - 1 Then
                        nextIndex = Me.RowList.SelectedIndex + 1
                    End If
                Else
                    ' Up (or any CommandName other than "down") lowers Order by 3.
                    intItemSort = -3
                    If Me.RowList.SelectedIndex > 0 Then
                        nextIndex = Me.RowList.SelectedIndex - 1
                    End If
                End If

                ' lItem is only the object used to call GetRows and OrderItems.
                lItem = New BrivaVan.Data.RowItem
                ' The rows are loaded fresh from the database for curTableID.
                myList = lItem.GetRows(Me.Context.Items.Item("connectionString"), CInt(Me.curTableID.Text))
                ' The list from GetRows is indexed with RowList's position, so both lists must
                ' hold the rows in the same order for the right row to move.
                selItem = myList(Me.RowList.SelectedIndex)

                ' Only the selected row's Order changes before the whole list is handed to
                ' OrderItems.
                selItem.Order += intItemSort
                ' OrderItems is called on the whole list before any Order value is written.
                lItem.OrderItems(myList)

                ' Every row's Order is written, not just the moved one, through UpdateRowOrder.
                For Each Ditem In myList
                    ' Update Order first 
                    Me.objHub.CustomTable.UpdateRowOrder(Ditem.Id, Ditem.Order)
                Next

                ' Reset Screen Items
                Me.theMessage.MessageType = TypMessages.Info
                Me.theMessage.TextMessage = "row has been moved."
                Me.theMessage2.MessageType = TypMessages.Info
                Me.theMessage2.TextMessage = "row has been moved."

            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select an row to move"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select an row to move"
            End If

            SetReturn(TableItem)

        End Sub

        ''' <summary>
        ''' Moves the selected cell within the row chosen in CellRowList, using the same
        ''' shift-then-reorder steps as RowUpDownBtn_Click.
        ''' </summary>
        Private Sub CellUpDownBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles CellUpBtn.Click, CellDownBtn.Click

            Dim tmpButton As ImageButton
            tmpButton = CType(sender, ImageButton)
            Dim strAction As String = tmpButton.CommandName
            Dim intItemSort As Integer
            Dim Ditem As BrivaVan.Data.CellItem
            Dim selItem As BrivaVan.Data.CellItem
            Dim lItem As BrivaVan.Data.CellItem
            Dim myList As System.Collections.ArrayList
            Dim nextIndex As Integer


            If Not Me.CellList.SelectedItem Is Nothing Then

                nextIndex = -1
                ' Define direction
                If strAction = "down" Then
                    ' Down adds 3 and up subtracts 3 from the selected cell's Order. Example:
                    ' Order 9 becomes 12 or 6.
                    intItemSort = 3
                    If Me.CellList.SelectedIndex < Me.RowList.Items.Count - 1 Then
                        nextIndex = Me.CellList.SelectedIndex + 1
                    End If
                Else
                    intItemSort = -3
                    If Me.CellList.SelectedIndex > 0 Then
                        nextIndex = Me.CellList.SelectedIndex - 1
                    End If
                End If

                ' The cells are loaded for the CellRowList row and indexed by CellList's position,
                ' so both must list the cells in the same order.
                lItem = New BrivaVan.Data.CellItem
                ' The row id comes from CellRowList, the same row whose cells fill CellList.
                myList = lItem.GetCells(Me.Context.Items.Item("connectionString"), CInt(Me.CellRowList.SelectedValue))
                selItem = myList(Me.CellList.SelectedIndex)

                ' Only the selected cell's Order is shifted before OrderItems runs on the whole
                ' list.
                selItem.Order += intItemSort
                lItem.OrderItems(myList)

                ' Every cell's Order is written back through UpdateCellOrder.
                For Each Ditem In myList
                    ' Update Order first 
                    Me.objHub.CustomTable.UpdateCellOrder(Ditem.Id, Ditem.Order)
                Next

                ' Reset Screen Items
                Me.theMessage.MessageType = TypMessages.Info
                Me.theMessage.TextMessage = "Cell has been moved."
                Me.theMessage2.MessageType = TypMessages.Info
                Me.theMessage2.TextMessage = "Cell has been moved."

            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a cell to move"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a cell to move"
            End If

            SetReturn(TableItem)

        End Sub

        ''' <summary>
        ''' Calls FlipCustomRowsRelease for the selected row; the rebuilt RowList shows its stored
        ''' Release as the "( ON ) " or "(OFF) " prefix.
        ''' </summary>
        Private Sub RowReleaseBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RowReleaseBtn.Click

            ' Same row guard as delete and edit.
            If Not Me.RowList.SelectedItem Is Nothing AndAlso IsNumeric(Me.RowList.SelectedValue) Then
                ' flip row release
                Me.objHub.CustomTable.FlipCustomRowsRelease(CInt(Me.RowList.SelectedValue))
                Me.theMessage.MessageType = TypMessages.Success
                Me.theMessage.TextMessage = "The row was updated"
                Me.theMessage2.MessageType = TypMessages.Success
                Me.theMessage2.TextMessage = "The row was updated"
                Me.SystemMSG1.Visible = True
                Me.SystemMSG2.Visible = True
            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a row to enable/disable"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a row to enable/disable"
                Me.SystemMSG1.Visible = True
                Me.SystemMSG2.Visible = True
            End If

            ' Rebuilding the list is what shows the new prefix.
            SetReturn(TableItem)

        End Sub

        ''' <summary>
        ''' Calls FlipCustomTablesRelease for the previewed table (tTableID).
        ''' </summary>
        Private Sub TableReleaseBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TableReleaseBtn.Click

            ' tTableID must be numeric, as written by SetTablePreview.
            If IsNumeric(tTableID.Text) Then
                ' flip Table release
                Me.objHub.CustomTable.FlipCustomTablesRelease(CInt(tTableID.Text))
                Me.theMessage.MessageType = TypMessages.Success
                Me.theMessage.TextMessage = "The Table was updated"
                Me.theMessage2.MessageType = TypMessages.Success
                Me.theMessage2.TextMessage = "The Table was updated"
                Me.SystemMSG1.Visible = True
                Me.SystemMSG2.Visible = True
            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a Table to enable/disable"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a Table to enable/disable"
                Me.SystemMSG1.Visible = True
                Me.SystemMSG2.Visible = True
            End If

            ' Goes back to table mode without calling SetTablePreview.
            SetReturn()

        End Sub

        ''' <summary>
        ''' Postback data is loaded before Load, so Page_Load has already passed the new portal to
        ''' the table combo and section selector before this handler hides the forms and rebuilds.
        ''' </summary>
        Private Sub PortalList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged

            Me.EditTablePane.Visible = False
            Me.EditRowPane.Visible = False
            Me.EditCellPane.Visible = False
            Me.theMessage.MessageType = TypMessages.Info
            Me.theMessage.TextMessage = "Switched Portals"
            Me.theMessage2.MessageType = TypMessages.Info
            Me.theMessage2.TextMessage = "Switched Portals"

            ' GetProperty refills the portal dropdown and lists for the current curTableID.
            SetReturn()

        End Sub

        ''' <summary>
        ''' Sets tTableID, fills the preview title and release labels, then draws the preview; used
        ''' after selection, save, delete and copy.
        ''' </summary>
        Private Sub SetTablePreview(ByVal IDTable As Integer)

            ' dr.Close below runs unconditionally, so this reader must not be Nothing.
            Dim dr As SqlClient.SqlDataReader = Me.objHub.CustomTable.GetSingleCustomTables(IDTable)

            ' tTableID is written before the lookup, so it holds the requested id even when no
            ' table is found.
            Me.tTableID.Text = CStr(IDTable)

            ' The title shown is iName, the internal name that updateTable fills from the title
            ' when it is empty.
            If Not dr Is Nothing AndAlso dr.Read Then
                Me.tTableTitle.Text = dr.Item("iName")

                ' Release 0 reads "Not Released" and any other value "External". Example: Release
                ' 2 shows "External".
                Select Case dr.Item("Release")
                    Case 0
                        Me.tTableRelease.Text = "Not Released"
                    ' Any non-zero Release falls here.
                    Case Else
                        Me.tTableRelease.Text = "External"
                End Select

            Else
                ' No matching table (for instance id -1) shows "Unknown" in both labels.
                Me.tTableTitle.Text = "Unknown"
                Me.tTableRelease.Text = "Unknown"
            End If
            ' Closed before reSetBar, which reads the table again through GetCompleteTablesDS.
            dr.Close()

            ' Ids of 0 or below show the blank message instead of a preview.
            Call reSetBar(IDTable)

        End Sub

        ''' <summary>
        ''' Picking a table in the combo only changes the preview; rows and cells still follow
        ''' curTableID until TableViewBtn or TableEditBtn copy tTableID into it.
        ''' </summary>
        Private Sub TableList_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TableList.SelectedItemChanged

            Me.EditTablePane.Visible = False
            Me.EditRowPane.Visible = False
            Me.EditCellPane.Visible = False

            ' A numeric combo value is previewed; anything else previews -1, which clears the
            ' labels and shows the blank message.
            If IsNumeric(TableList.Value) Then
                SetTablePreview(CInt(TableList.Value))
            Else
                ' -1 gives "Unknown" labels and the blank preview.
                SetTablePreview(-1)
            End If

            ' count entries
            Call CountItems()

            ' Table-mode rebuild for whatever curTableID already holds.
            SetReturn()

        End Sub

        ''' <summary>
        ''' Writes the number of tables for the selected portal into TableCount, passing -1 when the
        ''' selected value is Nothing.
        ''' </summary>
        Private Sub CountItems()
            ' count entries
            If Me.PortalList.SelectedValue Is Nothing Then
                ' -1 is passed to CountTables when no portal value is available.
                Me.TableCount.Text = Me.objHub.CustomTable.CountTables(-1)
            Else
                ' The selected value is converted to Integer with CType before counting.
                Me.TableCount.Text = Me.objHub.CustomTable.CountTables(CType(Me.PortalList.SelectedValue, Integer))
            End If
        End Sub

        ''' <summary>
        ''' Changing the row dropdown closes the cell form and rebuilds; the postback branch in
        ''' GetProperty keeps the newly chosen row and lists its cells.
        ''' </summary>
        Private Sub CellRowList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CellRowList.SelectedIndexChanged
            Me.EditCellPane.Visible = False
            ' The rebuild keeps the chosen row because GetProperty passes its selected value back
            ' to RowDropdown.
            SetReturn(TableItem)
        End Sub


        ''' <summary>
        ''' Copies the selected cell into the row selected in CellRowList of the previewed table,
        ''' and keeps the new id in curCellID.
        ''' </summary>
        Private Sub CellCopyBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles CellCopyBtn.Click

            ' Same cell guard as delete and edit; tTableID must also be numeric for the CInt in
            ' the copy call.
            If Not Me.CellList.SelectedItem Is Nothing AndAlso IsNumeric(Me.CellList.SelectedValue) Then
                ' copy cell
                Me.curCellID.Text = CStr(Me.objHub.CustomTable.CopyCustomCells(CInt(Me.CellList.SelectedValue), CInt(Me.CellRowList.SelectedValue), CInt(Me.tTableID.Text)))
                Me.theMessage.MessageType = TypMessages.Success
                Me.theMessage.TextMessage = "Cell copied"
                Me.theMessage2.MessageType = TypMessages.Success
                Me.theMessage2.TextMessage = "Cell copied"

            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a cell to copy first"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a cell to copy first"
                Me.EditCellPane.Visible = False
            End If

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            ' The rebuilt CellList includes the copy.
            SetReturn(TableItem)

        End Sub

        ''' <summary>
        ''' Copies the selected row into the previewed table (tTableID) and keeps the new row id in
        ''' curRowID.
        ''' </summary>
        Private Sub RowCopyBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles RowCopyBtn.Click

            ' Same row guard as the other row handlers.
            If Not Me.RowList.SelectedItem Is Nothing AndAlso IsNumeric(Me.RowList.SelectedValue) Then
                ' copy Row
                Me.curRowID.Text = CStr(Me.objHub.CustomTable.CopyCustomRows(CInt(Me.RowList.SelectedValue), CInt(Me.tTableID.Text)))

                Me.theMessage.MessageType = TypMessages.Success
                Me.theMessage.TextMessage = "Row copied"
                Me.theMessage2.MessageType = TypMessages.Success
                Me.theMessage2.TextMessage = "Row copied"

            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a row to copy first"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a row to copy first"
                Me.EditRowPane.Visible = False
            End If

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            SetReturn(TableItem)

        End Sub

        ''' <summary>
        ''' Copies the previewed table; the id CopyCustomTables returns goes straight into
        ''' SetTablePreview, so the preview and tTableID move to the copy.
        ''' </summary>
        Private Sub TableCopyBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TableCopyBtn.Click

            ' tTableID must be numeric, as written by SetTablePreview.
            If IsNumeric(tTableID.Text) Then
                ' copy Table
                Call SetTablePreview(Me.objHub.CustomTable.CopyCustomTables(CInt(tTableID.Text)))

                Me.theMessage.MessageType = TypMessages.Success
                Me.theMessage.TextMessage = "Table copied"
                Me.theMessage2.MessageType = TypMessages.Success
                Me.theMessage2.TextMessage = "Table copied"

            Else
                Me.theMessage.MessageType = TypMessages.Failure
                Me.theMessage.TextMessage = "Please select a Table to copy first"
                Me.theMessage2.MessageType = TypMessages.Failure
                Me.theMessage2.TextMessage = "Please select a Table to copy first"
                Me.EditTablePane.Visible = False
            End If

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True

            ' curTableID is unchanged by the copy, so the lists still show the table that was
            ' current before.
            SetReturn()

        End Sub

    End Class

End Namespace
