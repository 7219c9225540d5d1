' Stand-in for Infragistics.Win.UltraWinTabControl (the tab control, its tabs and pages), written from its callers.
Imports System.Collections.Generic
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabs

Namespace Global.Infragistics.Win.UltraWinTabControl

    Public Enum UltraTabControlStyle
        [Default]
        Office2003
        VisualStudio2005
    End Enum

    Public Enum ViewStyle
        [Default]
        Office2003
    End Enum

    ''' <summary>A page of the tab control; Tab is the tab that shows it.</summary>
    Public Class UltraTabPageControl
        Inherits TabPage

        Private _tab As UltraTab

        Public Property Tab As UltraTab
            Get
                Return _tab
            End Get
            Friend Set(ByVal value As UltraTab)
                _tab = value
            End Set
        End Property
    End Class

    ''' <summary>The page whose controls show on every tab; kept beside the tabs.</summary>
    Public Class UltraTabSharedControlsPage
        Inherits Panel
    End Class

    ''' <summary>A tab: its key, caption and page.</summary>
    Public Class UltraTab
        Private _text As String
        Private _page As UltraTabPageControl
        Private _visible As Boolean = True
        Friend Owner As UltraTabControl

        Public Sub New()
        End Sub

        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub

        Public Property Key As String
        Public Property Tag As Object
        Public Property Appearance As New Appearance()
        Public Property ToolTipText As String

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                If _page IsNot Nothing Then _page.Text = value
            End Set
        End Property

        Public Property TabPage As UltraTabPageControl
            Get
                Return _page
            End Get
            Set(ByVal value As UltraTabPageControl)
                _page = value
                If value IsNot Nothing Then
                    value.Tab = Me
                    If _text IsNot Nothing Then value.Text = _text
                End If
            End Set
        End Property

        Public ReadOnly Property Index As Integer
            Get
                If Owner Is Nothing Then Return -1
                Return Owner.Tabs.IndexOf(Me)
            End Get
        End Property

        Public Property Selected As Boolean
            Get
                Return Owner IsNot Nothing AndAlso Owner.SelectedTab Is Me
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso Owner IsNot Nothing Then Owner.SelectedTab = Me
            End Set
        End Property

        Public Property Active As Boolean
            Get
                Return Selected
            End Get
            Set(ByVal value As Boolean)
                Selected = value
            End Set
        End Property

        ''' <summary>A hidden tab leaves the tab strip; showing it puts it back in its place.</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                If Owner IsNot Nothing Then Owner.SyncPages()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _page Is Nothing OrElse _page.Enabled
            End Get
            Set(ByVal value As Boolean)
                If _page IsNot Nothing Then _page.Enabled = value
            End Set
        End Property
    End Class

    Public Class UltraTabsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraTab)
        Private ReadOnly _owner As UltraTabControl

        Friend Sub New(ByVal owner As UltraTabControl)
            _owner = owner
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As UltraTab
            Get
                For Each t As UltraTab In Me
                    If String.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase) Then Return t
                Next
                Throw New ArgumentException("No tab has the key " & key)
            End Get
        End Property

        Public Function Exists(ByVal key As String) As Boolean
            For Each t As UltraTab In Me
                If String.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        Public Overloads Function Add(ByVal key As String, ByVal text As String) As UltraTab
            Dim t As New UltraTab(key)
            t.Text = text
            Add(t)
            Return t
        End Function

        Public Sub AddRange(ByVal tabs() As UltraTab)
            For Each t As UltraTab In tabs
                Add(t)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As UltraTab)
            item.Owner = _owner
            If item.TabPage Is Nothing Then item.TabPage = New UltraTabPageControl()
            MyBase.InsertItem(index, item)
            _owner.SyncPages()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            _owner.SyncPages()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each t As UltraTab In Me
                t.Owner = Nothing
            Next
            MyBase.ClearItems()
            _owner.SyncPages()
        End Sub
    End Class

    Public Class SelectedTabChangedEventArgs
        Inherits EventArgs
        Private ReadOnly _tab As UltraTab

        Public Sub New(ByVal tab As UltraTab)
            _tab = tab
        End Sub

        Public ReadOnly Property Tab As UltraTab
            Get
                Return _tab
            End Get
        End Property

    End Class

    Public Class SelectedTabChangingEventArgs
        Inherits CancelEventArgs
        Private ReadOnly _tab As UltraTab

        Public Sub New(ByVal tab As UltraTab)
            _tab = tab
        End Sub

        Public ReadOnly Property Tab As UltraTab
            Get
                Return _tab
            End Get
        End Property
    End Class

    ''' <summary>A WinForms tab control whose pages follow its Tabs collection; switching raises SelectedTabChanging (cancelable) and SelectedTabChanged.</summary>
    Public Class UltraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        Private ReadOnly _tabs As UltraTabsCollection
        Private _syncing As Boolean
        ' The page being left while SelectedTabChanging is raised (Mono's TabControl selects the new page before Selecting).
        Private _leaving As TabPage

        Public Event SelectedTabChanging As EventHandler(Of SelectedTabChangingEventArgs)
        Public Event SelectedTabChanged As EventHandler(Of SelectedTabChangedEventArgs)

        Public Sub New()
            _tabs = New UltraTabsCollection(Me)
        End Sub

        Public Property SharedControlsPage As UltraTabSharedControlsPage
        Public Property Style As UltraTabControlStyle
        Public Property ViewStyle As ViewStyle
        Public Property TabStyle As TabStyle
        Public Property TabLayoutStyle As TabLayoutStyle
        Public Property TabHeaderAreaAppearance As Appearance
        Public Shadows Property Appearance As New Appearance()
        Public Property FlatMode As Boolean

        Public Property TabOrientation As TabOrientation
            Get
                Return If(Alignment = TabAlignment.Bottom, TabOrientation.BottomLeft, TabOrientation.TopLeft)
            End Get
            Set(ByVal value As TabOrientation)
                Alignment = If(value = TabOrientation.BottomLeft, TabAlignment.Bottom, TabAlignment.Top)
            End Set
        End Property

        Public ReadOnly Property Tabs As UltraTabsCollection
            Get
                Return _tabs
            End Get
        End Property

        Public Shadows Property SelectedTab As UltraTab
            Get
                Dim page As UltraTabPageControl = TryCast(If(_leaving, MyBase.SelectedTab), UltraTabPageControl)
                If page Is Nothing Then Return Nothing
                Return page.Tab
            End Get
            Set(ByVal value As UltraTab)
                If value IsNot Nothing AndAlso value.TabPage IsNot Nothing AndAlso TabPages.Contains(value.TabPage) Then
                    MyBase.SelectedTab = value.TabPage
                End If
            End Set
        End Property

        ''' <summary>Shows the pages of the visible tabs in the order of Tabs.</summary>
        Friend Sub SyncPages()
            _syncing = True
            Try
                Dim selected As TabPage = MyBase.SelectedTab
                TabPages.Clear()
                For Each t As UltraTab In _tabs
                    If Not t.Visible OrElse t.TabPage Is Nothing Then Continue For
                    If t.Appearance IsNot Nothing AndAlso TypeOf t.Appearance.Image Is Integer Then
                        t.TabPage.ImageIndex = CInt(t.Appearance.Image)
                    ElseIf t.Appearance IsNot Nothing AndAlso TypeOf t.Appearance.Image Is String Then
                        t.TabPage.ImageKey = CStr(t.Appearance.Image)
                    End If
                    TabPages.Add(t.TabPage)
                Next
                If selected IsNot Nothing AndAlso TabPages.Contains(selected) Then MyBase.SelectedTab = selected
            Finally
                _syncing = False
            End Try
        End Sub

        Protected Overrides Function CreateControlsInstance() As Control.ControlCollection
            Return New PageCollection(Me)
        End Function

        Protected Overrides Sub OnDeselecting(ByVal e As TabControlCancelEventArgs)
            MyBase.OnDeselecting(e)
            _leaving = e.TabPage
        End Sub

        Protected Overrides Sub OnSelecting(ByVal e As TabControlCancelEventArgs)
            MyBase.OnSelecting(e)
            Dim page As UltraTabPageControl = TryCast(e.TabPage, UltraTabPageControl)
            Try
                If _syncing OrElse page Is Nothing OrElse page.Tab Is Nothing Then Return
                Dim args As New SelectedTabChangingEventArgs(page.Tab)
                RaiseEvent SelectedTabChanging(Me, args)
                If args.Cancel Then e.Cancel = True
            Finally
                _leaving = Nothing
            End Try
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If _syncing Then Return
            RaiseEvent SelectedTabChanged(Me, New SelectedTabChangedEventArgs(SelectedTab))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Takes tab pages as tabs and keeps the shared-controls page aside.</summary>
        Public Class PageCollection
            Inherits TabControl.ControlCollection
            Private ReadOnly _owner As UltraTabControl

            Public Sub New(ByVal owner As UltraTabControl)
                MyBase.New(owner)
                _owner = owner
            End Sub

            Public Overrides Sub Add(ByVal value As Control)
                If TypeOf value Is UltraTabSharedControlsPage Then
                    If _owner.SharedControlsPage Is Nothing Then _owner.SharedControlsPage = DirectCast(value, UltraTabSharedControlsPage)
                    Return
                End If
                MyBase.Add(value)
            End Sub
        End Class
    End Class

End Namespace
