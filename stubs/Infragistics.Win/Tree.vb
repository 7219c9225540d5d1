' Stand-in for Infragistics.Win.UltraWinTree (the tree control and its nodes), written from its callers.
Imports System.Collections.Generic
Imports Infragistics.Win

Namespace Global.Infragistics.Win.UltraWinTree

    ''' <summary>Per-node looks: the image (an index into the tree's ImageList) when plain, expanded or selected.</summary>
    Public Class NodeOverride
        Public Property NodeAppearance As New Appearance()
        Public Property ExpandedNodeAppearance As New Appearance()
        Public Property SelectedNodeAppearance As New Appearance()
        Public Property HotTracking As DefaultableBoolean
        Public Property ShowExpansionIndicator As Integer
    End Class

    ''' <summary>The nodes under a tree or a node; every node made here is an UltraTreeNode.</summary>
    Public Class TreeNodesCollection
        Implements IEnumerable
        Private ReadOnly _inner As TreeNodeCollection
        Private ReadOnly _tree As UltraTree

        Friend Sub New(ByVal inner As TreeNodeCollection, ByVal tree As UltraTree)
            _inner = inner
            _tree = tree
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _inner.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraTreeNode
            Get
                Return DirectCast(_inner(index), UltraTreeNode)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal key As String) As UltraTreeNode
            Get
                Return DirectCast(_inner(key), UltraTreeNode)
            End Get
        End Property

        Public Function Exists(ByVal key As String) As Boolean
            Return _inner.ContainsKey(key)
        End Function

        Public Function Add(ByVal node As UltraTreeNode) As UltraTreeNode
            _inner.Add(node)
            node.ApplyImages()
            Return node
        End Function

        Public Function Add(ByVal key As String, ByVal text As String) As UltraTreeNode
            Return Add(New UltraTreeNode(key, text))
        End Function

        Public Function Add(ByVal text As String) As UltraTreeNode
            Return Add(New UltraTreeNode(Nothing, text))
        End Function

        Public Sub AddRange(ByVal nodes() As UltraTreeNode)
            For Each n As UltraTreeNode In nodes
                Add(n)
            Next
        End Sub

        Public Sub Remove(ByVal node As UltraTreeNode)
            _inner.Remove(node)
        End Sub

        Public Sub Clear()
            _inner.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _inner.GetEnumerator()
        End Function
    End Class

    Public Class UltraTreeNode
        Inherits TreeNode
        Private _override As New NodeOverride()
        Private ReadOnly _leftImages As New List(Of Object)
        Private _enabled As Boolean = True

        Public Sub New()
        End Sub

        ''' <summary>A node made from its key alone shows the key as its text.</summary>
        Public Sub New(ByVal key As String)
            MyBase.New(key)
            Me.Name = key
        End Sub

        Public Sub New(ByVal key As String, ByVal text As String)
            MyBase.New(text)
            Me.Name = key
        End Sub

        Public Property Key As String
            Get
                Return Name
            End Get
            Set(ByVal value As String)
                Name = value
            End Set
        End Property

        Public ReadOnly Property Override As NodeOverride
            Get
                Return _override
            End Get
        End Property

        ''' <summary>Images shown left of the text; the first one that is an index or Image is used.</summary>
        Public ReadOnly Property LeftImages As List(Of Object)
            Get
                Return _leftImages
            End Get
        End Property

        Public Shadows ReadOnly Property Nodes As TreeNodesCollection
            Get
                Return New TreeNodesCollection(MyBase.Nodes, TryCast(TreeView, UltraTree))
            End Get
        End Property

        Public Shadows ReadOnly Property Parent As UltraTreeNode
            Get
                Return TryCast(MyBase.Parent, UltraTreeNode)
            End Get
        End Property

        Public Shadows ReadOnly Property NextVisibleNode As UltraTreeNode
            Get
                Return TryCast(MyBase.NextVisibleNode, UltraTreeNode)
            End Get
        End Property

        Public Shadows ReadOnly Property PrevVisibleNode As UltraTreeNode
            Get
                Return TryCast(MyBase.PrevVisibleNode, UltraTreeNode)
            End Get
        End Property

        Public Property Expanded As Boolean
            Get
                Return IsExpanded
            End Get
            Set(ByVal value As Boolean)
                If value Then Expand() Else Collapse()
            End Set
        End Property

        ''' <summary>A disabled node is greyed and cannot be selected.</summary>
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                ForeColor = If(value, Color.Empty, SystemColors.GrayText)
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return IsSelected
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso TreeView IsNot Nothing Then TreeView.SelectedNode = Me
            End Set
        End Property

        Public Property CheckedState As CheckState
            Get
                Return If(Checked, CheckState.Checked, CheckState.Unchecked)
            End Get
            Set(ByVal value As CheckState)
                Checked = value = CheckState.Checked
            End Set
        End Property

        Public Sub BringIntoView()
            EnsureVisible()
        End Sub

        ''' <summary>Takes the images of the override (or the first left image) into the WinForms node.</summary>
        Friend Sub ApplyImages()
            Dim plain As Object = If(IsExpanded AndAlso _override.ExpandedNodeAppearance.Image IsNot Nothing, _override.ExpandedNodeAppearance.Image, _override.NodeAppearance.Image)
            If plain Is Nothing AndAlso _leftImages.Count > 0 Then plain = _leftImages(0)
            If TypeOf plain Is Integer Then
                ImageIndex = CInt(plain)
            ElseIf TypeOf plain Is String Then
                ImageKey = CStr(plain)
            End If
            Dim sel As Object = If(_override.SelectedNodeAppearance.Image, plain)
            If TypeOf sel Is Integer Then
                SelectedImageIndex = CInt(sel)
            ElseIf TypeOf sel Is String Then
                SelectedImageKey = CStr(sel)
            End If
            For Each n As TreeNode In MyBase.Nodes
                If TypeOf n Is UltraTreeNode Then DirectCast(n, UltraTreeNode).ApplyImages()
            Next
        End Sub
    End Class

    Public Class SelectedNodesCollection
        Implements IEnumerable
        Private ReadOnly _nodes As New List(Of UltraTreeNode)

        Friend Sub New(ByVal node As UltraTreeNode)
            If node IsNot Nothing Then _nodes.Add(node)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _nodes.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraTreeNode
            Get
                Return _nodes(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _nodes.GetEnumerator()
        End Function
    End Class

    Public Class NodeEventArgs
        Inherits EventArgs
        Private ReadOnly _node As UltraTreeNode

        Public Sub New(ByVal node As UltraTreeNode)
            _node = node
        End Sub

        Public ReadOnly Property TreeNode As UltraTreeNode
            Get
                Return _node
            End Get
        End Property
    End Class

    Public Class CancelableNodeEventArgs
        Inherits CancelEventArgs
        Private ReadOnly _node As UltraTreeNode

        Public Sub New(ByVal node As UltraTreeNode)
            _node = node
        End Sub

        Public ReadOnly Property TreeNode As UltraTreeNode
            Get
                Return _node
            End Get
        End Property
    End Class

    Public Class SelectEventArgs
        Inherits EventArgs
        Private ReadOnly _new As SelectedNodesCollection

        Public Sub New(ByVal newSelections As SelectedNodesCollection)
            _new = newSelections
        End Sub

        Public ReadOnly Property NewSelections As SelectedNodesCollection
            Get
                Return _new
            End Get
        End Property
    End Class

    ''' <summary>A tree of UltraTreeNodes. Choosing a node raises BeforeActivate (cancelable), then AfterSelect and AfterActivate.</summary>
    Public Class UltraTree
        Inherits TreeView
        Implements ISupportInitialize

        Public Event BeforeActivate As EventHandler(Of CancelableNodeEventArgs)
        Public Shadows Event AfterSelect As EventHandler(Of SelectEventArgs)
        Public Event AfterActivate As EventHandler(Of NodeEventArgs)

        Public Sub New()
            HideSelection = False
        End Sub

        Public Shadows Property BorderStyle As UIElementBorderStyle
        Public Property DisplayStyle As Integer
        Public Property ViewStyle As Integer
        Public Property Override As New NodeOverride()
        Public Property Appearance As New Appearance()

        Public Shadows ReadOnly Property Nodes As TreeNodesCollection
            Get
                Return New TreeNodesCollection(MyBase.Nodes, Me)
            End Get
        End Property

        Public ReadOnly Property SelectedNodes As SelectedNodesCollection
            Get
                Return New SelectedNodesCollection(TryCast(SelectedNode, UltraTreeNode))
            End Get
        End Property

        Protected Overrides Sub OnBeforeSelect(ByVal e As TreeViewCancelEventArgs)
            MyBase.OnBeforeSelect(e)
            Dim node As UltraTreeNode = TryCast(e.Node, UltraTreeNode)
            If node Is Nothing Then Return
            If Not node.Enabled Then
                e.Cancel = True
                Return
            End If
            Dim args As New CancelableNodeEventArgs(node)
            RaiseEvent BeforeActivate(Me, args)
            If args.Cancel Then e.Cancel = True
        End Sub

        Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            Dim node As UltraTreeNode = TryCast(e.Node, UltraTreeNode)
            RaiseEvent AfterSelect(Me, New SelectEventArgs(New SelectedNodesCollection(node)))
            If node IsNot Nothing Then RaiseEvent AfterActivate(Me, New NodeEventArgs(node))
        End Sub

        Protected Overrides Sub OnAfterExpand(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterExpand(e)
            If TypeOf e.Node Is UltraTreeNode Then DirectCast(e.Node, UltraTreeNode).ApplyImages()
        End Sub

        Protected Overrides Sub OnAfterCollapse(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterCollapse(e)
            If TypeOf e.Node Is UltraTreeNode Then DirectCast(e.Node, UltraTreeNode).ApplyImages()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
