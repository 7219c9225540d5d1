' Stand-in for Infragistics.Win.UltraWinExplorerBar (the explorer/list bar with groups of items), written from its callers.
Imports System.Collections.Generic
Imports Infragistics.Win

Namespace Global.Infragistics.Win.UltraWinExplorerBar

    Public Enum UltraExplorerBarStyle
        [Default]
        Listbar
        Office2003
    End Enum

    Public Enum UltraExplorerBarViewStyle
        [Default]
        Office2003
    End Enum

    Public Enum ItemStyle
        [Default]
        StateButton
        ClientArea
    End Enum

    Public Enum ItemHotTrackStyle
        [Default]
        HotTrack
    End Enum

    Public Enum GroupStyle
        [Default]
        LargeImages
        Office2003Flat
    End Enum

    Public Class AppearancesHolder
        Public Property Appearance As New Appearance()
    End Class

    Public Class ItemSettings
        Public Property AppearancesLarge As New AppearancesHolder()
        Public Property AppearancesSmall As New AppearancesHolder()
        Public Property MaxLines As Integer
        Public Property Style As ItemStyle
        Public Property HotTrackStyle As ItemHotTrackStyle
        Public Property HotTrackBorderStyle As UIElementBorderStyle
    End Class

    Public Class GroupSettings
        Public Property AppearancesLarge As New AppearancesHolder()
        Public Property AppearancesSmall As New AppearancesHolder()
        Public Property Style As GroupStyle
        Public Property HotTracking As DefaultableBoolean
        Public Property NavigationAllowHide As DefaultableBoolean
        Public Property ShowExpansionIndicator As DefaultableBoolean
        Public Property HeaderVisible As DefaultableBoolean
        Public Property HeaderButtonStyle As UIElementButtonStyle
        Public Property BorderStyleItemArea As UIElementBorderStyle
    End Class

    ''' <summary>An item of a group; a state-button item stays checked until another item of its group is checked.</summary>
    Public Class UltraExplorerBarItem
        Private _checked As Boolean
        Private _text As String = ""
        Friend Group As UltraExplorerBarGroup

        Public Sub New()
        End Sub

        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub

        Public Property Key As String
        Public Property Tag As Object
        Public Property Settings As New ItemSettings()
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = If(value, "")
                Changed()
            End Set
        End Property

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(ByVal value As Boolean)
                If _checked = value Then Return
                _checked = value
                Dim bar As UltraExplorerBar = If(Group Is Nothing, Nothing, Group.Bar)
                If value AndAlso Group IsNot Nothing Then
                    For Each other As UltraExplorerBarItem In Group.Items
                        If other IsNot Me AndAlso other.Checked Then other.Checked = False
                    Next
                End If
                Changed()
                If bar IsNot Nothing Then bar.OnItemCheckStateChanged(Me)
            End Set
        End Property

        Private Sub Changed()
            If Group IsNot Nothing AndAlso Group.Bar IsNot Nothing Then Group.Bar.Rebuild()
        End Sub
    End Class

    Public Class UltraExplorerBarItemsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraExplorerBarItem)
        Private ReadOnly _group As UltraExplorerBarGroup

        Friend Sub New(ByVal group As UltraExplorerBarGroup)
            _group = group
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As UltraExplorerBarItem
            Get
                For Each i As UltraExplorerBarItem In Me
                    If String.Equals(i.Key, key, StringComparison.OrdinalIgnoreCase) Then Return i
                Next
                Throw New ArgumentException("No item has the key " & key)
            End Get
        End Property

        Public Function Exists(ByVal key As String) As Boolean
            For Each i As UltraExplorerBarItem In Me
                If String.Equals(i.Key, key, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        Public Overloads Function Add(ByVal key As String, ByVal text As String) As UltraExplorerBarItem
            Dim i As New UltraExplorerBarItem(key)
            i.Text = text
            Add(i)
            Return i
        End Function

        Public Sub AddRange(ByVal items() As UltraExplorerBarItem)
            For Each i As UltraExplorerBarItem In items
                Add(i)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As UltraExplorerBarItem)
            item.Group = _group
            MyBase.InsertItem(index, item)
            If _group.Bar IsNot Nothing Then _group.Bar.Rebuild()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            If _group.Bar IsNot Nothing Then _group.Bar.Rebuild()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If _group.Bar IsNot Nothing Then _group.Bar.Rebuild()
        End Sub
    End Class

    Public Class UltraExplorerBarGroup
        Private ReadOnly _items As UltraExplorerBarItemsCollection
        Private _text As String = ""
        Friend Bar As UltraExplorerBar

        Public Sub New()
            _items = New UltraExplorerBarItemsCollection(Me)
        End Sub

        Public Property Key As String
        Public Property Tag As Object
        Public Property Settings As New GroupSettings()

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = If(value, "")
                If Bar IsNot Nothing Then Bar.Rebuild()
            End Set
        End Property

        Public ReadOnly Property Items As UltraExplorerBarItemsCollection
            Get
                Return _items
            End Get
        End Property
    End Class

    Public Class UltraExplorerBarGroupsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraExplorerBarGroup)
        Private ReadOnly _bar As UltraExplorerBar

        Friend Sub New(ByVal bar As UltraExplorerBar)
            _bar = bar
        End Sub

        Public Sub AddRange(ByVal groups() As UltraExplorerBarGroup)
            For Each g As UltraExplorerBarGroup In groups
                Add(g)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As UltraExplorerBarGroup)
            item.Bar = _bar
            MyBase.InsertItem(index, item)
            _bar.Rebuild()
        End Sub
    End Class

    Public Class ItemEventArgs
        Inherits EventArgs
        Private ReadOnly _item As UltraExplorerBarItem

        Public Sub New(ByVal item As UltraExplorerBarItem)
            _item = item
        End Sub

        Public ReadOnly Property Item As UltraExplorerBarItem
            Get
                Return _item
            End Get
        End Property
    End Class

    ''' <summary>A bar of groups whose items are buttons; clicking an item raises ItemClick and, for state buttons, checks it and raises ItemCheckStateChanged.</summary>
    Public Class UltraExplorerBar
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly _groups As UltraExplorerBarGroupsCollection
        Private _updating As Integer

        Public Event ItemCheckStateChanged As EventHandler(Of ItemEventArgs)
        Public Event ItemClick As EventHandler(Of ItemEventArgs)

        Public Sub New()
            _groups = New UltraExplorerBarGroupsCollection(Me)
            AutoScroll = True
        End Sub

        Public Property Appearance As New Appearance()
        Public Shadows Property BorderStyle As UIElementBorderStyle
        Public Property Style As UltraExplorerBarStyle
        Public Property ViewStyle As UltraExplorerBarViewStyle
        Public Property ImageListLarge As ImageList
        Public Property ImageListSmall As ImageList
        Public Property GroupSettings As New GroupSettings()
        Public Property ItemSettings As New ItemSettings()

        Public ReadOnly Property Groups As UltraExplorerBarGroupsCollection
            Get
                Return _groups
            End Get
        End Property

        Public Sub BeginUpdate()
            _updating += 1
        End Sub

        Public Sub EndUpdate()
            If _updating > 0 Then _updating -= 1
            Rebuild()
        End Sub

        Friend Sub OnItemCheckStateChanged(ByVal item As UltraExplorerBarItem)
            RaiseEvent ItemCheckStateChanged(Me, New ItemEventArgs(item))
        End Sub

        Private Sub ItemClicked(ByVal item As UltraExplorerBarItem)
            RaiseEvent ItemClick(Me, New ItemEventArgs(item))
            Dim style As ItemStyle = If(item.Settings.Style <> ItemStyle.Default, item.Settings.Style, ItemSettings.Style)
            If style = ItemStyle.StateButton OrElse style = ItemStyle.ClientArea Then item.Checked = True
        End Sub

        ''' <summary>Shows each group as a header and its items as buttons, top to bottom.</summary>
        Friend Sub Rebuild()
            If _updating > 0 Then Return
            SuspendLayout()
            Try
                Controls.Clear()
                Dim large As Boolean = GroupSettings.Style = GroupStyle.LargeImages
                Dim images As ImageList = If(large AndAlso ImageListLarge IsNot Nothing, ImageListLarge, If(ImageListSmall, ImageListLarge))
                Dim views As New List(Of Control)
                For Each g As UltraExplorerBarGroup In _groups
                    If GroupSettings.HeaderVisible <> DefaultableBoolean.False Then
                        Dim header As New Label()
                        header.Text = g.Text
                        header.Height = 22
                        header.TextAlign = ContentAlignment.MiddleLeft
                        header.Font = New Font(Font, FontStyle.Bold)
                        header.BackColor = SystemColors.ControlDark
                        header.ForeColor = SystemColors.ControlLightLight
                        views.Add(header)
                    End If
                    For Each item As UltraExplorerBarItem In g.Items
                        If Not item.Visible Then Continue For
                        Dim b As New CheckBox()
                        b.Appearance = Windows.Forms.Appearance.Button
                        b.FlatStyle = FlatStyle.Flat
                        b.FlatAppearance.BorderSize = 0
                        b.Text = item.Text
                        b.AutoCheck = False
                        b.Checked = item.Checked
                        b.Enabled = item.Enabled
                        Dim app As Appearance = If(item.Settings.AppearancesLarge.Appearance, item.Settings.AppearancesSmall.Appearance)
                        Dim img As Image = If(app Is Nothing, Nothing, app.GetImage(images))
                        If img IsNot Nothing Then
                            b.Image = img
                            If large Then
                                b.ImageAlign = ContentAlignment.TopCenter
                                b.TextAlign = ContentAlignment.BottomCenter
                                b.TextImageRelation = TextImageRelation.ImageAboveText
                            Else
                                b.TextImageRelation = TextImageRelation.ImageBeforeText
                                b.TextAlign = ContentAlignment.MiddleLeft
                            End If
                        Else
                            b.TextAlign = If(large, ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft)
                        End If
                        b.Height = If(large AndAlso img IsNot Nothing, img.Height + 24, 24)
                        Dim it As UltraExplorerBarItem = item
                        AddHandler b.Click, Sub(s, e) ItemClicked(it)
                        views.Add(b)
                    Next
                Next
                ' docked to the top, the last added sits highest: add in reverse
                For i As Integer = views.Count - 1 To 0 Step -1
                    views(i).Dock = DockStyle.Top
                    Controls.Add(views(i))
                Next
            Finally
                ResumeLayout(True)
            End Try
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            EndUpdate()
        End Sub
    End Class

End Namespace
