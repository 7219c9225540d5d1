' Renders a navigation tree driven by a tree bar record. Page_Init gets or creates the shared
' DropDowns, Utilities and Hub objects in the same way as the other portal modules. Page_Load
' registers a startup script, takes the filter value from the Filter query value on a first
' request or from ccFilter on a postback, and calls bindTree with an id taken from the module
' configuration, from a scanned section type or 0. bindTree loads the tree bar DataSet through the
' cache, configures TreeNav and the title and filter areas from its first row, and binds the tree.
' The id and section type are kept in ViewState so that a filter change can rebind the same tree.
Imports beldaVan.Control.TreeControl
Imports beldaVan.Control.Input
Imports beldaVan.Data
Imports beldaVan.BindClasses
Imports beldaVan.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace beldaVan.Navigation
    Partial Public Class TreeBar
        Inherits PortalModuleControl

        ''' <summary>
        ''' Kept in ViewState so the value survives postbacks; ccFilter_SelectedIndexChanged reads
        ''' it back to rebind. Before it is set, the Nothing from ViewState converts to 0.
        ''' </summary>
        Public Property TreeBarID() As Integer
            Get
                Return ViewState(Me.UniqueID & "_TreeBarID")
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_TreeBarID") = Value
            End Set
        End Property

        Public Property SectionType() As Integer
            Get
                Return ViewState(Me.UniqueID & "_SectionType")
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_SectionType") = Value
            End Set
        End Property

        ''' <summary>
        ''' Holds the name of the request parameter that carries the current node id, chosen in
        ''' bindTree.
        ''' </summary>
        Public Property NodeKey() As String
            Get
                Return ViewState(Me.UniqueID & "_NodeKey")
            End Get
            Set(ByVal Value As String)
                ViewState(Me.UniqueID & "_NodeKey") = Value
            End Set
        End Property

        Public linkImage As String
        Public ItemID As Integer
        Private result As System.Data.SqlClient.SqlDataReader
        Private DoOnce As Boolean
        ''' <summary>
        ''' -1 stands for no filter; bindTree only sets TreeNav.Filter when the value is different.
        ''' </summary>
        Private SelectValue As Integer = -1
        Private portalModule As beldaVan.PortalModuleControl = Me

        Private objUtils As PriteLix.Support.DBConvertNulls
        Private objControlUtils As beldaVan.Support.DropDowns
        Private objPageUtils As beldaVan.Support.Utilities
        Private objHub As BrivaVan.Data.Hub

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

#End Region

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the ASP.NET Web Form Designer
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

#Region "Page Operations"
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                ' The check keeps the script from being registered twice on a page that carries
                ' more than one of these controls.
                If Not Page.IsStartupScriptRegistered("treePostScript") Then
                    'Currently necessary to support the added onclick in the TreeControl toolbox item.
                    Page.RegisterStartupScript("treePostScript", objPageUtils.Scripts.treePostScript)
                End If

                ' Find out if this is the first time we have visted this page
                If Not Page.IsPostBack Then
                    portalModule.Utilities.ScanExistingImages(Controls)
                    ' The Filter query value is used only on the first request and only when
                    ' numeric; on postback the dropdown selection is used instead.
                    If Not Request("Filter") Is Nothing Then
                        If IsNumeric(Request("Filter")) Then
                            SelectValue = CInt(Request("Filter"))
                        End If
                    End If
                Else
                    ' Leaves SelectValue at -1 when the dropdown is missing, has no selection or
                    ' holds a non-numeric value.
                    If Not (ccFilter Is Nothing OrElse ccFilter.SelectedValue Is Nothing) AndAlso IsNumeric(ccFilter.SelectedValue) Then
                        SelectValue = CInt(ccFilter.SelectedValue)
                    End If
                End If


                If Not DoOnce Then

                    If portalModule.ModuleConfiguration.SingleItem Then
                        bindTree(portalModule.ModuleConfiguration.ItemID, 0, SelectValue)

                    Else

                        If portalModule.SectionTypes.ScanTypes(Request) Then
                            ' The id is the request value named by the last scanned section's
                            ' Code, and that section's Value becomes the tree type.
                            bindTree(Request(portalModule.SectionTypes.LastSection.Code), portalModule.SectionTypes.LastSection.Value, SelectValue)
                        Else
                            bindTree(0, 0, SelectValue)
                        End If

                    End If

                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
            End Try
        End Sub
#End Region

#Region "Menu Operations"

        ''' <summary>
        ''' filterString holds a type id and not text; -1 leaves the tree unfiltered.
        ''' </summary>
        Private Sub bindTree(ByVal TheID As Integer, Optional ByVal TreeType As Integer = 0, Optional ByVal filterString As Integer = -1)
            ' Saved before loading so a later filter change rebinds the same tree bar and section
            ' type.
            TreeBarID = TheID
            SectionType = TreeType
            TreeNav.PageUtils = objPageUtils
            TreeNav.Connection = Context.Items("connectionString")
            Dim rst As System.Data.DataRow
            Dim ds As DataSet

            ' The cache key holds TheID, plus TreeType when it is not 0. The same ID and TreeType
            ' under a different filter shares one entry.
            Dim cacheKey As String = "TreeBar:" & TheID
            If TreeType <> 0 Then cacheKey &= ":" & TreeType
            ' On a cache miss with a non-zero TreeType, TheID is first turned into a tree bar id
            ' through the section's GetSectionTree.
            If Not objPageUtils.ReadCache(cacheKey, ds) Then
                If TreeType = 0 Then
                    ds = objHub.TreeBar.GetSingleTreeBarDS(TheID)
                Else
                    ds = objHub.TreeBar.GetSingleTreeBarDS(portalModule.SectionTypes.Section(TreeType, True).GetSectionTree(TheID))
                End If
                objPageUtils.StoreCache(cacheKey, ds)
            End If


            ' Missing data or an empty first table hides the whole container and skips all the
            ' setup below.
            If Not ds Is Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then

                TreeNav.DataSource = ds
                If Not (tblContainer Is Nothing) Then tblContainer.Visible = True
                ' Only the first row of the first table configures the control.
                rst = TreeNav.DataSource.Tables(0).Rows.Item(0)
                If Not (Request("tabid") Is Nothing) Then
                    ' Example: tabid=3 and elid=7 in the request give the match string
                    ' "tabid=3&elid=7".
                    TreeNav.CurrentMatch = "tabid=" & Request("tabid") & "&elid=" & Request("elid")
                Else
                    TreeNav.CurrentMatch = "elid=" & Request("elid")
                End If
                If Not (treeCss Is Nothing) Then
                    If rst("CssClass") <> "" Then treeCss.Attributes.Add("CLASS", rst("CssClass"))
                End If

                TreeNav.UserID = portalModule.CurrentUser.UserID
                ' A PortalID of -2 in the row means use the portal id from Context.Items, or -1
                ' when that cannot be read as an integer. IIf evaluates both branches before it
                ' chooses one.
                Dim portalId As Integer = IIf(rst("PortalID") = -2, PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1), rst("PortalID"))
                TreeNav.PortalID = portalId
                ' The module width is applied only when the row gives no width of its own; the
                ' module height is applied whenever it is set.
                If rst("tWidth").Length = 0 AndAlso portalModule.ModuleConfiguration.ModuleWidth.Length > 0 Then
                    TreeNav.Width = objPageUtils.SetUnit(portalModule.ModuleConfiguration.ModuleWidth)
                End If

                If portalModule.ModuleConfiguration.ModuleHeight.Length > 0 Then
                    TreeNav.Height = objPageUtils.SetUnit(portalModule.ModuleConfiguration.ModuleHeight)
                End If

                ' A TreeType of -1 or ShowFilter of 0 hides the filter; otherwise the dropdown is
                ' filled for that type with an "All Types" entry, with filterString passed in for
                ' the selection.
                If (rst("TreeType") = -1 OrElse rst("ShowFilter") = 0) Then
                    If Not (pnlFilter Is Nothing) Then pnlFilter.Visible = False
                    If Not (rowFilter Is Nothing) Then rowFilter.Visible = False
                Else
                    If Not (pnlFilter Is Nothing) Then pnlFilter.Visible = True
                    If Not (rowFilter Is Nothing) Then rowFilter.Visible = True
                    objControlUtils.GlobalTypeDropdown(rst("TreeType"), filterString, ccFilter, portalId, "All Types", False)
                    If filterString <> -1 Then
                        TreeNav.Filter = filterString
                    End If
                End If

                ' An empty KeyValue falls back to "cNode" as the parameter name.
                If rst("KeyValue") <> "" Then
                    NodeKey = rst("KeyValue")
                Else
                    NodeKey = "cNode"
                End If
                TreeNav.keyValue = NodeKey
                TreeNav.UseMatch = rst("UseMatch")
                TreeNav.SelectFirstNode = False
                TreeNav.ImageDirectory = ""
                ' Empty image columns fall back to the tree/plus.gif and tree/minus.gif images.
                If rst("NodePlus") <> "" Then
                    TreeNav.ExpandImage = objPageUtils.BuildImagePath(rst("NodePlus"))
                Else
                    TreeNav.ExpandImage = objPageUtils.BuildImagePath("tree/plus.gif")
                End If
                If rst("NodeMinus") <> "" Then
                    TreeNav.CollapseImage = objPageUtils.BuildImagePath(rst("NodeMinus"))
                Else
                    TreeNav.CollapseImage = objPageUtils.BuildImagePath("tree/minus.gif")
                End If

                If rst("ShowTitle") = 0 Then
                    If Not (pnlTitle Is Nothing) Then pnlTitle.Visible = False
                    If Not (rowTitle Is Nothing) Then rowTitle.Visible = False
                Else
                    If Not (pnlTitle Is Nothing) Then pnlTitle.Visible = True
                    If Not (rowTitle Is Nothing) Then rowTitle.Visible = True
                End If
                If Not (lblTitle Is Nothing) Then
                    lblTitle.Text = rst("Title")
                End If

                ' Only a numeric value under the NodeKey parameter is taken as the current node.
                If Not Request(NodeKey) Is Nothing AndAlso IsNumeric(Request(NodeKey)) Then
                    TreeNav.currentNode = Request(NodeKey)
                End If

                If Not Request("pNodes") Is Nothing Then
                    TreeNav.parentNodes = Request("pNodes")
                End If

                ' Binding must come after every setting above, and SelectedNode is read only once
                ' binding has run.
                TreeNav.BindTree()

                If Not (TreeNav.SelectedNode Is Nothing) Then
                    TreeNav.SelectedNode.CssClass = "treelink_selected"
                End If
            Else
                If Not (tblContainer Is Nothing) Then tblContainer.Visible = False
            End If

        End Sub

#End Region

#Region " Group By Filter "

        Private Sub ccFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ccFilter.SelectedIndexChanged
            ' Rebinds from the ViewState id and section type; a selection that cannot be read as
            ' an integer gives -1, which leaves the tree unfiltered.
            bindTree(TreeBarID, SectionType, PortalModuleControl.ReturnInt(ccFilter.SelectedValue, -1))
        End Sub

#End Region

    End Class
End Namespace
