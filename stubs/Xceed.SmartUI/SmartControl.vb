' Stand-in for Xceed SmartUI: SmartControl, the base of every SmartUI control (holds items; lays out, paints and routes input to them as an indented list).
Imports System.Drawing

''' <summary>
''' Base of the SmartUI controls. It holds the items and shows them as a vertical list, children indented under
''' their expanded parent. Controls built on a WinForms strip (menus, toolbars) override RefreshItems.
''' </summary>
Public Class SmartControl
    Inherits ScrollableControl
    Implements ISupportInitialize

    Private ReadOnly m_items As SmartItemCollection
    Private m_imageList As ImageList
    Private m_initializing As Integer
    Private m_selected As SmartItem
    Private m_hot As SmartItem
    Private m_captured As SmartItem
    Private ReadOnly m_rows As New List(Of SmartItem)
    Private ReadOnly m_strip As ToolStrip
    Protected Const Indent As Integer = 16

    Public Event ItemClick(ByVal sender As Object, ByVal e As SmartItemClickEventArgs)

    Public Sub New()
        m_items = New SmartItemCollection(Me)
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        BackColor = SystemColors.Window
        m_strip = CreateStrip()
        If m_strip IsNot Nothing Then
            m_strip.Dock = DockStyle.Fill
            m_strip.GripStyle = ToolStripGripStyle.Hidden
            Controls.Add(m_strip)
        Else
            AutoScroll = True
        End If
    End Sub

    ''' <summary>A strip control is one strip high; a list starts at 150 by 150.</summary>
    Protected Overrides ReadOnly Property DefaultSize() As Size
        Get
            Return New Size(150, If(CreatesStrip(), 25, 150))
        End Get
    End Property

    ''' <summary>True for the controls that show their items on a strip.</summary>
    Protected Overridable Function CreatesStrip() As Boolean
        Return False
    End Function

    ''' <summary>The WinForms strip that shows the items of a menu bar, toolbar, status bar or tab strip; Nothing for a list.</summary>
    Protected Overridable Function CreateStrip() As ToolStrip
        Return Nothing
    End Function

    Public Sub New(ByVal container As IContainer)
        Me.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Items() As SmartItemCollection
        Get
            Return m_items
        End Get
    End Property

    Public Property ItemsImageList() As ImageList
        Get
            Return m_imageList
        End Get
        Set(ByVal value As ImageList)
            m_imageList = value
            ItemChanged(Nothing)
        End Set
    End Property

    Public Property UIStyle() As Global.Xceed.SmartUI.UIStyle.UIStyle = Global.Xceed.SmartUI.UIStyle.UIStyle.Office

    Public Property SelectedItem() As SmartItem
        Get
            Return m_selected
        End Get
        Set(ByVal value As SmartItem)
            If value Is Nothing Then
                If m_selected IsNot Nothing Then m_selected.Selected = False
                m_selected = Nothing
            Else
                value.Selected = True
            End If
        End Set
    End Property

    Friend Sub SetSelectedItem(ByVal item As SmartItem)
        If m_selected Is item Then Return
        Dim old As SmartItem = m_selected
        m_selected = item
        If old IsNot Nothing Then old.Selected = False
    End Sub

    Friend Sub RaiseItemClick(ByVal e As SmartItemClickEventArgs)
        OnItemClick(e)
    End Sub

    Protected Overridable Sub OnItemClick(ByVal e As SmartItemClickEventArgs)
        RaiseEvent ItemClick(Me, e)
    End Sub

    ''' <summary>The item whose row holds the point, or Nothing.</summary>
    Friend Function GetItemAt(ByVal x As Integer, ByVal y As Integer) As SmartItem
        For Each i As SmartItem In m_rows
            If i.m_bounds.Contains(x, y) Then Return i
        Next
        Return Nothing
    End Function

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        m_initializing += 1
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        If m_initializing > 0 Then m_initializing -= 1
        If m_initializing = 0 Then RefreshItems()
    End Sub

    ''' <summary>Holds layout and painting until ResumeUpdate.</summary>
    Public Sub SuspendUpdate()
        BeginInit()
    End Sub

    Public Sub ResumeUpdate()
        EndInit()
    End Sub

    ''' <summary>Whether a mouse press on an item moves the focus to the control.</summary>
    Public Property GainFocusOnMouseDown() As Boolean = True

    ''' <summary>
    ''' After a change of an item (or of a collection, item Nothing or a collection's owner): a strip item shows the
    ''' new state at once; a changed collection rebuilds the strip once the current event is done; a list lays out again.
    ''' </summary>
    Friend Sub ItemChanged(ByVal item As SmartItem, Optional ByVal collectionChanged As Boolean = False)
        If m_initializing > 0 Then Return
        If m_strip IsNot Nothing Then
            If Not collectionChanged AndAlso item IsNot Nothing AndAlso item.m_view IsNot Nothing Then
                item.SyncStripItem(item.m_view)
            ElseIf IsHandleCreated AndAlso Not m_rebuildPending Then
                m_rebuildPending = True
                BeginInvoke(New MethodInvoker(AddressOf PendingRebuild))
            ElseIf Not IsHandleCreated Then
                RefreshItems()
            End If
            Return
        End If
        RefreshItems()
    End Sub

    Private m_rebuildPending As Boolean

    Private Sub PendingRebuild()
        If Not m_rebuildPending Then Return
        RefreshItems()
    End Sub

    ''' <summary>Lays the items out again and repaints.</summary>
    Friend Sub RefreshItems()
        If m_strip IsNot Nothing Then
            m_rebuildPending = False
            m_strip.SuspendLayout()
            m_strip.Items.Clear()
            For Each i As SmartItem In m_items
                Dim v As ToolStripItem = i.CreateStripItem()
                If v IsNot Nothing Then m_strip.Items.Add(v)
            Next
            m_strip.ResumeLayout()
            Return
        End If
        m_rows.Clear()
        Dim y As Integer = 2
        Using bmp As New Bitmap(1, 1)
            Using g As Graphics = Graphics.FromImage(bmp)
                Using f As New StringFormat()
                    Dim width As Integer = 0
                    LayoutItems(g, f, m_items, 0, y, width)
                    AutoScrollMinSize = New Size(width, y)
                End Using
            End Using
        End Using
        Invalidate()
    End Sub

    Private Sub LayoutItems(ByVal g As Graphics, ByVal f As StringFormat, ByVal items As SmartItemCollection, ByVal level As Integer, ByRef y As Integer, ByRef width As Integer)
        For Each i As SmartItem In items
            If Not i.Visible Then Continue For
            Dim sz As Size = i.DoCalculateSize(g, Font, f)
            Dim x As Integer = 2 + level * Indent + Indent
            i.m_bounds = New Rectangle(x, y, Math.Max(sz.Width, ClientSize.Width - x - 2), sz.Height)
            m_rows.Add(i)
            y += sz.Height
            width = Math.Max(width, x + sz.Width)
            If i.Expanded AndAlso i.Items.Count > 0 Then LayoutItems(g, f, i.Items, level + 1, y, width)
        Next
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        If m_initializing = 0 AndAlso IsHandleCreated Then RefreshItems()
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        If m_initializing = 0 Then RefreshItems()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
        For Each i As SmartItem In m_rows
            If i.Items.Count > 0 Then
                Dim gx As Integer = i.m_bounds.X - Indent + 3
                Dim gy As Integer = i.m_bounds.Y + (i.m_bounds.Height - 9) \ 2
                e.Graphics.DrawRectangle(SystemPens.ControlDark, gx, gy, 8, 8)
                e.Graphics.DrawLine(SystemPens.ControlText, gx + 2, gy + 4, gx + 6, gy + 4)
                If Not i.Expanded Then e.Graphics.DrawLine(SystemPens.ControlText, gx + 4, gy + 2, gx + 4, gy + 6)
            End If
            i.DoPaint(New SmartItemPaintEventArgs(e.Graphics, i.m_bounds, Font, ForeColor))
        Next
    End Sub

    Private Function ToContent(ByVal e As MouseEventArgs) As MouseEventArgs
        Return New MouseEventArgs(e.Button, e.Clicks, e.X - AutoScrollPosition.X, e.Y - AutoScrollPosition.Y, e.Delta)
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If GainFocusOnMouseDown Then Focus()
        Dim c As MouseEventArgs = ToContent(e)
        For Each i As SmartItem In m_rows
            If i.Items.Count > 0 AndAlso c.Y >= i.m_bounds.Top AndAlso c.Y < i.m_bounds.Bottom AndAlso c.X >= i.m_bounds.X - Indent AndAlso c.X < i.m_bounds.X Then
                i.Expanded = Not i.Expanded
                Return
            End If
        Next
        m_captured = GetItemAt(c.X, c.Y)
        If m_captured IsNot Nothing AndAlso m_captured.Enabled Then m_captured.DoMouseDown(c)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Dim c As MouseEventArgs = ToContent(e)
        Dim i As SmartItem = GetItemAt(c.X, c.Y)
        If i IsNot Nothing AndAlso i Is m_captured AndAlso i.Enabled Then i.DoMouseUp(c)
        m_captured = Nothing
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim c As MouseEventArgs = ToContent(e)
        Dim i As SmartItem = GetItemAt(c.X, c.Y)
        If i IsNot m_hot Then
            If m_hot IsNot Nothing Then m_hot.DoMouseLeave()
            m_hot = i
            If m_hot IsNot Nothing Then m_hot.DoMouseEnter()
            Cursor = If(i IsNot Nothing AndAlso i.Cursor IsNot Nothing, i.Cursor, Cursors.Default)
        End If
        If i IsNot Nothing Then i.DoMouseMove(c)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        If m_hot IsNot Nothing Then m_hot.DoMouseLeave()
        m_hot = Nothing
    End Sub

    Protected Overrides Sub OnMouseHover(ByVal e As EventArgs)
        MyBase.OnMouseHover(e)
        If m_hot IsNot Nothing Then m_hot.DoMouseHover()
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        Dim c As MouseEventArgs = ToContent(e)
        Dim i As SmartItem = GetItemAt(c.X, c.Y)
        If i IsNot Nothing AndAlso i.Enabled Then i.DoDoubleClick()
    End Sub
End Class
