' Menu handlers and a grid loader on a Windows form manage the tasks and setup files of the
' current lists held in curTKList and curFLList. Creating a task runs a NewTask dialog, copies the
' task file into the hub's service folder, registers the task file and the checked dependency
' files through AddConfigFile, then stores the task through a ConfigDB and reloads both the shared
' task list and the grid. Deleting a task removes the selected records from the database and from
' both in-memory lists. LoadFilelist binds the file dataset to the grid's "File" layout. The file
' delete handler works directly on grid rows and on disk, while clean, sync, update and scan each
' set up a new FileStateMachine with the form's dialogs and status panel and then call Start.
Imports beldaVan.Factory.Portal
Imports beldaVan.Data
Imports System.IO
Imports System.Windows
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Reflection.Assembly
Imports System.Runtime.Serialization.Formatters.Binary
Imports Xceed.SmartUI
Imports Xceed.SmartUI.UI
Imports Xceed.SmartUI.Controls
Imports Xceed.SmartUI.Controls.ToolBar
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Factory.Configuration
Imports Janus.Windows.GridEX

Partial Public Class pView
    Inherits System.Windows.Forms.Form
#Region "Global Variables"

#End Region

#Region "Main Window Rounties"
#Region "tasklist"
    ''' <summary>
    ''' Runs the NewTask dialog over the current task list, then in order copies the task file,
    ''' registers it and its dependencies as config files, and adds the task record. Every error is
    ''' published through ExceptionManager and shown with SetCaptionBar.
    ''' </summary>
    Private Sub mnuTaskCreate_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTaskCreate.Click
        Dim objCF As ConfigFile
        Dim nOwner As System.Windows.Forms.IWin32Window
        Dim aNewTask As New NewTask
        Dim aLVItem As ListViewItem
        Dim aTaskPK As String = ""
        Try

            ' That is pretty cool.  I wnder if it musted copy the file into the service.
            RaiseEvent RequestOwner(nOwner)
            ' A RequestOwner handler may leave nOwner as Nothing, and the form itself then owns
            ' the dialog.
            If nOwner Is Nothing Then nOwner = Me
            aNewTask.aTasklist = Me.curTKList
            ' "bin" is appended with no separator, so Directory must already end in a backslash:
            ' "C:\app\" gives "C:\app\bin".
            aNewTask.DefaultDirectory = Me.curTKList.Parent.Directory & "bin"
            If aNewTask.ShowDialog(nOwner) = Windows.Forms.DialogResult.OK Then
                objConfig = New ConfigDB(curTKList.Parent.ConnectionString)
                ' The task file is looked up in DependencyFiles by its bare name, so
                ' "C:\x\Task.dll" becomes "Task.dll". If nothing matches, objCF is Nothing, no
                ' file is copied or registered, and aTaskPK stays empty.
                objCF = aNewTask.theTask.DependencyFiles(System.IO.Path.GetFileName(aNewTask.theTask.TaskFile))
                If Not objCF Is Nothing Then
                    ' This remembers the task file's name so that the dependency loop below does
                    ' not register it a second time.
                    aTaskPK = objCF.fileName
                    Try
                        ' The task file is copied from the list's bin folder to the service folder
                        ' under HubDirectory of the fourth ancestor, overwriting any existing
                        ' copy. A failed copy is reported, but the file is still registered below.
                        IO.File.Copy(Me.curTKList.Parent.Directory & "bin\" & objCF.fileName, Me.curTKList.Parent.Parent.Parent.Parent.HubDirectory & "service\" & objCF.fileName, True)
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                        SetCaptionBar("Error copying task to service folder under hub directory", EventLogEntryType.Error, False, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End Try
                    With aNewTask.theTask
                        ' The task file is stored under the task's own ConfigFileID with its own
                        ' fileParent, and its path is kept relative as "\bin\" plus the name.
                        Me.AddConfigFile(.ConfigFileID, curTKList.Parent.ConnectionString, curTKList.Parent.ID, objCF.fileName, objCF.fileName, objCF.fileSize, objCF.fileDate, objCF.fileMajor, objCF.fileMinor, "", "\bin\" & objCF.fileName, objCF.fileStatus, objCF.fileMD5, objCF.fileParent, objCF.fileRev, objCF.fileBuild, objCF.fileIgnore, 1)
                    End With
                End If
                ' Each checked item of the dialog's dependency list is expected to carry a
                ' ConfigFile in its Tag.
                Try
                    For Each aLVItem In aNewTask.lsvDepend.CheckedItems
                        ' Each item has its own Try, so one failing dependency is reported and the
                        ' rest are still registered.
                        Try
                            ' If the Tag is Nothing, the cast gives Nothing and the check below
                            ' skips the item.
                            objCF = CType(aLVItem.Tag, ConfigFile)
                            'checking to see if the file is the task file
                            ' we don't want a parent pointing to itself
                            If Not aLVItem.Tag Is Nothing Then
                                If aTaskPK <> objCF.fileName Then
                                    ' Only dependencies whose fileParent is not zero are
                                    ' registered here.
                                    If CType(aLVItem.Tag, ConfigFile).fileParent <> 0 Then
                                        ' A zero ID is passed as the new record's ID, and the
                                        ' task's ConfigFileID becomes the parent, which links each
                                        ' dependency to the task file record.
                                        Me.AddConfigFile(0, curTKList.Parent.ConnectionString, curTKList.Parent.ID, objCF.fileName, objCF.fileName, objCF.fileSize, objCF.fileDate, objCF.fileMajor, objCF.fileMinor, "", "\bin\" & objCF.fileName, objCF.fileStatus, objCF.fileMD5, aNewTask.theTask.ConfigFileID, objCF.fileRev, objCF.fileBuild, objCF.fileIgnore, 1)
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        End Try
                    Next
                Finally
                End Try

                ' A nonzero return from AddConfigTasks counts as success. The task record points
                ' to the task file through ConfigFileID.
                If objConfig.AddConfigTasks(curTKList.Parent.ID, aNewTask.theTask.TaskTitle, aNewTask.theTask.TaskID, aNewTask.theTask.TaskInterval, aNewTask.theTask.TaskGUID, aNewTask.theTask.TaskDescription, aNewTask.theTask.AssName, aNewTask.theTask.AssVersion, aNewTask.theTask.AssCulture, aNewTask.theTask.AssToken, aNewTask.theTask.ClassName, aNewTask.theTask.TaskType, aNewTask.theTask.IgnoreDB, 0, aNewTask.theTask.ConfigFileID) <> 0 Then
                    ' The shared task list on the fourth ancestor is reloaded before LoadTasklist
                    ' refreshes the grid, so that both show the new task.
                    curTKList.Parent.Parent.Parent.Parent.Tasklist.Reload()
                    If LoadTasklist(curTKList) Then
                        SetCaptionBar("The task created successfully.", EventLogEntryType.Information, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        SetCaptionBar("The task failed to load successfully.", EventLogEntryType.Warning, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                Else
                    SetCaptionBar("The task failed to create successfully.", EventLogEntryType.Error, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                End If
            End If


        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every selected task record after the user confirms, keeps the database and both
    ''' in-memory lists in step, reloads the grid and then raises DeleteMe.
    ''' </summary>
    Private Sub mnuTaskDelete_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTaskDelete.Click
        Dim nGEI As GridEXSelectedItem
        Dim nRow As GridEXRow

        Try
            ' With nothing selected, the menu item is also disabled, so the user has to reselect
            ' before it can be used again.
            If Me.GridEX1.SelectedItems Is Nothing OrElse Me.GridEX1.SelectedItems.Count = 0 Then
                SetCaptionBar("Select a task before trying to delete one.", EventLogEntryType.Information, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                Me.mnuTaskDelete.Enabled = False
                Exit Sub
            End If
            If MessageBox.Show("Are you sure you want to delete the task?", "Task Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Try
                For Each nGEI In Me.GridEX1.SelectedItems
                    ' A new ConfigDB is built for each selected item from the list parent's
                    ' connection string.
                    objConfig = New ConfigDB(curTKList.Parent.ConnectionString)
                    nRow = nGEI.GetRow
                    ' Rows that are not Record rows, such as group headers, are skipped.
                    If nRow.RowType = RowType.Record Then
                        ' The in-memory lists change only when the database delete returns True.
                        ' The same IDConfigTasks value is used as an Integer for the list and as a
                        ' String key for the shared Tasklist.
                        If objConfig.DeleteConfigTasks(CType(nRow.Cells("IDConfigTasks").Value, Integer)) Then
                            curTKList.RemoveTask(CType(nRow.Cells("IDConfigTasks").Value, Integer))
                            curTKList.Parent.Parent.Parent.Parent.Tasklist.Remove(CStr(nRow.Cells("IDConfigTasks").Value))
                        End If
                    End If
                Next
            Finally
            End Try
            If LoadTasklist(curTKList) Then
                SetCaptionBar("The task deleted successfully.", EventLogEntryType.Information, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Else
                SetCaptionBar("The task failed to load successfully after delete.", EventLogEntryType.Warning, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            End If
            ' DeleteMe is raised after the reload, whatever the outcome of each row's delete.
            RaiseEvent DeleteMe()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
        End Try
    End Sub
#End Region
#Region "file display"
    ''' <summary>
    ''' Loads the parent's config file dataset into Me.aDS, keys it on IDConfigFile, and binds it to
    ''' the grid's "File" layout with combo value lists. curFLList is set first, because the file
    ''' handlers below rely on it.
    ''' </summary>
    Private Function LoadFilelist(ByRef aFiles As FileList) As Boolean
        Dim bLoaded As Boolean = True
        Try
            Dim nKey(1) As DataColumn
            Dim nValueList As GridEXValueListItemCollection
            Me.curFLList = aFiles
            objConfig = New ConfigDB(aFiles.Parent.ConnectionString)
            Me.aDS = objConfig.GetConfigFileDS(aFiles.Parent.ID)
            ' IDConfigFile becomes the table's primary key, so rows can be found by that ID.
            nKey(0) = Me.aDS.Tables(0).Columns("IDConfigFile")
            Me.aDS.Tables(0).PrimaryKey = nKey
            ' When LoadLayout succeeds, the "File" layout is made current and its columns are set
            ' up. Otherwise the grid builds its columns from its current data source.
            If LoadLayout() Then
                If Me.GridEX1.Layouts("File").IsCurrentLayout <> True Then Me.GridEX1.Layouts("File").IsCurrentLayout = True
                Me.GridEX1.Tables(0).Columns("FileStatus").EditType = EditType.Combo
                ' Comparing by display text sorts by label, not by the stored number, giving
                ' "Found", "Missing", "Unknown" rather than -1, 0, 1.
                Me.GridEX1.Tables(0).Columns("FileStatus").CompareTarget = ColumnCompareTarget.DisplayText
                Me.GridEX1.Tables(0).Columns("FileStatus").DefaultGroupInterval = GroupInterval.Value
                Me.GridEX1.Tables(0).Columns("FileStatus").HasValueList = True
                nValueList = Me.GridEX1.Tables(0).Columns("FileStatus").ValueList
                nValueList.Clear()
                ' ReplaceValues makes the cells show these labels in place of the stored integers.
                nValueList.ReplaceValues = True
                nValueList.Add(New GridEXValueListItem(-1, "Missing"))
                nValueList.Add(New GridEXValueListItem(0, "Unknown"))
                nValueList.Add(New GridEXValueListItem(1, "Found"))
                Me.GridEX1.Tables(0).Columns("Release").EditType = EditType.Combo
                ' Sorting by label here gives "Install", "Remove", "Un-Install".
                Me.GridEX1.Tables(0).Columns("Release").CompareTarget = ColumnCompareTarget.DisplayText
                Me.GridEX1.Tables(0).Columns("Release").DefaultGroupInterval = GroupInterval.Value
                Me.GridEX1.Tables(0).Columns("Release").HasValueList = True
                nValueList = Me.GridEX1.Tables(0).Columns("Release").ValueList
                nValueList.Clear()
                nValueList.ReplaceValues = True
                nValueList.Add(New GridEXValueListItem(-1, "Remove"))
                nValueList.Add(New GridEXValueListItem(0, "Un-Install"))
                nValueList.Add(New GridEXValueListItem(1, "Install"))
                ' Binding happens only after both value lists are filled, so the first display
                ' already shows labels.
                Me.GridEX1.Layouts("File").SetDataBinding(Me.aDS, Me.aDS.Tables(0).TableName)
            Else
                Me.GridEX1.RetrieveStructure()
            End If
            Me.GridEX1.Refresh()
            Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
            Me.GridEX1.AllowDelete = InheritableBoolean.True
            ' Editing is turned off at both grid and table level, while multiple selection,
            ' deletion and drop are allowed.
            Me.GridEX1.AllowEdit = InheritableBoolean.False
            Me.GridEX1.Tables(0).AllowEdit = Me.GridEX1.AllowEdit
            Me.GridEX1.AllowDrop = True
            ' An exception skips this assignment, so in that case the function returns the Boolean
            ' default, False.
            LoadFilelist = bLoaded
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
        End Try
    End Function
#End Region
#Region "Filelist"
    ''' <summary>
    ''' Handles the chosen file rows. A row marked Install is switched to Un-Install, and any other
    ''' row has its record deleted. In both cases the local copy is removed, and the portal copies
    ''' too if the user agrees.
    ''' </summary>
    Private Sub mnuFileDelete_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuFileDelete.Click
        Dim PS As beldaVan.Factory.Portal.PortalMaster
        Dim bFPC As Boolean = False
        Dim NeedToInc As Boolean
        Dim ncHash As Hashtable

        ' Get the selected items
        Dim nGEI As GridEXSelectedItem
        Dim nRow As GridEXRow
        Dim tVal As Integer
        Dim nPath As String

        Try
            ' Only Nothing is caught here. An empty selection passes and processes no rows, so
            ' NeedToInc stays False and no version changes.
            If Me.GridEX1.SelectedItems Is Nothing Then
                SetCaptionBar("Select a file before trying to delete one.", EventLogEntryType.Information, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                Me.mnuFileDelete.Enabled = False
                Exit Sub
            End If
            If MessageBox.Show("Are you sure you want to delete the file(s)?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            ' The second answer decides whether each portal's WebDirectory copy is also deleted.
            If MessageBox.Show("Do you want to remove the files from the portals as well?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                bFPC = True
            End If
            ' Rows are collected into a Hashtable before any row is changed or deleted. Hashtable
            ' order is not the selection order.
            ncHash = New Hashtable
            For Each nGEI In Me.GridEX1.SelectedItems
                ncHash.Add(nGEI, nGEI.GetRow)
            Next
            For Each nRow In ncHash.Values
                If nRow.RowType = RowType.Record Then
                    nPath = ""
                    ' The relative path is FileName alone when FilePath is empty. Otherwise
                    ' FilePath and FileName are joined and the leading backslash is trimmed, so
                    ' "\bin" and "a.dll" give "bin\a.dll". That result can then be appended to
                    ' Directory and WebDirectory, which end in a separator.
                    If nRow.Cells("FilePath").Value = "" Then
                        nPath = nRow.Cells("FileName").Value
                    Else
                        nPath = nRow.Cells("FilePath").Value & "\" & nRow.Cells("FileName").Value
                        If nPath.StartsWith("\") Then nPath = nPath.TrimStart(CType("\", Char))
                    End If
                    ' A Release of 1 (Install) is only changed to 0 (Un-Install) and kept for
                    ' saving, with mnuSave enabled. Any other value has its record deleted through
                    ' curFLList.
                    If nRow.Cells("Release").Value = 1 Then
                        nRow.BeginEdit()
                        nRow.Cells("Release").Value = 0
                        nRow.EndEdit()
                        NeedToInc = True
                        Me.mnuSave.Enabled = True
                        SetCaptionBar("Marked file to be removed from portals:" & nPath, EventLogEntryType.SuccessAudit, False, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        If System.IO.File.Exists(Me.curFLList.Parent.Directory & (nPath)) Then System.IO.File.Delete(Me.curFLList.Parent.Directory & (nPath))
                        If bFPC Then
                            ' Enumerating the fourth ancestor yields each PortalMaster, and every
                            ' portal's web folder is checked for the file.
                            For Each PS In Me.curFLList.Parent.Parent.Parent.Parent
                                If System.IO.File.Exists(PS.WebDirectory & nPath) Then System.IO.File.Delete(PS.WebDirectory & nPath)
                            Next
                        End If
                    Else
                        ' When DeleteFile returns False, the files on disk and the grid row are
                        ' left as they are.
                        If Not Me.curFLList.DeleteFile(nRow.Cells("IDConfigFile").Value) Then
                            SetCaptionBar("Failed to delete file:" & nPath, EventLogEntryType.Error, False, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        Else
                            If System.IO.File.Exists(Me.curFLList.Parent.Directory & (nPath)) Then System.IO.File.Delete(Me.curFLList.Parent.Directory & (nPath))
                            If bFPC Then
                                For Each PS In Me.curFLList.Parent.Parent.Parent.Parent
                                    If System.IO.File.Exists(PS.WebDirectory & nPath) Then System.IO.File.Delete(PS.WebDirectory & nPath)
                                Next
                            End If
                            NeedToInc = True
                            ' Deleting through the DataRowView marks the row as deleted in aDS.
                            CType(nRow.DataRow, System.Data.DataRowView).Delete()
                        End If
                    End If
                End If
            Next
            ' Minor and Revision each rise once per call, however many files changed: deleting
            ' three files adds 1 to each.
            If NeedToInc Then
                Me.curFLList.Parent.Minor += 1
                Me.curFLList.Parent.Revision += 1
            End If
            Me.GridEX1.Refresh()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' After confirmation, hands the clean operation to a new FileStateMachine, and does no file
    ''' work itself.
    ''' </summary>
    Private Sub mnuFileClean_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuFileClean.Click
        Dim NeedToInc As Boolean = False
        Dim ClientPS As beldaVan.Factory.Portal.PortalMaster
        Try
            If MessageBox.Show("Are you sure you want to clean the setup directory?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Me.sbMain.Visible = True
            SetCaptionBar("Preparing files...", EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            ' InStateMachine is set before Start. In this handler it is reset only when an
            ' exception occurs.
            Me.InStateMachine = True
            Me._FileSM = New StatesMachines.Views.FileStateMachine
            Me._FileSM.curFLList = Me.curFLList
            Me._FileSM.FolderBrowserDialog1 = Me.FolderBrowserDialog1
            Me._FileSM.FileOperation = StatesMachines.Views.FileTask.FileClean
            Me._FileSM.objFileBase = objFileBase
            Me._FileSM.OpenFileDialog1 = Me.OpenFileDialog1
            Me._FileSM.smtMain = Me.smtMain
            Me._FileSM.StatusPanel = Me.sbMain
            ' The state machine is given the list, both dialogs, objFileBase, smtMain and the
            ' status panel before Start, so all of these must be assigned first.
            Me._FileSM.Start()
        Catch ex As Exception
            Me.InStateMachine = False
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Lets the user pick portals from the fourth ancestor's collection, then starts a FileSync
    ''' state machine that receives the selection dialog and the owner window.
    ''' </summary>
    Private Sub mnuFileSync_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuFileSync.Click
        Dim objPortalSelect As New ItemSelect
        Dim nOwner As System.Windows.Forms.IWin32Window
        Dim NeedToInc As Boolean = True
        Try
            RaiseEvent RequestOwner(nOwner)
            If nOwner Is Nothing Then nOwner = Me

            If Not objPortalSelect.FillPortals(curFLList.Parent.Parent.Parent.Parent) Then
                SetCaptionBar("Failed to load portal listing.", EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Else
                If objPortalSelect.ShowDialog(nOwner) = Windows.Forms.DialogResult.OK Then
                    ' The dialog is hidden but kept and passed to the state machine, which
                    ' receives it together with the owner window.
                    objPortalSelect.Visible = False
                    Me.sbMain.Visible = True
                    SetCaptionBar("Preparing files...", EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
                    Me.InStateMachine = True
                    Me._FileSM = New StatesMachines.Views.FileStateMachine
                    Me._FileSM.curFLList = Me.curFLList
                    Me._FileSM.FolderBrowserDialog1 = Me.FolderBrowserDialog1
                    Me._FileSM.FileOperation = StatesMachines.Views.FileTask.FileSync
                    Me._FileSM.objFileBase = objFileBase
                    Me._FileSM.OpenFileDialog1 = Me.OpenFileDialog1
                    Me._FileSM.objPortalSelect = objPortalSelect
                    Me._FileSM.ownerWindow = nOwner
                    Me._FileSM.smtMain = Me.smtMain
                    Me._FileSM.StatusPanel = Me.sbMain
                    Me._FileSM.Start()
                End If
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Me.InStateMachine = False
            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Starts a FileUpdate state machine, passing the user's choice about raising versions of files
    ''' whose signatures changed as Increment.
    ''' </summary>
    Private Sub mnuFileUpdate_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuFileUpdate.Click
        Dim NeedToInc As Boolean = True
        Dim bInc As Boolean ' Increment
        Try
            If MessageBox.Show("Do you want to increment file versions if they have changed signatures?  DLLs will not be affected.", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then bInc = True

            Me.sbMain.Visible = True
            SetCaptionBar("Preparing files...", EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            Me._FileSM = New StatesMachines.Views.FileStateMachine
            Me._FileSM.curFLList = Me.curFLList
            Me.InStateMachine = True
            Me._FileSM.FolderBrowserDialog1 = Me.FolderBrowserDialog1
            Me._FileSM.FileOperation = StatesMachines.Views.FileTask.FileUpdate
            Me._FileSM.objFileBase = objFileBase
            Me._FileSM.OpenFileDialog1 = Me.OpenFileDialog1
            Me._FileSM.Increment = bInc
            Me._FileSM.smtMain = Me.smtMain
            Me._FileSM.StatusPanel = Me.sbMain
            Me._FileSM.Start()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Me.InStateMachine = False
            NeedToInc = False
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Asks whether to force copying, lets the user choose a folder to scan, remembers it, and
    ''' starts a FileScan state machine with that base folder.
    ''' </summary>
    Private Sub mnuFileScan_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuFileScan.Click
        Dim bFC As Boolean ' Force copy
        Dim nOwner As System.Windows.Forms.IWin32Window
        Dim ScanBaseDir As String = ""
        Try
            RaiseEvent RequestOwner(nOwner)
            If nOwner Is Nothing Then nOwner = Me

            If MessageBox.Show("Do you want to force copy regardless if new?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                bFC = True
            End If
            Me.FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
            ' The last scanned folder is stored under the "beldaVan" application, in a section
            ' named by the list parent's qpGUID, under the key "ScanFile". It falls back to the
            ' list's Directory.
            Me.FolderBrowserDialog1.SelectedPath = GetSetting("beldaVan", curFLList.Parent.qpGUID.ToString, "ScanFile", curFLList.Parent.Directory)
            Me.FolderBrowserDialog1.ShowNewFolderButton = False
            Me.FolderBrowserDialog1.Description = "Select the destination to scan for new files. Use 'Update' if you want to refresh the existing files."
            If Me.FolderBrowserDialog1.ShowDialog(nOwner) = Windows.Forms.DialogResult.OK Then
                SaveSetting("beldaVan", curFLList.Parent.qpGUID.ToString, "ScanFile", Me.FolderBrowserDialog1.SelectedPath)
                ' The folder is lowercased and given a trailing backslash, so "C:\Drop" becomes
                ' "c:\drop\" before it goes to ScanBaseDir.
                ScanBaseDir = Me.FolderBrowserDialog1.SelectedPath.ToLower
                If Not ScanBaseDir.EndsWith("\") Then ScanBaseDir &= "\"
                Me.sbMain.Visible = True
                SetCaptionBar("Preparing files...", EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
                Me.InStateMachine = True
                Me._FileSM = New StatesMachines.Views.FileStateMachine
                Me._FileSM.curFLList = Me.curFLList
                ' ForceCopy carries the answer to the first question, and ownerWindow lets the
                ' state machine parent its own dialogs.
                Me._FileSM.ForceCopy = bFC
                Me._FileSM.FolderBrowserDialog1 = Me.FolderBrowserDialog1
                Me._FileSM.FileOperation = StatesMachines.Views.FileTask.FileScan
                Me._FileSM.objFileBase = objFileBase
                Me._FileSM.OpenFileDialog1 = Me.OpenFileDialog1
                Me._FileSM.ownerWindow = nOwner
                Me._FileSM.ScanBaseDir = ScanBaseDir
                Me._FileSM.smtMain = Me.smtMain
                Me._FileSM.StatusPanel = Me.sbMain
                Me._FileSM.Start()
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Me.InStateMachine = False
            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
        End Try
    End Sub
#End Region
#End Region
End Class
