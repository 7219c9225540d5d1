' Stand-in for the Telerik r.a.d. dock controls: a manager, zones, and dockable boxes that can be expanded or closed.
Imports System.Collections
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Telerik.WebControls

    <Flags()>
    Public Enum RadDockableObjectBehaviorFlags
        None = 0
        Moveable = 1
        ExpandCommand = 2
        PinCommand = 4
        CloseCommand = 8
        Close = 16
        AllowReordering = 32
    End Enum

    <Flags()>
    Public Enum RadDockableObjectGripFlags
        None = 0
        TopGrip = 1
        BottomGrip = 2
        LeftGrip = 4
        RightGrip = 8
    End Enum

    <Flags()>
    Public Enum RadDockingModeFlags
        None = 0
        Docked = 1
        Floating = 2
        Drag = 4
    End Enum

    ''' <summary>Holds the page's docking zones; renders its own content only.</summary>
    Public Class RadDockingManager
        Inherits WebControl

        Public Property ShowContentWhileDragging() As Boolean
            Get
                Return CBool(If(ViewState("ShowContentWhileDragging"), True))
            End Get
            Set(ByVal value As Boolean)
                ViewState("ShowContentWhileDragging") = value
            End Set
        End Property
    End Class

    ''' <summary>A zone: renders the dockable objects placed in it, one under another.</summary>
    Public Class RadDockingZone
        Inherits WebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        ''' <summary>The dockable objects among the zone's child controls.</summary>
        Public ReadOnly Property DockableObjects() As DockableObjectCollection
            Get
                Return New DockableObjectCollection(Me)
            End Get
        End Property
    End Class

    Public Class DockableObjectCollection
        Implements IEnumerable

        Private _zone As Control

        Public Sub New(ByVal zone As Control)
            _zone = zone
        End Sub

        Private Function Items() As ArrayList
            Dim list As New ArrayList()
            For Each c As Control In _zone.Controls
                If TypeOf c Is RadDockableObject Then list.Add(c)
            Next
            Return list
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return Items().Count
            End Get
        End Property

        ''' <summary>Takes every dockable object out of the zone.</summary>
        Public Sub Clear()
            For Each c As Control In Items()
                _zone.Controls.Remove(c)
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items().GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' A box with a title bar and the content its ContentTemplate builds. Its title bar offers, as
    ''' the Behavior allows, an expand/collapse check box and a close check box; their posted state
    ''' comes back in Expanded and Closed. A closed object renders nothing.
    ''' </summary>
    Public Class RadDockableObject
        Inherits WebControl
        Implements IPostBackDataHandler, INamingContainer

        Private _template As ITemplate
        Private _titleBarStyle As New Style()
        Public AllowedDockingZones As String() = New String() {}

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Public Property Text() As String
            Get
                Return CStr(If(ViewState("Text"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("Text") = value
            End Set
        End Property

        Public Property Expanded() As Boolean
            Get
                Return CBool(If(ViewState("Expanded"), True))
            End Get
            Set(ByVal value As Boolean)
                ViewState("Expanded") = value
            End Set
        End Property

        Public Property Closed() As Boolean
            Get
                Return CBool(If(ViewState("Closed"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("Closed") = value
            End Set
        End Property

        Public Property Behavior() As RadDockableObjectBehaviorFlags
            Get
                Return CType(If(ViewState("Behavior"), RadDockableObjectBehaviorFlags.Moveable), RadDockableObjectBehaviorFlags)
            End Get
            Set(ByVal value As RadDockableObjectBehaviorFlags)
                ViewState("Behavior") = value
            End Set
        End Property

        Public Property DockingMode() As RadDockingModeFlags
            Get
                Return CType(If(ViewState("DockingMode"), RadDockingModeFlags.Docked), RadDockingModeFlags)
            End Get
            Set(ByVal value As RadDockingModeFlags)
                ViewState("DockingMode") = value
            End Set
        End Property

        Public Property DockedObjectEnabledGrips() As RadDockableObjectGripFlags
            Get
                Return CType(If(ViewState("DockedGrips"), RadDockableObjectGripFlags.TopGrip), RadDockableObjectGripFlags)
            End Get
            Set(ByVal value As RadDockableObjectGripFlags)
                ViewState("DockedGrips") = value
            End Set
        End Property

        Public Property FloatingObjectEnabledGrips() As RadDockableObjectGripFlags
            Get
                Return CType(If(ViewState("FloatingGrips"), RadDockableObjectGripFlags.TopGrip), RadDockableObjectGripFlags)
            End Get
            Set(ByVal value As RadDockableObjectGripFlags)
                ViewState("FloatingGrips") = value
            End Set
        End Property

        ''' <summary>True while the object sits in a zone rather than floating.</summary>
        Public ReadOnly Property IsDocked() As Boolean
            Get
                Return TypeOf Parent Is RadDockingZone AndAlso (DockingMode And RadDockingModeFlags.Docked) = RadDockingModeFlags.Docked
            End Get
        End Property

        Public ReadOnly Property TitleBarStyle() As Style
            Get
                Return _titleBarStyle
            End Get
        End Property

        ''' <summary>Builds the object's content; set it before the object joins the page.</summary>
        <PersistenceMode(PersistenceMode.InnerProperty), TemplateContainer(GetType(RadDockableObject))>
        Public Property ContentTemplate() As ITemplate
            Get
                Return _template
            End Get
            Set(ByVal value As ITemplate)
                _template = value
                ChildControlsCreated = False
            End Set
        End Property

        Protected Overrides Sub CreateChildControls()
            Controls.Clear()
            If _template IsNot Nothing Then _template.InstantiateIn(Me)
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If Page IsNot Nothing Then Page.RegisterRequiresPostBack(Me)
        End Sub

        Private Function Allows(ByVal flag As RadDockableObjectBehaviorFlags) As Boolean
            Return (Behavior And flag) <> 0
        End Function

        Public Function LoadPostData(ByVal postDataKey As String, ByVal values As System.Collections.Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            If values(UniqueID & "$shown") Is Nothing Then Return False
            If Allows(RadDockableObjectBehaviorFlags.ExpandCommand) Then Expanded = values(UniqueID & "$expanded") IsNot Nothing
            If Allows(RadDockableObjectBehaviorFlags.CloseCommand Or RadDockableObjectBehaviorFlags.Close) Then Closed = values(UniqueID & "$closed") IsNot Nothing
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Private Sub CheckBox(ByVal writer As HtmlTextWriter, ByVal suffix As String, ByVal label As String, ByVal isChecked As Boolean)
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "checkbox")
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID & "$" & suffix)
            If isChecked Then writer.AddAttribute(HtmlTextWriterAttribute.Checked, "checked")
            writer.AddAttribute(HtmlTextWriterAttribute.Title, label)
            writer.RenderBeginTag(HtmlTextWriterTag.Input)
            writer.RenderEndTag()
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            If Closed Then Return
            MyBase.Render(writer)
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "hidden")
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID & "$shown")
            writer.AddAttribute(HtmlTextWriterAttribute.Value, "1")
            writer.RenderBeginTag(HtmlTextWriterTag.Input)
            writer.RenderEndTag()
            _titleBarStyle.AddAttributesToRender(writer)
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            If Allows(RadDockableObjectBehaviorFlags.ExpandCommand) Then CheckBox(writer, "expanded", "Expand", Expanded)
            writer.WriteEncodedText(Text)
            If Allows(RadDockableObjectBehaviorFlags.CloseCommand Or RadDockableObjectBehaviorFlags.Close) Then CheckBox(writer, "closed", "Close", False)
            writer.RenderEndTag()
            If Expanded Then
                writer.RenderBeginTag(HtmlTextWriterTag.Div)
                RenderChildren(writer)
                writer.RenderEndTag()
            End If
        End Sub
    End Class

End Namespace
