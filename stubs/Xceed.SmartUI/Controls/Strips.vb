' Stand-in for Xceed SmartUI: the StatusBar (SmartStatusBar, SpringPanel) and TabStrip (SmartTabStrip, Tab) controls, shown on WinForms strips.
Imports System.Drawing

Namespace Controls.StatusBar

    ''' <summary>A status bar; its panels show as status labels.</summary>
    Public Class SmartStatusBar
        Inherits SmartControl

        Public Sub New()
            MyBase.New()
            Dock = DockStyle.Bottom
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Protected Overrides Function CreatesStrip() As Boolean
            Return True
        End Function

        Protected Overrides Function CreateStrip() As ToolStrip
            Return New StatusStrip()
        End Function
    End Class

    ''' <summary>A panel that takes the width the other panels leave.</summary>
    Public Class SpringPanel
        Inherits SmartItem

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Friend Overrides Function CreateStripItem() As ToolStripItem
            Dim v As New ToolStripStatusLabel()
            InitStripItem(v)
            v.Spring = True
            v.TextAlign = ContentAlignment.MiddleLeft
            Return v
        End Function
    End Class
End Namespace

Namespace Controls.TabStrip

    ''' <summary>A row of tabs; one is selected at a time.</summary>
    Public Class SmartTabStrip
        Inherits SmartControl

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Protected Overrides Function CreatesStrip() As Boolean
            Return True
        End Function

        Protected Overrides Function CreateStrip() As ToolStrip
            Return New ToolStrip()
        End Function

    End Class

    ''' <summary>A tab; a click selects it.</summary>
    Public Class Tab
        Inherits SmartItem

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text, imageIndex)
        End Sub

        Friend Overrides Function CreateStripItem() As ToolStripItem
            Dim v As New ToolStripButton()
            InitStripItem(v)
            v.Checked = Selected
            Return v
        End Function

        Friend Overrides Sub SyncStripItem(ByVal v As ToolStripItem)
            MyBase.SyncStripItem(v)
            If TypeOf v Is ToolStripButton Then CType(v, ToolStripButton).Checked = Selected
        End Sub

        ''' <summary>A click selects the tab, then raises Click.</summary>
        Protected Overrides Sub OnClick(ByVal e As SmartItemClickEventArgs)
            Selected = True
            MyBase.OnClick(e)
        End Sub
    End Class
End Namespace
