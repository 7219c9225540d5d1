' Stand-in for Xceed SmartUI: the MenuBar control (SmartMenuBar, MainMenuItem, MenuItem, CheckMenuItem, PopupMenuItem, SeparatorMenuItem), shown on a WinForms MenuStrip.
Imports System.Drawing

Namespace Controls.MenuBar

    ''' <summary>A main menu: its main items open drop-downs of menu items, which raise Click.</summary>
    Public Class SmartMenuBar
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
            Return New MenuStrip()
        End Function

    End Class

    ''' <summary>A menu command.</summary>
    Public Class MenuItem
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

        ''' <summary>Kept for the designer; the stand-in always shows the item.</summary>
        Public Property OnlyInExtendMode() As Boolean

        Friend Overrides Function CreateStripItem() As ToolStripItem
            Dim v As New ToolStripMenuItem()
            InitStripItem(v)
            Return v
        End Function
    End Class

    ''' <summary>A top-level menu of the menu bar.</summary>
    Public Class MainMenuItem
        Inherits MenuItem

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text, imageIndex)
        End Sub
    End Class

    ''' <summary>A menu item that opens a sub-menu of its items.</summary>
    Public Class PopupMenuItem
        Inherits MenuItem

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text, imageIndex)
        End Sub
    End Class

    ''' <summary>A menu item with a check mark; a click toggles Checked.</summary>
    Public Class CheckMenuItem
        Inherits MenuItem

        Private m_checked As Boolean

        Public Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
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
            Dim v As ToolStripMenuItem = CType(MyBase.CreateStripItem(), ToolStripMenuItem)
            v.Checked = m_checked
            Return v
        End Function

        ''' <summary>A click toggles Checked, then raises Click.</summary>
        Protected Overrides Sub OnClick(ByVal e As SmartItemClickEventArgs)
            Checked = Not Checked
            MyBase.OnClick(e)
        End Sub
    End Class

    ''' <summary>A line between menu items.</summary>
    Public Class SeparatorMenuItem
        Inherits MenuItem

        Public Sub New()
            MyBase.New()
        End Sub

        Friend Overrides Function CreateStripItem() As ToolStripItem
            Dim v As New ToolStripSeparator()
            v.Visible = Visible
            Return v
        End Function
    End Class
End Namespace
