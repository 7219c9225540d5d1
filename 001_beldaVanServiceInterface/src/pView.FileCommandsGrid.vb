' Runs the view's file-manager commands: adding a whole directory, adding chosen files, scanning a
' project, and dropping files onto the grid, plus grid layout loading, column search and per-row
' images. Every add path works the same way. It asks for an owner window through RequestOwner,
' falling back to the form. It passes each lower-cased path to objFileBase.AddFile, which fills a
' Hashtable that later goes to SyncFile. It then reloads the list with LoadFilelist, reports one
' combined outcome through SetCaptionBar, and can push the collected files to each portal. The
' project scan instead hands the form's dialogs, list and status bar to a FileStateMachine.
' Last-used folders are kept per configuration GUID through GetSetting and SaveSetting.
Imports System.IO
Imports Microsoft.Win32
Imports beldaVan.NordeFen
Imports Janus.Windows.GridEX
Imports Xceed.SmartUI
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Partial Public Class pView
    Inherits System.Windows.Forms.Form


#Region " Menubar Handlers "
    ''' <summary>
    ''' Uses two folder dialogs in turn. The first picks a source directory, which ScanDir expands
    ''' into CopyFiles. The second picks a destination, whose lower-cased path must contain the
    ''' configuration's Directory string somewhere. Each scanned file is then added under that
    ''' destination.
    ''' </summary>
    Private Sub mnuFileAddDir_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuFileAddDir.Click
        'First get the files
        Dim ownerWindow As IWin32Window
        ' TheFiles gathers what AddFile records and is later given to SyncFile; CopyFiles maps
        ' each scanned file path to the text appended after the destination folder.
        Dim TheFiles As New Hashtable
        Dim CopyFiles As New Hashtable
        Dim fPortal As Factory.Portal.PortalMaster
        Dim file As String
        ' TheResult turns True on any Success and FilesOK turns False on any Fail or PartialFail.
        ' For example, results Success, Fail, Success give FilesOK False and TheResult True, so
        ' the warning "Some file(s) failed" is shown. A result that is none of these changes
        ' neither flag.
        Dim TheResult As Boolean
        Dim force As Boolean
        Dim FilesOK As Boolean = True
        Try
            ' A host handling RequestOwner may supply the parent window for the dialogs; if none
            ' is set, the form itself owns them.
            RaiseEvent RequestOwner(ownerWindow)
            If ownerWindow Is Nothing Then ownerWindow = Me

            With FolderBrowserDialog1
                .RootFolder = Environment.SpecialFolder.MyComputer
                ' The last source folder is read from the settings store under a section named by
                ' the configuration's GUID, and defaults to the configuration's Directory when
                ' nothing is stored.
                .SelectedPath = GetSetting("beldaVan", curFLList.Parent.qpGUID.ToString(), "CreateDirectory", curFLList.Parent.Directory)
                .ShowNewFolderButton = False
                .Description = "Select the location to add files."
            End With
            If FolderBrowserDialog1.ShowDialog(ownerWindow) = DialogResult.OK Then
                ' The path is lower-cased before it is saved and scanned, so the stored value and
                ' the CopyFiles keys are lower-case.
                FolderBrowserDialog1.SelectedPath = FolderBrowserDialog1.SelectedPath.ToLower()
                SaveSetting("beldaVan", curFLList.Parent.qpGUID.ToString(), "CreateDirectory", FolderBrowserDialog1.SelectedPath)
                ' basePack is only created on first use; ScanDir itself is called on the class,
                ' not on this instance.
                If basePack Is Nothing Then basePack = New BaseClass()

                ' In a single-line If, both statements after Then belong to it. So a failed scan
                ' shows an error and leaves before the destination dialog, and a good scan falls
                ' through to it.
                If BaseClass.ScanDir(FolderBrowserDialog1.SelectedPath, "", CopyFiles) <> True Then SetCaptionBar("Error scanning directory for files.", EventLogEntryType.FailureAudit, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False) : Exit Sub
                ' Lets the destination dialog repeat. Each pass ends in Exit While, Continue While
                ' (retry) or a jump to the cancel message.
                While True
                    With FolderBrowserDialog1
                        .RootFolder = Environment.SpecialFolder.MyComputer
                        ' The destination dialog always starts at the configuration root rather
                        ' than at a remembered folder.
                        .SelectedPath = curFLList.Parent.Directory
                        .ShowNewFolderButton = True
                        .Description = "Select the location to put files."
                    End With
                    If FolderBrowserDialog1.ShowDialog(ownerWindow) = DialogResult.OK Then
                        force = False
                        ' The force choice is asked once and applies to every file in this batch.
                        If MessageBox.Show("Do you want to force copy if file exists?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then force = True
                        ' IndexOf returns -1 only when the root string is absent, so any
                        ' destination whose path contains it is accepted.
                        If FolderBrowserDialog1.SelectedPath.ToLower.IndexOf(curFLList.Parent.Directory, 0) <> -1 Then
                            Dim itm As Integer
                            itm = 0
                            For Each file In CopyFiles.Keys
                                itm = itm + 1
                                file = file.ToLower()
                                ' The target is the destination, a backslash, and the value stored
                                ' for the file. For example, destination "c:\site\img" and value
                                ' "a.gif" give "c:\site\img\a.gif".
                                Select Case objFileBase.AddFile(file, (FolderBrowserDialog1.SelectedPath.ToLower & "\" & CopyFiles.Item(file)), TheFiles, ownerWindow, Nothing, force)
                                    Case BaseClasses.FileResult.SkipAll
                                        ' SkipAll drops the remaining files and jumps to the
                                        ' cancel message, so neither the list reload nor the sync
                                        ' offer happens.
                                        GoTo operation_Canceled
                                    Case BaseClasses.FileResult.PartialFail, BaseClasses.FileResult.Fail
                                        FilesOK = False
                                    Case BaseClasses.FileResult.Success
                                        TheResult = True
                                End Select
                                Me.Refresh()
                                ' Refresh and SetProgress after each file keep the form repainted
                                ' and move the bar to itm of the total scanned count.
                                SetProgress(itm, "Adding files...", CopyFiles.Keys.Count, False)
                            Next
                            ' The list is reloaded even when some adds failed, so the grid shows
                            ' whatever did get added.
                            If LoadFilelist(curFLList) = True Then
                                If FilesOK = True Then
                                    SetCaptionBar("The file(s) added successfully.", EventLogEntryType.Information, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                Else
                                    If TheResult = True Then
                                        SetCaptionBar("Some file(s) failed to add successfully.", EventLogEntryType.Warning, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                    Else
                                        SetCaptionBar("File(s) failed to add successfully.", EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    End If
                                End If
                            Else
                                SetCaptionBar("The file(s) failed to load successfully after add.", EventLogEntryType.Warning, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            End If
                            ' The sync offer does not depend on the add outcome. Each portal's
                            ' result overwrites the caption, so after the loop only the last
                            ' portal's message remains.
                            If MessageBox.Show("Do you want to copy the new files to all applicable portals?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                For Each fPortal In curFLList.Parent.Parent.Parent.Parent
                                    Select Case objFileBase.SyncFile(TheFiles, fPortal, False)
                                        Case BaseClasses.FileResult.Success
                                            SetCaptionBar("The file(s) synced successfully.", EventLogEntryType.Information, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                        Case BaseClasses.FileResult.PartialFail
                                            SetCaptionBar("Some file(s) failed to sync successfully.", EventLogEntryType.Warning, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        Case Else
                                            SetCaptionBar("The file(s) failed to sync successfully.", EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    End Select
                                Next
                            End If
                        Else
                            If MessageBox.Show("The directory must be under the root.  Would you like to try again?", "Directory Location Error", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                                Continue While
                            Else
                                GoTo operation_Canceled
                            End If
                        End If
                    Else
                        GoTo operation_Canceled
                    End If
                    ' Reached after the files are processed, so the retry loop runs again only
                    ' through Continue While.
                    Exit While
                End While
                ' Leaving here keeps a completed run from falling into the cancel label below.
                Exit Sub
            End If

' Reached by GoTo on SkipAll, a declined retry or a cancelled destination, or by falling through
' when the first dialog is cancelled.
operation_Canceled:
            SetCaptionBar("Operation has been canceled.", EventLogEntryType.Information, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)

        Catch ex As Exception
            ' Any exception is published and its message shown; this applies to an exception from
            ' a dialog, ScanDir, AddFile or SyncFile alike.
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
            TheFiles = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds files chosen in a multi-select open dialog. Each is added with force off and with rval
    ''' as the target argument, then the result is reported and synced as in the directory command.
    ''' </summary>
    Private Sub mnuFileCreate_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuFileCreate.Click
        'First get the files
        Dim ownerWindow As IWin32Window
        Dim TheFiles As New Hashtable
        Dim fPortal As Factory.Portal.PortalMaster
        Dim file As String
        Dim TheResult As Boolean
        ' rval starts empty and the same variable is given to AddFile for every selected file.
        Dim rval As String = ""
        Dim FilesOK As Boolean = True
        Try
            RaiseEvent RequestOwner(ownerWindow)
            If ownerWindow Is Nothing Then ownerWindow = Me

            OpenFileDialog1.InitialDirectory = GetSetting("beldaVan", curFLList.Parent.qpGUID.ToString(), "CreateFile", curFLList.Parent.Directory)
            OpenFileDialog1.Filter = "GIF files (*.gif)|*.gif|JPG files (*.jpg)|*.jpg|ascx files (*.ascx)|*.ascx|aspx files (*.aspx)|*.aspx|All files (*.*)|*.*"
            ' FilterIndex counts from 1, so 5 selects the fifth pair, "All files".
            OpenFileDialog1.FilterIndex = 5
            OpenFileDialog1.Multiselect = True
            OpenFileDialog1.Title = "Select files to add"
            If OpenFileDialog1.ShowDialog(ownerWindow) = DialogResult.OK Then
                ' FileName holds the first selected file, so only that file's folder is remembered
                ' for the next time.
                SaveSetting("beldaVan", curFLList.Parent.qpGUID.ToString(), "CreateFile", Path.GetDirectoryName(OpenFileDialog1.FileName))
                For Each file In OpenFileDialog1.FileNames
                    'Force lower
                    file = file.ToLower()
                    Select Case objFileBase.AddFile(file, rval, TheFiles, ownerWindow, Nothing, False)
                        Case BaseClasses.FileResult.SkipAll
                            ' SkipAll jumps past the reload, report and sync straight to the
                            ' cancel message.
                            GoTo operation_Canceled
                        Case BaseClasses.FileResult.PartialFail, BaseClasses.FileResult.Fail
                            FilesOK = False
                        Case BaseClasses.FileResult.Success
                            TheResult = True
                    End Select
                Next
                If LoadFilelist(curFLList) = True Then
                    If FilesOK = True Then
                        SetCaptionBar("The file(s) added successfully.", EventLogEntryType.Information, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        If TheResult = True Then
                            SetCaptionBar("Some file(s) failed to add successfully.", EventLogEntryType.Warning, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        Else
                            SetCaptionBar("File(s) failed to add successfully.", EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        End If
                    End If
                Else
                    SetCaptionBar("The file(s) failed to load successfully after add.", EventLogEntryType.Warning, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                End If
                ' Sync is offered whatever the add outcome was, and the last portal's result is
                ' the caption left showing.
                If MessageBox.Show("Do you want to copy the new files to all applicable portals?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    For Each fPortal In curFLList.Parent.Parent.Parent.Parent
                        Select Case objFileBase.SyncFile(TheFiles, fPortal, False)
                            Case BaseClasses.FileResult.Success
                                SetCaptionBar("The file(s) synced successfully.", EventLogEntryType.Information, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            Case BaseClasses.FileResult.PartialFail
                                SetCaptionBar("Some file(s) failed to sync successfully.", EventLogEntryType.Warning, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            Case Else
                                SetCaptionBar("The file(s) failed to sync successfully.", EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        End Select
                    Next
                End If
                ' Exit Sub keeps a finished add from reaching the cancel label.
                Exit Sub
            End If

operation_Canceled:
            SetCaptionBar("Operation has been canceled.", EventLogEntryType.Information, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
            TheFiles = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rather than adding files here, hands the scan to a FileStateMachine configured with the
    ''' form's dialogs, file list, status bar and file object, then starts it.
    ''' </summary>
    Private Sub mnuFileProject_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuFileProject.Click
        Dim ownerWindow As IWin32Window
        Try
            RaiseEvent RequestOwner(ownerWindow)
            If ownerWindow Is Nothing Then ownerWindow = Me


            OpenFileDialog1.InitialDirectory = GetSetting("beldaVan", curFLList.Parent.qpGUID.ToString(), "ProjectFile", curFLList.Parent.Directory)
            OpenFileDialog1.Filter = "VB Project files (*.vbproj)|*.vbproj|C# Project files (*.csproj)|*.csproj|All files (*.*)|*.*"
            OpenFileDialog1.FilterIndex = 1
            OpenFileDialog1.Multiselect = True
            OpenFileDialog1.Title = "Select project to scan"
            If OpenFileDialog1.ShowDialog(ownerWindow) = DialogResult.OK Then
                ' Only the folder of the first selected project is remembered, even though several
                ' can be chosen.
                SaveSetting("beldaVan", curFLList.Parent.qpGUID.ToString(), "ProjectFile", Path.GetDirectoryName(OpenFileDialog1.FileName))
                ' The status bar is made visible and given a message before it is passed to the
                ' state machine as StatusPanel.
                sbMain.Visible = True
                SetCaptionBar("Preparing files...", EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
                ' A new machine replaces any earlier _FileSM on every run.
                _FileSM = New StatesMachines.Views.FileStateMachine
                _FileSM.curFLList = curFLList
                ' InStateMachine is set before Start; in this handler it is reset only when an
                ' exception is caught.
                InStateMachine = True
                _FileSM.FolderBrowserDialog1 = FolderBrowserDialog1
                _FileSM.FileOperation = StatesMachines.Views.FileTask.ProjectScan
                _FileSM.objFileBase = objFileBase
                _FileSM.OpenFileDialog1 = OpenFileDialog1
                _FileSM.ownerWindow = ownerWindow
                _FileSM.smtMain = smtMain
                _FileSM.StatusPanel = sbMain
                _FileSM.Start()
            Else
                SetCaptionBar("Operation has been canceled.", EventLogEntryType.Information, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            InStateMachine = False
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub
#End Region


#Region " Various Handlers "
    ''' <summary>
    ''' Loads the saved grid layout from layout.gxl in the application folder, at most once.
    ''' LoadOnce is set before loading, so later calls return True at once.
    ''' </summary>
    Private Function LoadLayout() As Boolean
        Try
            If LoadOnce = True Then Return True
            LoadOnce = True
            ' When the file is missing, the function ends without a Return and so yields False,
            ' while LoadOnce stays True.
            If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "layout.gxl") = True Then
                Using sw As New StreamReader(AppDomain.CurrentDomain.BaseDirectory & "layout.gxl")
                    GridEX1.LoadLayoutFile(sw.BaseStream)
                End Using
                Return True
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Clearing LoadOnce after an error lets a later call try the load again.
            LoadOnce = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up a column by key in the given table, or in the root table when none is given, and
    ''' runs the grid's Find for a cell equal to Index. The result of Find is returned; any
    ''' exception, such as an unknown column key, gives False.
    ''' </summary>
    Public Function FindColumnID(ByVal TheColumn As String, ByVal Index As Integer, Optional ByVal aTable As GridEXTable = Nothing) As Boolean
        Try
            Dim CF As New GridEXColumn
            If aTable Is Nothing Then
                CF = GridEX1.RootTable.Columns(TheColumn)
            Else
                CF = aTable.Columns(TheColumn)
            End If
            Return GridEX1.Find(CF, ConditionOperator.Equal, Index)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same search as the Integer overload, for string values.
    ''' </summary>
    Public Function FindColumnID(ByVal TheColumn As String, ByVal Index As String, Optional ByVal aTable As GridEXTable = Nothing) As Boolean
        Try
            Dim CF As New GridEXColumn
            If aTable Is Nothing Then
                CF = GridEX1.RootTable.Columns(TheColumn)
            Else
                CF = aTable.Columns(TheColumn)
            End If
            Return GridEX1.Find(CF, ConditionOperator.Equal, Index)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Any cell edit enables Save.
    ''' </summary>
    Private Sub GridEX1_CellValueChanged(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.CellValueChanged
        mnuSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Sets the ImageValue cell of each record row as it loads, choosing the image by WindowType;
    ''' other row types and window types are left untouched.
    ''' </summary>
    Private Sub GridEX1_LoadingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX1.LoadingRow
        Try
            If e.Row.RowType = RowType.Record Then
                If Me.WindowType = WindowTypes.ConfigList Or Me.WindowType = WindowTypes.Config Then
                    Dim fileName As String = ""
                    Dim tempFile As String = ""
                    If Me.WindowType = WindowTypes.ConfigList Then
                        ' The image path is the Directory plus the qpGUID and ".gif" of the
                        ' configuration named in the row's Name cell, looked up in the default
                        ' portal.
                        fileName = curCFList.Parent.Parent.DefaultPortal.Configuration(e.Row.Cells("Name").Value).Directory & curCFList.Parent.Parent.DefaultPortal.Configuration(e.Row.Cells("Name").Value).qpGUID & ".gif"
                    Else
                        fileName = curCF.Parent.Parent.Parent.DefaultPortal.Configuration(e.Row.Cells("Name").Value).Directory & curCF.Parent.Parent.Parent.DefaultPortal.Configuration(e.Row.Cells("Name").Value).qpGUID & ".gif"
                    End If
                    Try
                        ' When SupportPage is True, configuration rows get no image at all.
                        If SupportPage = False Then
                            If File.Exists(fileName) Then
                                Try
                                    ' The image is loaded from a temporary copy, because
                                    ' Image.FromFile keeps its source file locked while the image
                                    ' is alive; this leaves the original file free.
                                    tempFile = Path.GetTempFileName()
                                    File.Copy(fileName, tempFile, True)
                                Catch ex As Exception
                                Finally
                                    ' Because this sits in Finally, the load is tried even when
                                    ' the copy threw; an error from the load is then caught and
                                    ' published by the handler just below.
                                    e.Row.Cells("ImageValue").Value = System.Drawing.Image.FromFile(tempFile)
                                End Try
                            Else
                                'In this case the default file does not exist.
                                e.Row.Cells("ImageValue").Value = System.Drawing.Image.FromFile(AppDomain.CurrentDomain.BaseDirectory & "default.gif")
                            End If
                        End If
                    Catch ex As Exception
                        ' Errors here are published but do not stop the row from loading.
                        ExceptionManager.Publish(ex)
                    End Try
                ElseIf Me.WindowType = WindowTypes.RoleList Then
                    e.Row.Cells("ImageValue").Value = System.Drawing.Image.FromFile(AppDomain.CurrentDomain.BaseDirectory & "role.gif")
                ElseIf Me.WindowType = WindowTypes.PortalMaster Then
                    e.Row.Cells("ImageValue").Value = System.Drawing.Image.FromFile(AppDomain.CurrentDomain.BaseDirectory & "portal.gif")
                ElseIf Me.WindowType = WindowTypes.HubMaster Or Me.WindowType = WindowTypes.HubList Then
                    e.Row.Cells("ImageValue").Value = System.Drawing.Image.FromFile(AppDomain.CurrentDomain.BaseDirectory & "hub.gif")
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub
#End Region


#Region " Drag and Drop "

    ''' <summary>
    ''' Adds files dropped onto the grid, but only for FileList windows and only when the drop
    ''' carries file paths with a Copy or Move effect. The add, reload, report and sync steps match
    ''' the menu commands.
    ''' </summary>
    Private Sub GridEX1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridEX1.DragDrop
        ' TheFiles is declared without New, so it is Nothing when first handed to AddFile.
        Dim TheFiles As Hashtable
        Try
            Dim TheFile As Object

            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                TheFile = e.Data.GetData(DataFormats.FileDrop)
                If e.Effect = DragDropEffects.Copy Or e.Effect = DragDropEffects.Move Then
                    Select Case WindowType
                        Case WindowTypes.FileList
                            Dim ownerWindow As IWin32Window
                            RaiseEvent RequestOwner(ownerWindow)
                            If ownerWindow Is Nothing Then ownerWindow = Me
                            Dim file As String
                            Dim TheResult As Boolean
                            Dim rval As String
                            Dim FilesOK As Boolean = True
                            ' The dropped data is read again as the array of paths, and each path
                            ' is lower-cased before it is added.
                            For Each file In e.Data.GetData(DataFormats.FileDrop)
                                'Force lower
                                file = file.ToLower()
                                Select Case objFileBase.AddFile(file, rval, TheFiles, ownerWindow, Nothing, False)
                                    Case BaseClasses.FileResult.SkipAll
                                        ' SkipAll leaves the handler at once, with no cancel
                                        ' message and no reload.
                                        Exit Sub
                                    Case BaseClasses.FileResult.PartialFail, BaseClasses.FileResult.Fail
                                        FilesOK = False
                                    Case BaseClasses.FileResult.Success
                                        TheResult = True
                                End Select
                            Next
                            If LoadFilelist(curFLList) = True Then
                                If FilesOK = True Then
                                    SetCaptionBar("The file(s) added successfully.", EventLogEntryType.Information, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                Else
                                    If TheResult = True Then
                                        SetCaptionBar("Some file(s) failed to add successfully.", EventLogEntryType.Warning, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                    Else
                                        SetCaptionBar("File(s) failed to add successfully.", EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    End If
                                End If
                            Else
                                SetCaptionBar("The file(s) failed to load successfully after add.", EventLogEntryType.Warning, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            End If
                            If MessageBox.Show("Do you want to copy the new files to all applicable portals?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                Dim fPortal As Factory.Portal.PortalMaster
                                ' The portals come from the collection four Parent levels above
                                ' the file list; each sync result replaces the caption.
                                For Each fPortal In curFLList.Parent.Parent.Parent.Parent
                                    Select Case objFileBase.SyncFile(TheFiles, fPortal, False)
                                        Case BaseClasses.FileResult.Success
                                            SetCaptionBar("The file(s) synced successfully.", EventLogEntryType.Information, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                        Case BaseClasses.FileResult.PartialFail
                                            SetCaptionBar("Some file(s) failed to sync successfully.", EventLogEntryType.Warning, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        Case Else
                                            SetCaptionBar("The file(s) failed to sync successfully.", EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    End Select
                                Next
                            End If
                    End Select
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        Finally
            TheFiles = Nothing
        End Try
    End Sub
#End Region
End Class
