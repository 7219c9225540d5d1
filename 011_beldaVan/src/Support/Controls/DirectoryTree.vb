Imports System.Xml
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinEditors
Imports beldaVan.StatesMachines.Directory

Namespace Support.Controls
''' <summary>
''' The directory manager's tree: a picker of the directories defined in the settings above the
''' folders of the chosen one, merged from the server listing and the local folder. Choosing a
''' folder raises RequestTask ("Directory", "View") with the folder path as Filter and the loaded
''' directory document as Settings.
''' </summary>
Public Class DirectoryTree
    Inherits BaseControl

    Friend WithEvents cboTrees As UltraComboEditor
    Friend WithEvents Directory As UltraTree
    Private WithEvents _DirectorySM As DirectoryStateMachine

    Public Sub New()
        MyBase.New()
        cboTrees = New UltraComboEditor
        cboTrees.Name = "cboTrees"
        cboTrees.Dock = DockStyle.Top
        Directory = New UltraTree
        Directory.Name = "Directory"
        Directory.Dock = DockStyle.Fill
        Controls.Add(Directory)
        Controls.Add(cboTrees)
    End Sub

    ''' <summary>Fills the picker from the settings and loads the first directory into the tree.</summary>
    Public Overrides Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing)
        Try
            If Not e Is Nothing Then SetExtendedSettings(e)
            StartMachine(CurrentTask.LoadDirectoryList, "", "")
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Public Overrides Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState)
        Select Case bEnable
            Case beldaVan.Forms.AppState.Idle
                cboTrees.Enabled = True
                Directory.Enabled = True
            Case beldaVan.Forms.AppState.Busy, beldaVan.Forms.AppState.Off
                Directory.Enabled = False
        End Select
    End Sub

    Private Sub StartMachine(ByVal task As CurrentTask, ByVal key As String, ByVal localPath As String)
        _DirectorySM = New DirectoryStateMachine
        _DirectorySM.Hub = Hub
        _DirectorySM.Logger = Logger
        _DirectorySM.IDPortal = Settings.IDPortal
        _DirectorySM.ownerWindow = Me.ParentForm
        _DirectorySM.cboTrees = cboTrees
        _DirectorySM.Directory = Directory
        _DirectorySM.CurrentKey = key
        _DirectorySM.LocalPath = localPath
        _DirectorySM.CurrentOperation = task
        _DirectorySM.Start()
    End Sub

    ''' <summary>A directory chosen while no load runs replaces the tree with its folders.</summary>
    Private Sub cboTrees_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTrees.SelectionChanged
        Try
            If cboTrees.SelectedItem Is Nothing OrElse Not TypeOf cboTrees.SelectedItem.Tag Is Core.Support.aDirectory Then Exit Sub
            If Not _DirectorySM Is Nothing AndAlso Not _DirectorySM.IsFinished Then Exit Sub
            Dim aDir As Core.Support.aDirectory = DirectCast(cboTrees.SelectedItem.Tag, Core.Support.aDirectory)
            StartMachine(CurrentTask.LoadDirectory, aDir.ContextLink, aDir.Path)
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub Directory_AfterSelect(ByVal sender As Object, ByVal e As SelectEventArgs) Handles Directory.AfterSelect
        Try
            If e.NewSelections.Count = 0 OrElse _DirectorySM Is Nothing Then Exit Sub
            SendTask(Me, New beldaVan.Forms.BaseEventArgs("Directory", "View", e.NewSelections(0).Key, 0, _DirectorySM.xmlDirectory))
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>A loaded tree shows its root folder, which the manager then lists.</summary>
    Private Sub _DirectorySM_Finished(ByVal Success As Boolean, ByVal theOperation As CurrentTask) Handles _DirectorySM.Finished
        If Directory.Nodes.Count > 0 AndAlso Directory.SelectedNode Is Nothing Then Directory.SelectedNode = Directory.Nodes(0)
    End Sub

End Class
End Namespace
