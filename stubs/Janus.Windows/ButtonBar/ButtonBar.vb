' Stand-in for Janus ButtonBar: the ButtonBar control (groups of item buttons; a click selects an item and raises ItemClick), drawn on a WinForms Control.
Imports System.Drawing

Namespace ButtonBar

    Public Enum ButtonBarView
        LargeIcons
        SmallIcons
        Details
    End Enum

    Public Enum Alignment
        Near
        Center
        Far
    End Enum

    Public Enum DragStyle
        [Default]
        Never
    End Enum

    Public Enum ScrollLocation
        [Default]
        LeftTop
        Color
    End Enum

    Public Enum SelectionArea
        [Default]
        Item
        DisplayAreaOnly
    End Enum

    Public Enum AlphaMode
        [Default]
        [Set]
        Multiply
    End Enum

    Public Enum OwnerDrawnArea
        None
        ControlAreas
    End Enum

    ''' <summary>Look of the selected item; kept for the designer.</summary>
    Public Class ButtonBarFormatStyle
        Public Property Alpha() As Integer = 255
        Public Property BackColor() As Color = Color.Empty
        Public Property BackColorAlphaMode() As AlphaMode = AlphaMode.Default
        Public Property Blend() As Single
    End Class

    ''' <summary>A button of a group.</summary>
    Public Class ButtonBarItem
        Private m_text As String = ""
        Private m_enabled As Boolean = True
        Private m_visible As Boolean = True
        Friend m_group As ButtonBarGroup

        Public Sub New()
        End Sub

        Public Sub New(ByVal text As String)
            m_text = If(text, "")
        End Sub

        Public Property Key() As String = ""
        Public Property Tag() As Object
        Public Property TagString() As String = ""
        Public Property SmallImageIndex() As Integer = -1
        Public Property LargeImageIndex() As Integer = -1

        Public Property Text() As String
            Get
                Return m_text
            End Get
            Set(ByVal value As String)
                m_text = If(value, "")
                Changed()
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return m_enabled
            End Get
            Set(ByVal value As Boolean)
                m_enabled = value
                Changed()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return m_visible
            End Get
            Set(ByVal value As Boolean)
                m_visible = value
                Changed()
            End Set
        End Property

        Public ReadOnly Property Group() As ButtonBarGroup
            Get
                Return m_group
            End Get
        End Property

        Private Sub Changed()
            If m_group IsNot Nothing AndAlso m_group.m_bar IsNot Nothing Then m_group.m_bar.Invalidate()
        End Sub

        Public Overrides Function ToString() As String
            Return m_text
        End Function
    End Class

    ''' <summary>Items of a group, by index or key.</summary>
    Public Class ButtonBarItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of ButtonBarItem)

        Private ReadOnly m_group As ButtonBarGroup

        Friend Sub New(ByVal group As ButtonBarGroup)
            m_group = group
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As ButtonBarItem
            Get
                For Each i As ButtonBarItem In Me
                    If String.Equals(i.Key, key, StringComparison.OrdinalIgnoreCase) Then Return i
                Next
                Return Nothing
            End Get
        End Property

        Public Sub AddRange(ByVal items As ButtonBarItem())
            For Each i As ButtonBarItem In items
                Add(i)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ButtonBarItem)
            item.m_group = m_group
            MyBase.InsertItem(index, item)
            If m_group.m_bar IsNot Nothing Then m_group.m_bar.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If m_group.m_bar IsNot Nothing Then m_group.m_bar.Invalidate()
        End Sub
    End Class

    ''' <summary>A titled group of items.</summary>
    Public Class ButtonBarGroup
        Private ReadOnly m_items As ButtonBarItemCollection
        Friend m_bar As ButtonBar

        Public Sub New()
            m_items = New ButtonBarItemCollection(Me)
        End Sub

        Public Sub New(ByVal text As String)
            Me.New()
            Me.Text = text
        End Sub

        Public Property Text() As String = ""
        Public Property Key() As String = ""
        Public Property Tag() As Object
        Public Property View() As ButtonBarView = ButtonBarView.LargeIcons
        Public Property TextAlignment() As Alignment = Alignment.Center

        Public ReadOnly Property Items() As ButtonBarItemCollection
            Get
                Return m_items
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>Groups of a button bar, by index or key.</summary>
    Public Class ButtonBarGroupCollection
        Inherits System.Collections.ObjectModel.Collection(Of ButtonBarGroup)

        Private ReadOnly m_bar As ButtonBar

        Friend Sub New(ByVal bar As ButtonBar)
            m_bar = bar
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As ButtonBarGroup
            Get
                For Each g As ButtonBarGroup In Me
                    If String.Equals(g.Key, key, StringComparison.OrdinalIgnoreCase) Then Return g
                Next
                Return Nothing
            End Get
        End Property

        Public Overloads Function Add(ByVal text As String) As ButtonBarGroup
            Dim g As New ButtonBarGroup(text)
            Add(g)
            Return g
        End Function

        Public Sub AddRange(ByVal groups As ButtonBarGroup())
            For Each g As ButtonBarGroup In groups
                Add(g)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ButtonBarGroup)
            item.m_bar = m_bar
            MyBase.InsertItem(index, item)
            m_bar.GroupsChanged()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            m_bar.GroupsChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            m_bar.GroupsChanged()
        End Sub
    End Class

    Public Class ItemEventArgs
        Inherits EventArgs

        Public Sub New(ByVal item As ButtonBarItem)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item() As ButtonBarItem
    End Class

    Public Delegate Sub ItemEventHandler(ByVal sender As Object, ByVal e As ItemEventArgs)

    ''' <summary>
    ''' An Outlook-style bar: every group's header, and under the selected group its visible items.
    ''' A click on a header selects the group; a click on an enabled item selects it and raises ItemClick.
    ''' </summary>
    Public Class ButtonBar
        Inherits ScrollableControl
        Implements ISupportInitialize

        Private ReadOnly m_groups As ButtonBarGroupCollection
        Private m_selectedGroup As ButtonBarGroup
        Private m_selectedItem As ButtonBarItem
        Private Const HeaderHeight As Integer = 22

        Public Event ItemClick As ItemEventHandler

        Public Sub New()
            m_groups = New ButtonBarGroupCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            AutoScroll = True
        End Sub

        Protected Overrides ReadOnly Property DefaultSize() As Size
            Get
                Return New Size(120, 200)
            End Get
        End Property

        Public ReadOnly Property Groups() As ButtonBarGroupCollection
            Get
                Return m_groups
            End Get
        End Property

        Public Property SmallImageList() As ImageList
        Public Property LargeImageList() As ImageList
        Public Property SmallImageSize() As Size = New Size(16, 16)
        Public Property LargeImageSize() As Size = New Size(32, 32)
        Public Property Alpha() As Integer = 255
        Public Property KeepSelection() As Boolean = True
        Public Property DragStyle() As DragStyle = DragStyle.Default
        Public Property ScrollLocation() As ScrollLocation = ScrollLocation.Default
        Public Property SelectionArea() As SelectionArea = SelectionArea.Default
        Public Property OwnerDrawnArea() As OwnerDrawnArea = OwnerDrawnArea.None
        Public ReadOnly Property SelectedItemFormatStyle() As New ButtonBarFormatStyle()

        Public Property SelectedGroup() As ButtonBarGroup
            Get
                Return m_selectedGroup
            End Get
            Set(ByVal value As ButtonBarGroup)
                m_selectedGroup = value
                Invalidate()
            End Set
        End Property

        Public Property SelectedItem() As ButtonBarItem
            Get
                Return m_selectedItem
            End Get
            Set(ByVal value As ButtonBarItem)
                If m_selectedItem Is value Then Return
                m_selectedItem = value
                If value IsNot Nothing AndAlso value.Group IsNot Nothing Then m_selectedGroup = value.Group
                Invalidate()
            End Set
        End Property

        Friend Sub GroupsChanged()
            If m_selectedGroup Is Nothing OrElse Not m_groups.Contains(m_selectedGroup) Then
                m_selectedGroup = If(m_groups.Count > 0, m_groups(0), Nothing)
            End If
            If m_selectedItem IsNot Nothing AndAlso (m_selectedItem.Group Is Nothing OrElse Not m_groups.Contains(m_selectedItem.Group)) Then m_selectedItem = Nothing
            Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            GroupsChanged()
        End Sub

        ''' <summary>Where each group header and each shown item lies.</summary>
        Private Function LayoutBar() As List(Of KeyValuePair(Of Rectangle, Object))
            Dim hits As New List(Of KeyValuePair(Of Rectangle, Object))
            Dim y As Integer = 0
            Dim w As Integer = ClientSize.Width
            For Each grp As ButtonBarGroup In m_groups
                hits.Add(New KeyValuePair(Of Rectangle, Object)(New Rectangle(0, y, w, HeaderHeight), grp))
                y += HeaderHeight
                If grp IsNot m_selectedGroup Then Continue For
                For Each item As ButtonBarItem In grp.Items
                    If Not item.Visible Then Continue For
                    Dim h As Integer = If(grp.View = ButtonBarView.LargeIcons, LargeImageSize.Height + 20, Math.Max(SmallImageSize.Height, Font.Height) + 6)
                    hits.Add(New KeyValuePair(Of Rectangle, Object)(New Rectangle(0, y, w, h), item))
                    y += h
                Next
            Next
            Return hits
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            Dim bottom As Integer = 0
            Using f As New StringFormat()
                f.LineAlignment = StringAlignment.Center
                f.Trimming = StringTrimming.EllipsisCharacter
                For Each hit As KeyValuePair(Of Rectangle, Object) In LayoutBar()
                    Dim r As Rectangle = hit.Key
                    bottom = r.Bottom
                    If TypeOf hit.Value Is ButtonBarGroup Then
                        Dim grp As ButtonBarGroup = CType(hit.Value, ButtonBarGroup)
                        ControlPaint.DrawButton(g, r, ButtonState.Normal)
                        f.Alignment = If(grp.TextAlignment = Alignment.Near, StringAlignment.Near, If(grp.TextAlignment = Alignment.Far, StringAlignment.Far, StringAlignment.Center))
                        g.DrawString(grp.Text, Font, SystemBrushes.ControlText, New RectangleF(r.X + 4, r.Y, r.Width - 8, r.Height), f)
                        Continue For
                    End If
                    Dim item As ButtonBarItem = CType(hit.Value, ButtonBarItem)
                    Dim large As Boolean = item.Group.View = ButtonBarView.LargeIcons
                    If item Is m_selectedItem Then g.FillRectangle(SystemBrushes.Highlight, r)
                    Dim textBrush As Brush = If(Not item.Enabled OrElse Not Enabled, SystemBrushes.GrayText, If(item Is m_selectedItem, SystemBrushes.HighlightText, SystemBrushes.ControlText))
                    Dim img As Image = ItemImage(item, large)
                    If large Then
                        If img IsNot Nothing Then g.DrawImage(img, (r.Width - LargeImageSize.Width) \ 2, r.Y + 2, LargeImageSize.Width, LargeImageSize.Height)
                        f.Alignment = StringAlignment.Center
                        g.DrawString(item.Text, Font, textBrush, New RectangleF(2, r.Y + LargeImageSize.Height + 2, r.Width - 4, 18), f)
                    Else
                        Dim x As Integer = 4
                        If img IsNot Nothing Then g.DrawImage(img, x, r.Y + (r.Height - SmallImageSize.Height) \ 2, SmallImageSize.Width, SmallImageSize.Height)
                        x += SmallImageSize.Width + 4
                        f.Alignment = StringAlignment.Near
                        g.DrawString(item.Text, Font, textBrush, New RectangleF(x, r.Y, r.Width - x - 2, r.Height), f)
                    End If
                Next
            End Using
            If AutoScrollMinSize.Height <> bottom Then AutoScrollMinSize = New Size(0, bottom)
        End Sub

        Private Function ItemImage(ByVal item As ButtonBarItem, ByVal large As Boolean) As Image
            Dim list As ImageList = If(large, If(LargeImageList, SmallImageList), If(SmallImageList, LargeImageList))
            Dim idx As Integer = If(large, If(item.LargeImageIndex >= 0, item.LargeImageIndex, item.SmallImageIndex), If(item.SmallImageIndex >= 0, item.SmallImageIndex, item.LargeImageIndex))
            If list Is Nothing OrElse idx < 0 OrElse idx >= list.Images.Count Then Return Nothing
            Return list.Images(idx)
        End Function

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim p As New Point(e.X - AutoScrollPosition.X, e.Y - AutoScrollPosition.Y)
            For Each hit As KeyValuePair(Of Rectangle, Object) In LayoutBar()
                If Not hit.Key.Contains(p) Then Continue For
                If TypeOf hit.Value Is ButtonBarGroup Then
                    SelectedGroup = CType(hit.Value, ButtonBarGroup)
                Else
                    Dim item As ButtonBarItem = CType(hit.Value, ButtonBarItem)
                    If Not item.Enabled Then Return
                    SelectedItem = item
                    RaiseEvent ItemClick(Me, New ItemEventArgs(item))
                    If Not KeepSelection Then
                        m_selectedItem = Nothing
                        Invalidate()
                    End If
                End If
                Return
            Next
        End Sub
    End Class
End Namespace
