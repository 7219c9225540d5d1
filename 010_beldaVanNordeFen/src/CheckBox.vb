' A checked-list-box item that sizes and paints exactly as its base class does. Its mouse, click,
' double-click, hover, check and selection handlers are empty and never call the base, so those
' notifications do nothing at this level.
Imports Xceed.SmartUI
Imports Xceed.SmartUI.Controls.CheckedListBox
Imports System.Drawing
Imports System.Windows.Forms
Public Class CheckBox
    Inherits CheckedListBoxItem

    Public Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
    Private lastE As EventArgs

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal text As String)
        MyBase.New(text)
    End Sub
    Protected Overrides Function CalculateSize(ByVal graphics As Graphics, ByVal font As Font, ByVal format As StringFormat) As Size
        Return MyBase.CalculateSize(graphics, font, format)
    End Function
    Protected Overrides Sub PaintForeground(ByVal e As SmartItemPaintEventArgs)
        MyBase.PaintForeground(e)
    End Sub
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    ''' <summary>
    ''' Converts form coordinates to item-local ones by subtracting the root control's display
    ''' origin and then this item's own. For example, with root origin (10,5) and item origin
    ''' (20,10), form point (100,50) becomes (70,35).
    ''' </summary>
    Protected Function PointFromForm(ByVal x As Integer, ByVal y As Integer) As Point
        Dim p As Point = New Point(x, y)
        p.Offset(0 - RootSmartControl.DisplayRectangle.X, 0 - RootSmartControl.DisplayRectangle.Y)
        p.Offset(0 - DisplayRectangle.X, 0 - DisplayRectangle.Y)
        Return (p)
    End Function
    Protected Overrides Sub OnClick(ByVal e As SmartItemClickEventArgs)
    End Sub
    Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
    End Sub
    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
    End Sub
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
    End Sub
    Protected Overrides Sub OnMouseHover(ByVal e As EventArgs)
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
    End Sub
    Protected Overrides Sub OnSelectedChanged(ByVal e As EventArgs)
    End Sub
End Class
