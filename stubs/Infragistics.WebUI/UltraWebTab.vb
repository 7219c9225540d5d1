' Stand-in for Infragistics.WebUI.UltraWebTab: a row of tabs over the content pane of the selected tab.
Imports System.Collections
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Infragistics.WebUI.UltraWebTab

    Public Enum OverflowType
        NotSet
        Visible
        Hidden
        Scroll
        Auto
    End Enum

    ''' <summary>
    ''' A tab's content: the controls of its ContentTemplate, a user control loaded from
    ''' UserControlUrl, or the page at TargetUrl shown in a frame.
    ''' </summary>
    Public Class ContentPane
        Inherits WebControl

        Private _userControl As Control

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Public Property TargetUrl() As String
            Get
                Return CStr(If(ViewState("TargetUrl"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("TargetUrl") = value
            End Set
        End Property

        Public Property Scrollable() As OverflowType
            Get
                Return CType(If(ViewState("Scrollable"), OverflowType.NotSet), OverflowType)
            End Get
            Set(ByVal value As OverflowType)
                ViewState("Scrollable") = value
            End Set
        End Property

        ''' <summary>Loads the user control at this path into the pane.</summary>
        Public Property UserControlUrl() As String
            Get
                Return CStr(If(ViewState("UserControlUrl"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("UserControlUrl") = value
                If _userControl IsNot Nothing Then Controls.Remove(_userControl)
                _userControl = Nothing
                If value.Length > 0 AndAlso Page IsNot Nothing Then
                    _userControl = Page.LoadControl(value)
                    Controls.Add(_userControl)
                End If
            End Set
        End Property

        Public ReadOnly Property UserControl() As Control
            Get
                Return _userControl
            End Get
        End Property

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            If Scrollable <> OverflowType.NotSet Then writer.AddStyleAttribute("overflow", Scrollable.ToString().ToLower())
            MyBase.AddAttributesToRender(writer)
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            If TargetUrl.Length > 0 Then
                writer.AddAttribute(HtmlTextWriterAttribute.Src, ResolveUrl(TargetUrl))
                writer.AddStyleAttribute("width", "100%")
                writer.AddStyleAttribute("height", "100%")
                writer.RenderBeginTag(HtmlTextWriterTag.Iframe)
                writer.RenderEndTag()
            Else
                RenderChildren(writer)
            End If
        End Sub
    End Class

    ''' <summary>An entry in a tab row.</summary>
    Public Class TabItem
        Private _visible As Boolean = True
        Private _key As String = ""
        Public Property Key() As String
            Get
                Return _key
            End Get
            Set(ByVal value As String)
                _key = value
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
            End Set
        End Property
    End Class

    ''' <summary>A tab: its caption and its content pane.</summary>
    <ParseChildren(True)>
    Public Class Tab
        Inherits TabItem

        Private _pane As New ContentPane()
        Private _text As String = ""
        Private _enabled As Boolean = True
        Private _template As ITemplate
        Friend TemplateDone As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal text As String)
            _text = text
        End Sub

        Public Property Text() As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
            End Set
        End Property

        Public ReadOnly Property ContentPane() As ContentPane
            Get
                Return _pane
            End Get
        End Property

        <PersistenceMode(PersistenceMode.InnerProperty), TemplateInstance(TemplateInstance.Single), Browsable(False)>
        Public Property ContentTemplate() As ITemplate
            Get
                Return _template
            End Get
            Set(ByVal value As ITemplate)
                _template = value
            End Set
        End Property
    End Class

    ''' <summary>The tabs of an UltraWebTab; a tab's pane joins the control's children when the tab is added.</summary>
    Public Class TabsCollection
        Inherits CollectionBase

        Private _owner As UltraWebTab

        Friend Sub New(ByVal owner As UltraWebTab)
            _owner = owner
        End Sub

        Public Sub Add(ByVal item As TabItem)
            List.Add(item)
        End Sub

        Public Sub Remove(ByVal item As TabItem)
            List.Remove(item)
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As TabItem
            Get
                Return CType(List(index), TabItem)
            End Get
        End Property

        Public Function FromKey(ByVal key As String) As TabItem
            For Each t As TabItem In List
                If t.Key = key Then Return t
            Next
            Return Nothing
        End Function

        Public Function FromKeyTab(ByVal key As String) As Tab
            Return TryCast(FromKey(key), Tab)
        End Function

        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            _owner.AttachPane(TryCast(value, Tab))
        End Sub

        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            Dim t As Tab = TryCast(value, Tab)
            If t IsNot Nothing Then _owner.Controls.Remove(t.ContentPane)
        End Sub
    End Class

    ''' <summary>
    ''' Renders the visible tabs as a row of links (each posts back and selects its tab) and the
    ''' content pane of the selected tab. The tab panes are children of the control, so the
    ''' controls in them are found with FindControl on the tab control.
    ''' </summary>
    <ParseChildren(True), PersistChildren(False)>
    Public Class UltraWebTab
        Inherits Infragistics.WebUI.Shared.ClientFilesWebControl
        Implements INamingContainer, IPostBackEventHandler

        Private _tabs As TabsCollection

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
            _tabs = New TabsCollection(Me)
        End Sub

        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Tabs() As TabsCollection
            Get
                Return _tabs
            End Get
        End Property

        ''' <summary>The index of the selected tab; kept across post backs.</summary>
        Public Property SelectedTab() As Integer
            Get
                Return CInt(If(ViewState("SelectedTab"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("SelectedTab") = value
            End Set
        End Property

        Public Property SelectedTabIndex() As Integer
            Get
                Return SelectedTab
            End Get
            Set(ByVal value As Integer)
                SelectedTab = value
            End Set
        End Property

        Friend Sub AttachPane(ByVal t As Tab)
            If t Is Nothing Then Return
            If t.ContentTemplate IsNot Nothing AndAlso Not t.TemplateDone Then
                t.ContentTemplate.InstantiateIn(t.ContentPane)
                t.TemplateDone = True
            End If
            If t.ContentPane.Parent Is Nothing Then Controls.Add(t.ContentPane)
        End Sub

        Protected Overrides Sub CreateChildControls()
            For Each item As TabItem In _tabs
                AttachPane(TryCast(item, Tab))
            Next
        End Sub

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            MyBase.OnInit(e)
            EnsureChildControls()
        End Sub

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Dim index As Integer
            If Integer.TryParse(eventArgument, index) AndAlso index >= 0 AndAlso index < _tabs.Count Then
                SelectedTab = index
            End If
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            Dim selected As Tab = Nothing
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            For i As Integer = 0 To _tabs.Count - 1
                Dim t As Tab = TryCast(_tabs(i), Tab)
                If t Is Nothing OrElse Not t.Visible Then Continue For
                Dim isSelected As Boolean = i = SelectedTab
                If isSelected Then selected = t
                writer.AddStyleAttribute("padding", "2px 8px")
                If isSelected Then writer.AddStyleAttribute("font-weight", "bold")
                writer.RenderBeginTag(HtmlTextWriterTag.Span)
                If Not isSelected AndAlso t.Enabled AndAlso Page IsNot Nothing Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(Me, i.ToString()))
                    writer.RenderBeginTag(HtmlTextWriterTag.A)
                    writer.Write(t.Text)
                    writer.RenderEndTag()
                Else
                    writer.Write(t.Text)
                End If
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
            If selected IsNot Nothing AndAlso selected.ContentPane.Visible Then selected.ContentPane.RenderControl(writer)
        End Sub
    End Class

End Namespace
