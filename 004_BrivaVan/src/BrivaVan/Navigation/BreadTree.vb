' Renders breadcrumb trails for portal modules: BreadTree follows a tree-bar item and BreadMenu a
' menu-bar item, each climbing from a starting node through ParentItemID links. Both controls have
' the same lifecycle. Page_Init fetches or registers the shared Utilities and Hub objects,
' Page_Load resolves the separator image on first load, and BuildNavigationTable then runs on
' every request. The builder reads a cached DataSet keyed by the module's ItemID and gathers
' ancestors into two parallel KeyedLists. It then replays them in reverse into one table cell,
' which is added as a single row, and nothing is rendered unless the module is single-item with a
' positive ItemID.
Imports System
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports beldaVan
Imports beldaVan.Support
Imports BrivaVan.Data
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace BrivaVan.Navigation

	''' <summary>
	''' Draws the trail from the tree bar; a numeric cNode request value can pick the starting node
	''' instead of the active element.
	''' </summary>
	Public Class BreadTree
    Inherits beldaVan.PortalModuleControl

    ''' <summary>
    ''' Separator template handed to every CreateTblCell call; a relative image path on it is
    ''' resolved once in Page_Load.
    ''' </summary>
    Protected WithEvents navSep As Web.UI.WebControls.HyperLink
    Protected WithEvents NavigationTable As System.Web.UI.HtmlControls.HtmlTable

    ''' <summary>
    ''' Row and cell are recreated on each BuildNavigationTable call, and every trail entry goes
    ''' into this one cell.
    ''' </summary>
    Private tblc As HtmlTableCell
    Private tblr As HtmlTableRow
  Private objPageUtils As beldaVan.Support.Utilities
  Private objHub As Hub
  ''' <summary>
  ''' Alias of the control itself, used for module configuration, portal settings and the
  ''' shared-object store.
  ''' </summary>
  Private portalModule As PortalModuleControl = Me

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
    InitializeComponent()

    ' Reuses the Utilities instance stored under "System.Utilities" when ReadObject finds one;
    ' otherwise it builds one from the request's connection string and registers it under that
    ' key.
    If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items.Item("connectionString"), Context, Request, Application, Server), 0)
    If Not portalModule.ReadObject("System.Hub", GetType(Hub), objHub, 0) Then objHub = portalModule.SetObject("System.Hub", New Hub(Context.Items.Item("connectionString")), 0)
  End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        
        'Put user code to initialize the page here
        If Not Page.IsPostBack Then

            objPageUtils.ScanExistingImages(Me.Controls)
            ' Only a non-empty path that does not start with "/" is rewritten through
            ' BuildImagePath; absolute paths are left as they are.
            If Not navSep Is Nothing AndAlso (navSep.ImageUrl <> "" And Not navSep.ImageUrl.StartsWith("/")) Then navSep.ImageUrl = objPageUtils.BuildImagePath(navSep.ImageUrl, navSep.Visible, NothingTypes.None, False, "")
       End If

    ' Sits outside the postback check, so the trail is rebuilt on every request.
    BuildNavigationTable()

  End Sub

    Public Sub BuildNavigationTable()

        Try
            Dim blnCellAdded As Boolean = False

      Dim IDBaseNode As Integer

            tblr = New HtmlTableRow
      tblc = New HtmlTableCell
            tblc.VAlign = "Top"
            tblc.Width = "100%"

      '//Init
      If portalModule.ModuleConfiguration.SingleItem Then
        If portalModule.ModuleConfiguration.ItemID > 0 Then



          Dim sURL As String = ""

                    Dim ds As DataSet
                    ' The cache key depends only on ItemID, so modules pointing at the same tree
                    ' item share one DataSet; a failed store is ignored and the freshly read data
                    ' is still used.
                    If Not objPageUtils.ReadCache("ReadTree:" & portalModule.ModuleConfiguration.ItemID, ds, -1) Then
                        ds = objHub.TreeBar.ReadTree(portalModule.ModuleConfiguration.ItemID, Context.Items.Item("Common.PortalID"), False, False)
                        If Not objPageUtils.StoreCache("ReadTree:" & portalModule.ModuleConfiguration.ItemID, ds, -1, 0, False, Nothing) Then

                        End If
                    End If

                    ' The first row of table 0 holds the tree's StartItemID and the link data for
                    ' sURL, the base address used later for entries whose own link came out empty.
                    Dim dv As DataView = New DataView(ds.Tables(0))
                    IDBaseNode = dv(0).Item("StartItemID")
                    sURL = objPageUtils.BuildLink(dv(0).Item("Internal"), Nothing, Nothing, dv(0).Item("elid"), dv(0).Item("tabid"), dv(0).Item("CommonURL"), dv(0).Item("NodePortalID"), dv(0).Item("AppendVars"), False)

                    dv = New DataView(ds.Tables(1))
                    ' A numeric cNode query value selects the starting node directly; otherwise
                    ' the node for the active element under this tree's start item is used.
                    If Not Request.Item("cNode") Is Nothing AndAlso IsNumeric(Request.Item("cNode")) Then
                        dv.RowFilter = "idtreeitem=" & Request.Item("cNode")
                    Else
                        dv.RowFilter = "elid=" & portalModule.PortalSettings.ActiveElement.ElementID & " AND StartItemID=" & IDBaseNode
                    End If

                    ' If no node matches, no row is added and the table stays empty.
                    If dv.Count > 0 Then

                        Dim IDChildNode As Integer = dv(0).Item("IDTreeItem")
                        dv.RowFilter = ""

                        ' keys maps a running position to the node name and values maps the node
                        ' ID to its URL; each collected node gets one Add in each list, so the
                        ' same position in both describes the same node.
                        Dim keys As New KeyedList
                        Dim values As New KeyedList
                        Dim intMenuIndex As Integer = 0

                        ' Climbs from the starting node to the root. Example: start node 30 has
                        ' parent 12, node 12 has parent 5, and node 5 has parent 0. The walk
                        ' collects 30 and then 12, skips 5 because it has no parent, and ends with
                        ' IDChildNode 0.
                        While IDChildNode > 0

                            dv.RowFilter = "IDTreeItem=" & IDChildNode

                            ' A parent ID with no matching row also ends the walk.
                            If dv.Count > 0 Then

                                If dv(0).Item("ParentItemID") > 0 Then

                                    intMenuIndex += 1

                                    keys.Add(intMenuIndex, dv(0).Item("NodeName"))

                                    Dim sMenuURL As String = ""
                                    ' Nodes on the active element keep an empty URL. Other nodes
                                    ' get a built link, or their own ID when BuildLink returns
                                    ' nothing; otherwise cNode is appended, so following the link
                                    ' selects this node through the cNode check above.
                                    If dv(0).Item("elid") <> portalModule.PortalSettings.ActiveElement.ElementID Then
                                        sMenuURL = objPageUtils.BuildLink(dv(0).Item("Internal"), dv(0).Item("NodeType"), dv(0).Item("NodeItemID"), dv(0).Item("elid"), dv(0).Item("tabid"), dv(0).Item("NodeURL"), dv(0).Item("NodePortalID"), dv(0).Item("AppendVars"), False)
                                        If sMenuURL.Length = 0 Then
                                            sMenuURL = IDChildNode
                                        Else
                                            sMenuURL = objPageUtils.AppendVariables(sMenuURL, "cNode=" & IDChildNode, False)
                                        End If

                                    End If

                                    values.Add(IDChildNode, sMenuURL)

                                End If

                                IDChildNode = dv(0).Item("ParentItemID")

                            Else

                                IDChildNode = 0

                            End If

                            dv.RowFilter = ""

                        End While

                        ' Replays positions from last to first, so the entry nearest the root is
                        ' rendered first and the starting node last; in the example above that is
                        ' 12, then 30.
                        intMenuIndex = keys.Count - 1
                        While intMenuIndex >= 0

                            If Not keys.Index(intMenuIndex) Is Nothing AndAlso values.Key(intMenuIndex) > 0 Then

                                If IsNumeric(values.Index(intMenuIndex)) AndAlso IDChildNode = values.Key(intMenuIndex) Then
                                    objPageUtils.CreateTblCell(tblc, keys.Index(intMenuIndex), "", False, blnCellAdded, navSep)
                                Else
                                    ' A numeric value means BuildLink gave no URL. The entry is
                                    ' then plain text when the base sURL is empty, or a link to
                                    ' sURL with cNode set to that node's ID.
                                    If IsNumeric(values.Index(intMenuIndex)) Then
                                        If sURL.Length = 0 Then
                                            objPageUtils.CreateTblCell(tblc, keys.Index(intMenuIndex), "", False, blnCellAdded, navSep)
                                        Else
                                            objPageUtils.CreateTblCell(tblc, keys.Index(intMenuIndex), objPageUtils.AppendVariables(sURL, "cNode=" & values.Index(intMenuIndex), False), True, blnCellAdded, navSep)
                                        End If
                                    Else
                                        ' A non-numeric value, including the empty URL kept for
                                        ' the active element, is passed through as the link
                                        ' target.
                                        objPageUtils.CreateTblCell(tblc, keys.Index(intMenuIndex), values.Index(intMenuIndex), True, blnCellAdded, navSep)
                                    End If


                                End If


                                ' From here on, CreateTblCell is told that an earlier entry
                                ' exists, and navSep is passed along with that flag.
                                blnCellAdded = True
                            End If
                            intMenuIndex -= 1
                        End While

                        ' The row is added only after all entries are in the cell, so an exception
                        ' partway through leaves the table without a partial row.
                        tblr.Controls.Add(tblc)
                        Me.NavigationTable.Rows.Add(tblr)


                    Else

                    End If

                End If
      End If

        Catch ex As Exception
            ' Failures, such as an empty table 0 making dv(0) fail, are published with request
            ' details and do not break the page.
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))

        End Try

    End Sub


End Class

  ''' <summary>
  ''' Builds the same kind of trail from the menu bar. The start is the menu item of the active
  ''' element, with no cNode override and no base link.
  ''' </summary>
  Public Class BreadMenu
    Inherits beldaVan.PortalModuleControl

    Protected WithEvents navSep As Web.UI.WebControls.HyperLink
    Protected WithEvents NavigationTable As System.Web.UI.HtmlControls.HtmlTable

    Private tblc As HtmlTableCell
    Private tblr As HtmlTableRow
    Private objPageUtils As beldaVan.Support.Utilities
    Private objHub As Hub
    Private portalModule As PortalModuleControl = Me

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        ' Uses the same "System.Utilities" and "System.Hub" keys as BreadTree.
        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items.Item("connectionString"), Context, Request, Application, Server), 0)
        If Not portalModule.ReadObject("System.Hub", GetType(Hub), objHub, 0) Then objHub = portalModule.SetObject("System.Hub", New Hub(Context.Items.Item("connectionString")), 0)
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Put user code to initialize the page here
        If Not Page.IsPostBack Then

            objPageUtils.ScanExistingImages(Me.Controls)
            If Not navSep Is Nothing AndAlso (navSep.ImageUrl <> "" And Not navSep.ImageUrl.StartsWith("/")) Then navSep.ImageUrl = objPageUtils.BuildImagePath(navSep.ImageUrl, navSep.Visible, NothingTypes.None, False, "")
        End If

        BuildNavigationTable()

    End Sub

    Public Sub BuildNavigationTable()

        Try
            Dim blnCellAdded As Boolean = False

            tblr = New HtmlTableRow
            tblc = New HtmlTableCell
            tblc.VAlign = "Top"
            tblc.Width = "100%"

            '//Init
            If portalModule.ModuleConfiguration.SingleItem Then
                If portalModule.ModuleConfiguration.ItemID > 0 Then

                    Dim ds As DataSet
                    ' Cached under "ReadMenu:" plus the ItemID, kept apart from the "ReadTree:"
                    ' keys.
                    If Not objPageUtils.ReadCache("ReadMenu:" & portalModule.ModuleConfiguration.ItemID, ds, -1) Then
                        ds = objHub.MenuBar.ReadMenu(portalModule.ModuleConfiguration.ItemID, Context.Items.Item("Common.PortalID"))
                        If Not objPageUtils.StoreCache("ReadMenu:" & portalModule.ModuleConfiguration.ItemID, ds, -1, 0, False, Nothing) Then

                        End If
                    End If
                    ' Table 1 holds the menu items, and the first one whose ElementsID is the
                    ' active element becomes the starting node.
                    Dim dv As DataView = New DataView(ds.Tables(1))
                    dv.RowFilter = "ElementsID=" & portalModule.PortalSettings.ActiveElement.ElementID
                    If dv.Count > 0 Then

                        Dim IDChildNode As Integer = dv(0).Item("IDMenuItem")
                        dv.RowFilter = ""

                        Dim keys As New KeyedList
                        Dim values As New KeyedList
                        Dim intMenuIndex As Integer = 0

                        ' Same upward walk as BreadTree: items with a ParentItemID above 0 are
                        ' collected, the root is skipped, and a missing row ends the loop.
                        While IDChildNode > 0

                            dv.RowFilter = "IDMenuItem=" & IDChildNode

                            If dv.Count > 0 Then

                                If dv(0).Item("ParentItemID") > 0 Then

                                    intMenuIndex += 1

                                    keys.Add(intMenuIndex, dv(0).Item("Title"))

                                    Dim sMenuURL As String = ""
                                    ' Items on the active element keep an empty URL; otherwise
                                    ' BuildLink's result is used, falling back to the item ID, and
                                    ' no cNode is added.
                                    If dv(0).Item("ElementsID") <> portalModule.PortalSettings.ActiveElement.ElementID Then
                                        sMenuURL = objPageUtils.BuildLink(dv(0).Item("Internal"), dv(0).Item("TabType"), dv(0).Item("TabItemID"), dv(0).Item("ElementsID"), dv(0).Item("TabID"), dv(0).Item("iURL"), dv(0).Item("PortalID"), dv(0).Item("AppendVars"), False)
                                        If sMenuURL.Length = 0 Then sMenuURL = IDChildNode
                                    End If
                                    values.Add(IDChildNode, sMenuURL)

                                End If

                                IDChildNode = dv(0).Item("ParentItemID")

                            Else

                                IDChildNode = 0

                            End If

                            dv.RowFilter = ""

                        End While

                        intMenuIndex = keys.Count - 1

                        While intMenuIndex >= 0

                            If Not keys.Index(intMenuIndex) Is Nothing AndAlso values.Key(intMenuIndex) > 0 Then

                                If IsNumeric(values.Index(intMenuIndex)) AndAlso IDChildNode = values.Key(intMenuIndex) Then
                                    objPageUtils.CreateTblCell(tblc, keys.Index(intMenuIndex), "", False, blnCellAdded, navSep)
                                Else
                                    ' With no base link to fall back on, a numeric value (no URL
                                    ' built) is shown as plain text.
                                    If IsNumeric(values.Index(intMenuIndex)) Then
                                        objPageUtils.CreateTblCell(tblc, keys.Index(intMenuIndex), "", False, blnCellAdded, navSep)
                                    Else
                                        objPageUtils.CreateTblCell(tblc, keys.Index(intMenuIndex), values.Index(intMenuIndex), True, blnCellAdded, navSep)
                                    End If
                                End If

                                blnCellAdded = True
                            End If
                            intMenuIndex -= 1
                        End While

                        tblr.Controls.Add(tblc)
                        Me.NavigationTable.Rows.Add(tblr)

                    End If

                End If
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))

        End Try

    End Sub


End Class

End Namespace
