' Stand-in for Xceed SmartUI: the event arguments and delegates of SmartUI items.
Imports System.Drawing

Public Delegate Sub SmartItemClickEventHandler(ByVal sender As Object, ByVal e As SmartItemClickEventArgs)

''' <summary>Arguments of an item's Click: the clicked item.</summary>
Public Class SmartItemClickEventArgs
    Inherits EventArgs

    Private ReadOnly m_item As SmartItem

    Public Sub New(ByVal item As SmartItem)
        m_item = item
    End Sub

    Public ReadOnly Property Item() As SmartItem
        Get
            Return m_item
        End Get
    End Property
End Class

''' <summary>Arguments an item gets to paint itself.</summary>
Public Class SmartItemPaintEventArgs
    Inherits EventArgs

    Private ReadOnly m_graphics As Graphics
    Private ReadOnly m_rect As Rectangle
    Private ReadOnly m_font As Font
    Private ReadOnly m_foreColor As Color

    Public Sub New(ByVal graphics As Graphics, ByVal itemRectangle As Rectangle, ByVal font As Font, ByVal foreColor As Color)
        m_graphics = graphics
        m_rect = itemRectangle
        m_font = font
        m_foreColor = foreColor
    End Sub

    Public ReadOnly Property Graphics() As Graphics
        Get
            Return m_graphics
        End Get
    End Property

    Public ReadOnly Property ItemRectangle() As Rectangle
        Get
            Return m_rect
        End Get
    End Property

    Public ReadOnly Property Font() As Font
        Get
            Return m_font
        End Get
    End Property

    Public ReadOnly Property ForeColor() As Color
        Get
            Return m_foreColor
        End Get
    End Property
End Class
