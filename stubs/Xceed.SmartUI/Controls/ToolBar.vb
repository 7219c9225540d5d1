' Stand-in for Xceed SmartUI: the ToolBar control (SmartToolBar and its Tool, CheckTool, MixedTool, SeparatorTool, LabelTool items), shown on a WinForms ToolStrip.
Imports System.Drawing

Namespace Controls.ToolBar

    ''' <summary>A toolbar, docked at the top: its tools show as ToolStrip buttons and raise Click when pressed.</summary>
    Public Class SmartToolBar
        Inherits SmartControl

        Public Sub New()
            MyBase.New()
            Dock = DockStyle.Top
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Protected Overrides Function CreatesStrip() As Boolean
            Return True
        End Function

        Protected Overrides Function CreateStrip() As ToolStrip
            Return New ToolStrip()
        End Function

    End Class

    ''' <summary>A toolbar button.</summary>
    Public Class Tool
        Inherits SmartItem

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Public Sub New(ByVal imageIndex As Integer)
            MyBase.New("", imageIndex)
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text, imageIndex)
        End Sub

        ''' <summary>Whether the tooltip shows the shortcut; kept for the designer.</summary>
        Public Property ShowShortcut() As Boolean = True
    End Class

    ''' <summary>A toolbar button that stays down while Checked.</summary>
    Public Class CheckTool
        Inherits Tool

        Private m_checked As Boolean

        Public Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Public Sub New(ByVal imageIndex As Integer)
            MyBase.New(imageIndex)
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text, imageIndex)
        End Sub

        Public Property Checked() As Boolean
            Get
                Return m_checked
            End Get
            Set(ByVal value As Boolean)
                If m_checked <> value Then
                    m_checked = value
                    OnCheckedChanged(EventArgs.Empty)
                    OnItemChanged()
                End If
            End Set
        End Property

        Protected Overridable Sub OnCheckedChanged(ByVal e As EventArgs)
            RaiseEvent CheckedChanged(Me, e)
        End Sub

        Friend Overrides Sub SyncStripItem(ByVal v As ToolStripItem)
            MyBase.SyncStripItem(v)
            If TypeOf v Is ToolStripButton Then CType(v, ToolStripButton).Checked = m_checked
            If TypeOf v Is ToolStripMenuItem Then CType(v, ToolStripMenuItem).Checked = m_checked
        End Sub

        Friend Overrides Function CreateStripItem() As ToolStripItem
            Dim v As New ToolStripButton()
            InitStripItem(v)
            v.Checked = m_checked
            Return v
        End Function

        ''' <summary>A click toggles Checked, then raises Click.</summary>
        Protected Overrides Sub OnClick(ByVal e As SmartItemClickEventArgs)
            Checked = Not Checked
            MyBase.OnClick(e)
        End Sub
    End Class

    ''' <summary>A button with a drop-down of its child tools.</summary>
    Public Class MixedTool
        Inherits Tool

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Public Sub New(ByVal imageIndex As Integer)
            MyBase.New(imageIndex)
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text, imageIndex)
        End Sub

        Friend Overrides Function CreateStripItem() As ToolStripItem
            Dim v As New ToolStripSplitButton()
            InitStripItem(v)
            AddHandler v.ButtonClick, Sub(s, e) PerformClick()
            Return v
        End Function

        ''' <summary>A press of the button part raises Click once, through ButtonClick; the arrow only opens the drop-down.</summary>
        Friend Overrides Sub OnStripClick()
        End Sub
    End Class

    ''' <summary>A line between tools.</summary>
    Public Class SeparatorTool
        Inherits Tool

        Public Sub New()
            MyBase.New()
        End Sub

        Friend Overrides Function CreateStripItem() As ToolStripItem
            Dim v As New ToolStripSeparator()
            v.Visible = Visible
            Return v
        End Function
    End Class

    ''' <summary>Text on a toolbar.</summary>
    Public Class LabelTool
        Inherits Tool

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
            Dim v As New ToolStripLabel()
            InitStripItem(v)
            Return v
        End Function
    End Class
End Namespace
