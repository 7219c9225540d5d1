' Stand-in for Infragistics.Win.UltraWinDock (the dock manager and its panes, docking areas and auto-hide tabs), written from its callers.
Imports System.Collections.Generic
Imports Infragistics.Win

Namespace Global.Infragistics.Win.UltraWinDock

    Public Enum DockedLocation
        DockedRight
    End Enum

    Public Enum DockedState
        Docked
    End Enum

    Public Enum WindowStyle
        [Default]
    End Enum

    Friend Enum PaneButton
        Close
        Pin
    End Enum

    Public Class PaneSettings
        Public Property Appearance As Appearance
    End Class

    Public MustInherit Class DockablePaneBase
        Public Property Key As String
        Public Property Text As String
        Public Property Size As Size
        Public Property Settings As New PaneSettings()
        Friend Manager As UltraDockManager
        Friend Area As DockAreaPane
    End Class

    ''' <summary>A pane that carries one control; it can be shown, closed, pinned and unpinned.</summary>
    Public Class DockableControlPane
        Inherits DockablePaneBase
        Private _pinned As Boolean = True
        Private _visible As Boolean = True
        Friend Window As DockableWindow

        Public Sub New()
        End Sub

        ''' <summary>The designer's ids are kept out of use.</summary>
        Public Sub New(ByVal id As Guid, ByVal ParamArray layoutInfo() As Object)
        End Sub

        Public Property Control As Control
        Public Property FlyoutSize As Size
        Public Property OriginalControlBounds As Rectangle

        Public Property Pinned As Boolean
            Get
                Return _pinned
            End Get
            Set(ByVal value As Boolean)
                _pinned = value
                If Manager IsNot Nothing Then Manager.Arrange()
            End Set
        End Property

        Public ReadOnly Property IsVisible As Boolean
            Get
                Return _visible
            End Get
        End Property

        ''' <summary>Panes here never float: they are docked or hidden.</summary>
        Public ReadOnly Property DockedState As DockedState
            Get
                Return DockedState.Docked
            End Get
        End Property

        Public Sub Show()
            _visible = True
            If Manager IsNot Nothing Then
                Manager.Arrange()
                Manager.OnPaneActivated(Me)
            End If
        End Sub

        Public Sub Close()
            _visible = False
            If Manager IsNot Nothing Then
                Manager.Arrange()
                Manager.OnPaneActivated(Me)
            End If
        End Sub

        Public Sub Pin()
            Pinned = True
        End Sub

        Public Sub Unpin()
            Pinned = False
        End Sub

        Public Sub Activate()
            Show()
        End Sub

        ''' <summary>Pressing a caption button: close or pin/unpin, then AfterPaneButtonClick.</summary>
        Friend Sub PressButton(ByVal button As PaneButton)
            If button = PaneButton.Close Then
                _visible = False
            Else
                _pinned = Not _pinned
            End If
            If Manager IsNot Nothing Then
                Manager.Arrange()
                Manager.OnPaneButtonClick(Me, button)
            End If
        End Sub
    End Class

    Public Class DockablePanesCollection
        Inherits System.Collections.ObjectModel.Collection(Of DockablePaneBase)
        Private ReadOnly _area As DockAreaPane

        Friend Sub New(ByVal area As DockAreaPane)
            _area = area
        End Sub

        Public Sub AddRange(ByVal panes() As DockablePaneBase)
            For Each p As DockablePaneBase In panes
                Add(p)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As DockablePaneBase)
            item.Area = _area
            item.Manager = _area.Manager
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    ''' <summary>A side of the host where panes dock.</summary>
    Public Class DockAreaPane
        Inherits DockablePaneBase
        Private ReadOnly _location As DockedLocation
        Private ReadOnly _panes As DockablePanesCollection

        Public Sub New(ByVal location As DockedLocation)
            _location = location
            _panes = New DockablePanesCollection(Me)
        End Sub

        Public Sub New(ByVal location As DockedLocation, ByVal id As Guid)
            Me.New(location)
        End Sub

        Public ReadOnly Property DockedLocation As DockedLocation
            Get
                Return _location
            End Get
        End Property

        Public ReadOnly Property Panes As DockablePanesCollection
            Get
                Return _panes
            End Get
        End Property

        Friend ReadOnly Property Side As DockStyle
            Get
                Return DockStyle.Right
            End Get
        End Property
    End Class

    Public Class DockAreasCollection
        Inherits System.Collections.ObjectModel.Collection(Of DockAreaPane)
        Private ReadOnly _owner As UltraDockManager

        Friend Sub New(ByVal owner As UltraDockManager)
            _owner = owner
        End Sub

        Public Sub AddRange(ByVal areas() As DockAreaPane)
            For Each a As DockAreaPane In areas
                Add(a)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As DockAreaPane)
            item.Manager = _owner
            For Each p As DockablePaneBase In item.Panes
                p.Manager = _owner
            Next
            MyBase.InsertItem(index, item)
            _owner.Arrange()
        End Sub
    End Class

    ''' <summary>A pane's window: a caption with close and pin buttons above the pane's control.</summary>
    Public Class DockableWindow
        Inherits Panel
        Private ReadOnly _caption As New Panel()
        Private ReadOnly _title As New Label()
        Private _pane As DockableControlPane

        Public Sub New()
            _caption.Height = 18
            _caption.Dock = DockStyle.Top
            _caption.BackColor = SystemColors.ActiveCaption
            _title.Dock = DockStyle.Fill
            _title.ForeColor = SystemColors.ActiveCaptionText
            _title.TextAlign = ContentAlignment.MiddleLeft
            Dim close As New Button()
            close.Text = "x"
            close.Width = 18
            close.Dock = DockStyle.Right
            close.FlatStyle = FlatStyle.Flat
            AddHandler close.Click, Sub(s, e) If _pane IsNot Nothing Then _pane.PressButton(PaneButton.Close)
            Dim pin As New Button()
            pin.Text = "-"
            pin.Width = 18
            pin.Dock = DockStyle.Right
            pin.FlatStyle = FlatStyle.Flat
            AddHandler pin.Click, Sub(s, e) If _pane IsNot Nothing Then _pane.PressButton(PaneButton.Pin)
            _caption.Controls.Add(_title)
            _caption.Controls.Add(pin)
            _caption.Controls.Add(close)
            Controls.Add(_caption)
        End Sub

        Public Property Owner As UltraDockManager

        Friend Property Pane As DockableControlPane
            Get
                Return _pane
            End Get
            Set(ByVal value As DockableControlPane)
                _pane = value
                _title.Text = If(value Is Nothing, "", value.Text)
                If value IsNot Nothing AndAlso value.Control IsNot Nothing Then
                    If value.Control.Parent IsNot Me Then Controls.Add(value.Control)
                    value.Control.Dock = DockStyle.Fill
                    value.Control.Visible = True
                End If
                ' docking lays out from the back: the caption goes last in z-order so it takes the top first
                _caption.SendToBack()
            End Set
        End Property
    End Class

    ''' <summary>The strip of a side where pinned panes sit.</summary>
    Public Class WindowDockingArea
        Inherits Panel
        Public Property Owner As UltraDockManager
    End Class

    ''' <summary>The flyout that shows an unpinned pane while its tab is pressed.</summary>
    Public Class AutoHideControl
        Inherits Panel
        Public Property Owner As UltraDockManager

        Public Sub New()
            Visible = False
        End Sub
    End Class

    ''' <summary>The tabs of the unpinned panes on one side.</summary>
    Public Class UnpinnedTabArea
        Inherits FlowLayoutPanel
        Public Property Owner As UltraDockManager
    End Class

    Public Class ControlPaneEventArgs
        Inherits EventArgs
        Private ReadOnly _pane As DockableControlPane

        Public Sub New(ByVal pane As DockableControlPane)
            _pane = pane
        End Sub

        Public ReadOnly Property Pane As DockableControlPane
            Get
                Return _pane
            End Get
        End Property
    End Class

    Public Class PaneButtonEventArgs
        Inherits EventArgs
        Private ReadOnly _pane As DockableControlPane

        Public Sub New(ByVal pane As DockableControlPane)
            _pane = pane
        End Sub

        Public ReadOnly Property Pane As DockableControlPane
            Get
                Return _pane
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Hosts panes on the sides of HostControl: a pinned pane sits in the side's docking area, an
    ''' unpinned one behind a tab that flies it out, a closed one is hidden. Showing or closing a pane
    ''' raises PaneActivate; the caption buttons raise AfterPaneButtonClick.
    ''' </summary>
    Public Class UltraDockManager
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly _areas As DockAreasCollection
        Private _host As Control
        Private _initializing As Integer

        Public Event PaneActivate As EventHandler(Of ControlPaneEventArgs)
        Public Event AfterPaneButtonClick As EventHandler(Of PaneButtonEventArgs)

        Public Sub New()
            _areas = New DockAreasCollection(Me)
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property BorderStyleSplitterBars As UIElementBorderStyle
        Public Property BorderStyleUnpinnedTabArea As UIElementBorderStyle
        Public Property CaptionButtonStyle As UIElementButtonStyle
        Public Property WindowStyle As WindowStyle

        Public ReadOnly Property DockAreas As DockAreasCollection
            Get
                Return _areas
            End Get
        End Property

        Public Property HostControl As Control
            Get
                Return _host
            End Get
            Set(ByVal value As Control)
                _host = value
                Arrange()
            End Set
        End Property

        Public Function PaneFromKey(ByVal key As String) As DockableControlPane
            For Each a As DockAreaPane In _areas
                For Each p As DockablePaneBase In a.Panes
                    If TypeOf p Is DockableControlPane AndAlso String.Equals(p.Key, key, StringComparison.OrdinalIgnoreCase) Then Return DirectCast(p, DockableControlPane)
                Next
            Next
            Return Nothing
        End Function

        Friend Sub OnPaneActivated(ByVal pane As DockableControlPane)
            RaiseEvent PaneActivate(Me, New ControlPaneEventArgs(pane))
        End Sub

        Friend Sub OnPaneButtonClick(ByVal pane As DockableControlPane, ByVal button As PaneButton)
            RaiseEvent AfterPaneButtonClick(Me, New PaneButtonEventArgs(pane))
        End Sub

        Private Function Find(Of T As Control)(ByVal side As DockStyle, ByVal owner As Func(Of T, UltraDockManager), ByVal make As Func(Of T)) As T
            For Each c As Control In _host.Controls
                If TypeOf c Is T AndAlso owner(DirectCast(c, T)) Is Me AndAlso c.Dock = side Then Return DirectCast(c, T)
            Next
            Dim n As T = make()
            n.Dock = side
            _host.Controls.Add(n)
            Return n
        End Function

        ''' <summary>Puts every pane where its state says.</summary>
        Friend Sub Arrange()
            If _initializing > 0 OrElse _host Is Nothing Then Return
            _host.SuspendLayout()
            Try
                For Each a As DockAreaPane In _areas
                    Dim side As DockStyle = a.Side
                    Dim docking As WindowDockingArea = Find(Of WindowDockingArea)(side, Function(c) c.Owner, Function() New WindowDockingArea() With {.Owner = Me})
                    Dim flyout As AutoHideControl = Find(Of AutoHideControl)(side, Function(c) c.Owner, Function() New AutoHideControl() With {.Owner = Me, .Visible = False})
                    Dim tabs As UnpinnedTabArea = Find(Of UnpinnedTabArea)(side, Function(c) c.Owner, Function() New UnpinnedTabArea() With {.Owner = Me})
                    tabs.Controls.Clear()
                    If side = DockStyle.Left OrElse side = DockStyle.Right Then
                        If a.Size.Width > 0 Then docking.Width = a.Size.Width
                        flyout.Width = docking.Width
                    ElseIf a.Size.Height > 0 Then
                        docking.Height = a.Size.Height
                        flyout.Height = docking.Height
                    End If
                    Dim anyDocked As Boolean = False
                    Dim anyUnpinned As Boolean = False
                    For Each p As DockablePaneBase In a.Panes
                        Dim pane As DockableControlPane = TryCast(p, DockableControlPane)
                        If pane Is Nothing Then Continue For
                        If pane.Window Is Nothing Then
                            pane.Window = TryCast(If(pane.Control Is Nothing, Nothing, pane.Control.Parent), DockableWindow)
                            If pane.Window Is Nothing Then pane.Window = New DockableWindow() With {.Owner = Me}
                        End If
                        Dim win As DockableWindow = pane.Window
                        win.Pane = pane
                        win.Dock = DockStyle.Fill
                        If Not pane.IsVisible Then
                            win.Visible = False
                        ElseIf pane.Pinned Then
                            If win.Parent IsNot docking Then docking.Controls.Add(win)
                            win.Visible = True
                            anyDocked = True
                        Else
                            If win.Parent IsNot flyout Then flyout.Controls.Add(win)
                            win.Visible = True
                            anyUnpinned = True
                            Dim tab As New Button()
                            tab.Text = pane.Text
                            tab.AutoSize = True
                            tab.FlatStyle = FlatStyle.Flat
                            AddHandler tab.Click, Sub(s, e)
                                                      flyout.Visible = Not flyout.Visible
                                                      If flyout.Visible Then flyout.BringToFront()
                                                  End Sub
                            tabs.Controls.Add(tab)
                        End If
                    Next
                    docking.Visible = anyDocked
                    tabs.Visible = anyUnpinned
                    If Not anyUnpinned Then flyout.Visible = False
                    If side = DockStyle.Left OrElse side = DockStyle.Right Then
                        tabs.Width = 24
                        tabs.FlowDirection = FlowDirection.TopDown
                    Else
                        tabs.Height = 24
                    End If
                Next
            Finally
                _host.ResumeLayout(True)
            End Try
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initializing > 0 Then _initializing -= 1
            Arrange()
        End Sub
    End Class

End Namespace
