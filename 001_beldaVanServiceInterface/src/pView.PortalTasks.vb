' Task-management screen logic for the pView form: loader functions fill GridEX1 from a
' beldaVan.Data.ConfigDB DataSet, and menu handlers act on the rows shown there. The DataSet can
' hold a portal's task links, one task master's task links, a single task definition or a
' configuration's whole task list. Each loader records the object it was given in a form-level
' field (curPM, curTM, curTD, curTKList), and the handlers branch on WindowType to pick curPM or
' curTM, so the matching loader must have run first. After adding or removing tasks, handlers
' reload the grid from lastObject and raise RefreshTree. Errors are published through
' ExceptionManager and usually echoed with SetCaptionBar, and dialogs are parented to the window a
' RequestOwner handler returns, or to the form itself.
Imports System.Threading
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.ApplicationBlocks.Updater
Imports Microsoft.ApplicationBlocks.Updater.Downloaders
Imports Microsoft.ApplicationBlocks.Updater.ActivationProcessors
Imports Microsoft.Win32

Partial Public Class pView
    Inherits Form

    ''' <summary>
    ''' Task master last passed to LoadTask; the add, property and remove handlers use it whenever
    ''' WindowType is not PortalTasks.
    ''' </summary>
    Dim curTM As beldaVan.Factory.Task.TaskMaster
    ''' <summary>
    ''' Task list last passed to LoadTasklist; AddConfigFile and mnuTaskScan read its Parent for the
    ''' configuration ID, files and directory, so they depend on LoadTasklist having run first.
    ''' </summary>
    Dim curTKList As beldaVan.Factory.Configuration.TaskList
    ''' <summary>
    ''' Task definition last passed to LoadTaskDef.
    ''' </summary>
    Dim curTD As beldaVan.Factory.Task.TaskDefinition

    ''' <summary>
    ''' Opens the UnPackPortal dialog for the portal behind the current view: in a ConfigList view
    ''' it is the list's Parent, in a PortalMaster view it is curPM. The dialog is shown only when
    ''' SetPortal accepts the portal, and sbMain is hidden afterwards on both the normal and the
    ''' exception path.
    ''' </summary>
    Private Sub mnuPortalUnpack_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuPortalUnpack.Click
        Try
            Dim objWindow As System.Windows.Forms.IWin32Window
            Dim objPM As beldaVan.Factory.Portal.PortalMaster

            ' RequestOwner passes objWindow by reference so a handler can supply the owning
            ' window; if none does, the form itself becomes the owner.
            RaiseEvent RequestOwner(objWindow)
            If objWindow Is Nothing Then objWindow = Me

            If WindowType = WindowTypes.ConfigList Then
                objPM = CType(lastObject, beldaVan.Factory.Configuration.ConfigurationList).Parent
            ElseIf WindowType = WindowTypes.PortalMaster Then
                objPM = curPM
            End If

            objUnPackPortal = New UnPackPortal
            objUnPackPortal.objAppEvents = objAppEvents

            If objUnPackPortal.SetPortal(objPM) Then
                If objUnPackPortal.ShowDialog(objWindow) = DialogResult.OK Then

                End If
            Else
                'Failed to get Portal.
            End If

            sbMain.Visible = False
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            sbMain.Visible = False
        End Try
    End Sub

#Region "Display Functions"
    ''' <summary>
    ''' Shows all task links of a portal: curPM becomes the portal's Parent and the connection
    ''' string comes from aPortal.Parent.Parent. It passes 0 as the task link ID, whereas LoadTask
    ''' passes the task master's own IDConfigTaskLink. On an exception the error is published and
    ''' shown, and VB's default return of False tells callers the screen update failed.
    ''' </summary>
    Private Function LoadPortalTask(ByRef aPortal As beldaVan.Factory.Portal.PortalTasks) As Boolean
        Try
            curPM = aPortal.Parent
            objConfig = New beldaVan.Data.ConfigDB(aPortal.Parent.Parent.ConnectionString)

            aDS = objConfig.GetConfigTaskLinkDS(aPortal.Parent.ID, 0, True)

            Dim aPK(1) As System.Data.DataColumn
            aPK(0) = aDS.Tables(0).Columns("IDConfigTaskLink")
            aDS.Tables(0).PrimaryKey = aPK

            GridEX1.View = Janus.Windows.GridEX.View.TableView

            ' With a saved layout loaded, the grid switches to the "Task" layout and binds the
            ' DataSet's first table to it; otherwise RetrieveStructure lets the grid build its
            ' columns itself.
            If LoadLayout() Then
                If Not GridEX1.Layouts("Task").IsCurrentLayout Then
                    GridEX1.Layouts("Task").IsCurrentLayout = True
                End If

                'Databind the DataSet to the main table of the GridEX control
                GridEX1.Layouts("Task").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If

            GridEX1.Refresh()
            ' Editing is enabled on the grid and copied to its root table, which carries its own
            ' AllowEdit setting.
            GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function
    ''' <summary>
    ''' Same steps as LoadPortalTask but scoped to one task master: it sets curTM instead of curPM,
    ''' takes the connection string via aTask.Portal.Parent, and filters the link DataSet by both
    ''' the portal ID and aTask.IDConfigTaskLink. Returns True when bound, False after a published
    ''' and displayed error.
    ''' </summary>
    Private Function LoadTask(ByRef aTask As beldaVan.Factory.Task.TaskMaster) As Boolean
        Try
            curTM = aTask
            objConfig = New beldaVan.Data.ConfigDB(aTask.Portal.Parent.ConnectionString)

            aDS = objConfig.GetConfigTaskLinkDS(aTask.Portal.ID, aTask.IDConfigTaskLink, True)

            Dim aPK(1) As System.Data.DataColumn
            aPK(0) = aDS.Tables(0).Columns("IDConfigTaskLink")
            aDS.Tables(0).PrimaryKey = aPK

            GridEX1.View = Janus.Windows.GridEX.View.TableView

            If LoadLayout() Then
                If Not GridEX1.Layouts("Task").IsCurrentLayout Then
                    GridEX1.Layouts("Task").IsCurrentLayout = True
                End If

                'Databind the DataSet to the main table of the GridEX control
                GridEX1.Layouts("Task").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If

            GridEX1.Refresh()
            GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function
#End Region

#Region "Appearance"
    ''' <summary>
    ''' Adds a task chosen from the configuration's task list, either to curPM in a PortalTasks view
    ''' or to curTM in any other view. ItemSelect is filled first, and if that fails the caption
    ''' reports it and no dialog appears. On OK, CreateTask is called with the selected ID, False
    ''' and two empty strings. The grid is then reloaded from lastObject and RefreshTree is raised.
    ''' </summary>
    Private Sub mnuTaskAdd_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTaskAdd.Click
        Try
            Dim objTasks As New ItemSelect
            Dim aL As beldaVan.Factory.Tasklist
            Dim objCv As System.Windows.Forms.IWin32Window

            RaiseEvent RequestOwner(objCv)
            If objCv Is Nothing Then objCv = Me

            If WindowType = WindowTypes.PortalTasks Then
                aL = curPM.Parent.Tasklist
                If Not objTasks.FillTasks(aL, curPM) Then
                    SetCaptionBar("Failed to load configuration.", EventLogEntryType.Error, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    Exit Sub
                End If
            Else
                aL = curTM.Portal.Parent.Tasklist
                If Not objTasks.FillTasks(aL, curTM) Then
                    SetCaptionBar("Failed to load configuration.", EventLogEntryType.Error, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    Exit Sub
                End If
            End If

            ' The inner Try reports failures of creating or reloading separately; if anything
            ' inside it throws, RefreshTree is skipped.
            If objTasks.ShowDialog(objCv) = Windows.Forms.DialogResult.OK Then
                objTasks.Visible = False
                ' The task ID travels in the selected item's Tag, so a non-numeric Tag makes CInt
                ' throw and the outer handler reports it.
                Dim intID As Integer = CInt(objTasks.mainCheck.SelectedItem.Tag)

                Try
                    If WindowType = WindowTypes.PortalTasks Then
                        If curPM.CreateTask(intID, False, "", "") Then
                            SetCaptionBar("The task has been added successfully.", EventLogEntryType.SuccessAudit, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            SetCaptionBar("The task failed to add.", EventLogEntryType.Error, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        End If

                        ' lastObject is cast to match the window type, so it must hold a
                        ' PortalTasks here and a TaskMaster in the other branch; a reload failure
                        ' is only a warning and does not undo the add.
                        If Not LoadPortalTask(CType(lastObject, beldaVan.Factory.Portal.PortalTasks)) Then
                            SetCaptionBar("Failed to update screen successfully.", EventLogEntryType.Warning, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        End If
                    Else
                        If curTM.CreateTask(intID, False, "", "") Then
                            SetCaptionBar("The task has been added successfully.", EventLogEntryType.SuccessAudit, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            SetCaptionBar("The task failed to add.", EventLogEntryType.Error, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        End If

                        If Not LoadTask(CType(lastObject, beldaVan.Factory.Task.TaskMaster)) Then
                            SetCaptionBar("Failed to update screen.", EventLogEntryType.Warning, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        End If
                    End If

                    RaiseEvent RefreshTree(True, lastObject, False)
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                End Try
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the configuration dialog of each selected grid row in turn. The row's TaskID cell is
    ''' the key into curPM.Tasks or curTM.Tasks, depending on WindowType, and the task's Configure
    ''' result is shown modally; the caption then reports updated or canceled with that TaskID.
    ''' </summary>
    Private Sub mnuTaskProperty_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTaskProperty.Click
        Try
            ' With no selection the caption asks for one, and both the property and remove menu
            ' items are disabled before returning.
            If GridEX1.SelectedItems Is Nothing Then
                SetCaptionBar("Select a task before trying to view the specific properties.", EventLogEntryType.Information, True, "Task Manager", MessageBoxButtons.OK)
                mnuTaskProperty.Enabled = False

                mnuTaskRemove.Enabled = False

                Exit Sub
            End If

            Dim objCv As System.Windows.Forms.IWin32Window

            RaiseEvent RequestOwner(objCv)
            If objCv Is Nothing Then objCv = Me

            For Each objItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim objRow As Janus.Windows.GridEX.GridEXRow = objItem.GetRow()

                Dim objTask As beldaVan.Factory.Task.TaskProperty

                If WindowType = WindowTypes.PortalTasks Then
                    objTask = curPM.Tasks(objRow.Cells("TaskID").Value).Task.Configure

                    If objTask.ShowDialog(objCv) = DialogResult.OK Then
                        SetCaptionBar("Task properties have been updated: " & objRow.Cells("TaskID").Value, EventLogEntryType.Information)
                    Else
                        SetCaptionBar("Task properties have been canceled: " & objRow.Cells("TaskID").Value, EventLogEntryType.Information, False)
                    End If
                Else
                    objTask = curTM.Tasks(objRow.Cells("TaskID").Value).Task.Configure

                    If objTask.ShowDialog(objCv) = DialogResult.OK Then
                        SetCaptionBar("Task properties have been updated: " & objRow.Cells("TaskID").Value, EventLogEntryType.Information)
                    Else
                        SetCaptionBar("Task properties have been canceled: " & objRow.Cells("TaskID").Value, EventLogEntryType.Information, False)
                    End If
                End If
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub
    ''' <summary>
    ''' Removes every selected task after a Yes/No confirmation, calling RemoveTask on curPM or
    ''' curTM with the row's TaskID as Integer. A failed removal is reported for its row and clears
    ''' boolSuccess, but the loop continues with the remaining rows. The grid is then reloaded in
    ''' both cases. For example, two rows with one failure end with "Some task(s) have not been
    ''' removed." if the reload works, or with the update-failure warning if it does not.
    ''' </summary>
    Private Sub mnuTaskRemove_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTaskRemove.Click
        Try
            Dim boolSuccess As Boolean = True

            ' A missing or empty selection stops here, and the property and remove menu items are
            ' disabled.
            If GridEX1.SelectedItems Is Nothing OrElse GridEX1.SelectedItems.Count = 0 Then
                SetCaptionBar("Select a task before trying to remove one.", EventLogEntryType.Information, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                mnuTaskProperty.Enabled = False

                mnuTaskRemove.Enabled = False

                Exit Sub
            End If

            ' Answering No returns before any task is touched.
            If MessageBox.Show("Are you sure you want to remove the task?", "Task Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub

            For Each objItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim objRow As Janus.Windows.GridEX.GridEXRow = objItem.GetRow()

                If WindowType = WindowTypes.PortalTasks Then
                    If Not curPM.RemoveTask(CInt(objRow.Cells("TaskID").Value)) Then
                        SetCaptionBar("Failed to remove task: " & objRow.Cells("TaskID").Value, EventLogEntryType.Error, False, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        ' boolSuccess starts True and only ever becomes False, so a single failure
                        ' selects the partial-removal messages below.
                        boolSuccess = False
                    End If
                Else
                    If Not curTM.RemoveTask(CInt(objRow.Cells("TaskID").Value)) Then
                        SetCaptionBar("Failed to remove task: " & objRow.Cells("TaskID").Value, EventLogEntryType.Error, False, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        boolSuccess = False
                    End If
                End If
            Next

            If boolSuccess Then
                If WindowType = WindowTypes.PortalTasks Then
                    If LoadPortalTask(CType(lastObject, beldaVan.Factory.Portal.PortalTasks)) Then
                        SetCaptionBar("The task(s) have been successfully removed.", EventLogEntryType.SuccessAudit, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        SetCaptionBar("Failed to update screen after tasks have been removed successfully.", EventLogEntryType.Warning, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                Else
                    If LoadTask(CType(lastObject, beldaVan.Factory.Task.TaskMaster)) Then
                        SetCaptionBar("The task(s) have been successfully removed.", EventLogEntryType.SuccessAudit, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        SetCaptionBar("Failed to update screen after tasks have been removed successfully.", EventLogEntryType.Warning, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                End If
            Else
                If WindowType = WindowTypes.PortalTasks Then
                    If LoadPortalTask(CType(lastObject, beldaVan.Factory.Portal.PortalTasks)) Then
                        SetCaptionBar("Some task(s) have not been removed.", EventLogEntryType.Warning, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Else
                        SetCaptionBar("Failed to update screen after some task(s) have not been removed.", EventLogEntryType.Warning, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                Else
                    If LoadTask(CType(lastObject, beldaVan.Factory.Task.TaskMaster)) Then
                        SetCaptionBar("Some task(s) have not been removed.", EventLogEntryType.Warning, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Else
                        SetCaptionBar("Failed to update screen after some task(s) have not been removed.", EventLogEntryType.Warning, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                End If
            End If

            ' Raised whether or not every removal succeeded, so the tree also reflects partial
            ' removals.
            RaiseEvent RefreshTree(True, lastObject, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

#End Region

#Region "Display Functions"
    ''' <summary>
    ''' Shows one task definition: curTD is set, the connection string comes from
    ''' aTask.Parent.Parent, and GetSingleConfigTasksDS supplies the rows for the "TaskDef" layout.
    ''' Unlike the other loaders, it sets no primary key and leaves the grid's edit setting
    ''' unchanged. On an exception it only publishes the error, with no caption, and returns False.
    ''' </summary>
    Private Function LoadTaskDef(ByRef aTask As beldaVan.Factory.Task.TaskDefinition) As Boolean
        Try
            curTD = aTask
            objConfig = New beldaVan.Data.ConfigDB(aTask.Parent.Parent.ConnectionString)
            aDS = objConfig.GetSingleConfigTasksDS(aTask.ID)

            GridEX1.View = Janus.Windows.GridEX.View.TableView

            If LoadLayout() Then
                If Not GridEX1.Layouts("TaskDef").IsCurrentLayout Then
                    GridEX1.Layouts("TaskDef").IsCurrentLayout = True
                End If

                'Databind the DataSet to the main table of the GridEX control
                GridEX1.Layouts("TaskDef").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If

            GridEX1.Refresh()

            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function
    ''' <summary>
    ''' Shows every task of a configuration: it sets curTKList and queries GetConfigTasksDS with the
    ''' ID of aTask.Parent. The table is keyed on IDConfigTasks and bound to the same "TaskDef"
    ''' layout as LoadTaskDef, with editing enabled. boolSucceed is never changed, so the normal
    ''' path returns True and the exception path returns False by default.
    ''' </summary>
    Private Function LoadTasklist(ByRef aTask As beldaVan.Factory.Configuration.TaskList) As Boolean
        Dim boolSucceed As Boolean = True

        Try
            curTKList = aTask
            objConfig = New beldaVan.Data.ConfigDB(aTask.Parent.ConnectionString)
            aDS = objConfig.GetConfigTasksDS(aTask.Parent.ID)

            Dim aPK(1) As System.Data.DataColumn
            aPK(0) = aDS.Tables(0).Columns("IDConfigTasks")
            aDS.Tables(0).PrimaryKey = aPK

            GridEX1.View = Janus.Windows.GridEX.View.TableView

            If LoadLayout() Then
                If Not GridEX1.Layouts("TaskDef").IsCurrentLayout Then
                    GridEX1.Layouts("TaskDef").IsCurrentLayout = True
                End If

                'Databind the DataSet to the main table of the GridEX control
                GridEX1.Layouts("TaskDef").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If

            GridEX1.Refresh()
            GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            Return boolSucceed
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function
    ''' <summary>
    ''' Ensures a file record exists for curTKList's configuration and returns its ID through the
    ''' ByRef IDConfigFile. A zero ID means look up FilePath among the configuration's Files first
    ''' and insert only if nothing matches; a nonzero ID means update the stored row, or insert anew
    ''' if that row is gone. Returns True on success and False after a published and displayed
    ''' error.
    ''' </summary>
    Private Function AddConfigFile(ByRef IDConfigFile As Integer, _
                    ByVal CString As String, _
                    ByVal ConfigID As Integer, _
                    ByVal FileTitle As String, _
                    ByVal FileName As String, _
                    ByVal FileSize As Integer, _
                    ByVal FileDate As DateTime, _
                    ByVal FileMajor As Integer, _
                    ByVal FileMinor As Integer, _
                    ByVal Description As String, _
                    ByVal FilePath As String, _
                    ByVal FileStatus As Integer, _
                    ByVal FileMD5 As String, _
                    ByVal ConfigFileID As Integer, _
                    ByVal FileRev As Integer, _
                    ByVal FileBuild As Integer, _
                    ByVal FileIgnore As Boolean, _
                    ByVal Release As Integer) As Boolean

        Try
            objConfig = New beldaVan.Data.ConfigDB(CString)

            ' Example: IDConfigFile = 0 and FilePath already known as file 42 sets IDConfigFile to
            ' 42 with no database write.
            If IDConfigFile = 0 Then 'Does not exists.
                'Check for file
                Dim objFile As beldaVan.Factory.Configuration.File

                If curTKList.Parent.Files.FileExists(FilePath, objFile) Then
                    IDConfigFile = objFile.ID
                Else
                    IDConfigFile = objConfig.AddConfigFile(curTKList.Parent.ID, FileTitle, FileName, FileSize, FileDate, FileMajor, FileMinor, Description, FilePath, FileStatus, FileMD5, ConfigFileID, FileRev, FileBuild, FileIgnore, Release)
                End If
            Else
                ' A Nothing reader or a missing row falls back to insertion, and IDConfigFile is
                ' replaced with the new ID.
                Dim objReader As System.Data.SqlClient.SqlDataReader = objConfig.GetSingleConfigFile(IDConfigFile)
                Try

                If Not objReader Is Nothing AndAlso objReader.Read Then
                    ' The update keeps the stored FileTitle, FileMajor, FileMinor, Description,
                    ' FileRev, FileBuild and Release, and takes name, size, date, path, status,
                    ' MD5, ConfigFileID and FileIgnore from the arguments.
                    objConfig.UpdateConfigFile(IDConfigFile, curTKList.Parent.ID, CStr(objReader("FileTitle")), FileName, FileSize, FileDate, CInt(objReader("FileMajor")), CInt(objReader("FileMinor")), CStr(objReader("Description")), FilePath, FileStatus, FileMD5, ConfigFileID, CInt(objReader("FileRev")), CInt(objReader("FileBuild")), FileIgnore, CInt(objReader("Release")))
                Else
                    IDConfigFile = objConfig.AddConfigFile(curTKList.Parent.ID, FileTitle, FileName, FileSize, FileDate, FileMajor, FileMinor, Description, FilePath, FileStatus, FileMD5, ConfigFileID, FileRev, FileBuild, FileIgnore, Release)
                End If
                Finally
                ' Closing in Finally means the reader is closed even when the update throws.
                If Not objReader Is Nothing Then objReader.Close()
                End Try
            End If

            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function
#End Region

#Region "Appearance"
    ''' <summary>
    ''' Opens the configuration's bin folder through the shell with Process.Start. The path is plain
    ''' concatenation, so curTKList.Parent.Directory must end with a separator. Any failure,
    ''' including curTKList not yet set, shows a fixed message instead of publishing the exception.
    ''' </summary>
    Private Sub mnuTaskScan_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTaskScan.Click
        Try
            System.Diagnostics.Process.Start(curTKList.Parent.Directory & "bin\")
        Catch ex As Exception
            MessageBox.Show("Error trying to launch view directory", "Explorer Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

End Class
