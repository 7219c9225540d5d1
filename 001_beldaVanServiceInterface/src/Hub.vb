' The Hub Explorer (dock window "dsHub"): the tree of the loaded hubs, portals, configurations and their lists; a selected node opens its worker view.
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class Hub
    Inherits System.Windows.Forms.Form

    Public Event ElementSelect(ByRef e As Object, ByVal Title As String)
    Public Event RefreshTree(ByVal ForceSave As Boolean, ByRef objData As Object, ByVal SkipTree As Boolean)

    Friend WithEvents trvHub As System.Windows.Forms.TreeView

    Public Sub New()
        MyBase.New()
        trvHub = New System.Windows.Forms.TreeView
        trvHub.Dock = System.Windows.Forms.DockStyle.Fill
        trvHub.HideSelection = False
        Me.Controls.Add(trvHub)
        Me.Text = "Hub Explorer"
    End Sub

    Public Sub Clear()
        trvHub.Nodes.Clear()
    End Sub

    ''' <summary>
    ''' Shown while a configuration file is being loaded; LoadPortals replaces it.
    ''' </summary>
    Public Sub LoadingStructure()
        trvHub.Nodes.Clear()
        trvHub.Nodes.Add("Loading...")
    End Sub

    Public Function LoadPortals(ByRef HubList As beldaVan.Factory.HubList, ByVal ClearStatus As Boolean) As Boolean
        Try
            trvHub.BeginUpdate()
            trvHub.Nodes.Clear()
            If HubList Is Nothing Then Return True
            Dim ndeList As System.Windows.Forms.TreeNode = AddNode(trvHub.Nodes, "Hubs (" & HubList.Count & ")", HubList)
            For Each aHub As beldaVan.Factory.Hub.HubMaster In HubList
                Dim ndeHub As System.Windows.Forms.TreeNode = AddNode(ndeList.Nodes, aHub.Title, aHub)
                If aHub.DefaultPortal IsNot Nothing Then AddPortal(ndeHub.Nodes, aHub.DefaultPortal)
                For Each aPortal As beldaVan.Factory.Portal.PortalMaster In aHub
                    AddPortal(ndeHub.Nodes, aPortal)
                Next
            Next
            ndeList.Expand()
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        Finally
            trvHub.EndUpdate()
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the portal branch that holds the selected node.
    ''' </summary>
    Public Sub RefreshPortal()
        Try
            Dim nde As System.Windows.Forms.TreeNode = trvHub.SelectedNode
            While nde IsNot Nothing AndAlso Not TypeOf nde.Tag Is beldaVan.Factory.Portal.PortalMaster
                nde = nde.Parent
            End While
            If nde Is Nothing Then Exit Sub
            Dim aPortal As beldaVan.Factory.Portal.PortalMaster = CType(nde.Tag, beldaVan.Factory.Portal.PortalMaster)
            nde.Text = aPortal.Title
            nde.Nodes.Clear()
            AddPortalItems(nde.Nodes, aPortal)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Function AddNode(ByVal Nodes As System.Windows.Forms.TreeNodeCollection, ByVal Title As String, ByVal obj As Object) As System.Windows.Forms.TreeNode
        Dim nde As New System.Windows.Forms.TreeNode(Title)
        nde.Tag = obj
        Nodes.Add(nde)
        Return nde
    End Function

    Private Sub AddPortal(ByVal Nodes As System.Windows.Forms.TreeNodeCollection, ByVal aPortal As beldaVan.Factory.Portal.PortalMaster)
        AddPortalItems(AddNode(Nodes, aPortal.Title, aPortal).Nodes, aPortal)
    End Sub

    Private Sub AddPortalItems(ByVal Nodes As System.Windows.Forms.TreeNodeCollection, ByVal aPortal As beldaVan.Factory.Portal.PortalMaster)
        If aPortal.TaskCollection IsNot Nothing Then AddNode(Nodes, "Tasks", aPortal.TaskCollection)
        For Each aTask As beldaVan.Factory.Task.TaskMaster In aPortal
            AddNode(Nodes, aTask.Title, aTask)
        Next
        Dim cfList As beldaVan.Factory.Configuration.ConfigurationList = aPortal.Configuration
        If cfList Is Nothing Then Exit Sub
        Dim ndeList As System.Windows.Forms.TreeNode = AddNode(Nodes, "Configurations", cfList)
        If cfList.RoleList IsNot Nothing Then AddNode(Nodes, "Roles", cfList.RoleList)
        For Each aConfig As beldaVan.Factory.Configuration.Configuration In cfList
            Dim ndeConfig As System.Windows.Forms.TreeNode = AddNode(ndeList.Nodes, aConfig.Title, aConfig)
            AddList(ndeConfig.Nodes, "Tables", aConfig.Tables)
            AddList(ndeConfig.Nodes, "Stored Procedures", aConfig.StoredProcedures)
            AddList(ndeConfig.Nodes, "Modules", aConfig.ModuleDefs)
            AddList(ndeConfig.Nodes, "Dependencies", aConfig.Depends)
            AddList(ndeConfig.Nodes, "Pages", aConfig.Pages)
            AddList(ndeConfig.Nodes, "Sections", aConfig.Sections)
            AddList(ndeConfig.Nodes, "Settings", aConfig.Settings)
            AddList(ndeConfig.Nodes, "Tasks", aConfig.Tasks)
            AddList(ndeConfig.Nodes, "Files", aConfig.Files)
            AddList(ndeConfig.Nodes, "System Roles", aConfig.Roles)
            AddList(ndeConfig.Nodes, "Menus", aConfig.Menus)
        Next
    End Sub

    Private Sub AddList(ByVal Nodes As System.Windows.Forms.TreeNodeCollection, ByVal Title As String, ByVal obj As Object)
        If obj IsNot Nothing Then AddNode(Nodes, Title, obj)
    End Sub

    Private Sub trvHub_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvHub.AfterSelect
        If e.Node.Tag Is Nothing Then Exit Sub
        Dim obj As Object = e.Node.Tag
        RaiseEvent ElementSelect(obj, e.Node.Text)
    End Sub

End Class
