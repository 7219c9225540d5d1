' Stand-in for Infragistics.WebUI.UltraWebNavigator: a tree of linked nodes shown as nested lists.
Imports System.Collections
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Infragistics.WebUI.UltraWebNavigator

    Public Class Node
        Private _nodes As Nodes
        Friend _parent As Node
        Public Text As String = ""
        Public Tag As Object
        Public TargetUrl As String = ""
        Public ImageUrl As String = ""
        Public SelectedImageUrl As String = ""
        Public CssClass As String = ""
        Public HoverClass As String = ""
        Public HiliteClass As String = ""
        Public Expanded As Boolean

        Public Sub New()
            _nodes = New Nodes(Me)
        End Sub

        Public ReadOnly Property Nodes() As Nodes
            Get
                Return _nodes
            End Get
        End Property

        Public ReadOnly Property Parent() As Node
            Get
                Return _parent
            End Get
        End Property

        ''' <summary>Opens the node; with all, its descendants too.</summary>
        Public Sub Expand(ByVal all As Boolean)
            Expanded = True
            If all Then
                For Each n As Node In _nodes
                    n.Expand(True)
                Next
            End If
        End Sub
    End Class

    Public Class Nodes
        Inherits CollectionBase

        Private _owner As Node

        Friend Sub New(ByVal owner As Node)
            _owner = owner
        End Sub

        Public Function Add(ByVal node As Node) As Node
            node._parent = _owner
            List.Add(node)
            Return node
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As Node
            Get
                Return CType(List(index), Node)
            End Get
        End Property
    End Class

    ''' <summary>The names of the script functions the tree calls on its client events.</summary>
    Public Class ClientSideEvents
        Public NodeCollapse As String = ""
        Public NodeExpand As String = ""
    End Class

    ''' <summary>
    ''' Renders its nodes as nested lists of links (TargetUrl); an open node shows its children.
    ''' The selected node is written with its selected image and the "selected" class.
    ''' </summary>
    Public Class UltraWebTree
        Inherits Infragistics.WebUI.Shared.ClientFilesWebControl

        Private _nodes As New Nodes(Nothing)
        Private _events As New ClientSideEvents()
        Public SelectedNode As Node

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Public ReadOnly Property Nodes() As Nodes
            Get
                Return _nodes
            End Get
        End Property

        Public ReadOnly Property ClientSideEvents() As ClientSideEvents
            Get
                Return _events
            End Get
        End Property

        Public Property AutoPostBack() As Boolean
            Get
                Return CBool(If(ViewState("AutoPostBack"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("AutoPostBack") = value
            End Set
        End Property

        ''' <summary>The image behind the tree.</summary>
        Public Property BackImageUrl() As String
            Get
                Return CStr(If(ViewState("BackImageUrl"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("BackImageUrl") = value
            End Set
        End Property

        Public Property ExpandImage() As String
            Get
                Return CStr(If(ViewState("ExpandImage"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("ExpandImage") = value
            End Set
        End Property

        Public Property CollapseImage() As String
            Get
                Return CStr(If(ViewState("CollapseImage"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("CollapseImage") = value
            End Set
        End Property

        Public Sub ExpandAll()
            For Each n As Node In _nodes
                n.Expand(True)
            Next
        End Sub

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            If BackImageUrl.Length > 0 Then writer.AddStyleAttribute("background-image", "url(" & BackImageUrl & ")")
            MyBase.AddAttributesToRender(writer)
        End Sub

        Private Function Image(ByVal url As String) As String
            If url.Length = 0 OrElse url.StartsWith("/") OrElse url.StartsWith("~") OrElse url.Contains(":") Then Return url
            Return ImageDirectory & url
        End Function

        Private Sub RenderNodes(ByVal writer As HtmlTextWriter, ByVal list As Nodes)
            writer.RenderBeginTag(HtmlTextWriterTag.Ul)
            For Each n As Node In list
                Dim isSelected As Boolean = n Is SelectedNode
                writer.RenderBeginTag(HtmlTextWriterTag.Li)
                ' A node with children shows CollapseImage when open and ExpandImage when closed.
                Dim sign As String = If(n.Nodes.Count = 0, "", Image(If(n.Expanded, CollapseImage, ExpandImage)))
                If sign.Length > 0 Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Src, sign)
                    writer.AddAttribute(HtmlTextWriterAttribute.Alt, If(n.Expanded, "-", "+"))
                    writer.RenderBeginTag(HtmlTextWriterTag.Img)
                    writer.RenderEndTag()
                End If
                Dim img As String = Image(If(isSelected AndAlso n.SelectedImageUrl.Length > 0, n.SelectedImageUrl, n.ImageUrl))
                If img.Length > 0 Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Src, img)
                    writer.AddAttribute(HtmlTextWriterAttribute.Alt, "")
                    writer.RenderBeginTag(HtmlTextWriterTag.Img)
                    writer.RenderEndTag()
                End If
                Dim css As String = If(isSelected AndAlso n.HiliteClass.Length > 0, n.HiliteClass, n.CssClass)
                If css.Length > 0 Then writer.AddAttribute(HtmlTextWriterAttribute.Class, css)
                If n.TargetUrl.Length > 0 Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Href, n.TargetUrl)
                    writer.RenderBeginTag(HtmlTextWriterTag.A)
                Else
                    writer.RenderBeginTag(HtmlTextWriterTag.Span)
                End If
                writer.Write(n.Text)
                writer.RenderEndTag()
                If n.Expanded AndAlso n.Nodes.Count > 0 Then RenderNodes(writer, n.Nodes)
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            RenderNodes(writer, _nodes)
        End Sub
    End Class

End Namespace
