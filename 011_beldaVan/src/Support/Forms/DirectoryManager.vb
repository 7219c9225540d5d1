' Shows one folder's files and subfolders in a grid beside a directory tree, and runs loads and
' syncs through a directory state machine. A load can start from the host (ReceiveTask), from the
' tree (a "View" request) or from toolbar buttons. Each start builds a new DirectoryStateMachine,
' gives it the grid, dataset, XML document and current path, and calls Start. When the machine
' raises Finished, the form copies the loaded dataset, node, document and path back into its
' fields, re-sorts the grid and turns the toolbar back on. Add, rename, delete and queue commands
' edit both the disk and the machine's current XML node. Sync requests end by raising RequestTask
' with a "queue"/"start" task.
Imports System.IO
Imports System.Web
Imports System.Collections.Generic
Imports System.Xml


Imports beldaVan.Core.Support

Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

Namespace Support.Forms
Public Class DirectoryManager
    Inherits System.Windows.Forms.Form
    Implements beldaVan.Interfaces.Form
    Event RequestTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.RequestTask

#Region "Code added for MVC"
    ''' <summary>
    ''' Declared WithEvents so the Finished and DisableControls handlers follow whichever instance
    ''' is assigned here. Each assignment of a new machine moves the subscription to that machine,
    ''' so only the most recently started machine reports back to this form.
    ''' </summary>
    Dim WithEvents _DirectorySM As beldaVan.StatesMachines.Directory.DirectoryStateMachine
    ''' <summary>
    ''' True while the mouse is over a grid header or scrollbar element. fileGrid_DoubleClick then
    ''' ignores the double-click, so double-clicking a header or scrollbar does not act on the
    ''' active row.
    ''' </summary>
    Private _gridDoubleClickFlag As Boolean

#End Region


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region "Variables"

    ''' <summary>
    ''' The XML node of the folder shown after the last successful load. The Sync Directory and Sync
    ''' All buttons start from it.
    ''' </summary>
    Private xmlDir As XmlElement
    Private xmlDoc As XmlDocument
    ''' <summary>
    ''' Path of the shown folder. It is updated only when a LoadPath run succeeds and is passed to
    ''' later reloads, so a failed load keeps the previous folder.
    ''' </summary>
    Private currentPath As String = ""
    Private DirectoryDS As DataSet
    Private MasterForm As Form
    ''' <summary>
    ''' Set by LoadSettings. LoadData uses it so that settings are loaded on the first call even
    ''' when no event args are passed.
    ''' </summary>
    Private _LoadedSettings As Boolean = False
    Private _ExtendedSettings As New beldaVan.Forms.BaseEventArgs
    Private Hub As beldaVan.Connector.Hub
    Private Settings As beldaVan.Connector.AppSettings
    Private Logger As beldaVan.Support.Controls.AppLogger
    ''' <summary>
    ''' Raised while DirectoryGrid_InitializeRow rewrites cells. fileGrid_BeforeCellUpdate checks it
    ''' so that those display edits are not treated as user renames.
    ''' </summary>
    Private IsInitialize As Boolean = False

#End Region

#Region "Receiving Data"
    ''' <summary>
    ''' Handles host requests with key "directory" and task "update" or "finished", compared
    ''' case-insensitively. A reload starts only when no machine exists or the current one has
    ''' finished. A request that arrives during a run is dropped, not queued.
    ''' </summary>
    Public Sub ReceiveTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.ReceiveTask
        Try
            Select Case e.Key.ToLower
                Case "directory"
                    Select Case e.TaskName.ToLower
                        Case "update", "finished"
                            If IsNothing(_DirectorySM) OrElse _DirectorySM.IsFinished Then
                                _DirectorySM = New beldaVan.StatesMachines.Directory.DirectoryStateMachine
                                _DirectorySM.Hub = Hub
                                _DirectorySM.ownerWindow = Me.ParentForm
                                ' Reads the ShowDir toggle so the reload keeps the user's current
                                ' choice about listing subfolders.
                                _DirectorySM.ShowDirectories = CType(tbMain.Tools("ShowDir"), StateButtonTool).Checked
                                _DirectorySM.DirectoryGrid = fileGrid
                                _DirectorySM.DirectoryDS = DirectoryDS
                                _DirectorySM.CurrentPath = currentPath
                                _DirectorySM.xmlDirectory = xmlDoc
                                _DirectorySM.IDPortal = Settings.IDPortal
                                _DirectorySM.Logger = Logger
                                _DirectorySM.CurrentOperation = beldaVan.StatesMachines.Directory.CurrentTask.LoadPath
                                _DirectorySM.Start()
                            End If
                    End Select
            End Select
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Public Property ExtendedSettings() As beldaVan.Forms.BaseEventArgs Implements beldaVan.Interfaces.Form.ExtendedSettings
        Get
            Return _ExtendedSettings
        End Get
        Set(ByVal Value As beldaVan.Forms.BaseEventArgs)
            _ExtendedSettings = Value
        End Set
    End Property

#End Region

#Region " Interface Code "


    ''' <summary>
    ''' "Busy" disables only the grid and leaves the toolbar as it was. "Idle" and "Off" set both
    ''' the grid and the toolbar. Any other value changes neither. The same state is always
    ''' forwarded to the directory tree.
    ''' </summary>
    Public Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState) Implements beldaVan.Interfaces.Form.EnableControls

        Select Case bEnable
            Case beldaVan.Forms.AppState.Idle
                Me.fileGrid.Enabled = True
                Me.tbMain.Enabled = True
            Case beldaVan.Forms.AppState.Busy
                Me.fileGrid.Enabled = False
            Case beldaVan.Forms.AppState.Off
                Me.fileGrid.Enabled = False
                Me.tbMain.Enabled = False
        End Select

        DirectoryTree1.EnableControls(bEnable)

    End Sub

    ''' <summary>
    ''' The Or is not short-circuited, but both tests are plain checks. On the first call settings
    ''' are loaded even with e = Nothing. Later calls reload them only when e is given.
    ''' </summary>
    Public Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.LoadData
        Try
            If Not e Is Nothing Or Not _LoadedSettings Then
                SetExtendedSettings(e)
                LoadSettings()
            End If

            ' The loading overlay is stopped in _DirectorySM_Finished when the load ends.
            LoadingControl1.StartMe()

            ' The tree load runs after the overlay starts. The grid itself fills only when a state
            ' machine's LoadPath run later reaches _DirectorySM_Finished.
            DirectoryTree1.LoadData(e)
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Public Sub LoadSettings() Implements beldaVan.Interfaces.Form.LoadSettings
        _LoadedSettings = True
    End Sub

    ''' <summary>
    ''' Call this before the other interface methods. Every catch block in the form logs through
    ''' Logger, and the state machines built later take Hub, Settings.IDPortal and Logger from the
    ''' fields set here.
    ''' </summary>
    Public Sub SetControl(ByRef bHub As beldaVan.Connector.Hub, ByRef bSettings As beldaVan.Connector.AppSettings, Optional ByRef bLogger As UserControl = Nothing) Implements beldaVan.Interfaces.Form.SetControl
        Hub = bHub
        Settings = bSettings
        Logger = bLogger

        DirectoryTree1.SetControl(bHub, bSettings, bLogger)
    End Sub

    Public Sub SetExtendedSettings(ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.SetExtendedSettings
        Try
            ' A Nothing argument leaves the stored ExtendedSettings unchanged, so ActivateData
            ' keeps comparing against the last real settings.
            If e Is Nothing Then Return

            ExtendedSettings = e
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Public Sub ActivateData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.ActivateData
        ' The form reloads when e is Nothing or differs from the stored settings.
        If e Is Nothing OrElse Not e.Equals(ExtendedSettings) Then
            LoadData(e)
        End If
    End Sub

    ''' <summary>
    ''' Docking the overlay to fill and bringing it to the front lets it cover the grid and toolbar
    ''' while LoadData's load runs.
    ''' </summary>
    Public Sub LoadInterface() Implements beldaVan.Interfaces.Form.LoadInterface
        Try
            LoadingControl1.Dock = DockStyle.Fill
            LoadingControl1.BringToFront()
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The toolbar stays disabled from here until the first state machine's Finished handler turns
    ''' it back on.
    ''' </summary>
    Public Sub MainForm(ByRef aForm As System.Windows.Forms.Form) Implements beldaVan.Interfaces.Form.MainForm
        MasterForm = aForm

        ToolbarState(False)
    End Sub


#End Region

#Region " State Machine Code "
    ''' <summary>
    ''' Runs when a machine ends. LoadPath results refresh the form. SyncDirectory and SyncAll
    ''' results hand off to the queue. The Finally block turns the toolbar back on for every
    ''' operation, even if an exception occurs, which undoes the ToolbarState(False) calls made when
    ''' the machine started.
    ''' </summary>
    Private Sub _DirectorySM_Finished(ByVal Success As Boolean, ByVal theOperation As beldaVan.StatesMachines.Directory.CurrentTask) Handles _DirectorySM.Finished
        Try
            Select Case theOperation
                Case beldaVan.StatesMachines.Directory.CurrentTask.LoadPath
                    ' CInt(True) is -1 and CInt(False) is 0. Those integers are cast to AppState,
                    ' so success and failure each map to whichever AppState member has that value.
                    EnableControls(CType(CInt(Success), beldaVan.Forms.AppState))
                    LoadingControl1.StopMe()
                    ' The fields are overwritten only on success, so a failed load leaves the
                    ' previous folder, node and document in place for later syncs and reloads.
                    If Success Then
                        DirectoryDS = _DirectorySM.DirectoryDS
                        xmlDir = _DirectorySM.CurrentNode
                        xmlDoc = _DirectorySM.xmlDirectory
                        currentPath = _DirectorySM.CurrentPath
                    End If

                    ' The sort is cleared and re-added after every load so the order does not
                    ' depend on earlier user sorting. isDir is added with descending = True, so
                    ' True (folders) sorts ahead of False (files), and then Name sorts ascending.
                    With fileGrid
                        .DisplayLayout.Bands(0).SortedColumns.Clear()

                        .DisplayLayout.Bands(0).SortedColumns.Add("isDir", True)

                        .DisplayLayout.Bands(0).SortedColumns.Add("Name", False)
                    End With
                Case beldaVan.StatesMachines.Directory.CurrentTask.SyncDirectory, beldaVan.StatesMachines.Directory.CurrentTask.SyncAll
                    ' The event passes the form's stored XML document, which holds the queue
                    ' attributes that the sync marked, to the host's "queue"/"start" task.
                    RaiseEvent RequestTask(Me, New beldaVan.Forms.BaseEventArgs("queue", "start", "", 0, xmlDoc))

                    Logger.AddEntry("Items added to queue.", EventLogEntryType.SuccessAudit, True, "Directory Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False, "", False)
            End Select
        Catch ex As Exception
            Logger.AddEntry(ex)
        Finally
            ToolbarState(True)
        End Try
    End Sub
    ''' <summary>
    ''' The machine raises this when its work begins, so the grid is locked while the machine is
    ''' running.
    ''' </summary>
    Private Sub _DirectorySM_DisableControls() Handles _DirectorySM.DisableControls
        EnableControls(beldaVan.Forms.AppState.Busy)
    End Sub

    ''' <summary>
    ''' Sets each row's Name-cell image by folder or file and by status. Folders use images 0–3 and
    ''' files use 4–8, with 0 and 4 as the fallback for other statuses. It also formats the fsize
    ''' cell. IsInitialize is reset in Finally so that a failed row does not leave later user edits
    ''' ignored.
    ''' </summary>
    Private Sub DirectoryGrid_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles fileGrid.InitializeRow
        Try
            IsInitialize = True
            If CType(e.Row.Cells("isDir").Value, Boolean) Then
                Select Case CType(e.Row.Cells("Status").Value, Integer)
                    Case Core.Support.FileStatus.NewServer
                        e.Row.Cells("Name").Appearance.Image = 1
                    Case Core.Support.FileStatus.NewLocal
                        e.Row.Cells("Name").Appearance.Image = 2
                    Case Core.Support.FileStatus.ChangedBoth
                        e.Row.Cells("Name").Appearance.Image = 3
                    Case Else
                        e.Row.Cells("Name").Appearance.Image = 0
                End Select

                ' Folder rows show an empty size.
                e.Row.Cells("fsize").Value = ""
            Else
                Select Case CType(e.Row.Cells("Status").Value, Integer)
                    Case Core.Support.FileStatus.NewServer
                        e.Row.Cells("Name").Appearance.Image = 5
                    Case Core.Support.FileStatus.NewLocal
                        e.Row.Cells("Name").Appearance.Image = 6
                    Case Core.Support.FileStatus.ChangedServer
                        e.Row.Cells("Name").Appearance.Image = 7
                    Case Core.Support.FileStatus.ChangedLocal
                        e.Row.Cells("Name").Appearance.Image = 8
                    Case Else
                        e.Row.Cells("Name").Appearance.Image = 4
                End Select

                ' Only numeric sizes are converted. A value that ReturnFileSize has already
                ' formatted fails IsNumeric, so a row initialized again is not converted twice.
                If IsNumeric(e.Row.Cells("fsize").Value) Then
                    e.Row.Cells("fsize").Value = Utilities.ReturnFileSize(CDbl(e.Row.Cells("fsize").Value))
                End If
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        Finally
            IsInitialize = False
        End Try
    End Sub

    Private Sub fileGrid_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles fileGrid.InitializeLayout
        Try
            With fileGrid.DisplayLayout.Bands(0)
            End With
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub fileGrid_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles fileGrid.AfterCellUpdate

    End Sub

    ''' <summary>
    ''' Acts as the rename guard. During InitializeRow every write passes through untouched.
    ''' Otherwise, while the machine is still running the method returns without cancelling. After
    ''' it has finished, only the name column may change, folders are refused, and files that exist
    ''' only on the server or changed there are refused. Any other file is renamed on disk and in
    ''' the XML node before the grid value is accepted.
    ''' </summary>
    Private Sub fileGrid_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles fileGrid.BeforeCellUpdate
        Try
            If Not IsInitialize Then
                If Not _DirectorySM.IsFinished Then
                    Return
                End If

                If e.Cell.Column.Key <> "name" Then
                    e.Cancel = True
                Else
                    If CType(e.Cell.Row.Cells("isDir").Value, Boolean) Then
                        Logger.AddEntry("Folders can not be renamed.", EventLogEntryType.Warning, True, "Directory Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False, "", False)
                        e.Cancel = True
                    Else
                        ' NewServer and ChangedServer entries have no up-to-date local copy to
                        ' move, so the rename is cancelled and the user is told to sync first.
                        Select Case CType(e.Cell.Row.Cells("status").Value, Integer)
                            Case Core.Support.FileStatus.NewServer, Core.Support.FileStatus.ChangedServer
                                Logger.AddEntry("The file must exist locally before renaming.  Sync first", EventLogEntryType.Warning, True, "Directory Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False, "", False)
                                e.Cancel = True
                            Case Else
                                Try
                                    Dim theValue As String = e.Cell.Row.Cells("path").Value
                                    Dim theElement As XmlElement
                                    If CType(e.Cell.Row.Cells("isDir").Value, Boolean) Then
                                        Dim dirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(theValue)
                                        ' Names are looked up lower-cased and through
                                        ' XPathLiteral, matching the lower-cased name attributes
                                        ' that this form writes when adding files.
                                        theElement = _DirectorySM.CurrentNode.SelectSingleNode("Directory[@name=" & StatesMachines.Directory.WorkerThread.XPathLiteral(dirInfo.Name.ToLower) & "]")

                                        ' The disk move comes before any XML change. If MoveTo
                                        ' throws, the inner catch logs the error and cancels the
                                        ' edit, and the node stays as it was.
                                        dirInfo.MoveTo(dirInfo.Parent.FullName & "\" & e.NewValue)

                                        theElement.SetAttribute("name", CType(e.NewValue, String).ToLower)
                                        theElement.SetAttribute("path", dirInfo.FullName.ToLower)
                                        ' Renamed entries are marked with status -2, except
                                        ' entries still marked NewLocal, which keep that status.
                                        If CType(theElement.GetAttribute("status"), Integer) <> Core.Support.FileStatus.NewLocal Then
                                            theElement.SetAttribute("status", CStr(-2))
                                        End If

                                        ' A queue value of "1" is kept. A missing value, or any
                                        ' other value, becomes "0". This same step appears before
                                        ' every add, delete and sync below.
                                        If Not theElement.HasAttribute("queue") OrElse theElement.GetAttribute("queue") <> "1" Then
                                            theElement.SetAttribute("queue", CStr(0))
                                        End If
                                    Else
                                        Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(theValue)
                                        theElement = _DirectorySM.CurrentNode.SelectSingleNode("File[@name=" & StatesMachines.Directory.WorkerThread.XPathLiteral(fileInfo.Name.ToLower) & "]")

                                        fileInfo.MoveTo(fileInfo.Directory.FullName & "\" & e.NewValue)

                                        theElement.SetAttribute("name", CType(e.NewValue, String).ToLower)
                                        theElement.SetAttribute("path", fileInfo.FullName.ToLower)
                                        If CType(theElement.GetAttribute("status"), Integer) <> Core.Support.FileStatus.NewLocal Then
                                            theElement.SetAttribute("status", CStr(-2))
                                        End If

                                        If Not theElement.HasAttribute("queue") OrElse theElement.GetAttribute("queue") <> "1" Then
                                            theElement.SetAttribute("queue", CStr(0))
                                        End If
                                    End If
                                Catch ex As Exception
                                    Logger.AddEntry(ex)
                                    e.Cancel = True
                                End Try
                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Falls back to the grid's first row when no row is active.
    ''' </summary>
    Private Sub fileGrid_BeforeRowActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles fileGrid.BeforeRowActivate
        Dim theRow As UltraGridRow = fileGrid.ActiveRow
        Try
            If theRow Is Nothing Then
                theRow = fileGrid.GetRow(ChildRow.First)
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns at once while the mouse is over a header or scrollbar (see _gridDoubleClickFlag).
    ''' Otherwise, when a row is active, it calls PerformAction with action 24 on the grid.
    ''' </summary>
    Private Sub fileGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileGrid.DoubleClick
        If _gridDoubleClickFlag Then Return

        Dim theRow As UltraGridRow = fileGrid.ActiveRow

        If Not theRow Is Nothing Then
            Try
                If theRow Is Nothing Then
                    theRow = fileGrid.GetRow(ChildRow.First)
                End If

                fileGrid.PerformAction(CType(24, UltraGridAction))
            Catch ex As Exception
                Logger.AddEntry(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Paired with fileGrid_MouseEnterElement. Leaving a header or scrollbar element clears the
    ''' flag that entering set.
    ''' </summary>
    Private Sub fileGrid_MouseLeaveElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles fileGrid.MouseLeaveElement
        If TypeOf e.Element Is HeaderUIElement Or TypeOf e.Element Is Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement Then
            _gridDoubleClickFlag = False
        End If
    End Sub

    Private Sub fileGrid_MouseEnterElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles fileGrid.MouseEnterElement

        If TypeOf e.Element Is HeaderUIElement Or TypeOf e.Element Is Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement Then
            _gridDoubleClickFlag = True
        End If
    End Sub


    ''' <summary>
    ''' The tree's "View" request always replaces the state machine, even if one is still running,
    ''' unlike ReceiveTask, which waits for the current one to finish. Key and task name are
    ''' compared case-sensitively here.
    ''' </summary>
    Private Sub DirectoryTree1_RequestTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Handles DirectoryTree1.RequestTask
        Try

            If e.Key = "Directory" Then
                Select Case e.TaskName
                    Case "View"

                        _DirectorySM = New beldaVan.StatesMachines.Directory.DirectoryStateMachine
                        _DirectorySM.Hub = Hub
                        _DirectorySM.ownerWindow = Me.ParentForm
                        _DirectorySM.ShowDirectories = CType(tbMain.Tools("ShowDir"), StateButtonTool).Checked
                        _DirectorySM.DirectoryGrid = fileGrid
                        _DirectorySM.DirectoryDS = DirectoryDS
                        ' The folder to show comes from the request's Filter. The document is
                        ' replaced only when the request's Settings holds an XmlDocument.
                        ' Otherwise the machine keeps its default document.
                        _DirectorySM.CurrentPath = e.Filter
                        If TypeOf e.Settings Is XmlDocument Then
                            _DirectorySM.xmlDirectory = e.Settings
                        End If
                        _DirectorySM.IDPortal = Settings.IDPortal
                        _DirectorySM.Logger = Logger
                        _DirectorySM.CurrentOperation = beldaVan.StatesMachines.Directory.CurrentTask.LoadPath
                        _DirectorySM.Start()
                End Select
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub tbMain_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tbMain.ToolClick
        Try


            Select Case e.Tool.Key
                Case "AddFile"
                    ' FilterIndex is 1-based, so 4 selects the fourth filter pair, "All files
                    ' (*.*)". RestoreDirectory puts the process's current directory back after the
                    ' dialog closes.
                    OpenFileDialog1 = New OpenFileDialog()
                    OpenFileDialog1.InitialDirectory = "c:\"
                    OpenFileDialog1.Filter = "Image files(*.png;*.jpg;*.gif)|*.png;*.jpg;*.gif|Control files(*.ascx;*.asmx;*.aspx)|*.ascx;*.asmx;*.aspx|Data files(*.pdf;*.zip)|*.pdf;*.zip|All files (*.*)|*.*"
                    OpenFileDialog1.FilterIndex = 4
                    OpenFileDialog1.RestoreDirectory = True

                    If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim theFile As New System.IO.FileInfo(OpenFileDialog1.FileName)

                        If theFile.Exists Then
                            ' The name is checked against the current folder's entries before anything is copied.
                            ' An existing entry stops the add, and nothing is written to disk.
                            Dim theNode As XmlElement = _DirectorySM.CurrentNode.SelectSingleNode("File[@name=" & StatesMachines.Directory.WorkerThread.XPathLiteral(theFile.Name.ToLower) & "]")

                            If theNode Is Nothing Then
                                ' The copy goes into the folder that BuildPath gives for the
                                ' current node. The returned FileInfo points at the copy, so the
                                ' name, path, size and write time recorded next describe the copy
                                ' and not the source.
                                theFile = theFile.CopyTo(_DirectorySM.aWorkerThread.BuildPath(_DirectorySM.CurrentNode) & "\" & theFile.Name)
                                theNode = _DirectorySM.xmlDirectory.CreateElement("File")

                                theNode.SetAttribute("name", theFile.Name.ToLower)
                                theNode.SetAttribute("path", theFile.FullName.ToLower)
                                theNode.SetAttribute("ftype", _DirectorySM.aWorkerThread.GetFileType(theFile.Extension))
                                theNode.SetAttribute("ext", theFile.Extension)

                                theNode.SetAttribute("local_size", CStr(theFile.Length))
                                theNode.SetAttribute("local_lastwrite", CStr(theFile.LastWriteTime))

                                ' A new local entry is marked NewLocal. Rename and delete later
                                ' check this status, and DirectoryGrid_InitializeRow shows image 6
                                ' for it.
                                theNode.SetAttribute("status", CStr(Core.Support.FileStatus.NewLocal))

                                _DirectorySM.CurrentNode.AppendChild(theNode)

                                If Not theNode.HasAttribute("queue") OrElse theNode.GetAttribute("queue") <> "1" Then
                                    theNode.SetAttribute("queue", CStr(0))
                                End If

                            Else
                                Logger.AddEntry("a file with the same name exists in this folder.", EventLogEntryType.Warning, True, "Directory Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False, "", False)
                            End If
                        Else
                            Logger.AddEntry("Can not find the file specified.", EventLogEntryType.Warning, True, "Directory Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False, "", False)
                            ' Exits at once after reporting a missing file.
                            Exit Sub
                        End If
                    End If
                Case "Delete File"
                    ' Runs only when cells are selected. The toolbar is turned off while deleting,
                    ' and the Finally block turns it back on even if the user answers No or a
                    ' delete throws.
                    If fileGrid.Selected.Cells.Count > 0 Then
                        ToolbarState(False)

                        Try
                            If MessageBox.Show("Are you sure you want to delete the items?  Local items are removed immediately.", "Directory Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                Do
                                    ' Several selected cells can belong to one row, so rows are
                                    ' collected without duplicates. This way each entry is logged
                                    ' and deleted once per pass.
                                    Dim theRows As New List(Of UltraGridRow)
                                    For Each theCell As UltraGridCell In fileGrid.Selected.Cells
                                        If Not theRows.Contains(theCell.Row) Then
                                            theRows.Add(theCell.Row)
                                        End If
                                    Next

                                    For Each theRow As UltraGridRow In theRows
                                        Dim theNode As XmlElement

                                        If CType(theRow.Cells("isDir").Value, Boolean) Then
                                            theNode = _DirectorySM.CurrentNode.SelectSingleNode("Directory[@name=" & StatesMachines.Directory.WorkerThread.XPathLiteral(CStr(theRow.Cells("name").Value)) & "]")

                                            ' This overload of AddEntry records the node's path
                                            ' along with the message. The lookup uses the grid's
                                            ' name value without lower-casing it.
                                            Logger.AddEntry("Directory has been deleted.", EventLogEntryType.SuccessAudit, theNode.GetAttribute("path"), False)
                                        Else
                                            theNode = _DirectorySM.CurrentNode.SelectSingleNode("File[@name=" & StatesMachines.Directory.WorkerThread.XPathLiteral(CStr(theRow.Cells("name").Value)) & "]")

                                            Logger.AddEntry("File has been deleted.", EventLogEntryType.SuccessAudit, theNode.GetAttribute("path"), False)
                                        End If

                                        If Not theNode.HasAttribute("queue") OrElse theNode.GetAttribute("queue") <> "1" Then
                                            theNode.SetAttribute("queue", CStr(0))
                                        End If

                                        ' DeleteTree receives the XML node after its queue
                                        ' attribute has been set to "0" or kept at "1".
                                        _DirectorySM.aWorkerThread.DeleteTree(theNode)
                                    Next

                                Loop While fileGrid.Selected.Rows.Count > 0
                            End If
                        Finally
                            ToolbarState(True)
                        End Try
                    Else
                        Logger.AddEntry("Select item to delete.", EventLogEntryType.Warning, True, "Directory Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False, "", False)
                    End If
                Case "Sync Directory"
                    ' The sync machine starts from xmlDir, the node of the last successful load,
                    ' and gets no dataset or path. The toolbar is turned off after Start, and
                    ' _DirectorySM_Finished turns it back on and raises the queue request.
                    _DirectorySM = New beldaVan.StatesMachines.Directory.DirectoryStateMachine
                    _DirectorySM.Hub = Hub
                    _DirectorySM.ownerWindow = Me.ParentForm
                    _DirectorySM.CurrentNode = xmlDir
                    _DirectorySM.DirectoryGrid = fileGrid
                    _DirectorySM.IDPortal = Settings.IDPortal
                    _DirectorySM.Logger = Logger
                    _DirectorySM.CurrentOperation = beldaVan.StatesMachines.Directory.CurrentTask.SyncDirectory
                    _DirectorySM.Start()
                    ToolbarState(False)
                Case "Sync All"
                    _DirectorySM = New beldaVan.StatesMachines.Directory.DirectoryStateMachine
                    _DirectorySM.Hub = Hub
                    _DirectorySM.ownerWindow = Me.ParentForm
                    _DirectorySM.CurrentNode = xmlDir
                    _DirectorySM.DirectoryGrid = fileGrid
                    _DirectorySM.IDPortal = Settings.IDPortal
                    _DirectorySM.Logger = Logger
                    _DirectorySM.CurrentOperation = beldaVan.StatesMachines.Directory.CurrentTask.SyncAll
                    _DirectorySM.Start()
                    ToolbarState(False)
                Case "Refresh"
                    ' Calling with no arguments reloads settings only if they were never loaded,
                    ' then shows the overlay and reloads the tree.
                    LoadData()
                ' Marks each selected entry's queue attribute, logs it, and passes folders to
                ' QueueTree. File entries only get the attribute step. The queue is started once,
                ' after the loop, with the form's stored XML document.
                Case "Sync File"
                    If fileGrid.Selected.Cells.Count > 0 Then
                        For Each theCell As UltraGridCell In fileGrid.Selected.Cells
                            Dim theRow As UltraGridRow = theCell.Row
                            Dim theNode As XmlElement

                            If CType(theRow.Cells("isDir").Value, Boolean) Then
                                theNode = _DirectorySM.CurrentNode.SelectSingleNode("Directory[@name=" & StatesMachines.Directory.WorkerThread.XPathLiteral(CStr(theRow.Cells("name").Value)) & "]")
                                If Not theNode.HasAttribute("queue") OrElse theNode.GetAttribute("queue") <> "1" Then
                                    theNode.SetAttribute("queue", CStr(0))
                                End If

                                Logger.AddEntry("Directory has been added to queue.", EventLogEntryType.SuccessAudit, theNode.GetAttribute("path"), False)

                                _DirectorySM.aWorkerThread.QueueTree(theNode)
                            Else
                                theNode = _DirectorySM.CurrentNode.SelectSingleNode("File[@name=" & StatesMachines.Directory.WorkerThread.XPathLiteral(CStr(theRow.Cells("name").Value)) & "]")
                                If Not theNode.HasAttribute("queue") OrElse theNode.GetAttribute("queue") <> "1" Then
                                    theNode.SetAttribute("queue", CStr(0))
                                End If

                                Logger.AddEntry("File has been added to queue.", EventLogEntryType.SuccessAudit, theNode.GetAttribute("path"), False)
                            End If

                        Next

                        ' Raised once after all selected entries are marked, matching the hand-off
                        ' that _DirectorySM_Finished makes after SyncDirectory and SyncAll.
                        RaiseEvent RequestTask(Me, New beldaVan.Forms.BaseEventArgs("queue", "start", "", 0, xmlDoc))

                        Logger.AddEntry("Items added to queue.", EventLogEntryType.SuccessAudit, True, "Directory Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False, "", False)
                    Else
                        Logger.AddEntry("Select item to add to queue.", EventLogEntryType.Warning, True, "Directory Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False, "", False)
                    End If
                Case "ShowDir"
                    ' Reloads the current folder with the toggle's new Checked state, reusing the
                    ' stored dataset, path and document, so subfolders appear or disappear without
                    ' changing folders.
                    _DirectorySM = New beldaVan.StatesMachines.Directory.DirectoryStateMachine
                    _DirectorySM.Hub = Hub
                    _DirectorySM.ownerWindow = Me.ParentForm
                    _DirectorySM.ShowDirectories = CType(e.Tool, StateButtonTool).Checked
                    _DirectorySM.DirectoryGrid = fileGrid
                    _DirectorySM.DirectoryDS = DirectoryDS
                    _DirectorySM.IDPortal = Settings.IDPortal
                    _DirectorySM.CurrentPath = currentPath
                    _DirectorySM.Logger = Logger
                    _DirectorySM.xmlDirectory = xmlDoc
                    _DirectorySM.CurrentOperation = beldaVan.StatesMachines.Directory.CurrentTask.LoadPath
                    _DirectorySM.Start()
                    ToolbarState(False)
            End Select
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Turns every tool on the chosen toolbar on or off through SharedProps. With the default
    ''' toolIndex of 0, only the first toolbar in tbMain is affected.
    ''' </summary>
    Private Sub ToolbarState(ByVal Enable As Boolean, Optional ByVal toolIndex As Integer = 0)
        Try
            For Each tool As ToolBase In tbMain.Toolbars(toolIndex).Tools
                tool.SharedProps.Enabled = Enable
            Next
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub
End Class

End Namespace
