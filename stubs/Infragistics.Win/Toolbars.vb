' Stand-in for Infragistics.Win.UltraWinToolbars (toolbars manager, toolbars, tools, dock areas, task panes), written from its callers.
Imports System.Collections.Generic
Imports Infragistics.Win

Namespace Global.Infragistics.Win.UltraWinToolbars

    Public Enum ToolbarStyle
        [Default]
        Office2000
        Office2003
    End Enum

    Public Enum ToolDisplayStyle
        [Default]
        ImageAndText
        TextOnlyAlways
    End Enum

    Public Enum DockedPosition
        Top
        Bottom
        Left
        Right
        Floating
    End Enum

    Public Enum NavigationButtonStyle
        [Default]
        Text
    End Enum

    Public Class AppearancesHolder
        Public Property Appearance As Appearance
        Public Property PressedAppearance As Appearance
    End Class

    ''' <summary>What all instances of a tool (the root in Tools and its copies on toolbars) share.</summary>
    Public Class SharedProps
        Private ReadOnly _tool As ToolBase
        Private _caption As String = ""
        Private _enabled As Boolean = True
        Private _visible As Boolean = True

        Friend Sub New(ByVal tool As ToolBase)
            _tool = tool
        End Sub

        Public Property AppearancesSmall As New AppearancesHolder()
        Public Property AppearancesLarge As New AppearancesHolder()
        Public Property DisplayStyle As ToolDisplayStyle
        Public Property ToolTipText As String
        Public Property ShowInCustomizer As Boolean = True
        Public Property Spring As Boolean
        Public Property Width As Integer

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = If(value, "")
                _tool.Changed()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                _tool.Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                _tool.Changed()
            End Set
        End Property
    End Class

    ''' <summary>What belongs to one copy of a tool on one toolbar.</summary>
    Public Class InstanceProps
        Public Property IsFirstInGroup As Boolean
        Public Property Width As Integer
        Public Property Caption As String
        Public Property DisplayStyle As ToolDisplayStyle
        Public Property Visible As DefaultableBoolean
    End Class

    ''' <summary>A tool. Copies with one key share their SharedProps and state through the root in the manager's Tools.</summary>
    Public MustInherit Class ToolBase
        Private ReadOnly _key As String
        Private ReadOnly _shared As SharedProps
        Private ReadOnly _instance As New InstanceProps()
        Friend Manager As UltraToolbarsManager
        Friend IsRoot As Boolean
        Friend Item As ToolStripItem

        Protected Sub New(ByVal key As String)
            _key = key
            _shared = New SharedProps(Me)
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return _key
            End Get
        End Property

        Public Property Tag As Object

        Public ReadOnly Property InstanceProps As InstanceProps
            Get
                Return _instance
            End Get
        End Property

        Public ReadOnly Property SharedProps As SharedProps
            Get
                Return Root()._shared
            End Get
        End Property

        Public Property ToolbarsManager As UltraToolbarsManager
            Get
                Return Manager
            End Get
            Friend Set(ByVal value As UltraToolbarsManager)
                Manager = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return SharedProps.Enabled
            End Get
            Set(ByVal value As Boolean)
                SharedProps.Enabled = value
            End Set
        End Property

        ''' <summary>The tool that holds the shared state: the one with this key in the manager's Tools.</summary>
        Friend Function Root() As ToolBase
            If IsRoot OrElse Manager Is Nothing Then Return Me
            Return If(Manager.Tools.Find(_key), Me)
        End Function

        ''' <summary>Called when shared state changes: every shown copy is brought up to date.</summary>
        Friend Sub Changed()
            If Manager IsNot Nothing Then Manager.UpdateTool(_key) Else UpdateItem()
        End Sub

        Friend Overridable Function CreateItem() As ToolStripItem
            Dim b As New ToolStripButton()
            AddHandler b.Click, Sub(s, e) OnClick()
            Return b
        End Function

        Friend Overridable Sub OnClick()
            If Manager IsNot Nothing Then Manager.OnToolClick(Me)
        End Sub

        Friend Overridable Sub UpdateItem()
            If Item Is Nothing Then Return
            Dim sp As SharedProps = SharedProps
            Item.Text = If(String.IsNullOrEmpty(InstanceProps.Caption), sp.Caption, InstanceProps.Caption).Replace("&&", "&")
            Item.Enabled = sp.Enabled
            Item.Visible = sp.Visible
            Item.ToolTipText = sp.ToolTipText
            Dim app As Appearance = If(sp.AppearancesSmall.Appearance, sp.AppearancesLarge.Appearance)
            If app IsNot Nothing Then
                Dim img As Image = app.GetImage(If(Manager Is Nothing, Nothing, Manager.ImageListSmall))
                If img IsNot Nothing Then Item.Image = img
            End If
            Item.DisplayStyle = If(sp.DisplayStyle = ToolDisplayStyle.TextOnlyAlways, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.ImageAndText)
        End Sub

        Public Overrides Function ToString() As String
            Return _key
        End Function
    End Class

    Public Class ButtonTool
        Inherits ToolBase

        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub
    End Class

    ''' <summary>A button that stays down while Checked; in an option set only one is down.</summary>
    Public Class StateButtonTool
        Inherits ToolBase
        Private _checked As Boolean
        Private _optionSetKey As String

        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub

        Public Sub New(ByVal key As String, ByVal optionSetKey As String)
            MyBase.New(key)
            _optionSetKey = optionSetKey
        End Sub


        Public Property OptionSetKey As String
            Get
                Return DirectCast(Root(), StateButtonTool)._optionSetKey
            End Get
            Set(ByVal value As String)
                DirectCast(Root(), StateButtonTool)._optionSetKey = value
            End Set
        End Property

        Public Property Checked As Boolean
            Get
                Return DirectCast(Root(), StateButtonTool)._checked
            End Get
            Set(ByVal value As Boolean)
                Dim r As StateButtonTool = DirectCast(Root(), StateButtonTool)
                If r._checked = value Then Return
                r._checked = value
                If value AndAlso Manager IsNot Nothing AndAlso Not String.IsNullOrEmpty(r._optionSetKey) Then
                    For Each t As ToolBase In Manager.Tools
                        Dim other As StateButtonTool = TryCast(t, StateButtonTool)
                        If other IsNot Nothing AndAlso other IsNot r AndAlso other._optionSetKey = r._optionSetKey Then other.Checked = False
                    Next
                End If
                Changed()
            End Set
        End Property

        Friend Overrides Sub OnClick()
            Checked = Not Checked
            MyBase.OnClick()
        End Sub

        Friend Overrides Sub UpdateItem()
            MyBase.UpdateItem()
            If TypeOf Item Is ToolStripButton Then DirectCast(Item, ToolStripButton).Checked = Checked
        End Sub
    End Class

    Public Class LabelTool
        Inherits ToolBase

        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub

        Friend Overrides Function CreateItem() As ToolStripItem
            Return New ToolStripLabel()
        End Function
    End Class

    ''' <summary>A drop-down list on a toolbar; choosing or typing raises the manager's ToolValueChanged.</summary>
    Public Class ComboBoxTool
        Inherits ToolBase
        Private _text As String = ""
        Private _valueList As New ValueList()
        Private _updating As Boolean

        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub

        Public Property DropDownStyle As Integer

        Public Property ValueList As ValueList
            Get
                Return DirectCast(Root(), ComboBoxTool)._valueList
            End Get
            Set(ByVal value As ValueList)
                DirectCast(Root(), ComboBoxTool)._valueList = value
                Changed()
            End Set
        End Property

        Public Property Text As String
            Get
                Return DirectCast(Root(), ComboBoxTool)._text
            End Get
            Set(ByVal value As String)
                DirectCast(Root(), ComboBoxTool)._text = If(value, "")
                Changed()
            End Set
        End Property

        ''' <summary>The DataValue of the item whose text or value is shown, else the text.</summary>
        Public Property Value As Object
            Get
                Dim t As String = Text
                For Each i As ValueListItem In ValueList.ValueListItems
                    If i.DisplayText = t Then Return i.DataValue
                Next
                Return t
            End Get
            Set(ByVal value As Object)
                Dim i As ValueListItem = ValueList.ValueListItems.FindByValue(value)
                Text = If(i IsNot Nothing, i.DisplayText, If(value Is Nothing, "", value.ToString()))
            End Set
        End Property

        Public Property SelectedIndex As Integer
            Get
                Dim t As String = Text
                Dim items As ValueListItemsCollection = ValueList.ValueListItems
                For n As Integer = 0 To items.Count - 1
                    If items(n).DisplayText = t Then Return n
                Next
                Return -1
            End Get
            Set(ByVal value As Integer)
                Dim items As ValueListItemsCollection = ValueList.ValueListItems
                Text = If(value >= 0 AndAlso value < items.Count, items(value).DisplayText, "")
            End Set
        End Property

        Friend Overrides Function CreateItem() As ToolStripItem
            Dim c As New ToolStripComboBox()
            c.DropDownStyle = ComboBoxStyle.DropDown
            AddHandler c.SelectedIndexChanged, Sub(s, e) FromItem(c)
            AddHandler c.TextUpdate, Sub(s, e) FromItem(c)
            Return c
        End Function

        Private Sub FromItem(ByVal c As ToolStripComboBox)
            If _updating Then Return
            DirectCast(Root(), ComboBoxTool)._text = c.Text
            If Manager IsNot Nothing Then Manager.OnToolValueChanged(Me)
        End Sub

        Friend Overrides Sub UpdateItem()
            MyBase.UpdateItem()
            Dim c As ToolStripComboBox = TryCast(Item, ToolStripComboBox)
            If c Is Nothing Then Return
            _updating = True
            Try
                c.Items.Clear()
                For Each i As ValueListItem In ValueList.ValueListItems
                    c.Items.Add(i.DisplayText)
                Next
                c.Text = Text
                If InstanceProps.Width > 0 Then c.Width = InstanceProps.Width
                c.ToolTipText = SharedProps.Caption
            Finally
                _updating = False
            End Try
        End Sub
    End Class

    ''' <summary>A button that picks a colour (a colour dialog) and then raises ToolClick with SelectedColor set.</summary>
    Public Class PopupColorPickerTool
        Inherits ToolBase
        Private _color As Color = Color.Black

        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub

        Public Property SelectedColor As Color
            Get
                Return DirectCast(Root(), PopupColorPickerTool)._color
            End Get
            Set(ByVal value As Color)
                DirectCast(Root(), PopupColorPickerTool)._color = value
            End Set
        End Property

        Friend Overrides Sub OnClick()
            Using dlg As New ColorDialog()
                dlg.Color = SelectedColor
                If dlg.ShowDialog() <> DialogResult.OK Then Return
                SelectedColor = dlg.Color
            End Using
            MyBase.OnClick()
        End Sub
    End Class

    ''' <summary>A menu of tools; shown as a drop-down button, a context menu or with ShowPopup.</summary>
    Public Class PopupMenuTool
        Inherits ToolBase
        Private ReadOnly _tools As ToolsCollection

        Public Sub New(ByVal key As String)
            MyBase.New(key)
            _tools = New ToolsCollection(Nothing, Me)
        End Sub

        Public Property Settings As New ToolbarSettings()

        Public ReadOnly Property Tools As ToolsCollection
            Get
                Return DirectCast(Root(), PopupMenuTool)._tools
            End Get
        End Property

        Public Sub ShowPopup()
            ShowPopup(Cursor.Position)
        End Sub

        Public Sub ShowPopup(ByVal location As Point)
            Dim menu As New ContextMenuStrip()
            FillMenu(menu.Items)
            menu.Show(location)
        End Sub

        Friend Sub FillMenu(ByVal items As ToolStripItemCollection)
            items.Clear()
            For Each t As ToolBase In Tools
                t.Manager = Manager
                If t.InstanceProps.IsFirstInGroup AndAlso items.Count > 0 Then items.Add(New ToolStripSeparator())
                Dim it As ToolStripItem = t.CreateItem()
                If TypeOf it Is ToolStripButton Then
                    ' a menu shows menu items, not toolbar buttons
                    Dim tool As ToolBase = t
                    Dim mi As New ToolStripMenuItem()
                    AddHandler mi.Click, Sub(s, e) tool.OnClick()
                    it = mi
                End If
                t.Item = it
                t.UpdateItem()
                If TypeOf it Is ToolStripMenuItem AndAlso TypeOf t Is StateButtonTool Then DirectCast(it, ToolStripMenuItem).Checked = DirectCast(t, StateButtonTool).Checked
                items.Add(it)
            Next
        End Sub

        Friend Overrides Function CreateItem() As ToolStripItem
            Dim d As New ToolStripDropDownButton()
            AddHandler d.DropDownOpening, Sub(s, e) FillMenu(d.DropDownItems)
            d.DropDownItems.Add(New ToolStripMenuItem())
            Return d
        End Function
    End Class

    ''' <summary>A pane shown in a task-pane toolbar: it carries the control that fills the pane.</summary>
    Public Class TaskPaneTool
        Inherits ToolBase
        Private _control As Control

        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub

        Public Property Control As Control
            Get
                Return DirectCast(Root(), TaskPaneTool)._control
            End Get
            Set(ByVal value As Control)
                DirectCast(Root(), TaskPaneTool)._control = value
                Changed()
            End Set
        End Property

        Public Property DockedContentExtent As Integer
    End Class

    Public Class OptionSet
        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub

        Public Property Key As String
        Public Property AllowAllUp As Boolean = True
    End Class

    Public Class OptionSetsCollection
        Inherits System.Collections.ObjectModel.Collection(Of OptionSet)
    End Class

    ''' <summary>Tools by key: the root tools of a manager, or the copies on a toolbar or in a menu.</summary>
    Public Class ToolsCollectionBase
        Inherits System.Collections.ObjectModel.Collection(Of ToolBase)
        Friend ReadOnly Manager As UltraToolbarsManager
        Friend ReadOnly Toolbar As UltraToolbar
        Friend ReadOnly Menu As PopupMenuTool

        Friend Sub New(ByVal manager As UltraToolbarsManager, ByVal toolbar As UltraToolbar, ByVal menu As PopupMenuTool)
            Me.Manager = manager
            Me.Toolbar = toolbar
            Me.Menu = menu
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As ToolBase
            Get
                Dim t As ToolBase = Find(key)
                If t Is Nothing Then Throw New ArgumentException("No tool has the key " & key)
                Return t
            End Get
        End Property

        Friend Function Find(ByVal key As String) As ToolBase
            For Each t As ToolBase In Me
                If String.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase) Then Return t
            Next
            Return Nothing
        End Function

        Public Function Exists(ByVal key As String) As Boolean
            Return Find(key) IsNot Nothing
        End Function

        Public Sub AddRange(ByVal tools() As ToolBase)
            For Each t As ToolBase In tools
                Add(t)
            Next
        End Sub

        Private Function OwnerManager() As UltraToolbarsManager
            If Manager IsNot Nothing Then Return Manager
            If Toolbar IsNot Nothing Then Return Toolbar.Manager
            If Menu IsNot Nothing Then Return Menu.Manager
            Return Nothing
        End Function

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ToolBase)
            item.IsRoot = Manager IsNot Nothing
            If Manager IsNot Nothing Then item.Manager = Manager
            If Toolbar IsNot Nothing AndAlso Toolbar.Manager IsNot Nothing Then item.Manager = Toolbar.Manager
            MyBase.InsertItem(index, item)
            Dim m As UltraToolbarsManager = OwnerManager()
            If m IsNot Nothing Then m.Rebuild()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            Dim m As UltraToolbarsManager = OwnerManager()
            If m IsNot Nothing Then m.Rebuild()
        End Sub
    End Class

    Public Class ToolsCollection
        Inherits ToolsCollectionBase

        Friend Sub New(ByVal toolbar As UltraToolbar, ByVal menu As PopupMenuTool)
            MyBase.New(Nothing, toolbar, menu)
        End Sub
    End Class

    Public Class RootToolsCollection
        Inherits ToolsCollectionBase

        Friend Sub New(ByVal manager As UltraToolbarsManager)
            MyBase.New(manager, Nothing, Nothing)
        End Sub
    End Class

    Public Class ToolbarSettings
        Public Property FillEntireRow As DefaultableBoolean
        Public Property ToolDisplayStyle As ToolDisplayStyle
        Public Property AllowHiding As DefaultableBoolean
        Public Property AllowDockTop As DefaultableBoolean
        Public Property AllowDockLeft As DefaultableBoolean
        Public Property AllowDockBottom As DefaultableBoolean
        Public Property AllowCustomize As DefaultableBoolean
        Public Property Appearance As Appearance
        Public Property BorderStyleDocked As UIElementBorderStyle
    End Class

    ''' <summary>A toolbar: its tools, where it docks and whether it shows.</summary>
    Public Class UltraToolbar
        Private ReadOnly _key As String
        Private ReadOnly _tools As ToolsCollection
        Private _visible As Boolean = True
        Private _position As DockedPosition = DockedPosition.Top
        Friend Manager As UltraToolbarsManager

        Public Sub New(ByVal key As String)
            _key = key
            _tools = New ToolsCollection(Me, Nothing)
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return _key
            End Get
        End Property

        Public Property Text As String
        Public Property DockedColumn As Integer
        Public Property DockedRow As Integer
        Public Property FloatingLocation As Point
        Public Property FloatingSize As Size
        Public Property IsMainMenuBar As Boolean
        Public Property Settings As New ToolbarSettings()
        Public Property Tag As Object

        Public ReadOnly Property Tools As ToolsCollection
            Get
                Return _tools
            End Get
        End Property

        Public Property DockedPosition As DockedPosition
            Get
                Return _position
            End Get
            Set(ByVal value As DockedPosition)
                _position = value
                If Manager IsNot Nothing Then Manager.Rebuild()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                If _visible = value Then Return
                _visible = value
                If Manager IsNot Nothing Then
                    Manager.Rebuild()
                    Manager.OnToolbarModified(Me)
                End If
            End Set
        End Property

        ''' <summary>The control that shows this toolbar in a dock area.</summary>
        Friend Overridable Function CreateView() As Control
            Dim strip As New ToolStrip()
            strip.GripStyle = ToolStripGripStyle.Hidden
            strip.Dock = DockStyle.Top
            If _position = DockedPosition.Left OrElse _position = DockedPosition.Right Then
                strip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
                strip.Dock = DockStyle.Left
            End If
            If Manager IsNot Nothing Then strip.ImageList = Manager.ImageListSmall
            For Each t As ToolBase In _tools
                t.Manager = Manager
                If t.InstanceProps.IsFirstInGroup AndAlso strip.Items.Count > 0 Then strip.Items.Add(New ToolStripSeparator())
                t.Item = t.CreateItem()
                t.UpdateItem()
                strip.Items.Add(t.Item)
            Next
            Return strip
        End Function
    End Class

    ''' <summary>A toolbar that shows one task pane at a time: the control of the selected TaskPaneTool.</summary>
    Public Class UltraTaskPaneToolbar
        Inherits UltraToolbar
        Private _selectedKey As String

        Public Sub New(ByVal key As String)
            MyBase.New(key)
            DockedPosition = DockedPosition.Right
        End Sub

        Public Property HomeTaskPaneToolKey As String
        Public Property DockedContentExtent As Integer = 200
        Public Property FloatingContentSize As Size
        Public Property NavigationButtonStyle As NavigationButtonStyle
        Public Property ShowHomeButton As DefaultableBoolean
        Public Property Appearance As Appearance
        Public Property ToolbarSettings As New ToolbarSettings()

        Public Property SelectedTaskPaneToolKey As String
            Get
                If _selectedKey Is Nothing Then Return HomeTaskPaneToolKey
                Return _selectedKey
            End Get
            Set(ByVal value As String)
                _selectedKey = value
                If Manager IsNot Nothing Then Manager.Rebuild()
            End Set
        End Property

        Public Property SelectedTaskPaneTool As ToolBase
            Get
                Dim key As String = SelectedTaskPaneToolKey
                If key Is Nothing Then Return Nothing
                Return TryCast(Tools.Find(key), TaskPaneTool)
            End Get
            Set(ByVal value As ToolBase)
                SelectedTaskPaneToolKey = If(value Is Nothing, Nothing, value.Key)
            End Set
        End Property

        Friend Overrides Function CreateView() As Control
            Dim pane As New Panel()
            pane.Dock = If(DockedPosition = DockedPosition.Left, DockStyle.Left, DockStyle.Right)
            pane.Width = If(DockedContentExtent > 0, DockedContentExtent, 200)
            Dim title As New Label()
            title.Dock = DockStyle.Top
            title.Height = 20
            title.TextAlign = ContentAlignment.MiddleLeft
            Dim tool As TaskPaneTool = TryCast(SelectedTaskPaneTool, TaskPaneTool)
            If tool IsNot Nothing Then
                tool.Manager = Manager
                title.Text = tool.SharedProps.Caption
                Dim c As Control = tool.Control
                If c IsNot Nothing Then
                    c.Dock = DockStyle.Fill
                    c.Visible = True
                    pane.Controls.Add(c)
                End If
            End If
            pane.Controls.Add(title)
            Return pane
        End Function
    End Class

    Public Class ToolbarsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraToolbar)
        Private ReadOnly _owner As UltraToolbarsManager

        Friend Sub New(ByVal owner As UltraToolbarsManager)
            _owner = owner
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As UltraToolbar
            Get
                For Each t As UltraToolbar In Me
                    If String.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase) Then Return t
                Next
                Throw New ArgumentException("No toolbar has the key " & key)
            End Get
        End Property

        Public Function Exists(ByVal key As String) As Boolean
            For Each t As UltraToolbar In Me
                If String.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        Public Sub AddRange(ByVal toolbars() As UltraToolbar)
            For Each t As UltraToolbar In toolbars
                Add(t)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As UltraToolbar)
            item.Manager = _owner
            For Each t As ToolBase In item.Tools
                t.Manager = _owner
            Next
            MyBase.InsertItem(index, item)
            _owner.Rebuild()
        End Sub
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Private ReadOnly _tool As ToolBase

        Public Sub New(ByVal tool As ToolBase)
            _tool = tool
        End Sub

        Public ReadOnly Property Tool As ToolBase
            Get
                Return _tool
            End Get
        End Property
    End Class

    Public Class ToolEventArgs
        Inherits EventArgs
        Private ReadOnly _tool As ToolBase

        Public Sub New(ByVal tool As ToolBase)
            _tool = tool
        End Sub

        Public ReadOnly Property Tool As ToolBase
            Get
                Return _tool
            End Get
        End Property
    End Class

    Public Class ToolbarModifiedEventArgs
        Inherits EventArgs
        Private ReadOnly _toolbar As UltraToolbar

        Public Sub New(ByVal toolbar As UltraToolbar)
            _toolbar = toolbar
        End Sub

        Public ReadOnly Property Toolbar As UltraToolbar
            Get
                Return _toolbar
            End Get
        End Property
    End Class

    ''' <summary>Holds the toolbars and tools of a form; its dock areas show them. A click on a tool raises ToolClick.</summary>
    Public Class UltraToolbarsManager
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly _tools As RootToolsCollection
        Private ReadOnly _toolbars As ToolbarsCollection
        Private ReadOnly _areas As New List(Of UltraToolbarsDockArea)
        Private ReadOnly _contextMenus As New Dictionary(Of Control, String)
        Private _initializing As Integer

        Public Event ToolClick As EventHandler(Of ToolClickEventArgs)
        Public Event ToolValueChanged As EventHandler(Of ToolEventArgs)
        Public Event ToolbarModified As EventHandler(Of ToolbarModifiedEventArgs)

        Public Sub New()
            _tools = New RootToolsCollection(Me)
            _toolbars = New ToolbarsCollection(Me)
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property DesignerFlags As Integer
        Public Property DockWithinContainer As Control
        Public Property ShowFullMenusDelay As Integer
        Public Property Style As ToolbarStyle
        Public Property ImageListSmall As ImageList
        Public Property ImageListLarge As ImageList
        Public Property MdiMergeable As Boolean
        Public Property ShowQuickCustomizeButton As Boolean = True
        Public Property ToolbarSettings As New ToolbarSettings()

        Public ReadOnly Property Tools As RootToolsCollection
            Get
                Return _tools
            End Get
        End Property

        Public ReadOnly Property Toolbars As ToolbarsCollection
            Get
                Return _toolbars
            End Get
        End Property

        Public ReadOnly Property OptionSets As New OptionSetsCollection()

        Private _enabled As Boolean = True
        Private _visible As Boolean = True

        ''' <summary>Disabling the manager disables every toolbar it shows.</summary>
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                For Each a As UltraToolbarsDockArea In _areas
                    a.Enabled = value
                Next
            End Set
        End Property

        ''' <summary>Hiding the manager hides every toolbar it shows.</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                For Each a As UltraToolbarsDockArea In _areas
                    a.Visible = value
                Next
            End Set
        End Property

        ''' <summary>Right-clicking the control opens the popup menu tool with this key.</summary>
        Public Sub SetContextMenuUltra(ByVal control As Control, ByVal popupMenuKey As String)
            If control Is Nothing Then Return
            If Not _contextMenus.ContainsKey(control) Then
                AddHandler control.MouseUp, AddressOf ContextMouseUp
            End If
            _contextMenus(control) = popupMenuKey
        End Sub

        Private Sub ContextMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button <> MouseButtons.Right Then Return
            Dim c As Control = DirectCast(sender, Control)
            Dim key As String = Nothing
            If _contextMenus.TryGetValue(c, key) AndAlso Not String.IsNullOrEmpty(key) Then
                Dim menu As PopupMenuTool = TryCast(_tools.Find(key), PopupMenuTool)
                If menu IsNot Nothing Then menu.ShowPopup(c.PointToScreen(e.Location))
            End If
        End Sub

        ''' <summary>Opens the popup menu tool with this key at the mouse.</summary>
        Public Sub ShowPopup(ByVal popupMenuKey As String)
            Dim menu As PopupMenuTool = TryCast(_tools.Find(popupMenuKey), PopupMenuTool)
            If menu IsNot Nothing Then menu.ShowPopup()
        End Sub

        Friend Sub Register(ByVal area As UltraToolbarsDockArea)
            If Not _areas.Contains(area) Then _areas.Add(area)
            area.Enabled = _enabled
            area.Visible = _visible
            area.Rebuild()
        End Sub

        Friend Sub Unregister(ByVal area As UltraToolbarsDockArea)
            _areas.Remove(area)
        End Sub

        ''' <summary>Rebuilds what the dock areas show.</summary>
        Friend Sub Rebuild()
            If _initializing > 0 Then Return
            For Each a As UltraToolbarsDockArea In _areas
                a.Rebuild()
            Next
        End Sub

        ''' <summary>Brings the shown copies of the tool with this key up to date.</summary>
        Friend Sub UpdateTool(ByVal key As String)
            For Each tb As UltraToolbar In _toolbars
                For Each t As ToolBase In tb.Tools
                    If String.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase) Then t.UpdateItem()
                Next
                If TypeOf tb Is UltraTaskPaneToolbar AndAlso TypeOf _tools.Find(key) Is TaskPaneTool Then Rebuild()
            Next
            Dim root As ToolBase = _tools.Find(key)
            If root IsNot Nothing Then root.UpdateItem()
        End Sub

        Friend Sub OnToolClick(ByVal tool As ToolBase)
            RaiseEvent ToolClick(Me, New ToolClickEventArgs(tool))
        End Sub

        Friend Sub OnToolValueChanged(ByVal tool As ToolBase)
            RaiseEvent ToolValueChanged(Me, New ToolEventArgs(tool))
        End Sub

        Friend Sub OnToolbarModified(ByVal toolbar As UltraToolbar)
            RaiseEvent ToolbarModified(Me, New ToolbarModifiedEventArgs(toolbar))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initializing > 0 Then _initializing -= 1
            Rebuild()
        End Sub
    End Class

    ''' <summary>An edge of the form where the manager's toolbars docked at that position show.</summary>
    Public Class UltraToolbarsDockArea
        Inherits Panel
        Private _manager As UltraToolbarsManager
        Private _position As DockedPosition = DockedPosition.Top

        Public Sub New()
            Dock = DockStyle.Top
            AutoSize = True
            AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
        End Sub

        Public Property ToolbarsManager As UltraToolbarsManager
            Get
                Return _manager
            End Get
            Set(ByVal value As UltraToolbarsManager)
                If _manager IsNot Nothing Then _manager.Unregister(Me)
                _manager = value
                If value IsNot Nothing Then value.Register(Me)
            End Set
        End Property

        Public Property DockedPosition As DockedPosition
            Get
                Return _position
            End Get
            Set(ByVal value As DockedPosition)
                _position = value
                Select Case value
                    Case DockedPosition.Bottom : Dock = DockStyle.Bottom
                    Case DockedPosition.Left : Dock = DockStyle.Left
                    Case DockedPosition.Right : Dock = DockStyle.Right
                    Case DockedPosition.Top : Dock = DockStyle.Top
                    Case Else : Dock = DockStyle.None
                End Select
                Rebuild()
            End Set
        End Property

        ''' <summary>Shows the visible toolbars of this position, in row order.</summary>
        Friend Sub Rebuild()
            SuspendLayout()
            Try
                Controls.Clear()
                If _manager Is Nothing Then Return
                Dim mine As New List(Of UltraToolbar)
                For Each tb As UltraToolbar In _manager.Toolbars
                    If tb.Visible AndAlso tb.DockedPosition = _position Then mine.Add(tb)
                Next
                mine.Sort(Function(a, b) If(a.DockedRow <> b.DockedRow, a.DockedRow.CompareTo(b.DockedRow), a.DockedColumn.CompareTo(b.DockedColumn)))
                ' docked controls stack from the edge in reverse order of adding
                For i As Integer = mine.Count - 1 To 0 Step -1
                    Controls.Add(mine(i).CreateView())
                Next
            Finally
                ResumeLayout(True)
            End Try
        End Sub
    End Class

End Namespace
