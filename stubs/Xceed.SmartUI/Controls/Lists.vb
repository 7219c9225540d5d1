' Stand-in for Xceed SmartUI: the TreeView (SmartTreeView, Node), OfficeTaskPane (SmartOfficeTaskPane, Group, Task) controls, shown as indented lists.
Imports System.Drawing

Namespace Controls.TreeView

    ''' <summary>A tree of nodes; a node with children expands and collapses.</summary>
    Public Class SmartTreeView
        Inherits SmartControl

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

    End Class

    ''' <summary>A tree node.</summary>
    Public Class Node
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
    End Class
End Namespace

Namespace Controls.OfficeTaskPane

    ''' <summary>A task pane: groups of task links.</summary>
    Public Class SmartOfficeTaskPane
        Inherits SmartControl

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

    End Class

    ''' <summary>A titled group of tasks, shown expanded.</summary>
    Public Class Group
        Inherits SmartItem

        Public Sub New()
            MyBase.New()
            Expanded = True
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
            Expanded = True
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
            MyBase.New(text, imageIndex)
            Expanded = True
        End Sub

        Protected Overrides Sub PaintBackground(ByVal e As SmartItemPaintEventArgs)
            e.Graphics.FillRectangle(SystemBrushes.ActiveCaption, e.ItemRectangle)
            MyBase.PaintBackground(e)
        End Sub
    End Class

    ''' <summary>A task link; a click raises Click.</summary>
    Public Class Task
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
    End Class
End Namespace
