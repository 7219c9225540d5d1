' Hosts an embedded HTML view with browser-style Back, Forward and Home buttons, keeping its
' history as a flat list of nodes in a tree on a hidden History tab. The field aNode marks the
' current position in that list, and each node's Tag holds its URL. LaunchSite and the
' BeforeNavigate handler both cut off any entries after the current node and then append the new
' page, so going to a page drops the forward history. The Back, Forward and tree-selection
' handlers only move aNode and reload the stored URL, and they switch Back and Forward on or off
' to match.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinButtonBar
Imports beldaVan.Service.[Interface]
Imports beldaVan.PortalPacks
Imports Ralnorix.StateCoder1
Imports beldaVan.Support
Imports beldaVan.Win.FileExplorer
Imports beldaVan.Win.FileImport
Imports beldaVan.FileServices
Imports beldaVan.Service
Imports beldaVan.Win.eCommerce.Library
Imports Comzept.Genesis.NetRix
Imports Infragistics.Win.UltraWinTabControl
Imports Xceed.SmartUI
Imports Xceed.SmartUI.Controls.ToolBar


Public Class Browser

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The current history entry; Nothing until the first page is added or after Clear, and the
    ''' Back and Forward handlers rely on it to find neighbouring nodes.
    ''' </summary>
    Private aNode As UltraTreeNode
    Private lastCount As Integer
    ''' <summary>
    ''' Default start page, a help index under the application's base folder; Clear and the Home
    ''' button load it through LaunchSite.
    ''' </summary>
    Private _Home As String = System.AppDomain.CurrentDomain.BaseDirectory + "WebHelp\index.htm"

    Public Property Home() As String
        Get
            Return _Home
        End Get
        Set(ByVal Value As String)
            _Home = Value
        End Set
    End Property

    Friend Function Clear() As Boolean
        Try
            Me.treeHistory.Nodes.Clear()
            ' The home page is the history's first entry, so Back returns to it from a link.
            Me.aNode = Nothing
            LaunchSite("QuickLinks for beldaVan", _Home)
            Me.lblTitle.Text = "QuickLinks for beldaVan"
            Me.tBack.Enabled = False
            Me.tForward.Enabled = False
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Recurses to the last visible node first and removes nodes as the calls return, so the given
    ''' node and every node after it are gone. For example, with history A B C D and C passed in, D
    ''' is removed and then C, which leaves A B.
    ''' </summary>
    Private Sub clearNext(ByVal pNode As UltraTreeNode)

        If Not pNode Is Nothing Then
            If Not pNode.NextVisibleNode Is Nothing Then
                clearNext(pNode.NextVisibleNode)
            End If
        End If
        If Not pNode Is Nothing Then
            pNode.Remove()
        End If

    End Sub

    ''' <summary>
    ''' Shows the title, loads the URL, drops any forward entries, then appends a node whose Tag is
    ''' the URL and makes it current, so Forward has nothing to go to.
    ''' </summary>
    Friend Function LaunchSite(ByVal TheTitle As String, ByVal TheURL As String) As Boolean
        Try
            Me.lblTitle.Text = TheTitle
            Me.HtmlEditor1.LoadUrl(TheURL)
            If Not Me.aNode Is Nothing Then
                If Not Me.aNode.NextVisibleNode Is Nothing Then
                    clearNext(Me.aNode.NextVisibleNode)
                End If
            End If
            Me.aNode = Me.treeHistory.Nodes.Add(Guid.NewGuid.ToString, TheTitle)
            Me.aNode.Tag = TheURL
            Me.treeHistory.Refresh()
            Me.tForward.Enabled = False
            ' Back needs at least one earlier entry. The first page in an empty history leaves it
            ' off.
            If Me.treeHistory.Nodes.Count > 1 Then
                Me.tBack.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' With history A B C and C current, B's URL loads and B becomes current with Back still on. A
    ''' second click loads A, and because A has no predecessor, Back is switched off.
    ''' </summary>
    Private Sub tBack_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tBack.Click


        Try
            Me.aNode.BringIntoView()
            If Not Me.aNode.PrevVisibleNode Is Nothing Then
                Me.HtmlEditor1.LoadUrl(Me.aNode.PrevVisibleNode.Tag)
                If Me.aNode.PrevVisibleNode.PrevVisibleNode Is Nothing Then
                    Me.tBack.Enabled = False
                End If
                Me.aNode = Me.aNode.PrevVisibleNode
            Else
                Me.tBack.Enabled = False
            End If
            Me.tForward.Enabled = True
        Catch ex As Exception
            ' This runs when no node is current, such as before any page was loaded. The home page
            ' is loaded directly, without adding a history entry.
            Try
                Me.tBack.Enabled = False
                Me.HtmlEditor1.LoadUrl(System.AppDomain.CurrentDomain.BaseDirectory + "WebHelp\index.htm")
                Me.lblTitle.Text = "QuickLinks for beldaVan"
            Catch exd As Exception
                Me.HtmlEditor1.NewDocument()
            End Try
        End Try

    End Sub

    Private Sub tForward_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tForward.Click


        Try
            If Not Me.aNode.NextVisibleNode Is Nothing Then
                Me.HtmlEditor1.LoadUrl(Me.aNode.NextVisibleNode.Tag)
                Me.aNode = Me.aNode.NextVisibleNode
            End If
            ' Checked after the move, so Forward switches off once the newest entry is reached.
            If Me.aNode.NextVisibleNode Is Nothing Then
                Me.tForward.Enabled = False
            End If
            Me.tBack.Enabled = True
        Catch ex As Exception
            Me.tForward.Enabled = False
        End Try


    End Sub

    Private Sub Browser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.tBack.Enabled = False
        Me.tForward.Enabled = False
        ' The history tree stays hidden, so navigation goes only through the toolbar buttons.
        Me.tabMain.Tabs("History").Visible = False
    End Sub

    Private Sub tTear_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tTear.Click
        Try
            ' Hands the current URL to Process.Start, so the page opens outside this form.
            Process.Start(Me.HtmlEditor1.Url)
        Catch ex As Exception
            MessageBox.Show("Unable to tear current page", "Browser Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub tHome_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tHome.Click
        Try
            LaunchSite("QuickLinks for beldaVan", _Home)
        Catch ex As Exception
            Me.HtmlEditor1.NewDocument()
        End Try
    End Sub

    Private Sub tApp_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tApp.Click
        Try
            LaunchSite("beldaVan Portal Framework", "http://www.portal.example")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tFeedback_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles tFeedback.Click
        MessageBox.Show("Not Implemented in this release.", "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Links followed inside the page are recorded here the same way as in LaunchSite, except the
    ''' URL is used as the node's title.
    ''' </summary>
    Private Sub HtmlEditor1_BeforeNavigate(ByVal sender As System.Object, ByVal e As Comzept.Genesis.NetRix.Events.BeforeNavigateEventArgs) Handles HtmlEditor1.BeforeNavigate
        Try
            If Not Me.aNode Is Nothing Then
                If Not Me.aNode.NextVisibleNode Is Nothing Then
                    clearNext(Me.aNode.NextVisibleNode)
                End If
            End If
            Me.aNode = Me.treeHistory.Nodes.Add(Guid.NewGuid.ToString, e.Url)
            Me.aNode.Tag = e.Url
            Me.tForward.Enabled = False
            If Me.treeHistory.Nodes.Count > 1 Then
                Me.tBack.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub treeHistory_AfterSelect(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles treeHistory.AfterSelect
        ' Loads the selected entry's stored URL and makes it current without changing the list,
        ' then brings the Browser tab to the front.
        If Not e.NewSelections Is Nothing Then
            Me.HtmlEditor1.LoadUrl(e.NewSelections.Item(0).Tag)
            Me.aNode = e.NewSelections.Item(0)
        End If
        Me.tabMain.Tabs("Browser").Selected = True
    End Sub


End Class
