' Renders a server-side web tree whose nodes come from database rows, with settings read from the
' first row of the DataSource table unless certain properties were already set. OnPreRender calls
' BindTree once, and BindTree applies those settings. BindTree then loads the item rows for the
' start node with GetNodeData, which reads the cache first and the database second. It then hands
' off to GetNodes, which walks the rows by ParentItemID, adding role-checked nodes with links,
' optional counts from GetCountForNode and BuildParams, and a selected-node highlight. PageUtils
' must be assigned before binding. Every row lookup depends on _NodeDataset, so GetNodeData must
' run first.
Imports beldaVan.Support
Imports beldaVan.Security
Imports Microsoft.ApplicationBlocks
Imports BrivaVan

Namespace beldaVan.Control
    Public Class TreeControl
        Inherits Infragistics.WebUI.UltraWebNavigator.UltraWebTree
        ''' <summary>
        ''' Must be assigned before the tree binds. BindTree always uses it for the image directory
        ''' and script links, and node building uses it for every link and image path.
        ''' </summary>
        Public PageUtils As Utilities
        Private _cssClass As String = ""
        ''' <summary>
        ''' A value of 0 means the settings row's StartItemID is used. The final value is the cache
        ''' key for the item rows and the parent id of the top-level nodes.
        ''' </summary>
        Private _startNode As Integer = 0
        ''' <summary>
        ''' Taken from the row's ExpandAll column. Any non-zero value expands the whole tree after
        ''' binding.
        ''' </summary>
        Private _ExpandType As Integer = 0
        Private _displayRoot As Boolean = False
        Private _Filter As Integer = -1
        ''' <summary>
        ''' These default image names apply when the settings row leaves the matching column empty.
        ''' Non-empty row values are turned into paths by PageUtils.BuildImagePath instead.
        ''' </summary>
        Private _nodeIcon As String = "tree/document.gif"
        Private _nodeClose As String = "tree/folder_close.gif"
        Private _nodeOpen As String = "tree/folder_open.gif"
        Private _nodePlus As String = "tree/plus.gif"
        Private _nodeMinus As String = "tree/minus.gif"
        Private _nodeSpace As String = "tree/spacer.gif"
        ''' <summary>
        ''' Ends up as the control's BackImageUrl, so it stays empty unless the row supplies
        ''' NodeLinkSpace.
        ''' </summary>
        Private _nodeLinkSpace As String = ""
        Private _treeWidth As String = ""
        Private _PortalID As Integer = -1
        Private intLevel As Integer = 0
        Private NoOfCallBacks As Integer = 0
        Public EditMode As Boolean = False
        Private _linkPath As String = ""
        ''' <summary>
        ''' This is the query-string variable that carries a node's IDTreeItem in its link. Binding
        ''' replaces it with the row's KeyValue, or with "cNode" when that column is empty.
        ''' </summary>
        Private _keyValue As String = ""
        Private _DataSource As DataSet
        Private _Connection As String = ""
        Private _UserID As Integer = 0
        ''' <summary>
        ''' Holds the IDTreeItem of the node to show as selected. It may be replaced during binding
        ''' by the UseMatch lookup or by the root fallback.
        ''' </summary>
        Private _curNode As Integer = 0
        Private _pNodes As String = ""
        Private _CurrentMatch As String = ""
        Private _AppendPath As String = ""
        Private _IsType As Integer = 0
        ''' <summary>
        ''' When True, nodes get plain text with no URL, counts are skipped, and selection ignores
        ''' the Selected column.
        ''' </summary>
        Private _IgnoreLink As Boolean = False
        Private _UseMatch As Boolean = False
        ''' <summary>
        ''' Set at the start of BindTree, so the tree is built at most once per control instance,
        ''' even when that first attempt fails.
        ''' </summary>
        Private _IsBound As Boolean = False
        Private _selectedItem As Boolean
        ''' <summary>
        ''' Stays True until the first node has been processed. While it is True, the first eligible
        ''' node is selected even if it does not match _curNode.
        ''' </summary>
        Private IsFirst As Boolean = True
        ''' <summary>
        ''' Holds the synthetic root when displayRoot is set. Otherwise each top-level node added
        ''' replaces it, so it ends up as the last top-level node.
        ''' </summary>
        Private firstNode As Infragistics.WebUI.UltraWebNavigator.Node = Nothing

        ''' <summary>
        ''' These defaults hold only until BindTree succeeds, which replaces the image directory and
        ''' both script paths with PageUtils-built links.
        ''' </summary>
        Sub New()
            Try
                ImageDirectory = "/image/tree/"
                MyBase.JavaScriptFilename = "/assets/navigate/ig_webtree.js"
                MyBase.JavaScriptFileNameCommon = "/assets/scripts/ig_csom.js"
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Lists the parent ids whose children have already been built. BindTree recreates it for
        ''' each bind, and GetNodes depends on it existing. Because each parent id is expanded only
        ''' once, rows whose parent links form a cycle cannot cause endless recursion.
        ''' </summary>
        Private parentHash As Core.Support.KeyedList

        Public Property displayRoot() As Boolean
            Get
                Return _displayRoot
            End Get
            Set(ByVal Value As Boolean)
                _displayRoot = Value
            End Set
        End Property

        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                _PortalID = Value
            End Set
        End Property

        ''' <summary>
        ''' Passes straight through to the base control's script path. A value set here before
        ''' binding is overwritten by BindTree.
        ''' </summary>
        Public Property JavaScriptFilename() As String
            Get
                Return MyBase.JavaScriptFilename
            End Get
            Set(ByVal Value As String)
                MyBase.JavaScriptFilename = Value
            End Set
        End Property

        Public Property JavaScriptFileNameCommon() As String
            Get
                Return (MyBase.JavaScriptFileNameCommon)
            End Get
            Set(ByVal Value As String)
                MyBase.JavaScriptFileNameCommon = Value
            End Set
        End Property

        ''' <summary>
        ''' Applies only until binding: a settings row whose Filter column is not -1 overrides it.
        ''' </summary>
        Public Property Filter() As Integer
            Get
                Return _Filter
            End Get
            Set(ByVal Value As Integer)
                _Filter = Value
            End Set
        End Property

        Public Property linkPath() As String
            Get
                Return _linkPath
            End Get
            Set(ByVal Value As String)
                _linkPath = Value
            End Set
        End Property

        Public Property keyValue() As String
            Get
                Return _keyValue
            End Get
            Set(ByVal Value As String)
                _keyValue = Value
            End Set
        End Property

        Public Property DataSource() As DataSet
            Get
                Return _DataSource
            End Get
            Set(ByVal Value As DataSet)
                _DataSource = Value
            End Set
        End Property

        Public Property Connection() As String
            Get
                Return _Connection
            End Get
            Set(ByVal Value As String)
                _Connection = Value
            End Set
        End Property

        Public Property UserID() As Integer
            Get
                Return _UserID
            End Get
            Set(ByVal Value As Integer)
                _UserID = Value
            End Set
        End Property

        ''' <summary>
        ''' A non-zero value set before binding wins over the row's StartItemID.
        ''' </summary>
        Public Property startNode() As Integer
            Get
                Return _startNode
            End Get
            Set(ByVal Value As Integer)
                _startNode = Value
            End Set
        End Property

        ''' <summary>
        ''' Selects the node with this id. With displayRoot on, a value of 0 is turned into the
        ''' start node id, which selects the root.
        ''' </summary>
        Public Property currentNode() As Integer
            Get
                Return _curNode
            End Get
            Set(ByVal Value As Integer)
                _curNode = Value
            End Set
        End Property

        Public Property parentNodes() As String
            Get
                Return _pNodes
            End Get
            Set(ByVal Value As String)
                _pNodes = Value
            End Set
        End Property

        ''' <summary>
        ''' The setter lowercases the value, so a Nothing assignment throws.
        ''' </summary>
        Public Property CurrentMatch() As String
            Get
                Return _CurrentMatch
            End Get
            Set(ByVal Value As String)
                _CurrentMatch = Value.ToLower()
            End Set
        End Property

        Public Property AppendPath() As String
            Get
                Return _AppendPath
            End Get
            Set(ByVal Value As String)
                _AppendPath = Value
            End Set
        End Property

        Public Property IsType() As Integer
            Get
                Return _IsType
            End Get
            Set(ByVal Value As Integer)
                _IsType = Value
            End Set
        End Property

        Public Property IgnoreLink() As Boolean
            Get
                Return _IgnoreLink
            End Get
            Set(ByVal Value As Boolean)
                _IgnoreLink = Value
            End Set
        End Property

        Public Property UseMatch() As Boolean
            Get
                Return _UseMatch
            End Get
            Set(ByVal Value As Boolean)
                _UseMatch = Value
            End Set
        End Property

        ''' <summary>
        ''' Maps onto IsFirst. Setting it to False stops the first built node from being selected
        ''' just because it comes first.
        ''' </summary>
        Public Property SelectFirstNode() As Boolean
            Get
                Return IsFirst
            End Get
            Set(ByVal Value As Boolean)
                IsFirst = Value
            End Set
        End Property

        ''' <summary>
        ''' Builds the tree from DataSource table 0. Only its first row is read, as settings.
        ''' Nothing is built when DataSource is Nothing or has no rows. Any exception is published,
        ''' leaving whatever nodes were added before it.
        ''' </summary>
        Public Sub BindTree()
            Try

                If Not _IsBound Then
                    _IsBound = True

                    If Not _DataSource Is Nothing Then
                        Me.Nodes.Clear()

                        If _DataSource.Tables(0).Rows.Count > 0 Then
                            Dim treeRow As DataRow

                            treeRow = _DataSource.Tables(0).Rows(0)

                            If treeRow("cssClass") <> "" Then _cssClass = treeRow("cssClass")
                            ' Property values that are still at their defaults take the row's
                            ' value: _IsType at 0, _startNode at 0, _linkPath when empty.
                            ' _PortalID and _keyValue are always taken from the row.
                            If _IsType = 0 Then _IsType = treeRow("TreeType")
                            If treeRow("KeyValue") <> "" Then
                                _keyValue = treeRow("KeyValue")
                            Else
                                _keyValue = "cNode"
                            End If
                            'filter provides an common value of selected documents for personalization
                            'filter applies to all access levels that had been saved for the instance of tree item & tree selection was applied on external tree item
                            If treeRow("Filter") <> -1 Then _Filter = CInt(treeRow("Filter"))
                            _PortalID = CInt(treeRow("PortalID"))

                            ' Example: when the row's StartItemID is 12 and startNode is still 0,
                            ' the tree starts at 12. If startNode was set to 5 beforehand, it
                            ' stays 5.
                            If treeRow("StartItemID") <> 0 And _startNode = 0 Then _startNode = treeRow("StartItemID")
                            If treeRow("UseMatch") <> 0 Then _UseMatch = True
                            ' Must run before GetNodes, the match lookup and the child checks,
                            ' because all of them read _NodeDataset.
                            GetNodeData(_startNode)
                            ' Looks for the loaded row whose elid equals the request's
                            ' "System.elID" context item and whose StartItemID is the start node.
                            ' When one is found, its IDTreeItem replaces any currentNode set
                            ' earlier.
                            If _UseMatch Then
                                Dim nd As New DataView(_NodeDataset.Tables(0))
                                nd.RowFilter = "elid=" & PageUtils.Context.Items("System.elID") & " AND StartItemID=" & _startNode
                                If nd.Count > 0 Then _curNode = nd.Item(0)("IDTreeItem")
                            End If
                            If (_curNode = 0) And (_displayRoot = True) Then _curNode = _startNode

                            If treeRow("NodeIcon") <> "" Then _nodeIcon = PageUtils.BuildImagePath(treeRow("NodeIcon"))
                            If treeRow("NodeClose") <> "" Then _nodeClose = PageUtils.BuildImagePath(treeRow("NodeClose"))
                            If treeRow("NodeOpen") <> "" Then _nodeOpen = PageUtils.BuildImagePath(treeRow("NodeOpen"))

                            If treeRow("NodePlus") <> "" Then _nodePlus = PageUtils.BuildImagePath(treeRow("NodePlus"))
                            ' Builds the directory from the "Common.ImageURL" context item plus
                            ' "tree/". This replaces the directory set in the constructor.
                            Me.ImageDirectory = PageUtils.BuildDirectoryPath(Me.Context.Items("Common.ImageURL") & "tree/")
                            MyBase.JavaScriptFileNameCommon = PageUtils.BuildLink("assets/scripts/ig_csom.js")
                            MyBase.JavaScriptFilename = PageUtils.BuildLink("assets/scripts/ig_webtree.js")

                            If treeRow("NodeMinus") <> "" Then _nodeMinus = PageUtils.BuildImagePath(treeRow("NodeMinus"))
                            If treeRow("NodeSpace") <> "" Then _nodeSpace = PageUtils.BuildImagePath(treeRow("NodeSpace"))
                            If treeRow("NodeLinkSpace") <> "" Then _nodeLinkSpace = PageUtils.BuildImagePath(treeRow("NodeLinkSpace"))
                            Me.BackImageUrl = _nodeLinkSpace
                            ' The post-back script is registered once per page, however many trees
                            ' the page holds. The expand and collapse client events are wired to
                            ' handlers that this script provides.
                            If Me.AutoPostBack Then
                                If Not Me.Page.IsStartupScriptRegistered("treePostScript") Then
                                    Me.Page.RegisterStartupScript("treePostScript", PageUtils.Scripts.treePostScript())
                                End If
                                Me.ClientSideEvents.NodeCollapse = "UltraTree_NodeCollapse"
                                Me.ClientSideEvents.NodeExpand = "UltraTree_NodeExpand"
                            End If

                            If treeRow("tWidth") <> "" Then
                                _treeWidth = CStr(treeRow("tWidth"))
                            Else
                                _treeWidth = "100%"
                            End If

                            ' Built from the row's link columns. It also serves as the fallback
                            ' link for nodes that build none of their own, and as the base for
                            ' edit-mode links.
                            If _linkPath.Length = 0 Then _linkPath = PageUtils.BuildLink(treeRow("Internal"), , , treeRow("elid"), treeRow("tabid"), treeRow("CommonURL"), treeRow("NodePortalID"), treeRow("AppendVars"))

                            If _treeWidth <> "" Then
                                Me.Width = New System.Web.UI.WebControls.Unit(_treeWidth)
                            End If

                            If _cssClass <> "" Then
                                Me.CssClass = _cssClass
                            End If

                            Me.BorderWidth = New System.Web.UI.WebControls.Unit(0)

                            parentHash = New Core.Support.KeyedList
                            _ExpandType = treeRow("ExpandAll")
                            Dim node As Infragistics.WebUI.UltraWebNavigator.Node
                            ' With displayRoot set, a synthetic node shown as "<root>" is added
                            ' with the start node id as its tag, and all top-level rows are
                            ' attached beneath it.
                            If _displayRoot Then
                                node = New Infragistics.WebUI.UltraWebNavigator.Node
                                node.Text = "&lt;root&gt;"
                                ' Example: StartItemID 12, currentNode 0 and displayRoot True. The
                                ' fallback above sets _curNode to 12, so the root is selected.
                                ' Clearing IsFirst afterwards keeps the first child from also
                                ' being picked by the first-node rule.
                                If treeRow("StartItemID") = _curNode Or (_startNode = _curNode And IsFirst) Then
                                    _selectedItem = True
                                    Me.SelectedNode = node
                                    SelectParent(node)
                                    node.CssClass = "treelink_selected"
                                Else
                                    node.CssClass = "treelink"
                                End If
                                IsFirst = False
                                node.HoverClass = "treelink_selected"
                                node.HiliteClass = "treelink_selected"
                                node.Tag = _startNode
                                Me.Nodes.Add(node)
                                firstNode = node
                                GetNodes(node, _startNode)
                            Else
                                GetNodes(Nothing, _startNode)
                            End If

                            ' Repeats the image walk once the tree is complete. When a node is
                            ' selected inside GetNodes it has not yet been attached to its parent,
                            ' so the earlier walk could not reach its ancestors.
                            If Not SelectedNode Is Nothing Then SelectParent(SelectedNode)

                            ' Without ExpandAll, only the selected node's parent is expanded, or
                            ' the node itself when it is at the top level. Nothing is expanded
                            ' when no node was selected.
                            If Not _ExpandType = 0 Then
                                ExpandAll()
                            Else
                                If Not SelectedNode Is Nothing Then
                                    If Not SelectedNode.Parent Is Nothing Then
                                        SelectedNode.Parent.Expand(False)
                                    Else
                                        SelectedNode.Expand(False)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        ''' <summary>
        ''' Binding in pre-render lets properties set by the page during load and event handling
        ''' take effect first.
        ''' </summary>
        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)

            Call BindTree()

        End Sub

        ''' <summary>
        ''' Adds the rows whose ParentItemID is CallBackNode, either under tNode or at the top level
        ''' when tNode is Nothing. It recurses depth-first into each row that has children. A
        ''' child's whole subtree is built before the child is attached to its parent.
        ''' </summary>
        Public Sub GetNodes(Optional ByRef tNode As Infragistics.WebUI.UltraWebNavigator.Node = Nothing, _
                            Optional ByVal CallBackNode As Integer = 0)


            Try
                ' A parent already expanded returns at once, so nodes are not duplicated.
                If Not parentHash.ContainsKey(CallBackNode) Then
                    parentHash.Add(CallBackNode, 0)

                    Dim rDr As DataRowView
                    Dim rDv As DataView
                    Dim tmpNodes As Array
                    Dim bNode As String

                    If _pNodes Is Nothing Then _pNodes = ""
                    tmpNodes = _pNodes.Split(":")
                    bNode = ""
                    NoOfCallBacks = NoOfCallBacks + 1
                    rDv = ReturnNodeData(CallBackNode)
                    ' Returns when no item rows were loaded or this parent has no children. The
                    ' node being built keeps its images but gets no child nodes.
                    If rDv Is Nothing OrElse rDv.Count = 0 Then
                        Exit Sub
                    End If
                    For Each rDr In rDv
                        ' A row that fails the role check is skipped together with its whole
                        ' subtree, because recursion only happens for rows that are kept.
                        If UserProfile.IsInRoles(rDr("AuthorizedRoles")) Then
                            Dim hasChild As Boolean

                            hasChild = hasChildren(rDr("IDTreeItem"))
                            bNode = getParentNodeIDs(rDr("IDTreeItem"))
                            Dim ninfo As String
                            Dim hLink As String
                            Dim nRoles As String
                            hLink = ""
                            nRoles = ""

                            Dim tNodeLf As Infragistics.WebUI.UltraWebNavigator.Node
                            tNodeLf = New Infragistics.WebUI.UltraWebNavigator.Node
                            If Not _IgnoreLink Then
                                Dim hLnk As System.Web.UI.WebControls.HyperLink
                                hLnk = New System.Web.UI.WebControls.HyperLink
                                hLnk.Text = rDr("NodeName")
                                ' In edit mode every link is _linkPath plus "TIT=" and the item
                                ' id. The row's own link columns and its Selected value do not
                                ' affect the URL.
                                If EditMode = True Then
                                    hLink = PageUtils.AppendVariables(_linkPath, "TIT=" & rDr("IDTreeItem"), False)
                                    tNodeLf.TargetUrl = hLink
                                Else
                                    hLink = PageUtils.BuildLink(rDr("Internal"), rDr("NodeType"), rDr("NodeItemID"), rDr("elid"), rDr("tabid"), rDr("NodeURL"), rDr("NodePortalID"), rDr("AppendVars"))
                                    If hLink.Length = 0 Then hLink = _linkPath
                                    ' Example: keyValue "cNode", item 42 and Filter 3 append
                                    ' "cNode=42&Filter=3". With Filter -1 only "cNode=42" is
                                    ' appended.
                                    If hLink.Length <> 0 Then
                                        If _Filter = -1 Then
                                            hLink = PageUtils.AppendVariables(hLink, keyValue & "=" & rDr("IDTreeItem"), False)
                                        Else
                                            hLink = PageUtils.AppendVariables(hLink, keyValue & "=" & rDr("IDTreeItem") & "&Filter=" & _Filter, False)
                                        End If
                                    End If

                                    ' A Selected value of 2 leaves the node without a URL, so it
                                    ' cannot be used for navigation.
                                    If rDr("Selected") <> 2 Then
                                        tNodeLf.TargetUrl = hLink
                                        hLnk.NavigateUrl = hLink
                                    End If
                                End If

                                ' Calls the count procedure named in spCountType, passing
                                ' AppendVars as extra parameters. The procedure's text output is
                                ' written back into the link's tooltip.
                                If rDr("EnableCounts") <> 0 Then
                                    Dim theToolTip As String = rDr("AppendVars")
                                    Dim theCount As Integer = 0
                                    If GetCountForNode(rDr("IDTreeItem"), theToolTip, rDr("spCountType"), theCount, hLnk.ToolTip) Then
                                        ' Modes 2 and 3 append a plain count and modes 4 and 5 a
                                        ' bold one, while modes 2 and 4 also clear the tooltip. A
                                        ' count of 0, mode 1, or a failed call leaves the text
                                        ' unchanged. Example: "Docs" with count 7 in mode 4
                                        ' becomes "Docs <b>(7)</b>".
                                        Select Case rDr("EnableCounts")
                                            Case 1
                                            Case 2
                                                hLnk.ToolTip = ""
                                                If theCount = 0 Then
                                                    hLnk.Text = hLnk.Text
                                                Else
                                                    hLnk.Text = hLnk.Text & " (" & theCount & ")"
                                                End If
                                            Case 3
                                                If theCount = 0 Then
                                                    hLnk.Text = hLnk.Text
                                                Else
                                                    hLnk.Text = hLnk.Text & " (" & theCount & ")"
                                                End If
                                            Case 4
                                                hLnk.ToolTip = ""
                                                If theCount = 0 Then
                                                    hLnk.Text = hLnk.Text
                                                Else
                                                    hLnk.Text = hLnk.Text & " <b>(" & theCount & ")</b>"
                                                End If
                                            Case 5
                                                If theCount = 0 Then
                                                    hLnk.Text = hLnk.Text
                                                Else
                                                    hLnk.Text = hLnk.Text & " <b>(" & theCount & ")</b>"
                                                End If
                                        End Select
                                    End If
                                End If


                                ' A node is selected when it matches _curNode or comes first while
                                ' IsFirst is set, and only when Selected is neither 0 nor 2.
                                If (rDr("IDTreeItem") = _curNode Or IsFirst) And (Not rDr("Selected") = 2 And Not rDr("Selected") = 0) Then
                                    SelectedNode = tNodeLf
                                    SelectParent(tNodeLf)
                                    tNodeLf.CssClass = "treelink_selected"
                                    _selectedItem = True
                                Else
                                    tNodeLf.CssClass = "treelink"
                                    ' A Selected value of 3 on a node that is not selected drops
                                    ' the node and its subtree. Because this skips the IsFirst
                                    ' reset further down, the next row can still take the
                                    ' first-node selection.
                                    If rDr("Selected") = 3 Then
                                        Continue For
                                    End If
                                End If

                                tNodeLf.Text = hLnk.Text
                            Else
                                ' Without links, selection ignores the Selected column. It matches
                                ' on _curNode, or takes the first node when the start node itself
                                ' is the current node.
                                tNodeLf.Text = rDr("NodeName")
                                If rDr("IDTreeItem") = _curNode Or (_startNode = _curNode And IsFirst) Then
                                    _selectedItem = True
                                    Me.SelectedNode = tNodeLf
                                    SelectParent(tNodeLf)
                                    tNodeLf.CssClass = "treelink_selected"
                                Else
                                    tNodeLf.CssClass = "treelink"
                                End If
                            End If
                            ' A Selected value of 2 gives the node no hover or highlight change,
                            ' which matches its lack of a URL.
                            Select Case rDr("Selected")
                                Case 2
                                    tNodeLf.HoverClass = "treelink"
                                    tNodeLf.HiliteClass = "treelink"
                                Case Else
                                    tNodeLf.HoverClass = "treelink_selected"
                                    tNodeLf.HiliteClass = "treelink_selected"
                            End Select
                            tNodeLf.Tag = rDr("IDTreeItem")

                            If IsFirst Then IsFirst = False

                            ' Branch nodes use the row's NodeClose and NodeOpen images, falling
                            ' back to the tree-wide defaults. Leaf nodes use NodeIcon in the same
                            ' way.
                            If hasChild Then
                                If Not rDr("NodeClose") = "" Then
                                    tNodeLf.ImageUrl = PageUtils.BuildImagePath(rDr("NodeClose"))
                                ElseIf _nodeClose.Length > 0 Then
                                    tNodeLf.ImageUrl = PageUtils.BuildImagePath(_nodeClose)
                                End If
                                If Not rDr("NodeOpen") = "" Then
                                    tNodeLf.SelectedImageUrl = PageUtils.BuildImagePath(rDr("NodeOpen"))
                                ElseIf _nodeOpen.Length > 0 Then
                                    tNodeLf.SelectedImageUrl = PageUtils.BuildImagePath(_nodeOpen)
                                End If
                                GetNodes(tNodeLf, rDr("IDTreeItem"))
                            Else
                                If Not rDr("NodeIcon") = "" Then
                                    tNodeLf.ImageUrl = PageUtils.BuildImagePath(rDr("NodeIcon"))
                                ElseIf _nodeIcon.Length > 0 Then
                                    tNodeLf.ImageUrl = PageUtils.BuildImagePath(_nodeIcon)
                                End If
                            End If
                            ' The node is attached only after its children were built. Any
                            ' SelectParent call made while building it therefore stopped at the
                            ' node itself.
                            If tNode Is Nothing Then
                                Me.Nodes.Add(tNodeLf)
                                firstNode = tNodeLf
                            Else
                                tNode.Nodes.Add(tNodeLf)
                            End If

                        End If
                    Next
                End If
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        ' set the node image and the images of its parents to their selected images
        Private Sub SelectParent(ByRef tNode As Infragistics.WebUI.UltraWebNavigator.Node)
            ' The walk follows Parent links up to the top. A node without a selected image keeps
            ' its current image, but the walk still continues upward through it.
            If Not tNode.SelectedImageUrl Is Nothing Then
                If Not tNode.SelectedImageUrl = "" Then
                    tNode.ImageUrl = tNode.SelectedImageUrl
                End If
            End If

            If Not tNode.Parent Is Nothing Then
                SelectParent(tNode.Parent)
            End If
        End Sub

        ''' <summary>
        ''' Collects the ancestor ids of an item, joined by ":", by following ParentItemID upward
        ''' until it reaches 0 or the start node. An id that is absent from the loaded rows makes
        ''' dv.Item(0) throw.
        ''' </summary>
        Function getParentNodeIDs(ByVal IDTreeItem As Integer) As String
            Dim retData As String = ""
            Dim dv As New DataView(_NodeDataset.Tables(0))
            Do While dv.Count > 0
                dv.RowFilter = ""
                dv.RowFilter = "IDTreeItem=" & IDTreeItem
                retData &= dv.Item(0)("ParentItemID") & ":"
                ' Example: with startNode 12, item 42 under 17 and 17 under 12, the loop collects
                ' "17:12:" and stops at 12. The trim below then gives "17:12".
                If (dv.Item(0)("ParentItemID") = 0) Or (_startNode = dv.Item(0)("ParentItemID")) Then Exit Do
                IDTreeItem = dv.Item(0)("ParentItemID")
            Loop

            ' TrimEnd removes every trailing colon, so a lone ":" from a top-level item becomes an
            ' empty string.
            If retData.EndsWith(":") Or retData = ":" Then retData = retData.TrimEnd(":")

            Return retData

        End Function

        ''' <summary>
        ''' Checks the whole loaded row set, without any role check, for any row whose parent is
        ''' this item.
        ''' </summary>
        Function hasChildren(ByVal IDTreeItem As Integer) As Boolean
            Dim dv As New DataView(_NodeDataset.Tables(0))
            dv.RowFilter = "ParentItemID=" & IDTreeItem

            If dv.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Caches the item rows per start node, for example under "TreeItems:12", so later binds
        ''' for the same start node skip the database. Returns True on success. On an error it
        ''' publishes the exception, returns False and leaves _NodeDataset as it was.
        ''' </summary>
        Public Function GetNodeData(ByVal TreeItemID As Integer) As Boolean
            Try
                If Not PageUtils.ReadCache("TreeItems:" & TreeItemID, _NodeDataset, -1) Then
                    Dim tDB As New BrivaVan.Data.TreeBarDB(_Connection)
                    _NodeDataset = tDB.GetTreeItemsByTreeItemDS(TreeItemID, -1, False)
                    'store cache here
                    If Not PageUtils.StoreCache("TreeItems:" & TreeItemID, _NodeDataset, -1) Then
                    End If
                End If
                Return True
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Function
        ''' <summary>
        ''' Shared by ReturnNodeData, hasChildren, getParentNodeIDs and the UseMatch lookup. Only
        ''' ReturnNodeData guards against it being Nothing.
        ''' </summary>
        Private _NodeDataset As DataSet
        ''' <summary>
        ''' Returns a fresh filtered view on every call, so the recursive GetNodes calls never
        ''' disturb each other's iteration.
        ''' </summary>
        Public Function ReturnNodeData(ByVal ParentItemID As Integer) As DataView
            If _NodeDataset Is Nothing OrElse _NodeDataset.Tables.Count = 0 Then Return Nothing
            Dim rDv As DataView
            rDv = New DataView(_NodeDataset.Tables(0))
            rDv.RowFilter = "ParentItemID=" & ParentItemID
            Return rDv

        End Function

        ''' <summary>
        ''' Turns a "|"-separated list of name=value pairs into VarChar(100) parameters named "@"
        ''' plus the name. Sorting the pairs fixes the order in which the parameters are added.
        ''' </summary>
        Private Sub BuildParams(ByRef aCommand As SqlClient.SqlCommand, ByVal Variables As String)
            Dim tmp As Array
            Dim i As Integer
            Dim strParams As String = ""
            Dim tmpArray As Array
            Dim name As String
            Dim Value As String

            tmp = Variables.Split("|")
            Array.Sort(tmp)
            For i = tmp.GetLowerBound(0) To tmp.GetUpperBound(0)
                ' An entry without "=" throws here. The exception is passed on to the caller,
                ' which publishes it, so the count is not run.
                tmpArray = tmp(i).split("=")
                name = tmpArray(0)
                Value = tmpArray(1)
                ' A value in angle brackets names a request variable. Example:
                ' "type=news|id=<cat>" adds @id from Request("cat") and @type as "news". When the
                ' request lacks "cat", no @id parameter is added at all.
                If Value.StartsWith("<") And Value.EndsWith(">") Then
                    If Not Me.Page.Request(Value.Substring(1, Value.Length - 2)) Is Nothing Then
                        Value = Me.Page.Request(Value.Substring(1, Value.Length - 2))
                        aCommand.Parameters.Add(New SqlClient.SqlParameter("@" & name, SqlDbType.VarChar, 100))
                        aCommand.Parameters("@" & name).Value = Value
                    End If
                Else
                    aCommand.Parameters.Add(New SqlClient.SqlParameter("@" & name, SqlDbType.VarChar, 100))
                    aCommand.Parameters("@" & name).Value = Value
                End If
            Next
        End Sub

        Public Function GetCountForNode(ByVal IDTreeItem As Integer, ByVal AppendVar As String, ByVal spName As String, ByRef theCount As Integer, ByRef theToolTip As String) As Boolean
            Dim dbAccess As New System.Data.SqlClient.SqlConnection(_Connection)
            Dim sError As String = ""
            Dim sqlCmd As SqlClient.SqlCommand
            Dim Result As Integer
            Dim retCount As Integer = 0
            Dim success As Boolean = True
            If spName.Length <> 0 Then
                Try
                    sqlCmd = New SqlClient.SqlCommand(spName, dbAccess)
                    With sqlCmd
                        .CommandType = CommandType.StoredProcedure
                        .Parameters.Add(New SqlClient.SqlParameter("@IDTreeItem", SqlDbType.Int, 4))
                        .Parameters("@IDTreeItem").Value = IDTreeItem
                        If AppendVar.Length <> 0 Then BuildParams(sqlCmd, AppendVar)
                        .Parameters.Add(New SqlClient.SqlParameter("@UserID", SqlDbType.Int, 4))
                        .Parameters("@UserID").Value = _UserID
                        .Parameters.Add(New SqlClient.SqlParameter("@Filter", SqlDbType.Int, 4))
                        .Parameters("@Filter").Value = _Filter
                        .Parameters.Add(New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4))
                        .Parameters("@PortalID").Value = _PortalID
                        .Parameters.Add(New SqlClient.SqlParameter("@theCount", SqlDbType.Int, 4)).Direction = ParameterDirection.Output
                        .Parameters.Add(New SqlClient.SqlParameter("@theText", SqlDbType.VarChar, 100)).Direction = ParameterDirection.Output
                    End With

                    ' The connection is opened only for the call itself and closed before the
                    ' output parameters are read. Those values stay available on the command
                    ' object.
                    dbAccess.Open()
                    Result = sqlCmd.ExecuteNonQuery
                    Result.ToString()
                    dbAccess.Close()
                    ' A missing or DBNull count becomes 0 and missing text becomes "", so the
                    ' caller never sees a stale value after a successful call.
                    If Not sqlCmd.Parameters("@theCount").Value Is Nothing And Not sqlCmd.Parameters("@theCount").Value Is DBNull.Value Then
                        theCount = CInt(sqlCmd.Parameters("@theCount").Value)
                    Else
                        theCount = 0
                    End If
                    If Not sqlCmd.Parameters("@theText").Value Is Nothing And Not sqlCmd.Parameters("@theText").Value Is DBNull.Value Then
                        theToolTip = CType(sqlCmd.Parameters("@theText").Value, String)
                    Else
                        theToolTip = ""
                    End If
                Catch ex As Exception
                    ' On failure the exception message goes into the tooltip and the method
                    ' returns False, so the caller leaves the node text unchanged.
                    theToolTip = ex.Message
                    ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
                    success = False
                Finally
                    ' Disposing in Finally releases the connection whether the call succeeded or
                    ' failed.
                    dbAccess.Dispose()
                End Try
            End If
            Return success
        End Function

    End Class
End Namespace
