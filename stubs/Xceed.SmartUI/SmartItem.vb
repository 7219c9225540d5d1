' Stand-in for Xceed SmartUI: SmartItem, the item every SmartUI control holds (text, image, child items, click and mouse handling, painting).
Imports System.Drawing

''' <summary>An item of a SmartUI control. Items hold child items; the control lays them out, paints them and routes mouse input to them.</summary>
<ToolboxItem(False), DesignTimeVisible(False)>
Public Class SmartItem
    Inherits Component

    Private m_text As String = ""
    Private m_imageIndex As Integer = -1
    Private m_enabled As Boolean = True
    Private m_visible As Boolean = True
    Private m_expanded As Boolean = False
    Private m_selected As Boolean = False
    Private m_items As SmartItemCollection
    Friend m_parentItem As SmartItem
    Friend m_parentControl As SmartControl
    Friend m_bounds As Rectangle
    Friend m_view As ToolStripItem
    ''' <summary>X of the last mouse release from the item's left edge; -1 for a click from code or a strip.</summary>
    Friend m_clickX As Integer = -1

    Public Event Click(ByVal sender As Object, ByVal e As SmartItemClickEventArgs)
    Public Event SelectedChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New()
        m_items = New SmartItemCollection(Me)
    End Sub

    Public Sub New(ByVal text As String)
        Me.New()
        m_text = If(text, "")
    End Sub

    Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
        Me.New(text)
        m_imageIndex = imageIndex
    End Sub

    Public Overridable Property Text() As String
        Get
            Return m_text
        End Get
        Set(ByVal value As String)
            m_text = If(value, "")
            OnItemChanged()
        End Set
    End Property

    Public Property ImageIndex() As Integer
        Get
            Return m_imageIndex
        End Get
        Set(ByVal value As Integer)
            m_imageIndex = value
            OnItemChanged()
        End Set
    End Property

    ''' <summary>Image shown while the item is pressed or checked; -1 uses ImageIndex.</summary>
    Public Property DownImageIndex() As Integer = -1

    Public Property Tag() As Object

    ''' <summary>Text colour; Color.Empty uses the control's.</summary>
    Public Property ForeColor() As Color
        Get
            Return m_foreColor
        End Get
        Set(ByVal value As Color)
            m_foreColor = value
            OnItemChanged()
        End Set
    End Property
    Private m_foreColor As Color = Color.Empty

    ''' <summary>Cursor shown over the item; Nothing keeps the control's.</summary>
    Public Property Cursor() As Cursor

    ''' <summary>True when the item and every item above it are enabled.</summary>
    Public ReadOnly Property IsEnabled() As Boolean
        Get
            Dim i As SmartItem = Me
            While i IsNot Nothing
                If Not i.m_enabled Then Return False
                i = i.m_parentItem
            End While
            Dim root As SmartControl = RootSmartControl
            Return root Is Nothing OrElse root.Enabled
        End Get
    End Property
    Public Property ToolTipText() As String = ""

    Public Property Enabled() As Boolean
        Get
            Return m_enabled
        End Get
        Set(ByVal value As Boolean)
            m_enabled = value
            OnItemChanged()
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return m_visible
        End Get
        Set(ByVal value As Boolean)
            m_visible = value
            OnItemChanged()
        End Set
    End Property

    ''' <summary>Whether the child items show under this one (lists only).</summary>
    Friend Property Expanded() As Boolean
        Get
            Return m_expanded
        End Get
        Set(ByVal value As Boolean)
            If m_expanded <> value Then
                m_expanded = value
                OnItemChanged()
            End If
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return m_selected
        End Get
        Set(ByVal value As Boolean)
            If m_selected <> value Then
                m_selected = value
                If value AndAlso RootSmartControl IsNot Nothing Then RootSmartControl.SetSelectedItem(Me)
                OnSelectedChanged(EventArgs.Empty)
                OnItemChanged()
            End If
        End Set
    End Property

    Public ReadOnly Property Items() As SmartItemCollection
        Get
            Return m_items
        End Get
    End Property

    Public ReadOnly Property ParentItem() As SmartItem
        Get
            Return m_parentItem
        End Get
    End Property

    ''' <summary>The item or control that holds this item.</summary>
    Public ReadOnly Property Parent() As Object
        Get
            If m_parentItem IsNot Nothing Then Return m_parentItem
            Return m_parentControl
        End Get
    End Property

    Public ReadOnly Property RootSmartControl() As SmartControl
        Get
            Dim i As SmartItem = Me
            While i.m_parentItem IsNot Nothing
                i = i.m_parentItem
            End While
            Return i.m_parentControl
        End Get
    End Property

    ''' <summary>The rectangle of the item in its control, as last laid out.</summary>
    Public ReadOnly Property DisplayRectangle() As Rectangle
        Get
            Return m_bounds
        End Get
    End Property

    Friend Function OwnerCollection() As SmartItemCollection
        If m_parentItem IsNot Nothing Then Return m_parentItem.Items
        If m_parentControl IsNot Nothing Then Return m_parentControl.Items
        Return Nothing
    End Function

    ''' <summary>Raises Click as a user click would.</summary>
    Public Sub PerformClick()
        m_clickX = -1
        If m_enabled Then OnClick(New SmartItemClickEventArgs(Me))
    End Sub

    ''' <summary>Asks the control to lay out and repaint after a change.</summary>
    Protected Sub OnItemChanged()
        Dim root As SmartControl = RootSmartControl
        If root IsNot Nothing Then root.ItemChanged(Me)
    End Sub

    Protected Overridable Sub OnClick(ByVal e As SmartItemClickEventArgs)
        RaiseEvent Click(Me, e)
        Dim root As SmartControl = RootSmartControl
        If root IsNot Nothing Then root.RaiseItemClick(e)
    End Sub

    Protected Overridable Sub OnDoubleClick(ByVal e As EventArgs)
        If m_items.Count > 0 Then Expanded = Not Expanded
    End Sub

    Protected Overridable Sub OnSelectedChanged(ByVal e As EventArgs)
        RaiseEvent SelectedChanged(Me, e)
    End Sub

    Protected Overridable Sub OnMouseDown(ByVal e As MouseEventArgs)
        Selected = True
    End Sub

    Protected Overridable Sub OnMouseUp(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left AndAlso m_enabled Then OnClick(New SmartItemClickEventArgs(Me))
    End Sub

    Protected Overridable Sub OnMouseMove(ByVal e As MouseEventArgs)
    End Sub

    Protected Overridable Sub OnMouseEnter(ByVal e As EventArgs)
    End Sub

    Protected Overridable Sub OnMouseLeave(ByVal e As EventArgs)
    End Sub

    Protected Overridable Sub OnMouseHover(ByVal e As EventArgs)
    End Sub

    ' The control routes its input here.
    Friend Sub DoMouseDown(ByVal e As MouseEventArgs)
        OnMouseDown(e)
    End Sub
    Friend Sub DoMouseUp(ByVal e As MouseEventArgs)
        m_clickX = e.X - m_bounds.X
        OnMouseUp(e)
        m_clickX = -1
    End Sub
    Friend Sub DoMouseMove(ByVal e As MouseEventArgs)
        OnMouseMove(e)
    End Sub
    Friend Sub DoMouseEnter()
        OnMouseEnter(EventArgs.Empty)
    End Sub
    Friend Sub DoMouseLeave()
        OnMouseLeave(EventArgs.Empty)
    End Sub
    Friend Sub DoMouseHover()
        OnMouseHover(EventArgs.Empty)
    End Sub
    Friend Sub DoDoubleClick()
        OnDoubleClick(EventArgs.Empty)
    End Sub
    Friend Function DoCalculateSize(ByVal g As Graphics, ByVal font As Font, ByVal format As StringFormat) As Size
        Return CalculateSize(g, font, format)
    End Function
    Friend Sub DoPaint(ByVal e As SmartItemPaintEventArgs)
        PaintBackground(e)
        PaintForeground(e)
    End Sub

    ''' <summary>Space the item needs: its image and its text.</summary>
    Protected Overridable Function CalculateSize(ByVal graphics As Graphics, ByVal font As Font, ByVal format As StringFormat) As Size
        Dim textSize As SizeF = graphics.MeasureString(If(m_text = "", " ", m_text), font, Integer.MaxValue, format)
        Dim w As Integer = CInt(Math.Ceiling(textSize.Width)) + LeadingWidth() + 4
        Return New Size(w, Math.Max(18, CInt(Math.Ceiling(textSize.Height)) + 2))
    End Function

    ''' <summary>Width painted before the text (image, check box).</summary>
    Friend Overridable Function LeadingWidth() As Integer
        Return If(GetImage() IsNot Nothing, 18, 0)
    End Function

    Protected Overridable Sub PaintBackground(ByVal e As SmartItemPaintEventArgs)
        If m_selected Then
            e.Graphics.FillRectangle(SystemBrushes.Highlight, e.ItemRectangle)
        End If
    End Sub

    Protected Overridable Sub PaintForeground(ByVal e As SmartItemPaintEventArgs)
        Dim r As Rectangle = e.ItemRectangle
        Dim x As Integer = r.X + 2
        x += PaintLeading(e, x)
        Dim img As Image = GetImage()
        If img IsNot Nothing Then
            e.Graphics.DrawImage(img, x, r.Y + Math.Max(0, (r.Height - 16) \ 2), 16, 16)
            x += 18
        End If
        Dim color As Color = If(Not m_enabled, SystemColors.GrayText, If(m_selected, SystemColors.HighlightText, If(m_foreColor.IsEmpty, e.ForeColor, m_foreColor)))
        Using b As New SolidBrush(color)
            Dim tr As New RectangleF(x, r.Y, Math.Max(1, r.Right - x), r.Height)
            Using f As New StringFormat()
                f.LineAlignment = StringAlignment.Center
                f.Trimming = StringTrimming.EllipsisCharacter
                f.FormatFlags = StringFormatFlags.NoWrap
                e.Graphics.DrawString(m_text, e.Font, b, tr, f)
            End Using
        End Using
    End Sub

    ''' <summary>Paints what stands before the image (a check box); returns its width.</summary>
    Friend Overridable Function PaintLeading(ByVal e As SmartItemPaintEventArgs, ByVal x As Integer) As Integer
        Return 0
    End Function

    Friend Function GetImage() As Image
        Dim root As SmartControl = RootSmartControl
        If root Is Nothing OrElse root.ItemsImageList Is Nothing Then Return Nothing
        If m_imageIndex < 0 OrElse m_imageIndex >= root.ItemsImageList.Images.Count Then Return Nothing
        Return root.ItemsImageList.Images(m_imageIndex)
    End Function

    ''' <summary>The strip item that shows this item on a menu bar, toolbar, status bar or tab strip.</summary>
    Friend Overridable Function CreateStripItem() As ToolStripItem
        Dim v As New ToolStripButton()
        InitStripItem(v)
        Return v
    End Function

    ''' <summary>Copies text, image and state to a strip item and routes its click here.</summary>
    Friend Sub InitStripItem(ByVal v As ToolStripItem)
        m_view = v
        SyncStripItem(v)
        v.Tag = Me
        If TypeOf v Is ToolStripDropDownItem Then
            Dim dd As ToolStripDropDownItem = CType(v, ToolStripDropDownItem)
            For Each child As SmartItem In m_items
                Dim cv As ToolStripItem = child.CreateStripItem()
                If cv IsNot Nothing Then dd.DropDownItems.Add(cv)
            Next
        End If
        If Not TypeOf v Is ToolStripSeparator Then
            AddHandler v.Click, AddressOf StripItem_Click
        End If
    End Sub

    ''' <summary>Shows the item's current state on its strip item.</summary>
    Friend Overridable Sub SyncStripItem(ByVal v As ToolStripItem)
        If TypeOf v Is ToolStripSeparator Then
            v.Visible = m_visible
            Return
        End If
        v.Text = m_text
        v.Image = GetImage()
        v.Enabled = m_enabled
        v.Visible = m_visible
        v.ToolTipText = ToolTipText
        If Not m_foreColor.IsEmpty Then v.ForeColor = m_foreColor
    End Sub

    Private Sub StripItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' A drop-down parent on a menu only opens; its children raise Click.
        If TypeOf sender Is ToolStripMenuItem AndAlso CType(sender, ToolStripMenuItem).HasDropDownItems Then Return
        OnStripClick()
    End Sub

    Friend Overridable Sub OnStripClick()
        PerformClick()
    End Sub

    Public Overrides Function ToString() As String
        Return m_text
    End Function
End Class
