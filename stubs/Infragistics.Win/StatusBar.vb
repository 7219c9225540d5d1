' Stand-in for Infragistics.Win.UltraWinStatusBar (the status bar and its panels), written from its callers.
Imports System.Collections.Generic
Imports Infragistics.Win

Namespace Global.Infragistics.Win.UltraWinStatusBar

    Public Enum PanelStyle
        [Default]
        Button
        Control
        Progress
        ProgressBar
    End Enum

    Public Enum PanelSizingMode
        [Default]
        Automatic
        Spring
    End Enum

    ''' <summary>The progress bar of a Progress panel.</summary>
    Public Class ProgressBarInfo
        Private ReadOnly _owner As UltraStatusPanel
        Private _min As Integer
        Private _max As Integer = 100
        Private _value As Integer

        Friend Sub New(ByVal owner As UltraStatusPanel)
            _owner = owner
        End Sub

        Public Property Label As String
        Public Property FillAppearance As New Appearance()
        Public Property Appearance As New Appearance()

        Public Property Minimum As Integer
            Get
                Return _min
            End Get
            Set(ByVal value As Integer)
                _min = value
                _owner.Refresh()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _max
            End Get
            Set(ByVal value As Integer)
                _max = value
                _owner.Refresh()
            End Set
        End Property

        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(ByVal value As Integer)
                _value = value
                _owner.Refresh()
            End Set
        End Property
    End Class

    ''' <summary>A panel of the status bar: text, a button, a progress bar or a hosted control.</summary>
    Public Class UltraStatusPanel
        Private _text As String = ""
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Private _width As Integer = 100
        Private _style As PanelStyle
        Private _control As Control
        Private _view As Control
        Private ReadOnly _progress As ProgressBarInfo
        Friend Owner As UltraStatusBar

        Public Sub New()
            _progress = New ProgressBarInfo(Me)
        End Sub

        Public Sub New(ByVal key As String)
            Me.New()
            Me.Key = key
        End Sub

        Public Property Key As String
        Public Property Tag As Object
        Public Property SizingMode As PanelSizingMode
        Public Property Appearance As New Appearance()
        Public Property Padding As Size
        Public Property ToolTipText As String
        Public Property BorderStyle As UIElementBorderStyle

        Public ReadOnly Property ProgressBarInfo As ProgressBarInfo
            Get
                Return _progress
            End Get
        End Property

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = If(value, "")
                Refresh()
            End Set
        End Property

        Public Property Style As PanelStyle
            Get
                Return _style
            End Get
            Set(ByVal value As PanelStyle)
                _style = value
                _view = Nothing
                If Owner IsNot Nothing Then Owner.RebuildPanels()
            End Set
        End Property

        Public Property Control As Control
            Get
                Return _control
            End Get
            Set(ByVal value As Control)
                _control = value
                _view = Nothing
                If Owner IsNot Nothing Then Owner.RebuildPanels()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                If Owner IsNot Nothing Then Owner.PerformLayout()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                Refresh()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = value
                If Owner IsNot Nothing Then Owner.PerformLayout()
            End Set
        End Property

        ''' <summary>The WinForms control that shows this panel, made on first use.</summary>
        Friend Function View() As Control
            If _view IsNot Nothing Then Return _view
            Select Case _style
                Case PanelStyle.Control
                    _view = If(_control, New Label())
                Case PanelStyle.Button
                    Dim b As New Button()
                    b.FlatStyle = FlatStyle.Flat
                    AddHandler b.Click, Sub(s, e) If Owner IsNot Nothing Then Owner.OnPanelButtonClick(Me)
                    _view = b
                Case PanelStyle.Progress, PanelStyle.ProgressBar
                    _view = New ProgressBar()
                Case Else
                    Dim l As New Label()
                    l.TextAlign = ContentAlignment.MiddleLeft
                    l.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
                    _view = l
            End Select
            Refresh()
            Return _view
        End Function

        ''' <summary>Puts the panel's text, image, progress and enabled state on its control.</summary>
        Friend Sub Refresh()
            If _view Is Nothing Then Return
            _view.Enabled = _enabled
            If TypeOf _view Is ProgressBar Then
                Dim p As ProgressBar = DirectCast(_view, ProgressBar)
                p.Minimum = Math.Min(_progress.Minimum, _progress.Maximum)
                p.Maximum = Math.Max(_progress.Minimum, _progress.Maximum)
                p.Value = Math.Min(p.Maximum, Math.Max(p.Minimum, _progress.Value))
            ElseIf _view IsNot _control Then
                _view.Text = _text
                Dim img As Image = Appearance.GetImage(If(Owner Is Nothing, Nothing, Owner.ImageList))
                If TypeOf _view Is Label Then
                    DirectCast(_view, Label).Image = img
                    DirectCast(_view, Label).ImageAlign = ContentAlignment.MiddleLeft
                ElseIf TypeOf _view Is ButtonBase Then
                    DirectCast(_view, ButtonBase).Image = img
                End If
            End If
        End Sub
    End Class

    Public Class UltraStatusPanelsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraStatusPanel)
        Private ReadOnly _owner As UltraStatusBar

        Friend Sub New(ByVal owner As UltraStatusBar)
            _owner = owner
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As UltraStatusPanel
            Get
                For Each p As UltraStatusPanel In Me
                    If String.Equals(p.Key, key, StringComparison.OrdinalIgnoreCase) Then Return p
                Next
                Throw New ArgumentException("No panel has the key " & key)
            End Get
        End Property

        Public Function Exists(ByVal key As String) As Boolean
            For Each p As UltraStatusPanel In Me
                If String.Equals(p.Key, key, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        Public Overloads Function Add(ByVal key As String) As UltraStatusPanel
            Dim p As New UltraStatusPanel(key)
            Add(p)
            Return p
        End Function

        Public Sub AddRange(ByVal panels() As UltraStatusPanel)
            For Each p As UltraStatusPanel In panels
                Add(p)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As UltraStatusPanel)
            item.Owner = _owner
            MyBase.InsertItem(index, item)
            _owner.RebuildPanels()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            _owner.RebuildPanels()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _owner.RebuildPanels()
        End Sub
    End Class

    Public Class PanelEventArgs
        Inherits EventArgs
        Private ReadOnly _panel As UltraStatusPanel

        Public Sub New(ByVal panel As UltraStatusPanel)
            _panel = panel
        End Sub

        Public ReadOnly Property Panel As UltraStatusPanel
            Get
                Return _panel
            End Get
        End Property
    End Class

    ''' <summary>A status bar docked at the bottom that lays its panels out left to right; button panels raise ButtonClick.</summary>
    Public Class UltraStatusBar
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly _panels As UltraStatusPanelsCollection

        Public Event ButtonClick As EventHandler(Of PanelEventArgs)

        Public Sub New()
            _panels = New UltraStatusPanelsCollection(Me)
            Dock = DockStyle.Bottom
            Height = 23
        End Sub

        Public Shadows Property BorderStyle As UIElementBorderStyle
        Public Property BorderStylePanel As UIElementBorderStyle
        Public Property ButtonStyle As UIElementButtonStyle

        ''' <summary>While the mouse is over the control, the first spring panel (else the first text panel) shows this text.</summary>
        Public Sub SetStatusBarText(ByVal control As Control, ByVal text As String)
            If control Is Nothing Then Return
            Dim previous As String = Nothing
            AddHandler control.MouseEnter, Sub(s, e)
                                               Dim p As UltraStatusPanel = TextPanel()
                                               If p Is Nothing Then Return
                                               previous = p.Text
                                               p.Text = text
                                           End Sub
            AddHandler control.MouseLeave, Sub(s, e)
                                               Dim p As UltraStatusPanel = TextPanel()
                                               If p IsNot Nothing AndAlso previous IsNot Nothing Then p.Text = previous
                                           End Sub
        End Sub

        Private Function TextPanel() As UltraStatusPanel
            Dim first As UltraStatusPanel = Nothing
            For Each p As UltraStatusPanel In _panels
                If p.Style <> PanelStyle.Default Then Continue For
                If p.SizingMode = PanelSizingMode.Spring Then Return p
                If first Is Nothing Then first = p
            Next
            Return first
        End Function
        Public Property Appearance As New Appearance()
        Public Property ImageList As ImageList
        Public Property ViewStyle As Integer
        Public Property WrapText As Boolean

        Public ReadOnly Property Panels As UltraStatusPanelsCollection
            Get
                Return _panels
            End Get
        End Property

        ''' <summary>Shows the panels' current text, images and progress, then repaints.</summary>
        Public Overrides Sub Refresh()
            For Each p As UltraStatusPanel In _panels
                p.Refresh()
            Next
            MyBase.Refresh()
        End Sub

        Friend Sub OnPanelButtonClick(ByVal panel As UltraStatusPanel)
            RaiseEvent ButtonClick(Me, New PanelEventArgs(panel))
        End Sub

        ''' <summary>Makes the panels' controls children of the bar, in panel order.</summary>
        Friend Sub RebuildPanels()
            SuspendLayout()
            For Each p As UltraStatusPanel In _panels
                Dim v As Control = p.View()
                If Not Controls.Contains(v) Then Controls.Add(v)
            Next
            ResumeLayout(True)
        End Sub

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If _panels Is Nothing Then Return
            Dim fixedWidth As Integer = 0
            Dim springs As Integer = 0
            For Each p As UltraStatusPanel In _panels
                If Not p.Visible Then Continue For
                If p.SizingMode = PanelSizingMode.Spring Then
                    springs += 1
                Else
                    fixedWidth += PanelWidth(p)
                End If
            Next
            Dim springWidth As Integer = If(springs = 0, 0, Math.Max(20, (ClientSize.Width - fixedWidth) \ springs))
            Dim x As Integer = 0
            For Each p As UltraStatusPanel In _panels
                Dim v As Control = p.View()
                v.Visible = p.Visible
                If Not p.Visible Then Continue For
                Dim w As Integer = If(p.SizingMode = PanelSizingMode.Spring, springWidth, PanelWidth(p))
                v.SetBounds(x, 1, w, ClientSize.Height - 2)
                x += w + 2
            Next
        End Sub

        Private Function PanelWidth(ByVal p As UltraStatusPanel) As Integer
            If p.SizingMode = PanelSizingMode.Automatic AndAlso p.Style <> PanelStyle.Control AndAlso p.Text <> "" Then
                Return TextRenderer.MeasureText(p.Text, Font).Width + 24
            End If
            Return p.Width
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
