' Serves an edit screen for tree navigation bars and their nodes within a portal module. Page_Init
' obtains the shared dropdown, utility and data-hub helpers. Page_Load then binds the controls
' inside the two tab containers, reads the tree and node IDs from the query string on first load,
' and sets up a live preview of the selected tree. GetProperty is the single refresh routine: the
' button, dropdown and pager handlers change the IDs kept in ViewState, make their database call
' through the hub, and then call GetProperty to rebuild the tree list, node list and paged grid.
' Add and edit modes are told apart by IDTreeBar or IDTreeItem being 0.
Imports System.Web.UI.WebControls
Imports Infragistics.WebUI.UltraWebTab
Imports beldaVan
Imports beldaVan.support
Imports BrivaVan.Data
Imports ActiveUp.WebControls
Imports System.Diagnostics
Imports Infragistics.WebUI.UltraWebNavigator
Imports beldaVan.Control
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace BrivaVan.EditMods


''' <summary>
''' Inherits PortalModuleControl, which supplies the ReadObject, SetObject and CurrentUser members
''' used below. Selection state is kept in ViewState-backed properties rather than plain fields
''' because a fresh instance handles every request.
''' </summary>
Public Class EditTreeBar
    Inherits beldaVan.PortalModuleControl
    Private itemId As Integer = 0
#Region "Property"
    ''' <summary>
    ''' Tree currently selected for listing, preview and editing. The key is prefixed with UniqueID
    ''' so two instances of the control on one page keep separate values. Until a value is stored,
    ''' the getter returns Nothing, which converts to 0 for the Integer result. The rest of the code
    ''' reads 0 as "no tree chosen" and, when saving, as "create a new tree".
    ''' </summary>
    Public Property IDTreeBar() As Integer
        Get
            Return ViewState(Me.UniqueID & "_IDTreeBar")
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_IDTreeBar") = Value
        End Set
    End Property
    ''' <summary>
    ''' Node whose items fill TreeItemList and TreeIndex. GetProperty replaces 0 with StartItem, so
    ''' clearing it (as the tree, portal and save handlers do) shows the top of the current tree
    ''' again.
    ''' </summary>
    Public Property theSelectedItem() As Integer
        Get
            Return ViewState(Me.UniqueID & "_theSelectedItem")
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_theSelectedItem") = Value
        End Set
    End Property
    ''' <summary>
    ''' Start item of IDTreeBar, copied from the StartItemID column in GetProperty. SetPreview
    ''' builds one of the cache keys it clears from this value, so it has to belong to the previewed
    ''' tree.
    ''' </summary>
    Public Property StartItem() As Integer
        Get
            Return ViewState(Me.UniqueID & "_StartItem")
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_StartItem") = Value
        End Set
    End Property
    ''' <summary>
    ''' Node open in the item editor. A value of 0 means add mode: updateTreeItem_Click calls
    ''' AddTreeItem and stores the returned ID here. Otherwise it calls UpdateTreeItem with this ID.
    ''' </summary>
    Public Property IDTreeItem() As Integer
        Get
            Return ViewState(Me.UniqueID & "_IDTreeItem")
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_IDTreeItem") = Value
        End Set
    End Property
#End Region
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub
    Protected WithEvents previewPortal As System.Web.UI.WebControls.DropDownList
    Protected WithEvents TreeBarCopyBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents tabList As Infragistics.WebUI.UltraWebTab.UltraWebTab
    Protected WithEvents tabItem As Infragistics.WebUI.UltraWebTab.UltraWebTab
    Protected WithEvents tbPageType As beldaVan.Support.PageControl
    Protected WithEvents curTreeBar As System.Web.UI.WebControls.DropDownList
    Protected WithEvents mViewRoles As System.Web.UI.WebControls.CheckBoxList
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
    Protected WithEvents TreePortal As System.Web.UI.WebControls.DropDownList
    Protected WithEvents tbNodeIcon As beldaVan.Support.ImageControl
    Protected WithEvents tbNodeClose As beldaVan.Support.ImageControl
    Protected WithEvents tbNodeOpen As beldaVan.Support.ImageControl
    Protected WithEvents tbNodePlus As beldaVan.Support.ImageControl
    Protected WithEvents tbNodeMinus As beldaVan.Support.ImageControl
    Protected WithEvents tbNodeSpace As beldaVan.Support.ImageControl
    Protected WithEvents tbNodeLinkSpace As beldaVan.Support.ImageControl
    Protected WithEvents curTreeType As System.Web.UI.WebControls.Label
    Protected WithEvents curStartItemID As System.Web.UI.WebControls.Label
    Protected WithEvents tbKeyValue As System.Web.UI.WebControls.TextBox
    Protected WithEvents tbStartNode As System.Web.UI.WebControls.DropDownList
    Protected WithEvents tiNodeTypeID As System.Web.UI.WebControls.Label
    Protected WithEvents curSelect As System.Web.UI.WebControls.Label
    Protected WithEvents tiNodeIcon As beldaVan.Support.ImageControl
    Protected WithEvents tiNodeClose As beldaVan.Support.ImageControl
    Protected WithEvents tiNodeOpen As beldaVan.Support.ImageControl
    Protected WithEvents previewName As System.Web.UI.WebControls.Label
    Protected WithEvents blankMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblNoPreview As System.Web.UI.WebControls.Label
    Protected WithEvents tiEnableCount As System.Web.UI.WebControls.DropDownList
    Protected WithEvents tispCountType As System.Web.UI.WebControls.TextBox
    Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents theMessage As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
    Protected WithEvents curModuleID As System.Web.UI.WebControls.Label
    Protected WithEvents TreeBarList As System.Web.UI.WebControls.ListBox
    Protected WithEvents TreeBarReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TreeBarAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TreeBarEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TreeBarDeleteBtn As System.Web.UI.WebControls.ImageButton
    ''' <summary>
    ''' These tb fields, and the ti fields further down, are reassigned in SetListTab and SetItemTab
    ''' to the instances found inside the tab containers before any handler reads them.
    ''' </summary>
    Protected WithEvents tbTitle As System.Web.UI.WebControls.TextBox
    Protected WithEvents tbPortalID As System.Web.UI.WebControls.DropDownList
    Protected WithEvents tbModuleID As System.Web.UI.WebControls.Label
    Protected WithEvents tbSort As System.Web.UI.WebControls.Label
    Protected WithEvents tbRelease As System.Web.UI.WebControls.Label
    Protected WithEvents tbcssClass As beldaVan.Support.CssControl
    Protected WithEvents tbTreeType As beldaVan.Support.GlobalControl
    Protected WithEvents tbFilterType As beldaVan.Support.GlobalControl
    Protected WithEvents glKeyValue As System.Web.UI.WebControls.TextBox
    Protected WithEvents tbtWidth As System.Web.UI.WebControls.TextBox
    Protected WithEvents tbShowTitle As System.Web.UI.WebControls.CheckBox
    Protected WithEvents tbShowFilter As System.Web.UI.WebControls.CheckBox
    Protected WithEvents tbUseMatch As System.Web.UI.WebControls.CheckBox
    Protected WithEvents tbExpandAll As System.Web.UI.WebControls.CheckBox
    Protected WithEvents tbIsMaster As System.Web.UI.WebControls.CheckBox
    Protected WithEvents tbAppendVars As System.Web.UI.WebControls.TextBox
    Protected WithEvents updateTreeBar As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cancelTreeBar As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditTreeBarPane As System.Web.UI.WebControls.Panel
    Protected WithEvents curTreeItemName As System.Web.UI.WebControls.TextBox
    Protected WithEvents TreeIndex As System.Web.UI.WebControls.DropDownList
    Protected WithEvents TreeItemList As System.Web.UI.WebControls.ListBox
    Protected WithEvents TreeItemUpBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TreeItemDownBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TreeItemReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TreeItemEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TreeItemClearBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TreeItemAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents TreeItemDeleteBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents tiTitle As System.Web.UI.WebControls.TextBox
    Protected WithEvents tiPortalID As System.Web.UI.WebControls.DropDownList
    Protected WithEvents tiRelease As System.Web.UI.WebControls.DropDownList
    Protected WithEvents tiSortOrder As System.Web.UI.WebControls.Label
    Protected WithEvents tiFilterType As beldaVan.Support.GlobalControl
    Protected WithEvents tiTreeType As System.Web.UI.WebControls.Label
    Protected WithEvents tiAppendVars As System.Web.UI.WebControls.TextBox
    Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lstTabs As System.Web.UI.WebControls.ListBox
    Protected WithEvents lstPages As System.Web.UI.WebControls.ListBox
    Protected WithEvents tiSelected As System.Web.UI.WebControls.DropDownList
    Protected WithEvents tiTreeTops As System.Web.UI.WebControls.DropDownList
    Protected WithEvents tiParentNode As System.Web.UI.WebControls.DropDownList
    Protected WithEvents updateTreeItem As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cancelTreeItem As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditTreeItemPane As System.Web.UI.WebControls.Panel
    Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
    Protected WithEvents tblTreeBar As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents tblTreeItem As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents ccSelectType As beldaVan.Support.SectionControl
    Protected WithEvents ccPageType As beldaVan.Support.PageControl
#End Region


    ''' <summary>
    ''' Used only for its CDBNull text conversion, so that null and empty names or titles can be
    ''' caught by a single comparison.
    ''' </summary>
    Private objUtils As PriteLix.Support.DBConvertNulls
    ''' <summary>
    ''' These helpers are filled in Page_Init from the portal module's object store, or created and
    ''' stored there when the key is absent.
    ''' </summary>
    Private objControlUtils As beldaVan.Support.DropDowns
    Private objPageUtils As beldaVan.Support.Utilities
    Private objHub As BrivaVan.Data.Hub

    ''' <summary>
    ''' Release threshold for the ON/OFF prefix in the list boxes. A Release of 1 or more shows "(
    ''' ON )", while 0 or any negative value shows "(OFF)".
    ''' </summary>
    Private Const TreeItem As Integer = 1
    Private ResultCount As Integer

    ''' <summary>
    ''' Alias of this control typed as PortalModuleControl, used to reach ReadObject, SetObject and
    ''' CurrentUser.
    ''' </summary>
    Dim portalModule As PortalModuleControl = Me
    ''' <summary>
    ''' Preview tree. SetPreview gives it its connection, data and edit settings, and Page_Load
    ''' shows or hides it depending on IDTreeBar.
    ''' </summary>
    Protected TreeNav As beldaVan.Control.TreeControl
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Each helper follows the same pattern. When ReadObject reports True, the variable passed to
    ''' it is used as is. When it reports False, a new helper is built from the request's connection
    ''' string and the value returned by SetObject is kept.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils) Then
            objControlUtils = portalModule.SetObject("System.Dropdowns", _
            New beldaVan.Support.DropDowns(CStr(Me.Context.Items("connectionString")), Context, Request))
        End If
        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils) Then
            objPageUtils = portalModule.SetObject("System.Utilities", _
            New beldaVan.Support.Utilities(CStr(Me.Context.Items("connectionString")), Context, Request, Application, Server))
        End If
        If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub) Then
            objHub = portalModule.SetObject("System.Hub", _
            New BrivaVan.Data.Hub(CStr(Me.Context.Items("connectionString"))))
        End If
    End Sub

    ''' <summary>
    ''' Rebinds each tb field to the control of the same ID inside tabList, after the utilities have
    ''' applied their tab settings. Because these are WithEvents fields, the assignment also moves
    ''' the Handles wiring (for example tbTreeType_SelectedIndexChanged) onto the found instance.
    ''' Page_Load calls this before postback event handlers run, and the handlers depend on that
    ''' order.
    ''' </summary>
    Private Sub SetListTab()
        objPageUtils.SetInfragistics(tabList)
        tbPortalID = tabList.FindControl("tbPortalID")
        tbTitle = tabList.FindControl("tbTitle")
        tbcssClass = tabList.FindControl("tbcssClass")
        tbNodeIcon = tabList.FindControl("tbNodeIcon")
        tbNodeClose = tabList.FindControl("tbNodeClose")
        tbNodeOpen = tabList.FindControl("tbNodeOpen")
        tbNodePlus = tabList.FindControl("tbNodePlus")
        tbNodeMinus = tabList.FindControl("tbNodeMinus")
        tbNodeSpace = tabList.FindControl("tbNodeSpace")
        tbNodeLinkSpace = tabList.FindControl("tbNodeLinkSpace")
        tbSort = tabList.FindControl("tbSort")
        tbRelease = tabList.FindControl("tbRelease")
        tbtWidth = tabList.FindControl("tbtWidth")
        tbKeyValue = tabList.FindControl("tbKeyValue")
        tbPageType = tabList.FindControl("tbPageType")
        tbShowTitle = tabList.FindControl("tbShowTitle")
        tbShowFilter = tabList.FindControl("tbShowFilter")
        tbAppendVars = tabList.FindControl("tbAppendVars")
        tbUseMatch = tabList.FindControl("tbUseMatch")
        tbExpandAll = tabList.FindControl("tbExpandAll")
        tbIsMaster = tabList.FindControl("tbIsMaster")
        tbTreeType = tabList.FindControl("tbTreeType")
        tbFilterType = tabList.FindControl("tbFilterType")
        tbStartNode = tabList.FindControl("tbStartNode")
    End Sub
    ''' <summary>
    ''' Does the same rebinding for the ti fields, mViewRoles and the two cc selectors inside
    ''' tabItem. The node add, edit and save handlers read and write these references, so they must
    ''' point at the controls that are actually rendered.
    ''' </summary>
    Private Sub SetItemTab()
        objPageUtils.SetInfragistics(tabItem)
        tiPortalID = tabItem.FindControl("tiPortalID")
        tiTitle = tabItem.FindControl("tiTitle")
        tiNodeIcon = tabItem.FindControl("tiNodeIcon")
        tiNodeClose = tabItem.FindControl("tiNodeClose")
        tiNodeOpen = tabItem.FindControl("tiNodeOpen")
        tiAppendVars = tabItem.FindControl("tiAppendVars")
        tiSortOrder = tabItem.FindControl("tiSortOrder")
        tiRelease = tabItem.FindControl("tiRelease")
        tiSelected = tabItem.FindControl("tiSelected")
        tiEnableCount = tabItem.FindControl("tiEnableCount")
        tispCountType = tabItem.FindControl("tispCountType")
        mViewRoles = tabItem.FindControl("mViewRoles")
        ccPageType = tabItem.FindControl("ccPageType")
        ccSelectType = tabItem.FindControl("ccSelectType")
        tiParentNode = tabItem.FindControl("tiParentNode")
        tiTreeTops = tabItem.FindControl("tiTreeTops")
        tiFilterType = tabItem.FindControl("tiFilterType")
    End Sub

    ''' <summary>
    ''' Runs before any postback event handler. The preview configured here therefore reflects
    ''' IDTreeBar as it stood when the request arrived. A handler that changes the tree refreshes
    ''' the lists through GetProperty, but the preview only follows on the next request.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The confirm dialog returns false on Cancel, which stops the image button from posting
        ' back. The delete handlers therefore only run after the user agrees.
        TreeBarDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        TreeItemDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        SetListTab()
        SetItemTab()
        ' Startup scripts are registered under fixed keys, and the check avoids registering a
        ' second script under a key that is already in use.
        If Not Page.IsStartupScriptRegistered("treePostScript") Then
            Page.RegisterStartupScript("treePostScript", objPageUtils.Scripts.treePostScript)
        End If
        ' The edit-help script is registered only when ReturnHelpEditLink reports that the help
        ' link was set up.
        If objPageUtils.ReturnHelpEditLink(helpImage) Then
            If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
            End If
        End If
        ' Query-string values are read only on first load. An absent or non-numeric Mid, TBT or
        ' TIT leaves the matching value untouched, so the IDs stay 0. Example: ?TBT=12&TIT=x
        ' selects tree 12 and leaves theSelectedItem at 0, which GetProperty turns into the tree's
        ' start item.
        If Not IsPostBack Then
            If Not Request("Mid") Is Nothing AndAlso IsNumeric(Request("Mid")) Then
                curModuleID.Text = Request("Mid")
            End If
            If Not Request("TBT") Is Nothing AndAlso IsNumeric(Request("TBT")) Then
                IDTreeBar = Request("TBT")
            End If
            If Not Request("TIT") Is Nothing AndAlso IsNumeric(Request("TIT")) Then
                theSelectedItem = Request("TIT")
            End If
            GetProperty()
        Else
            ' On postbacks, ccSelectType is given its connection and portal again before the event
            ' handlers read it. The portal follows the TreePortal selection, and the common portal
            ' ID falls back to -1 when it is missing.
            ccSelectType.Connection = CStr(Me.Context.Items("connectionString"))
            ccSelectType.PortalID = CInt(TreePortal.selectedValue)
            ccSelectType.PortalSelect = CInt(ReturnInt(Me.Context.Items("Common.PortalID"), -1))
        End If

        ' A tree ID above 0 builds and shows the preview. A value of 0 or below shows the blank
        ' message instead and hides TreeNav.
        If IDTreeBar > 0 Then
            SetPreview()
            blankMessage.Visible = False
            lblNoPreview.Visible = True
            TreeNav.Visible = True
        Else
            blankMessage.Visible = True
            lblNoPreview.Visible = False
            TreeNav.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Points TreeNav at the current tree in edit mode. The three cache entries for this tree and
    ''' its start item are removed first, so the preview does not reuse entries stored under those
    ''' keys before the latest edit. Node links lead back to this edit page with TBT set, so
    ''' following one keeps the same tree selected. The current query string is passed as
    ''' CurrentMatch.
    ''' </summary>
    Private Sub SetPreview()
        TreeNav.Connection = CStr(Me.Context.Items("connectionString"))
        TreeNav.CurrentMatch = Me.Request.QueryString.ToString
        objPageUtils.RemoveCache("TreeBar:" & IDTreeBar)
        objPageUtils.RemoveCache("ReadTree:" & IDTreeBar)
        objPageUtils.RemoveCache("TreeItems:" & StartItem)
        TreeNav.DataSource = objHub.TreeBar.GetSingleTreeBarDS(IDTreeBar)
        TreeNav.PageUtils = objPageUtils
        TreeNav.linkPath = Me.Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditTreeBar&TBT=" & IDTreeBar
        ' The preview portal comes from previewPortal, not from TreePortal, which drives the
        ' lists.
        TreeNav.PortalID = CInt(previewPortal.SelectedValue)
        TreeNav.EditMode = True
        ' ExpandAll opens every node so the whole tree can be checked at once while editing.
        TreeNav.ExpandAll()
    End Sub

    ''' <summary>
    ''' Rebuilds everything that depends on TreePortal, IDTreeBar and theSelectedItem: the tree
    ''' dropdown, the tree list box, the node dropdown and list box, and the paged grid of all trees
    ''' in the portal. The handlers call it last, after changing those IDs and saving, so it has to
    ''' cope with any combination, including a portal with no trees. As side effects it can set
    ''' IDTreeBar and theSelectedItem, and it refreshes StartItem and the start-item and tree-type
    ''' labels whenever the selected tree is found.
    ''' </summary>
    Private Sub GetProperty()
        tblTreeItem.Visible = True
        tblTreeBar.Visible = True
        ' With nothing selected yet, the dropdown starts at the context's portal. Afterwards the
        ' current choice is passed back in, so rebuilding the list keeps it selected.
        If TreePortal.SelectedItem Is Nothing Then
            objControlUtils.PortalDropdown( _
                    TreePortal, _
                    Me.Context.Items("System.PortalID"), _
                    "No Portals", True, _
                    ReturnInt(Me.Context.Items("Common.PortalID"), -1))
        Else
            objControlUtils.PortalDropdown( _
                    TreePortal, _
                    CInt(TreePortal.SelectedValue), _
                    "No Portals", True, _
                    ReturnInt(Me.Context.Items("Common.PortalID"), -1))
        End If
        ' previewPortal follows the same rule independently of TreePortal.
        If previewPortal.SelectedItem Is Nothing Then
            objControlUtils.PortalDropdown( _
                    previewPortal, _
                    Me.Context.Items("System.PortalID"), _
                    "No Portals", True, _
                    ReturnInt(Me.Context.Items("Common.PortalID"), -1))
        Else
            objControlUtils.PortalDropdown( _
                    previewPortal, _
                    CInt(previewPortal.SelectedValue), _
                    "No Portals", True, _
                    ReturnInt(Me.Context.Items("Common.PortalID"), -1))
        End If

        ' curTreeBar is rebuilt for the selected portal with IDTreeBar preselected.
        Call objControlUtils.TreesDropdown(curTreeBar, IDTreeBar, CInt(TreePortal.SelectedValue), "No Trees")
        ' When no tree is chosen, whichever tree the dropdown ends up selecting becomes IDTreeBar.
        ' This is how a fresh page or a portal change falls back to a default tree.
        If (IDTreeBar = 0) And (Not curTreeBar.SelectedItem Is Nothing) Then
            Me.IDTreeBar = CInt(curTreeBar.SelectedValue)
        End If

        Dim dtrTreeBar As SqlClient.SqlDataReader
        TreeBarList.Items.Clear()
        ' A single pass over the portal's trees both fills TreeBarList and picks out the row for
        ' IDTreeBar to set the preview name, StartItem, the master start item and the tree type
        ' labels. If IDTreeBar is not among the rows, those values keep their previous contents.
        dtrTreeBar = objHub.TreeBar.GetTreeBarSR(CInt(TreePortal.SelectedValue))
        If Not dtrTreeBar Is Nothing AndAlso dtrTreeBar.HasRows Then
            While dtrTreeBar.Read
                If dtrTreeBar.Item("IDTreeBar") = IDTreeBar Then
                    previewName.Text = dtrTreeBar.Item("Title")
                    Me.StartItem = dtrTreeBar.Item("StartItemID")
                    curStartItemID.Text = dtrTreeBar.Item("MasterTreeItemID")
                    curTreeType.Text = dtrTreeBar.Item("TreeType")
                End If
                ' Each list item's value is the tree ID, which the tree buttons check with
                ' IsNumeric before using it.
                If dtrTreeBar.Item("Release") >= TreeItem Then
                    TreeBarList.Items.Add(New ListItem("( ON ) " & dtrTreeBar.Item("Title"), dtrTreeBar.Item("IDTreeBar")))
                Else
                    TreeBarList.Items.Add(New ListItem("(OFF) " & dtrTreeBar.Item("Title"), dtrTreeBar.Item("IDTreeBar")))
                End If
            End While
        Else
            ' The placeholder's value is its own text, so the IsNumeric checks in the tree button
            ' handlers reject it.
            TreeBarList.Items.Add("No trees")
        End If
        'Tree Items
        If Not dtrTreeBar Is Nothing Then dtrTreeBar.Close()
        TreeItemList.Items.Clear()
        ' A selection of 0 falls back to the tree's start item, so after a tree change the node
        ' list opens at the top of that tree. The value is stored in ViewState, so later requests
        ' keep it until a handler resets it.
        If theSelectedItem = 0 Then theSelectedItem = StartItem
        ' TreeIndex is rebuilt with theSelectedItem preselected, which keeps the dropdown and the
        ' list box on the same node.
        objControlUtils.TreeDropdown(TreeIndex, theSelectedItem, IDTreeBar, False, CInt(TreePortal.SelectedValue), "No Nodes")
        dtrTreeBar = objHub.TreeBar.GetTreeItemsSR(theSelectedItem, CInt(TreePortal.SelectedValue), True)
        If Not dtrTreeBar Is Nothing AndAlso dtrTreeBar.HasRows Then
            Dim noName As String
            While dtrTreeBar.Read
                ' Null or empty node names are shown as "<blank>", so a list entry never consists
                ' of just the ON/OFF prefix.
                If objUtils.CDBNull(dtrTreeBar.Item("NodeName"), PriteLix.Support.DBConvertNulls.DBDataTypes.Text) <> "" Then noName = dtrTreeBar.Item("NodeName") Else noName = "<blank>"
                If dtrTreeBar.Item("Release") >= TreeItem Then
                    TreeItemList.Items.Add(New ListItem("( ON ) " & noName, dtrTreeBar.Item("IDTreeItem")))
                Else
                    TreeItemList.Items.Add(New ListItem("(OFF) " & noName, dtrTreeBar.Item("IDTreeItem")))
                End If
            End While
        Else
            ' The placeholder carries the value 0.
            TreeItemList.Items.Add(New ListItem("No nodes", "0"))
        End If
        If Not dtrTreeBar Is Nothing Then dtrTreeBar.Close()
        'READ DS
        Dim dv As DataView
        Dim dsEnum As DataSet
        Dim totItems As Integer
        ' The grid lists every tree of the portal, sorted by the expression Sort_Grid stored in
        ' curSort. An empty curSort leaves the rows in the order the data set returned them.
        dsEnum = objHub.TreeBar.GetTreeBarDS(CInt(TreePortal.SelectedValue))
        dv = New DataView(dsEnum.Tables(0))
        dv.Sort = curSort.Text
        EnumGrid.DataSource = dv
        totItems = dv.Count
        lblPageCount.Visible = True
        RecordCount.Visible = True
        ResultCount = totItems
        ' Example: 1 tree gives "1 treebar found" and 4 trees give "4 treebars found". With 0
        ' trees the count and grid are hidden, and the no-records label and link are shown
        ' instead.
        If ResultCount > 0 Then
            If ResultCount = 1 Then
                RecordCount.Text = totItems & " treebar found"
            Else
                RecordCount.Text = totItems & " treebars found"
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

        ' On first load the grid shows 10 rows per page. On postbacks the ps value is multiplied
        ' by 10, so a ps value of 2 gives 20 rows, and a non-numeric value falls back to 10.
        beldaVan.Core.Support.DropDowns.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")
        If Not Page.IsPostBack Then
            EnumGrid.PageSize = 10
            EnumGrid.CurrentPageIndex = 0
        Else
            If IsNumeric(ps.SelectedValue) Then
                EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
            Else
                EnumGrid.PageSize = 10
            End If
        End If
        ' Keeps the page index inside the data after rows are removed or the page size grows;
        ' without it, DataBind would fail with an invalid page index. Example: 15 rows, page size
        ' 10 and index 3 give 3*10 = 30 >= 15, so the index becomes (15-1)\10 = 1, the second
        ' page. With 0 rows, (0-1)\10 is 0 because integer division truncates toward zero, and
        ' Math.Max keeps the result at 0.
        If EnumGrid.CurrentPageIndex > 0 And EnumGrid.CurrentPageIndex * EnumGrid.PageSize >= totItems Then
            EnumGrid.CurrentPageIndex = Math.Max(0, (totItems - 1) \ EnumGrid.PageSize)
        End If
        EnumGrid.DataBind()

        ' First and Previous appear on any page after the first. Next and Last appear whenever the
        ' index is not the last page. Example: index 1 of 3 pages shows all four links, and the
        ' label reads "Page 2 of 3 - ".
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
        lblPageCount.Text = "Page " & EnumGrid.CurrentPageIndex + 1 & " of " & EnumGrid.PageCount & " - "
        PageOptions.Visible = True
        ps.Visible = True
        updatebutton.Visible = True
    End Sub
    ''' <summary>
    ''' The four pager links share this handler and are told apart by CommandArgument, which is read
    ''' late-bound from sender. "next" and "prev" stop at the ends, and "last" jumps to PageCount -
    ''' 1. Any other argument, including the first link's, returns to page 0. GetProperty clamps the
    ''' index again if the data has shrunk in the meantime.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
        Dim arg As String = sender.CommandArgument
        Select Case arg
            Case "next" : If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then EnumGrid.CurrentPageIndex += 1
            Case "prev" : If EnumGrid.CurrentPageIndex > 0 Then EnumGrid.CurrentPageIndex -= 1
            Case "last" : EnumGrid.CurrentPageIndex = EnumGrid.PageCount - 1
            Case Else : EnumGrid.CurrentPageIndex = 0
        End Select
        GetProperty()
    End Sub

    ''' <summary>
    ''' Page-size and filter changes restart at page 0, so the current index cannot point past the
    ''' new page count when GetProperty binds.
    ''' </summary>
    Private Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click, filterbutton.Click
            EnumGrid.CurrentPageIndex = 0
            GetProperty()
    End Sub

    ''' <summary>
    ''' The sort expression is kept in the curSort label, whose text survives postbacks, and
    ''' GetProperty applies it to the DataView. The page index is left as it was.
    ''' </summary>
    Private Sub Sort_Grid(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
        curSort.Text = e.SortExpression
        GetProperty()
    End Sub
    ''' <summary>
    ''' Only item and alternating rows carry data. Header, footer and pager rows are skipped because
    ''' they have no DataItem and lack the named controls.
    ''' </summary>
    Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim enumStatus As Label = e.Item.FindControl("eStatus")
            Dim enumTitle As LinkButton = e.Item.FindControl("eTitle")
            Dim enumMaster As Label = e.Item.FindControl("eMaster")
            Dim enumMatch As Label = e.Item.FindControl("eMatch")
            Dim enumExpand As Label = e.Item.FindControl("eExpand")
            Dim deleteButton As LinkButton = e.Item.FindControl("eDelete")
            Dim enumDate As Label = e.Item.FindControl("eDate")

            Dim iStatus As Object = DataBinder.Eval(e.Item.DataItem, "Release")
            ' A Release of 1 shows "Internal Only" and 0 shows "Not Released". Any other value,
            ' such as 2 or -1, shows "External".
            Select Case iStatus
                Case 1 : enumStatus.Text = "Internal Only"
                Case 0 : enumStatus.Text = "Not Released"
                Case Else : enumStatus.Text = "External"
            End Select

            ' Hovering switches the row to SelectColor. Leaving restores the class of the row's
            ' own style, so item and alternating rows each get back the right look.
            e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
            If e.Item.ItemType = ListItemType.Item Then
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
            Else
                e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
            End If

            If objUtils.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), PriteLix.Support.DBConvertNulls.DBDataTypes.Text) = "" Then
                enumTitle.Text = "blank title"
            Else
                enumTitle.Text = DataBinder.Eval(e.Item.DataItem, "Title")
            End If
            ' The tree ID goes into the CommandArgument of the title and delete links. Title_Click
            ' and Delete_Click read it back and check it with IsNumeric.
            enumTitle.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDTreeBar")
            enumMaster.Text = DataBinder.Eval(e.Item.DataItem, "IsMaster")
            enumMatch.Text = DataBinder.Eval(e.Item.DataItem, "UseMatch")
            enumExpand.Text = DataBinder.Eval(e.Item.DataItem, "ExpandAll")
            enumDate.Text = DataBinder.Eval(e.Item.DataItem, "LastUpdated")
            deleteButton.Text = "Delete"
            deleteButton.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDTreeBar")
            deleteButton.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        End If

    End Sub

    ''' <summary>
    ''' Deletes the tree whose ID the grid row put into the sender's CommandArgument. Both message
    ''' controls get the same text, and both message panels are shown whatever the outcome.
    ''' </summary>
    Public Sub Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim itemCommand As String = sender.CommandArgument
        If IsNumeric(itemCommand) Then
            objHub.TreeBar.DeleteTreeBar(CInt(itemCommand))
            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.textMessage = "The treebar was deleted."
            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.textMessage = "The treebar was deleted."
            ' The ids are cleared so the page no longer points at the deleted tree. GetProperty
            ' then picks whatever tree the dropdown selects by default.
            IDTreeBar = 0
            IDTreeItem = 0
            theSelectedItem = 0
            GetProperty()
        Else
            theMessage.MessageType = beldaVan.TypMessages.Error
            theMessage.textMessage = "Unknown item to delete."
            theMessage2.MessageType = beldaVan.TypMessages.Error
            theMessage2.textMessage = "Unknown item to delete."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub
    ''' <summary>
    ''' Makes the clicked grid row the current tree. The tree dropdown is cleared and reselected so
    ''' it agrees with IDTreeBar. If the ID is not in the dropdown, nothing stays selected until
    ''' GetProperty rebuilds the dropdown with IDTreeBar preselected. Node state is reset and both
    ''' editor panes close.
    ''' </summary>
    Public Sub Title_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim itemCommand As String = sender.CommandArgument
        If IsNumeric(itemCommand) Then
            IDTreeBar = CInt(itemCommand)
            curTreeBar.ClearSelection()
            Dim li As ListItem = curTreeBar.Items.FindByValue(itemCommand)
            If Not li Is Nothing Then
                li.Selected = True
            End If
            IDTreeItem = 0
            theSelectedItem = 0
            EditTreeBarPane.Visible = False
            EditTreeItemPane.Visible = False
            GetProperty()
        Else
            theMessage.MessageType = beldaVan.TypMessages.Error
            theMessage.TextMessage = "Unknown item to load."
            theMessage2.MessageType = beldaVan.TypMessages.Error
            theMessage2.TextMessage = "Unknown item to load."
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
    End Sub
    ''' <summary>
    ''' Closes the node editor without saving. IDTreeItem keeps its value, and both the Add and Edit
    ''' handlers set it again before the editor is next shown.
    ''' </summary>
    Private Sub cancelTreeItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelTreeItem.Click
        EditTreeItemPane.Visible = False
        theMessage.MessageType = beldaVan.TypMessages.Success
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = beldaVan.TypMessages.Success
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        GetProperty()
    End Sub
    ''' <summary>
    ''' Closes the tree editor. Nothing is written to the database; only the message and the lists
    ''' are refreshed.
    ''' </summary>
    Private Sub cancelTreeBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelTreeBar.Click
        EditTreeBarPane.Visible = False
        theMessage.MessageType = beldaVan.TypMessages.Success
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = beldaVan.TypMessages.Success
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        GetProperty()
    End Sub

    ''' <summary>
    ''' Opens the node editor in add mode; IDTreeItem = 0 is what makes updateTreeItem_Click call
    ''' AddTreeItem. The fields are reset to defaults: sort order 999, release 1 shown as "Internal
    ''' Only", All Users checked, and no page link. Any exception is published rather than raised,
    ''' so the request carries on and the page still renders.
    ''' </summary>
    Private Sub TreeItemAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TreeItemAddBtn.Click
        Try
            IDTreeItem = 0
            theMessage.MessageType = beldaVan.TypMessages.Alert
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = beldaVan.TypMessages.Alert
            theMessage2.TextMessage = "Add-mode enabled"
            objControlUtils.PortalDropdown( _
                    tiPortalID, _
                    -1, _
                    "All Portals", True, _
                    ReturnInt(Me.Context.Items("Common.PortalID"), -1))
            EditTreeItemPane.Visible = True
            tiTitle.Text = ""
            tiNodeIcon.Text = ""
            tiNodeClose.Text = ""
            tiNodeOpen.Text = ""
            tiAppendVars.Text = ""
            tiSortOrder.Text = "999"
            beldaVan.Core.Support.DropDowns.ReleaseDropdown(tiRelease, 1, True, "Internal Only")
            beldaVan.Support.DropDowns.SelectedDropdown(tiSelected, -1, "Select a method")
            beldaVan.Support.DropDowns.CountOptionsDropdown(tiEnableCount, 0, "Select a method")
            tispCountType.Text = ""
            Dim dtrRoles As SqlClient.SqlDataReader
            Dim liAllUsers As ListItem
            Dim liTreeItem As ListItem
            ' Roles for the TreePortal portal (or for -1 when its value is not a number) fill the
            ' checklist after the All Users entry, whose value is ALL. Each role's value is its
            ' role code, and updateTreeItem_Click joins these codes into the stored role list.
            dtrRoles = objHub.User.GetRolesSR(ReturnInt(TreePortal.SelectedValue, -1))
            mViewRoles.Items.Clear()
            liAllUsers = New ListItem
            liAllUsers.Text = "All Users"
            liAllUsers.Value = "ALL"
            liAllUsers.Selected = True
            mViewRoles.Items.Add(liAllUsers)
            While dtrRoles.Read
                liTreeItem = New ListItem
                liTreeItem.Text = dtrRoles.Item("RoleName")
                liTreeItem.Value = dtrRoles.Item("RoleCode").ToString
                mViewRoles.Items.Add(liTreeItem)
            End While
            If Not dtrRoles Is Nothing Then dtrRoles.Close()
            ccPageType.URL = ""
            ccPageType.TabID = 0
            ccPageType.PortalID = CInt(TreePortal.SelectedValue)
            ccPageType.Internal = 1
            ccPageType.ElementsID = 0
            ccPageType.SetState()
            ccSelectType.ResetSelector()
            ccSelectType.UnKnownTitle = "Default Node"
            ccSelectType.Connection = CStr(Me.Context.Items("connectionString"))
            ccSelectType.PortalID = CInt(TreePortal.SelectedValue)
            ccSelectType.PortalSelect = CInt(ReturnInt(Me.Context.Items("Common.PortalID"), -1))
            ccSelectType.SectionID = 0
            ccSelectType.SectionType = 0
            ' The new node's parent defaults to the node shown in TreeIndex. The start-node
            ' choices are built from curStartItemID, which must hold the number GetProperty stored
            ' for the current tree.
            objControlUtils.TreeDropdown(tiParentNode, CInt(TreeIndex.selectedValue), IDTreeBar, False, ReturnInt(tiPortalID.SelectedValue, -1), "Empty tree")
            objControlUtils.TreeStartDropdown(CInt(curStartItemID.Text), tiTreeTops, ReturnInt(tiPortalID.SelectedValue, -1), "No Trees")
            ' The filter list is set up with curTreeType, the current tree's type, alongside the
            ' TreePortal portal.
            tiFilterType.SetType(-1, CInt(curTreeType.Text), CInt(TreePortal.SelectedValue), "Not Applicable", False, False)
            ' GetProperty runs after the editor has been filled. It rebuilds the lists and grid
            ' but does not touch the node editor fields.
            GetProperty()
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Catch e2 As Exception
            Exceptionmanager.Publish(e2, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the node selected in TreeItemList, using the list value, which is the node ID.
    ''' Without a selection, only a warning is shown and the node editor closes. GetProperty redraws
    ''' the node list in both cases.
    ''' </summary>
    Private Sub TreeItemDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TreeItemDeleteBtn.Click
        If Not TreeItemList.SelectedItem Is Nothing Then
            objHub.TreeBar.DeleteTreeItem(CInt(TreeItemList.SelectedValue))
            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "Node deleted"
            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "Node deleted"
        Else
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "Please select a node to delete first"
            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "Please select a node to delete first"
            EditTreeItemPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        GetProperty()
    End Sub

    ''' <summary>
    ''' Loads the selected node into the editor and sets IDTreeItem, which turns the next save into
    ''' an update. Both readers are declared outside the Try so the Catch can close whichever of
    ''' them is open. On the normal path each reader is closed as soon as it has been read.
    ''' </summary>
    Private Sub TreeItemEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TreeItemEditBtn.Click
        Dim dtrTreeBar As SqlClient.SqlDataReader = Nothing
        Dim dtrRoles As SqlClient.SqlDataReader = Nothing
        Try
            If Not TreeItemList.SelectedItem Is Nothing Then
                dtrTreeBar = objHub.TreeBar.GetSingleTreeItem(CInt(TreeItemList.SelectedValue))
                ' If Read returns False, no row exists for that ID, so an error is shown and the
                ' editor is closed.
                If Not dtrTreeBar Is Nothing AndAlso dtrTreeBar.Read Then
                    IDTreeItem = dtrTreeBar.Item("IDTreeItem")
                    objControlUtils.PortalDropdown( _
                            tiPortalID, _
                            CInt(dtrTreeBar.Item("PortalID")), _
                            "All Portals", True, _
                            ReturnInt(Me.Context.Items("Common.PortalID"), -1))
                    tiTitle.Text = dtrTreeBar.Item("NodeName")
                    tiNodeIcon.Text = dtrTreeBar.Item("NodeIcon")
                    tiNodeClose.Text = dtrTreeBar.Item("NodeClose")
                    tiNodeOpen.Text = dtrTreeBar.Item("NodeOpen")
                    tiAppendVars.Text = dtrTreeBar.Item("AppendVars")
                    tiSortOrder.Text = dtrTreeBar.Item("SortOrder")
                    beldaVan.Core.Support.DropDowns.ReleaseDropdown(tiRelease, dtrTreeBar.Item("Release"), True, "Internal Only")
                    beldaVan.Support.DropDowns.SelectedDropdown(tiSelected, dtrTreeBar.Item("Selected"), "Select a method")
                    beldaVan.Support.DropDowns.CountOptionsDropdown(tiEnableCount, dtrTreeBar.Item("EnableCounts"), "Select a method")

                    Dim liAllUsers As ListItem
                    Dim liTreeItem As ListItem
                    dtrRoles = objHub.User.GetRolesSR(CInt(TreePortal.SelectedValue))
                    mViewRoles.Items.Clear()
                    liAllUsers = New ListItem
                    liAllUsers.Text = "All Users"
                    liAllUsers.Value = "ALL"
                    ' Roles are matched against the stored AuthorizedRoles string, which
                    ' is the ';'-joined list built in updateTreeItem_Click.
                    If CStr(dtrTreeBar.Item("AuthorizedRoles")).LastIndexOf("ALL") > -1 Then
                        liAllUsers.Selected = True
                    End If
                    mViewRoles.Items.Add(liAllUsers)
                    ' A role is checked when its code appears as an exact entry in the stored role
                    ' list. Example: "ALL;3;" splits into ALL, 3 and an empty entry, so role 3 is
                    ' checked and role 13 is not.
                    While dtrRoles.Read
                        liTreeItem = New ListItem
                        liTreeItem.Text = dtrRoles.Item("RoleName")
                        liTreeItem.Value = dtrRoles.Item("RoleCode").ToString
                        mViewRoles.Items.Add(liTreeItem)
                        If Array.IndexOf(CStr(dtrTreeBar.Item("AuthorizedRoles")).Split(";"c), liTreeItem.Value) > -1 Then
                            liTreeItem.Selected = True
                        End If
                    End While
                    If Not dtrRoles Is Nothing Then dtrRoles.Close()
                    ' The page link and section selector are restored from the row before SetState
                    ' and the selector settings, so the controls show the node's stored target.
                    ccPageType.URL = dtrTreeBar.Item("NodeURL")
                    ccPageType.TabID = dtrTreeBar.Item("tabid")
                    ccPageType.PortalID = dtrTreeBar.Item("NodePortalID")
                    ccPageType.Internal = dtrTreeBar.Item("Internal")
                    ccPageType.ElementsID = dtrTreeBar.Item("elid")
                    ccPageType.SetState()
                    ccSelectType.ResetSelector()
                    ccSelectType.UnKnownTitle = "Default Node"
                    ccSelectType.Connection = CStr(Me.Context.Items("connectionString"))
                    ccSelectType.PortalID = CInt(TreePortal.SelectedValue)
                    ccSelectType.PortalSelect = CInt(ReturnInt(Me.Context.Items("Common.PortalID"), -1))
                    ccSelectType.SectionID = dtrTreeBar.Item("NodeItemID")
                    ccSelectType.SectionType = dtrTreeBar.Item("NodeType")
                    tispCountType.Text = dtrTreeBar.Item("spCountType")
                    tiFilterType.SetType( _
                        dtrTreeBar.Item("Filter"), CInt(curTreeType.Text), CInt(TreePortal.SelectedValue), "Not Applicable", False, False)
                    ' The parent dropdown is built with the node's current parent preselected, and
                    ' it also receives the node's own ID.
                    objControlUtils.TreeDropdown(tiParentNode, CInt(dtrTreeBar.Item("ParentItemID")), IDTreeBar, False, ReturnInt(tiPortalID.SelectedValue, -1), "Empty tree", "", CInt(dtrTreeBar.Item("IDTreeItem")))
                    objControlUtils.TreeStartDropdown(CInt(curStartItemID.Text), tiTreeTops, ReturnInt(tiPortalID.SelectedValue, -1), "No Trees")
                    EditTreeItemPane.Visible = True

                    theMessage.MessageType = beldaVan.TypMessages.Alert
                    theMessage.TextMessage = "node edit-mode enabled."
                    theMessage2.MessageType = beldaVan.TypMessages.Alert
                    theMessage2.TextMessage = "node edit-mode enabled."
                Else
                    theMessage.MessageType = beldaVan.TypMessages.Error
                    theMessage.TextMessage = "Error reading the node."
                    theMessage2.MessageType = beldaVan.TypMessages.Error
                    theMessage2.TextMessage = "Error reading the node."
                    EditTreeItemPane.Visible = False
                End If
                If Not dtrTreeBar Is Nothing Then dtrTreeBar.Close()
            Else
                theMessage.MessageType = beldaVan.TypMessages.Warning
                theMessage.TextMessage = "Please select a node to edit first"
                theMessage2.MessageType = beldaVan.TypMessages.Warning
                theMessage2.TextMessage = "Please select a node to edit first"
                EditTreeItemPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            ' GetProperty refreshes the lists without touching the editor that was just filled.
            GetProperty()
        Catch e3 As Exception
            If Not dtrRoles Is Nothing Then dtrRoles.Close()
            If Not dtrTreeBar Is Nothing Then dtrTreeBar.Close()
            Exceptionmanager.Publish(e3, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Calls FlipTreeItemRelease for the selected node ID. GetProperty then redraws the list so the
    ''' "( ON )" or "(OFF)" prefix reflects the stored state.
    ''' </summary>
    Private Sub TreeItemReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TreeItemReleaseBtn.Click
        If Not TreeItemList.SelectedItem Is Nothing Then
            objHub.TreeBar.FlipTreeItemRelease(CInt(TreeItemList.SelectedValue))
            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "The node was updated"
            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "The node was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Else
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "Please select a node to enable/disable"
            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "Please select a node to enable/disable"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End If
        GetProperty()
    End Sub

    ''' <summary>
    ''' Opens the tree editor in add mode by setting IDTreeBar to 0, which updateTreeBar_Click reads
    ''' as "create". Defaults are width 100%, sort 0, release 1, master checked and editable, and
    ''' start node selectable. With IDTreeBar at 0, Page_Load on the next request shows the blank
    ''' message instead of a preview.
    ''' </summary>
    Private Sub TreeBarAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TreeBarAddBtn.Click
        Try
            theMessage.MessageType = beldaVan.TypMessages.Alert
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = beldaVan.TypMessages.Alert
            theMessage2.TextMessage = "Add-mode enabled"
            IDTreeBar = 0
            objControlUtils.PortalDropdown( _
                    tbPortalID, _
                    -1, _
                    "All Portals", True, _
                    ReturnInt(Me.Context.Items("Common.PortalID"), -1))
            tbTitle.Text = ""
            tbcssClass.Text = ""
            tbNodeIcon.Text = ""
            tbNodeClose.Text = ""
            tbNodeOpen.Text = ""
            tbNodePlus.Text = ""
            tbNodeMinus.Text = ""
            tbNodeSpace.Text = ""
            tbNodeLinkSpace.Text = ""
            tbSort.Text = "0"
            tbRelease.Text = "1"
            tbtWidth.Text = "100%"
            tbKeyValue.Text = "cNode"
            tbShowTitle.Checked = False
            tbShowFilter.Checked = False
            tbAppendVars.Text = ""
            tbUseMatch.Checked = False
            tbExpandAll.Checked = False
            tbIsMaster.Checked = True
            tbIsMaster.Enabled = True
            tbPageType.URL = ""
            tbPageType.TabID = 0
            tbPageType.PortalID = CInt(ReturnInt(Me.Context.Items("Common.PortalID"), -1))
            tbPageType.Internal = 1
            tbPageType.ElementsID = 0
            tbPageType.SetState()
            EditTreeBarPane.Visible = True
            ' The tree type is set first because the filter choices are built from
            ' tbTreeType.IDGlobalType.
            tbTreeType.SetType(-1, -1, CInt(TreePortal.SelectedValue), "None", False, False)
            tbFilterType.SetType(-1, tbTreeType.IDGlobalType, CInt(TreePortal.SelectedValue), "Not Applicable", False, False)
            ' updateTreeBar_Click treats a start-node value of -1 as a request to create a fresh
            ' start node for the tree.
            objControlUtils.TreeDropdown(tbStartNode, -1, -1, True, CInt(TreePortal.SelectedValue), "New Tree", "New Tree")
            tbStartNode.Enabled = True
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Catch e2 As Exception
            Exceptionmanager.Publish(e2, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' IsNumeric on the selected value rejects the "No trees" placeholder, whose value is text.
    ''' Without a valid selection, only a warning is shown and the tree editor closes.
    ''' </summary>
    Private Sub TreeBarDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TreeBarDeleteBtn.Click
        If Not TreeBarList.SelectedItem Is Nothing AndAlso IsNumeric(TreeBarList.SelectedValue) Then
            objHub.TreeBar.DeleteTreeBar(CInt(TreeBarList.SelectedValue))
            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "Tree deleted"
            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "Tree deleted"
        Else
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "Please select a tree to delete first"
            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "Please select a tree to delete first"
            EditTreeBarPane.Visible = False
        End If
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        GetProperty()
    End Sub

    ''' <summary>
    ''' Loads the chosen tree into the editor and sets IDTreeBar. This makes the next save an update
    ''' and also changes the tree that the lists show.
    ''' </summary>
    Private Sub TreeBarEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TreeBarEditBtn.Click
        Dim dtrTreeBar As SqlClient.SqlDataReader = Nothing
        Try
            If Not TreeBarList.SelectedItem Is Nothing AndAlso IsNumeric(TreeBarList.SelectedValue) Then
                dtrTreeBar = objHub.TreeBar.GetSingleTreeBarSR(CInt(TreeBarList.SelectedValue))
                If Not dtrTreeBar Is Nothing AndAlso dtrTreeBar.Read Then
                    IDTreeBar = dtrTreeBar.Item("IDTreeBar")
                    objControlUtils.PortalDropdown( _
                            tbPortalID, _
                            CInt(dtrTreeBar.Item("PortalID")), _
                            "All Portals", True, _
                            ReturnInt(Me.Context.Items("Common.PortalID"), -1))
                    tbTitle.Text = dtrTreeBar.Item("Title")
                    tbcssClass.Text = dtrTreeBar.Item("cssClass")
                    tbNodeIcon.Text = dtrTreeBar.Item("NodeIcon")
                    tbNodeClose.Text = dtrTreeBar.Item("NodeClose")
                    tbNodeOpen.Text = dtrTreeBar.Item("NodeOpen")
                    tbNodePlus.Text = dtrTreeBar.Item("NodePlus")
                    tbNodeMinus.Text = dtrTreeBar.Item("NodeMinus")
                    tbNodeSpace.Text = dtrTreeBar.Item("NodeSpace")
                    tbNodeLinkSpace.Text = dtrTreeBar.Item("NodeLinkSpace")
                    tbSort.Text = dtrTreeBar.Item("Sort")
                    ' Release is shown as its absolute value, so a stored -1 appears as 1. This
                    ' label is what UpdateTreeBar receives back on save.
                    tbRelease.Text = Math.Abs(CInt(dtrTreeBar.Item("Release")))
                    tbtWidth.Text = dtrTreeBar.Item("tWidth")
                    tbKeyValue.Text = dtrTreeBar.Item("KeyValue")
                    tbPageType.URL = dtrTreeBar.Item("CommonURL")
                    tbPageType.TabID = dtrTreeBar.Item("TabID")
                    tbPageType.PortalID = dtrTreeBar.Item("NodePortalID")
                    tbPageType.Internal = dtrTreeBar.Item("Internal")
                    tbPageType.ElementsID = dtrTreeBar.Item("elid")
                    tbPageType.SetState()
                    tbShowTitle.Checked = dtrTreeBar.Item("ShowTitle")
                    tbShowFilter.Checked = dtrTreeBar.Item("ShowFilter")
                    tbAppendVars.Text = dtrTreeBar.Item("AppendVars")
                    tbUseMatch.Checked = dtrTreeBar.Item("UseMatch")
                    tbExpandAll.Checked = dtrTreeBar.Item("ExpandAll")
                    ' A master tree keeps its start node: the start-node list is locked for master
                    ' trees. The master checkbox is disabled in edit mode, so the flag cannot
                    ' change once the tree exists.
                    If dtrTreeBar.Item("IsMaster") Then
                        tbStartNode.Enabled = False
                    Else
                        tbStartNode.Enabled = True
                    End If
                    tbIsMaster.Enabled = False
                    tbIsMaster.Checked = dtrTreeBar.Item("IsMaster")
                    ' The tree type is set before the filter, whose choices are built for the
                    ' stored tree type.
                    tbTreeType.SetType(dtrTreeBar.Item("TreeType"), -1, CInt(TreePortal.SelectedValue), "None", False, False)
                    tbFilterType.SetType(dtrTreeBar.Item("Filter"), dtrTreeBar.Item("TreeType"), CInt(TreePortal.selectedValue), "Not Applicable", False, False)
                    objControlUtils.TreeDropdown(tbStartNode, dtrTreeBar.Item("StartItemID"), -1, True, CInt(TreePortal.SelectedValue), "New Tree", "New Tree")
                    EditTreeBarPane.Visible = True

                    theMessage.MessageType = beldaVan.TypMessages.Alert
                    theMessage.TextMessage = "Tree edit-mode enabled."
                    theMessage2.MessageType = beldaVan.TypMessages.Alert
                    theMessage2.TextMessage = "Tree edit-mode enabled."
                Else
                    theMessage.MessageType = beldaVan.TypMessages.Error
                    theMessage.TextMessage = "Error reading the Tree."
                    theMessage2.MessageType = beldaVan.TypMessages.Error
                    theMessage2.TextMessage = "Error reading the Tree."
                    EditTreeBarPane.Visible = False
                End If
                If Not dtrTreeBar Is Nothing Then dtrTreeBar.Close()
            Else
                theMessage.MessageType = beldaVan.TypMessages.Warning
                theMessage.TextMessage = "Please select a Tree to edit first"
                theMessage2.MessageType = beldaVan.TypMessages.Warning
                theMessage2.TextMessage = "Please select a Tree to edit first"
                EditTreeBarPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            GetProperty()
        Catch e3 As Exception
            If Not dtrTreeBar Is Nothing Then dtrTreeBar.Close()
            Exceptionmanager.Publish(e3, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Switches the node list to the node picked in TreeIndex, and GetProperty reloads the list box
    ''' and dropdown for it.
    ''' </summary>
    Private Sub TreeIndex_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeIndex.SelectedIndexChanged
        theSelectedItem = CInt(TreeIndex.SelectedValue)
        GetProperty()
    End Sub

    ''' <summary>
    ''' Saves the node editor. Checked roles are joined with a trailing ';', so All Users plus role
    ''' code 3 gives "ALL;3;", and no checked role gives an empty string. An empty title only shows
    ''' a warning and leaves the editor as it is.
    ''' </summary>
    Private Sub updateTreeItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateTreeItem.Click
        Dim memberSelected As String = ""
        Dim li As ListItem
        For Each li In mViewRoles.Items
            If li.Selected Then
                memberSelected &= li.Value & ";"
            End If
        Next

        If tiTitle.Text.Length = 0 Then
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "You must enter a title"
            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "You must enter a title"
        Else
            ' A new node is stored with sort order 999, and its returned ID is kept in IDTreeItem.
            ' An existing node keeps the sort order shown in tiSortOrder.
            If IDTreeItem = 0 Then
                IDTreeItem = objHub.TreeBar.AddTreeItem( _
                    tiTitle.Text, _
                    tiTreeTops.SelectedValue, _
                    tiParentNode.SelectedValue, _
                    999, _
                    tiPortalID.SelectedValue, _
                    tiRelease.SelectedValue, _
                    tiNodeIcon.Text, _
                    tiNodeClose.Text, _
                    tiNodeOpen.Text, _
                    tiFilterType.IDGlobalType, _
                    ccPageType.URL, _
                    tiAppendVars.Text, _
                    ccSelectType.SectionType, _
                    ccSelectType.SectionID, _
                    tiSelected.SelectedValue, _
                    CBool(ccPageType.Internal), _
                    ccPageType.TabID, ccPageType.ElementsID, ccPageType.PortalID, tiEnableCount.SelectedValue, tispCountType.Text, memberSelected, False)
            Else
                objHub.TreeBar.UpdateTreeItem( _
                    IDTreeItem, _
                    tiTitle.Text, _
                    tiTreeTops.SelectedValue, _
                    tiParentNode.SelectedValue, _
                    tiSortOrder.Text, _
                    tiPortalID.SelectedValue, _
                    tiRelease.SelectedValue, _
                    tiNodeIcon.Text, _
                    tiNodeClose.Text, _
                    tiNodeOpen.Text, _
                    tiFilterType.IDGlobalType, _
                    ccPageType.URL, _
                    tiAppendVars.Text, _
                    ccSelectType.SectionType, _
                    ccSelectType.SectionID, _
                    tiSelected.SelectedValue, _
                    CBool(ccPageType.Internal), _
                    ccPageType.TabID, ccPageType.ElementsID, ccPageType.PortalID, tiEnableCount.SelectedValue, tispCountType.Text, memberSelected)
            End If
            ' After either call, the editor closes and GetProperty redraws the list with the saved
            ' node.
            EditTreeItemPane.Visible = False
            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "The node was updated"
            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "The node was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            GetProperty()
        End If
    End Sub

    ''' <summary>
    ''' Saves the tree editor. A start-node value of -1 means the tree needs its own start node.
    ''' That node is created first, titled after the tree, released with 1 and visible to ALL roles,
    ''' and its ID becomes the tree's start item. Any other value uses the chosen existing node.
    ''' </summary>
    Private Sub updateTreeBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateTreeBar.Click
        Dim newTreeBarItem As Integer = -1
        If tbTitle.Text.Length = 0 Then
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "You must enter a title"
            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "You must enter a title"
        Else
            If CInt(tbStartNode.SelectedValue) = -1 Then
                newTreeBarItem = objHub.TreeBar.AddTreeItem(tbTitle.Text, 0, 0, 0, tbPortalID.SelectedValue, 1, "", "", "", -1, _
                    "", "", 0, 0, 0, False, 0, 0, tbPortalID.SelectedValue, 0, "", "ALL", True)
            End If
            ' IDTreeBar = 0 means add. A new master tree must begin with a new start node. For
            ' example, master checked with start node 42 shows a warning, and nothing is saved.
            If IDTreeBar = 0 Then
                If tbIsMaster.Checked = True And Not CInt(tbStartNode.SelectedValue) = -1 Then
                    theMessage.MessageType = beldaVan.TypMessages.Warning
                    theMessage.TextMessage = "A master tree must begin as a new tree for the start item."
                    theMessage2.MessageType = beldaVan.TypMessages.Warning
                    theMessage2.TextMessage = "A master tree must begin as a new tree for the start item."
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                    GetProperty()
                    Exit Sub
                End If
                If CInt(tbStartNode.SelectedValue) = -1 Then
                    ' New trees are stored with sort 998 and release 0. The master flag is sent as
                    ' Math.Abs(CInt(Checked)): True converts to -1, which gives 1, and False gives
                    ' 0.
                    IDTreeBar = objHub.TreeBar.AddTreeBar(portalModule.CurrentUser.UserID, Now(), tbTitle.Text, tbcssClass.Text, newTreeBarItem, tbFilterType.IDGlobalType, tbPortalID.SelectedValue, tbNodeIcon.Text, tbNodeClose.Text, tbNodeOpen.Text, tbNodePlus.Text, tbNodeMinus.Text, tbNodeSpace.Text, tbNodeLinkSpace.Text, 998, 0, tbtWidth.Text, tbKeyValue.Text, tbPageType.URL, tbShowTitle.Checked, tbShowFilter.Checked, tbTreeType.IDGlobalType, tbAppendVars.Text, tbUseMatch.Checked, tbExpandAll.Checked, Math.Abs(CInt(tbIsMaster.Checked)), tbPageType.Internal, tbPageType.TabID, tbPageType.ElementsID, tbPageType.PortalID)
                Else
                    IDTreeBar = objHub.TreeBar.AddTreeBar(portalModule.CurrentUser.UserID, Now(), tbTitle.Text, tbcssClass.Text, CInt(tbStartNode.selectedValue), tbFilterType.IDGlobalType, tbPortalID.SelectedValue, tbNodeIcon.Text, tbNodeClose.Text, tbNodeOpen.Text, tbNodePlus.Text, tbNodeMinus.Text, tbNodeSpace.Text, tbNodeLinkSpace.Text, 998, 0, tbtWidth.Text, tbKeyValue.Text, tbPageType.URL, tbShowTitle.Checked, tbShowFilter.Checked, tbTreeType.IDGlobalType, tbAppendVars.Text, tbUseMatch.Checked, tbExpandAll.Checked, Math.Abs(CInt(tbIsMaster.Checked)), tbPageType.Internal, tbPageType.TabID, tbPageType.ElementsID, tbPageType.PortalID)
                End If
            Else
                If CInt(tbStartNode.SelectedValue) = -1 Then
                    ' Updates send back the sort and release values held in the tbSort and
                    ' tbRelease labels, as loaded by TreeBarEditBtn_Click.
                    objHub.TreeBar.UpdateTreeBar(IDTreeBar, portalModule.CurrentUser.UserID, Now(), tbTitle.Text, tbcssClass.Text, newTreeBarItem, tbFilterType.IDGlobalType, tbPortalID.SelectedValue, tbNodeIcon.Text, tbNodeClose.Text, tbNodeOpen.Text, tbNodePlus.Text, tbNodeMinus.Text, tbNodeSpace.Text, tbNodeLinkSpace.Text, tbSort.Text, tbRelease.Text, tbtWidth.Text, tbKeyValue.Text, tbPageType.URL, tbShowTitle.Checked, tbShowFilter.Checked, tbTreeType.IDGlobalType, tbAppendVars.Text, tbUseMatch.Checked, tbExpandAll.Checked, Math.Abs(CInt(tbIsMaster.Checked)), tbPageType.Internal, tbPageType.TabID, tbPageType.ElementsID, tbPageType.PortalID)
                Else
                    objHub.TreeBar.UpdateTreeBar(IDTreeBar, portalModule.CurrentUser.UserID, Now(), tbTitle.Text, tbcssClass.Text, CInt(tbStartNode.selectedValue), tbFilterType.IDGlobalType, tbPortalID.SelectedValue, tbNodeIcon.Text, tbNodeClose.Text, tbNodeOpen.Text, tbNodePlus.Text, tbNodeMinus.Text, tbNodeSpace.Text, tbNodeLinkSpace.Text, tbSort.Text, tbRelease.Text, tbtWidth.Text, tbKeyValue.Text, tbPageType.URL, tbShowTitle.Checked, tbShowFilter.Checked, tbTreeType.IDGlobalType, tbAppendVars.Text, tbUseMatch.Checked, tbExpandAll.Checked, Math.Abs(CInt(tbIsMaster.Checked)), tbPageType.Internal, tbPageType.TabID, tbPageType.ElementsID, tbPageType.PortalID)
                End If
            End If
            ' Node state is cleared so GetProperty reopens the node list at the saved tree's start
            ' item.
            theSelectedItem = 0
            IDTreeItem = 0
            EditTreeBarPane.Visible = False

            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "The tree was updated"
            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "The tree was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            GetProperty()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the filter choices for the newly chosen tree type. The event arrives from the
    ''' control inside tabList because SetListTab reassigns this WithEvents field during Load.
    ''' </summary>
    Private Sub tbTreeType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTreeType.SelectedIndexChanged
        Try
            tbFilterType.SetType(-1, tbTreeType.IDGlobalType, CInt(TreePortal.SelectedValue), "Not Applicable", False, False)
            GetProperty()
        Catch ex As Exception
            Exceptionmanager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected node up or down. CommandName "down" adds 3 to the node's Order, and any
    ''' other name subtracts 3. OrderItems then runs over the whole list, and every item's Order is
    ''' written back, not only the moved node's. How far the node moves depends on the existing
    ''' Order values and on OrderItems.
    ''' </summary>
    Private Sub UpDownBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TreeItemUpBtn.Click, TreeItemDownBtn.Click
        Dim dex As String = DirectCast(sender, ImageButton).CommandName
        Dim increment As Integer
        Dim targetItem As BrivaVan.Data.TreeItem
        If Not TreeItemList.SelectedItem Is Nothing Then
            Dim targetDex As Integer = -1
            If dex = "down" Then
                increment = 3
                If Not TreeItemList.SelectedIndex >= TreeItemList.Items.Count - 1 Then
                    targetDex = TreeItemList.SelectedIndex + 1
                End If
            Else
                increment = -3
                If Not TreeItemList.SelectedIndex <= 0 Then
                    targetDex = TreeItemList.SelectedIndex - 1
                End If
            End If


            Dim ti As New BrivaVan.Data.TreeItem
            ' tiList must hold the same items in the same order as TreeItemList, because the list
            ' box index is used to pick from it. Both are loaded by theSelectedItem and
            ' TreePortal.
            Dim tiList As ArrayList = ti.GetTreeItems(CStr(Me.Context.Items("connectionString")), theSelectedItem, _
                CInt(TreePortal.SelectedValue))

            targetItem = CType(tiList.Item(TreeItemList.SelectedIndex), BrivaVan.Data.TreeItem)
            targetItem.Order += increment
            ti.OrderItems(tiList)

            ' Orders are saved one call per item, in list order.
            Dim currentItem As BrivaVan.Data.TreeItem
            For Each currentItem In tiList
                objHub.TreeBar.UpdateItemOrder(currentItem.Id, currentItem.Order)
            Next

            theMessage.MessageType = beldaVan.TypMessages.Alert
            theMessage.textMessage = "Item has been moved."
            theMessage2.MessageType = beldaVan.TypMessages.Alert
            theMessage2.textMessage = "Item has been moved."
        Else
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "Please select an item to move"
            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "Please select an item to move"
        End If
        GetProperty()
    End Sub
    ''' <summary>
    ''' Calls FlipTreeBarRelease for the selected tree. After GetProperty, the list prefix and the
    ''' grid's status column show the stored result.
    ''' </summary>
    Private Sub TreeBarReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TreeBarReleaseBtn.Click
        If Not TreeBarList.SelectedItem Is Nothing AndAlso IsNumeric(TreeBarList.SelectedValue) Then
            objHub.TreeBar.FlipTreeBarRelease(CInt(TreeBarList.SelectedValue))
            theMessage.MessageType = beldaVan.TypMessages.Success
            theMessage.TextMessage = "The tree was updated"
            theMessage2.MessageType = beldaVan.TypMessages.Success
            theMessage2.TextMessage = "The tree was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Else
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "Please select a tree to enable/disable"
            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "Please select a tree to enable/disable"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End If
        GetProperty()
    End Sub
    ''' <summary>
    ''' A portal change clears every tree and node ID and hides the node table and both editors.
    ''' Because IDTreeBar is 0, GetProperty then falls back to the new portal's default tree.
    ''' </summary>
    Private Sub TreePortal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreePortal.SelectedIndexChanged
        IDTreeBar = 0
        IDTreeItem = 0
        theSelectedItem = 0
        tblTreeItem.Visible = False
        EditTreeBarPane.Visible = False
        EditTreeItemPane.Visible = False
        GetProperty()
    End Sub

    ''' <summary>
    ''' Makes the dropdown's tree current and resets the node state, so the node list opens at that
    ''' tree's start item.
    ''' </summary>
    Private Sub curTreeBar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles curTreeBar.SelectedIndexChanged
        IDTreeBar = CInt(curTreeBar.SelectedValue)
        theSelectedItem = 0
        IDTreeItem = 0
        tblTreeItem.Visible = False
        EditTreeBarPane.Visible = False
        EditTreeItemPane.Visible = False
        GetProperty()

    End Sub

    ''' <summary>
    ''' Copies the tree selected in TreeBarList. A positive return from CopyTreeBar counts as
    ''' success, and 0 or less as failure. The message panels are made visible before the checks so
    ''' every branch shows its message.
    ''' </summary>
    Private Sub TreeBarCopyBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TreeBarCopyBtn.Click
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        If Not TreeBarList.SelectedItem Is Nothing AndAlso IsNumeric(TreeBarList.SelectedValue) Then
            Dim copied As Integer = objHub.TreeBar.CopyTreeBar(CInt(TreeBarList.SelectedValue))
            Dim treeControl As New TreeControl
            If copied > 0 Then
                theMessage2.MessageType = beldaVan.TypMessages.Success
                theMessage.MessageType = beldaVan.TypMessages.Success
                theMessage.TextMessage = "The tree was copied"
                theMessage2.TextMessage = "The tree was copied"
            Else
                theMessage2.MessageType = beldaVan.TypMessages.Error
                theMessage.MessageType = beldaVan.TypMessages.Error
                theMessage.TextMessage = "The tree failed to copy"
                theMessage2.TextMessage = "The tree failed to copy"
            End If
        Else
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "Please select a tree to enable/disable"
            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "Please select a tree to enable/disable"
        End If
        GetProperty()
    End Sub

    ''' <summary>
    ''' Clears node links for the tree selected in TreeBarList, not for a node in the node list.
    ''' ClearTreeBarNodes reports the outcome as a Boolean that picks the message. The lists are not
    ''' rebuilt here.
    ''' </summary>
    Private Sub TreeItemClearBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles TreeItemClearBtn.Click
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        If Not TreeBarList.SelectedItem Is Nothing AndAlso IsNumeric(TreeBarList.SelectedValue) Then
            If objHub.TreeBar.ClearTreeBarNodes(CInt(TreeBarList.SelectedValue)) Then
                theMessage2.MessageType = beldaVan.TypMessages.Success
                theMessage.MessageType = beldaVan.TypMessages.Success
                theMessage.TextMessage = "The tree links were cleared from nodes"
                theMessage2.TextMessage = "The tree links were cleared from nodes"
            Else
                theMessage2.MessageType = beldaVan.TypMessages.Error
                theMessage.MessageType = beldaVan.TypMessages.Error
                theMessage.TextMessage = "The tree links were not cleared"
                theMessage2.TextMessage = "The tree links were not cleared"
            End If
        Else
            theMessage.MessageType = beldaVan.TypMessages.Warning
            theMessage.TextMessage = "Please select a tree to clear links"
            theMessage2.MessageType = beldaVan.TypMessages.Warning
            theMessage2.TextMessage = "Please select a tree to clear links"
        End If
    End Sub
End Class
End Namespace
