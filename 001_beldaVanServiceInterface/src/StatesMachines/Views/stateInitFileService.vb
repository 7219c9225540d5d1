' Runs a file-service job for a state machine whenever a message arrives. It disables the main
' toolbar items, gives a fresh FileBase the machine's file listing (Machine.curFLList), and then
' runs one job chosen by Machine.FileOperation: clean, scan, update, project scan or sync.
' Afterwards it re-enables the toolbar and moves to "stateEndFileService". Every job reports
' through Machine.SendEnd, the caption bar and Machine.IsProgress, and checks Machine.Cancel after
' each item. The counters totFiles, tCount and aCount live on the machine and are only incremented
' here, so their values build up across the recursive directory walks.
#If Not State = "" Then
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports System.Security.Cryptography
Imports beldaVan.Factory
Imports beldaVan.Factory.Configuration
Imports System.Windows.Forms
Imports beldaVan.Factory.Config
Imports beldaVan.Factory.Portal
Imports beldaVan.Service.BaseClasses
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports StateCoder = Ralnorix.StateCoder

Namespace StatesMachines.Views

''' <summary>
''' The attribute registers this state with the state framework. All of its work runs synchronously
''' inside MessageReceived, which always ends by moving to the end state.
''' </summary>
<StateCoder.InitialStateAttribute()> Friend Class stateInitFileService
    Inherits Ralnorix.StateCoder.State

    ''' <summary>
    ''' Hides the base Machine property behind a typed version. The CType throws
    ''' InvalidCastException if this state is hosted by anything other than a FileStateMachine.
    ''' </summary>
    Protected Overloads ReadOnly Property Machine() As FileStateMachine
        Get
            Return CType(MyBase.Machine, FileStateMachine)
        End Get
    End Property

    'Add Message Handling routines in your Machine State. Use StateCoder to create stubs.

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)

        'This triggers whenever a message is received by the machine when this is the current state.
        Try
            ' Disables the toolbar first so no other command can start while the job runs. This
            ' block has its own Try, so a UI failure is published but does not stop the job.
            Dim tmpSmartItem As Xceed.SmartUI.SmartItem
            For Each tmpSmartItem In Machine.smtMain.Items
                tmpSmartItem.Enabled = False
            Next
        Catch excErr As Exception
            ExceptionManager.Publish(excErr)
        End Try

        ' Exceptions from any job are published here and not rethrown. The toolbar is still
        ' re-enabled and the state transition still happens.
        Try
            ' Each message gets a new FileBase. It must receive the listing and the folder dialog
            ' before any job runs, because ProjectScan and FileSync call its AddFile, ReadFile and
            ' SyncFile.
            Machine.objFileBase = New FileBase

            Machine.objFileBase.curFLList = Machine.curFLList
            Machine.objFileBase.FolderBrowserDialog1 = Machine.FolderBrowserDialog1

            ' Resets the progress display to zero of one before the chosen job reports its own
            ' totals.
            Machine.IsProgress(0, "", 1, False)

            ' A FileOperation value that matches no Case runs nothing and never calls SendEnd, but
            ' the state still moves on afterwards.
            Select Case Machine.FileOperation
                Case FileTask.FileClean
                    Machine.SetCaptionBar("Cleaning directory structure...", EventLogEntryType.Information, , "", , , True)
                    ' CountDir adds every file under the listing root to Machine.totFiles.
                    ' CleanDir then uses that total for its progress bar. The Boolean result of
                    ' CountDir is ignored.
                    CountDir(Machine.curFLList.Parent.Directory) 'ensures we get the true amount
                    If Me.CleanDir(Machine.curFLList.Parent.Directory) Then
                        Machine.SendEnd(True, False)
                        Machine.SetCaptionBar("Save successful", EventLogEntryType.SuccessAudit)
                    Else
                        Machine.SendEnd(False, False)
                        Machine.SetCaptionBar("Save failed", EventLogEntryType.FailureAudit)
                    End If

                ' ScanDir copies files from Machine.ScanBaseDir into the listing directory and
                ' counts each copy in Machine.aCount.
                Case FileTask.FileScan
                    Machine.SetCaptionBar("Scanning directory structure...", EventLogEntryType.Information, , "", , , True)
                    If Me.ScanDir(Machine.ScanBaseDir, Machine.ForceCopy) Then
                        ' A scan that succeeded but copied nothing still calls SendEnd(False,
                        ' ...). A True first argument therefore means the listing actually
                        ' changed.
                        If Machine.aCount = 0 Then
                            Machine.SendEnd(False, False)
                            Machine.SetCaptionBar("The scan has been successfull - no files have changed", EventLogEntryType.SuccessAudit)
                        Else
                            Machine.SendEnd(True, False)
                            Machine.SetCaptionBar("The scan has been successfull - Found " & CStr(Machine.aCount) & " files", EventLogEntryType.SuccessAudit)
                        End If
                    Else
                        Machine.SendEnd(False, False)
                        Machine.SetCaptionBar("The scan has not been successfull", EventLogEntryType.FailureAudit)
                    End If

                Case FileTask.FileUpdate
                    Machine.SetCaptionBar("Updating file listing...", EventLogEntryType.Information, , "", , , True)
                    ' Machine.Increment decides whether changed non-DLL entries get their Revision
                    ' raised by one.
                    If Me.FileUpdate(Machine.Increment) Then
                        Machine.SendEnd(True, False)
                        Machine.SetCaptionBar("Update successful", EventLogEntryType.SuccessAudit)
                    Else
                        Machine.SendEnd(False, False)
                        Machine.SetCaptionBar("Update failed", EventLogEntryType.FailureAudit)
                    End If

                Case FileTask.ProjectScan
                    Machine.SetCaptionBar("Scanning project structure...", EventLogEntryType.Information, , "", , , True)
                    ' ProjectScan returns True even when the project has no content files, so that
                    ' case also ends with SendEnd(True, ...).
                    If Me.ProjectScan Then
                        Machine.SendEnd(True, False)
                        Machine.SetCaptionBar("Project scan successful", EventLogEntryType.SuccessAudit)
                    Else
                        Machine.SendEnd(False, False)
                        Machine.SetCaptionBar("Project scan failed", EventLogEntryType.FailureAudit)
                    End If

                Case FileTask.FileSync
                    Machine.SetCaptionBar("Syncing file structure...", EventLogEntryType.Information, , "", , , True)
                    If Me.FileSync Then
                        Machine.SendEnd(True, False)
                        Machine.SetCaptionBar("File sync successful", EventLogEntryType.SuccessAudit)
                    Else
                        Machine.SendEnd(False, False)
                        Machine.SetCaptionBar("File sync failed", EventLogEntryType.FailureAudit)
                    End If
            End Select
        Catch excErr As Exception
            ExceptionManager.Publish(excErr)
        End Try

        ' Runs after every job, including failed ones, because the job's exceptions are already
        ' caught above.
        Try
            Dim tmpSmartItem As Xceed.SmartUI.SmartItem
            For Each tmpSmartItem In Machine.smtMain.Items
                tmpSmartItem.Enabled = True
            Next
        Catch excErr As Exception
            ExceptionManager.Publish(excErr)
        End Try

        'This should send an event, action or otherwise cause a transition
        NextState("stateEndFileService")
    End Sub

    ''' <summary>
    ''' Recursively adds the file count of aDir and all of its subfolders to Machine.totFiles. For
    ''' example, 3 files at the root plus 2 in one subfolder adds 5. On an exception the method
    ''' publishes it and returns the default False, and the files counted so far stay added.
    ''' </summary>
    Private Function CountDir(ByVal aDir As String) As Boolean
        Try
            Machine.totFiles += Directory.GetFiles(aDir).Length
            Dim sDir As String
            For Each sDir In Directory.GetDirectories(aDir)
                CountDir(sDir)
            Next
            Return True
        Catch excErr As Exception
            ExceptionManager.Publish(excErr)
        End Try
    End Function

    ''' <summary>
    ''' Loads the project file chosen in OpenFileDialog1 and selects its Content files.
    ''' LoadPrjStructure turns those into a DataSet, and the FileSelect dialog lets the user pick
    ''' rows. Each chosen file is then added through AddFile into the listing root, under the same
    ''' relative folder. The method returns False if the extension is unknown, the XML will not
    ''' load, the list cannot be built, the dialog is not confirmed with OK, or every selected file
    ''' fails.
    ''' </summary>
    Private Function ProjectScan() As Boolean
        Dim tmpHas As New Hashtable
        Dim idxNode As XmlDocument
        Dim cntRow As DataRowView
        Dim strPath As String
        Dim strPPath As String
        Dim intCnt As Integer
        Dim intProb As Integer = 0
        intCnt = 0
        strPath = ""
        Dim tmpBool As Boolean = True
        Dim selNodes As XmlNodeList
        Dim tmpRes As Boolean
        Dim tmpLoop As Boolean = True
        Dim intIdx As Integer
        Dim ds As DataSet

        Try
            Select Case IO.Path.GetExtension(Machine.OpenFileDialog1.FileName)
                Case ".vbproj"
                    idxNode = New XmlDocument
                    ' With no resolver, Load does not fetch external DTDs or entities that the
                    ' project file refers to.
                    idxNode.XmlResolver = Nothing

                    Try
                        idxNode.Load(Machine.OpenFileDialog1.FileName)
                    Catch excErr As Exception
                        Machine.SetCaptionBar(excErr.Message, EventLogEntryType.Error, True, "File Manager", , MessageBoxIcon.Error)
                        Return False
                    End Try

                    ' This XPath matches only the VisualStudioProject XML layout, and only File
                    ' elements whose BuildAction is Content, so compiled sources are never picked.
                    selNodes = idxNode.SelectNodes("//VisualStudioProject/VisualBasic/Files/Include/File[@BuildAction='Content']")

                Case ".csproj"
                    idxNode = New XmlDocument
                    idxNode.XmlResolver = Nothing

                    Try
                        idxNode.Load(Machine.OpenFileDialog1.FileName)
                    Catch excErr As Exception
                        Machine.SetCaptionBar(excErr.Message, EventLogEntryType.Error, True, "File Manager", , MessageBoxIcon.Error)
                        Return False
                    End Try

                    selNodes = idxNode.SelectNodes("//VisualStudioProject/CSHARP/Files/Include/File[@BuildAction='Content']")
                Case Else
                    Machine.SetCaptionBar("Unknown project to scan.", EventLogEntryType.Warning, True, "File Manager", , MessageBoxIcon.Warning)
                    Return False
            End Select

            ' The project's own folder, with a trailing backslash. It is the prefix for each
            ' RelPath when copying from the project.
            strPPath = IO.Path.GetDirectoryName(Machine.OpenFileDialog1.FileName) & "\"

            ' Because of AndAlso, LoadPrjStructure runs only when at least one node matched. With
            ' zero matches the ElseIf branch reports the project as identical and the method still
            ' returns True.
            If selNodes.Count > 0 AndAlso LoadPrjStructure(ds, selNodes) Then 'atleast one file found

                Machine.objFileSelect = New FileSelect

                Machine.SetCaptionBar("Loading file list", EventLogEntryType.Information, , "File Manager", , , True)
                ' FillProject gets the same DataSet, so the row filter below sees whatever
                ' selection the dialog leaves in FileState.
                If Machine.objFileSelect.FillProject(ds, "") Then

                    If Machine.objFileSelect.ShowDialog(Machine.ownerWindow) = DialogResult.OK Then
                        Machine.objFileSelect.Visible = False

                        Dim dvPath As DataView
                        Dim strUPath As String

                        ' Keeps only rows whose FileState is set. LoadPrjStructure starts with
                        ' files missing from the listing set and files already listed unset.
                        dvPath = New DataView(ds.Tables(0))
                        dvPath.RowFilter = "FileState<>0"

                        Dim cntTot As Integer = dvPath.Count

                        For Each cntRow In dvPath
                            ' Builds the destination folder by appending the RelPath's folder to
                            ' the listing root. For example, RelPath "images\logo.gif" with root
                            ' "C:\site\" gives "C:\site\images".
                            strUPath = IO.Path.GetDirectoryName(cntRow.Item("FilePath"))
                            strUPath = Machine.curFLList.Parent.Directory & strUPath
                            ' Only Fail and PartialFail count as problems. Skipped files and
                            ' successes leave intProb unchanged.
                            Select Case Machine.objFileBase.AddFile(strPPath & cntRow.Item("FilePath"), strUPath, Nothing, Machine.ownerWindow, Nothing, False)
                                Case FileResult.Fail, FileResult.PartialFail
                                    intProb += 1
                                Case FileResult.SkipAll, FileResult.SkipFile

                                Case FileResult.Success

                            End Select

                            ' Progress moves after every file. A cancel stops the remaining files,
                            ' but the summary below still compares intProb against the full
                            ' selected total.
                            intCnt += 1
                            Machine.IsProgress(intCnt, "Adding file", cntTot, Machine.Cancel)
                            If Machine.Cancel Then Exit For
                        Next

                        ' With 10 selected files, 0 failures gives information, 10 failures gives
                        ' an error and False, and 3 failures gives a warning while still returning
                        ' True.
                        If intProb = 0 Then
                            Machine.SetCaptionBar("The file(s) added successfully.", EventLogEntryType.Information, , "File Manager")
                        ElseIf intProb = cntTot Then
                            Machine.SetCaptionBar("The file(s) failed to add successfully.", EventLogEntryType.Error, , "File Manager", , MessageBoxIcon.Error)
                            tmpBool = False
                        Else
                            Machine.SetCaptionBar("Some file(s) failed to add successfully.", EventLogEntryType.Warning, , "File Manager", , MessageBoxIcon.Warning)
                        End If
                    Else
                        tmpBool = False
                    End If
                Else
                    Machine.SetCaptionBar("Failed to load file list.", EventLogEntryType.Error, True, "File Manager", , MessageBoxIcon.Error)
                    tmpBool = False
                End If
            ElseIf selNodes.Count = 0 Then
                Machine.SetCaptionBar("The project files appears to be identical.", EventLogEntryType.Information, True, "File Manager")
            Else
                tmpBool = False
            End If
        Catch excErr As Exception
            ExceptionManager.Publish(excErr)
            tmpBool = False
        Finally

            tmpHas = Nothing
        End Try
        Return tmpBool
    End Function

    ''' <summary>
    ''' Replaces the caller's DataSet with a new one holding a single "Project" table. FilePath is
    ''' the primary key, so adding a second row with the same lowercased RelPath throws.
    ''' </summary>
    Private Sub BuildPrjStructure(ByRef aDS As DataSet)
        Try
            Dim dtTable As DataTable
            Dim dcIdx As DataColumn

            aDS = New DataSet

            ' Create four typed columns in the DataTable.
            dtTable = aDS.Tables.Add("Project")

            ' The FilePath column is kept in dcIdx so it can become the table's primary key below.
            dcIdx = dtTable.Columns.Add("FilePath", Type.GetType("System.String"))
            dtTable.Columns.Add("FileType", System.Type.GetType("System.String"))
            dtTable.Columns.Add("FileStatus", System.Type.GetType("System.Int32")) ' status flag for our search screen
            dtTable.Columns.Add("FileState", System.Type.GetType("System.Boolean")) ' Holding state based on fileStatus for select flag    

            dtTable.PrimaryKey = New DataColumn() {dcIdx}
        Catch excErr As Exception
            ExceptionManager.Publish(excErr)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one row for each node that has a RelPath attribute, storing the path in lowercase along
    ''' with its extension and its status against the listing. Nodes without RelPath are skipped and
    ''' not counted, so progress can stop short of ndeFiles.Count. The method returns True only if
    ''' at least one row was added and no row failed. A failed row, such as a duplicate key,
    ''' publishes the error and ends the loop with False. A cancel also returns False.
    ''' </summary>
    Private Function LoadPrjStructure(ByRef aDS As DataSet, ByRef ndeFiles As XmlNodeList) As Boolean
        Dim strCurPath As String = ""
        Dim strCurLevel As Integer = -1

        Dim tmpDataRow As DataRow
        Dim intLCnt As Integer
        intLCnt = 0
        Dim tmpBool As Boolean = False
        Dim tmpFile As beldaVan.Factory.Configuration.File
        Dim partFi As XmlElement

        Try
            BuildPrjStructure(aDS)

            For Each partFi In ndeFiles
                If partFi.HasAttribute("RelPath") Then
                    tmpBool = True
                    Try
                        tmpDataRow = aDS.Tables("Project").NewRow

                        strCurPath = partFi.GetAttribute("RelPath").ToLower
                        tmpDataRow("FilePath") = strCurPath
                        tmpDataRow("FileType") = IO.Path.GetExtension(strCurPath)

                        ' The listing stores paths with a leading backslash, the same form
                        ' CleanDir and ScanDir build, so the lowercased RelPath gets one before
                        ' the lookup.
                        If Machine.curFLList.FileExists("\" & strCurPath, tmpFile) Then
                            ' Status 1 with FileState 0 marks a file already in the listing, which
                            ' starts unselected. The Boolean column turns 0 and 1 into False and
                            ' True.
                            tmpDataRow("FileStatus") = 1
                            tmpDataRow("FileState") = 0
                        Else
                            tmpDataRow("FileStatus") = -1
                            tmpDataRow("FileState") = 1 ' Using the default setting of -1 (new) to indicate that is should be auto selected
                        End If

                        aDS.Tables("Project").Rows.Add(tmpDataRow)
                    Catch excErr As Exception
                        ExceptionManager.Publish(excErr)
                        tmpBool = False
                        Exit For
                    End Try
                    intLCnt += 1

                    Machine.IsProgress(intLCnt, "Building file list", ndeFiles.Count, Machine.Cancel)
                    If Machine.Cancel Then Return False

                End If
            Next
        Catch excErr As Exception
            ExceptionManager.Publish(excErr)
        End Try
        Return tmpBool
    End Function

    ''' <summary>
    ''' Reads the refreshed listing into a hashtable through ReadFile, then calls SyncFile for each
    ''' checked item in the portal selection list, passing the item's PortalMaster tag. Any result
    ''' other than Success makes the overall result False, but later portals are still synced. A
    ''' cancel returns False at once, without the final summary message.
    ''' </summary>
    Private Function FileSync() As Boolean
        Dim tmpRes As Boolean = True
        Dim intCnt As Integer = 0
        Dim idxPortal As Xceed.SmartUI.Controls.CheckedListBox.CheckedListBoxItem
        Dim tmpHas As New Hashtable
        Try
            Machine.curFLList.Refresh("") 'need to refresh in order for files not to overwrite itself

            If Not Machine.objFileBase.ReadFile(tmpHas, Machine.curFLList, "") Then
                Machine.SetCaptionBar("Error loading file list.", EventLogEntryType.Error, True, "File Manager", , MessageBoxIcon.Error)
                Return False
            End If

            For Each idxPortal In Machine.objPortalSelect.mainCheck.Items
                If idxPortal.Checked Then
                    ' Each item's Tag must hold a PortalMaster. Any other value makes CType throw,
                    ' and the outer Catch then ends the whole sync with False.
                    Select Case Machine.objFileBase.SyncFile(tmpHas, CType(idxPortal.Tag, PortalMaster), False)
                        Case FileResult.Success
                            Machine.SetCaptionBar("The file(s) synced successfully.", EventLogEntryType.Information, , "File Manager")
                        Case FileResult.PartialFail
                            tmpRes = False
                            Machine.SetCaptionBar("Some file(s) failed to sync successfully.", EventLogEntryType.Warning, , "File Manager", , MessageBoxIcon.Warning)
                        Case FileResult.Fail
                            tmpRes = False
                            Machine.SetCaptionBar("The file(s) failed to sync successfully.", EventLogEntryType.Error, , "File Manager", , MessageBoxIcon.Error)
                        Case Else
                            tmpRes = False
                            Machine.SetCaptionBar("The file(s) failed to sync successfully.", EventLogEntryType.Error, , "File Manager", , MessageBoxIcon.Error)
                    End Select
                End If
                ' The counter moves for every item, checked or not, so the progress total is the
                ' full item count.
                intCnt += 1
                Machine.IsProgress(intCnt, "Syncing selected files", Machine.objPortalSelect.mainCheck.Items.Count, Machine.Cancel)
                If Machine.Cancel Then Return False
            Next

            If tmpRes = True Then
                Machine.SetCaptionBar("The sync was successfull.", EventLogEntryType.SuccessAudit, , "File Manager")
            Else
                Machine.SetCaptionBar("The sync was not completely successfull.  Check the log for more information.", EventLogEntryType.Warning, , "File Manager", , MessageBoxIcon.Warning)
            End If

        Catch excErr As Exception
            tmpRes = False
            ExceptionManager.Publish(excErr)
            Machine.SetCaptionBar(excErr.Message, EventLogEntryType.Error, True, "File Manager", , MessageBoxIcon.Error)
        End Try

        Return tmpRes
    End Function

    ''' <summary>
    ''' Refreshes the listing, then checks every entry against the file on disk under the listing
    ''' root. A missing file gets Status -1. A present file gets Status 1, and its stored size,
    ''' last-write time and MD5 are overwritten wherever they differ, which marks the entry as
    ''' changed. DLL entries take their version from the assembly; other changed entries get
    ''' Revision raised by one when Increment is set. The listing is saved even if nothing changed.
    ''' The save result only affects the caption, and only an exception makes the method return
    ''' False.
    ''' </summary>
    Private Function FileUpdate(ByVal Increment As Boolean) As Boolean
        Dim tmpFi As FileInfo
        Dim tmpAsmName As AssemblyName
        Dim tmpAsm As Assembly
        Dim intCnt As Integer = 0
        Dim intUpdCnt As Integer = 0
        Dim fldFile As beldaVan.Factory.Configuration.File
        Dim tmpChanged As Boolean = False
        Dim tmpState As Boolean = True
        Dim tmpFs As FileStream

        Try
            If Not Machine.curFLList.Refresh("Rebuilding file list for accuracy") Then
                Machine.SetCaptionBar("The file list was unable to refresh before updating.", EventLogEntryType.Error, True, "File Manager", , MessageBoxIcon.Error)
                Return False
            End If

            Machine.SetCaptionBar("Processing file updates. Please wait...", EventLogEntryType.Information, , "", , , True)

            For Each fldFile In Machine.curFLList
                intCnt += 1
                Machine.IsProgress(intCnt, "", Machine.curFLList.Count, Machine.Cancel)
                If Machine.Cancel Then Return False

                ' CanEdit is set on each entry before any of its fields are written in this pass.
                fldFile.CanEdit = True
                tmpChanged = False
                ' FilenamePath is appended directly to the root, the same way the other jobs build
                ' full paths.
                Dim strFile As String = Machine.curFLList.Parent.Directory & fldFile.FilenamePath
                If Not IO.File.Exists(strFile) Then
                    fldFile.Status = -1
                Else
                    fldFile.Status = 1
                    tmpFi = New FileInfo(strFile)

                    Dim md5Cr As New MD5CryptoServiceProvider
                    Dim strFileHash As String

                    If fldFile.Size <> tmpFi.Length Then
                        fldFile.Size = tmpFi.Length
                        tmpChanged = True
                    End If
                    If fldFile.FileDate <> tmpFi.LastWriteTime Then
                        fldFile.FileDate = tmpFi.LastWriteTime
                        tmpChanged = True

                    End If
                    Try
                        tmpFs = New FileStream(strFile, FileMode.Open, FileAccess.Read, FileShare.Read)
                        ' Hashes the whole file contents. The 16-byte MD5 becomes a 24-character
                        ' Base64 string, which is compared with the stored one.
                        Dim arrMd5 As Byte() = md5Cr.ComputeHash(tmpFs)
                        strFileHash = Convert.ToBase64String(arrMd5)
                        If fldFile.MD5 <> strFileHash Then
                            fldFile.MD5 = strFileHash
                            tmpChanged = True
                        End If
                    Catch excErr As Exception
                        ' A read or hash failure is reported and published, but the entry is still
                        ' processed for its version, and the loop goes on.
                        Machine.SetCaptionBar(excErr.Message, EventLogEntryType.Error, , "File Manager", , MessageBoxIcon.Error)
                        ExceptionManager.Publish(excErr)
                    Finally
                        If Not tmpFs Is Nothing Then tmpFs.Close()
                    End Try

                    ' The extension check is case-sensitive, so a name ending in ".DLL" takes the
                    ' non-assembly branch.
                    If IO.Path.GetExtension(fldFile.Name) = ".dll" Then 'Use the Assembly structure for symplicity (conversational language - no need for version)
                        Try
                            tmpAsm = Assembly.LoadFile(strFile)
                        Catch excErr As BadImageFormatException
                            tmpAsm = Nothing
                        End Try
                        If Not tmpAsm Is Nothing Then
                            tmpAsmName = tmpAsm.GetName()
                            ' Copies all four version parts from the assembly. DLL entries are
                            ' never incremented, whether or not Increment is set.
                            fldFile.Major = tmpAsmName.Version.Major
                            fldFile.Minor = tmpAsmName.Version.Minor
                            fldFile.Revision = tmpAsmName.Version.Revision
                            fldFile.Build = tmpAsmName.Version.Build
                            tmpAsmName = Nothing
                        End If
                        tmpAsm = Nothing
                    Else
                        If tmpChanged And Increment Then
                            fldFile.Revision += 1
                        End If

                    End If
                    tmpFi = Nothing


                End If
                ' intUpdCnt counts entries whose size, date or hash differed. Missing files are
                ' not counted.
                If tmpChanged Then intUpdCnt += 1

            Next

            If Machine.curFLList.Save() Then
                Machine.SetCaptionBar("The file list has been successfully updated - " & CStr(intUpdCnt) & " files found different.", EventLogEntryType.SuccessAudit, True, "File Manager")
            Else
                Machine.SetCaptionBar("The file list failed to update - " & CStr(intUpdCnt) & " files found different.", EventLogEntryType.Error, True, "File Manager", , MessageBoxIcon.Error)
            End If

        Catch excErr As Exception
            tmpState = False
            ExceptionManager.Publish(excErr)
        Finally
            tmpFi = Nothing
            tmpAsm = Nothing
            tmpAsmName = Nothing
            tmpFs = Nothing
        End Try

        Return tmpState
    End Function

    ''' <summary>
    ''' Recursively deletes every file under aDir that has no entry in the listing. Directories
    ''' themselves are never removed. A failed delete marks the result False but the loop carries
    ''' on. A cancel, or a failing subfolder, returns False at once. Progress uses Machine.tCount
    ''' against the Machine.totFiles total that CountDir filled.
    ''' </summary>
    Private Function CleanDir(ByVal aDir As String) As Boolean
        Dim tmpState As Boolean = True
        Try
            Dim strFile As String
            Dim strFpath As String
            Dim strFiles As String()

            strFiles = IO.Directory.GetFiles(aDir)
            For Each strFile In strFiles
                ' Strips the root except for its last character to make the listing key. For
                ' example, with root "C:\site\" (8 characters), removing 7 turns
                ' "C:\site\img\A.gif" into "\img\A.gif", which is then lowercased to "\img\a.gif".
                strFpath = strFile.Remove(0, Machine.curFLList.Parent.Directory.Length - 1)
                strFpath = strFpath.ToLower

                If Not Machine.curFLList.FileExists(strFpath, Nothing) Then
                    Try
                        IO.File.Delete(strFile)
                    Catch excErr As Exception
                        tmpState = False
                        ExceptionManager.Publish(excErr)
                    End Try
                End If
                ' Every file on disk counts toward progress, whether it was deleted or kept.
                Machine.tCount += 1
                Machine.IsProgress(Machine.tCount, "Cleaning directory...", Machine.totFiles, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next

            For Each strFile In IO.Directory.GetDirectories(aDir)
                If Not CleanDir(strFile) Then Return False
            Next
        Catch excErr As Exception
            tmpState = False
            ExceptionManager.Publish(excErr)
        End Try
        Return tmpState
    End Function

    ''' <summary>
    ''' Walks the tree under Machine.ScanBaseDir. A file is copied over its listed counterpart in
    ''' the listing root when ForceCopy is set or the source is newer than the stored FileDate.
    ''' Otherwise a DLL is copied only if its assembly version is higher. Files with no listing
    ''' entry are ignored and never added. Each copy is followed by fldFile.Update on the
    ''' destination and an increment of Machine.aCount. A failed copy or Update makes the result
    ''' False.
    ''' </summary>
    Private Function ScanDir(ByVal aDir As String, Optional ByVal ForceCopy As Boolean = False) As Boolean
        Dim fldFile As beldaVan.Factory.Configuration.File
        Dim tmpAsmName As AssemblyName
        Dim tmpAsm As Assembly
        Dim tmpState As Boolean = True
        Try
            Dim strFile As String
            Dim strFpath As String
            For Each strFile In Directory.GetFiles(aDir)
                ' Builds the key the same way CleanDir does, but relative to ScanBaseDir. The
                ' lowercased result is reused as the destination path under the listing root.
                strFpath = strFile.Remove(0, Machine.ScanBaseDir.Length - 1)
                strFpath = strFpath.ToLower

                If Machine.curFLList.FileExists(strFpath, fldFile) Then
                    Try
                        ' ForceCopy copies every listed file regardless of date. Otherwise a
                        ' strictly later last-write time is required.
                        If ForceCopy OrElse IO.File.GetLastWriteTime(strFile) > fldFile.FileDate Then
                            Try
                                IO.File.Copy(strFile, Machine.curFLList.Parent.Directory & strFpath, True)
                                If Not fldFile.Update(Machine.curFLList.Parent.Directory & strFpath) Then
                                    tmpState = False
                                End If
                                Machine.aCount += 1
                            Catch excErr As Exception
                                tmpState = False
                            End Try
                        ElseIf IO.Path.GetExtension(strFile) = ".dll" Then
                            ' LoadFile throws for a non-managed .dll. The Catch at the end of this
                            ' block publishes that error and moves to the next file without
                            ' changing tmpState.
                            tmpAsm = Assembly.LoadFile(strFile)
                            If Not tmpAsm Is Nothing Then
                                tmpAsmName = tmpAsm.GetName()
                                If fldFile.Major < tmpAsmName.Version.Major Then
                                    Try
                                        tmpAsm = Nothing
                                        tmpAsmName = Nothing
                                        IO.File.Copy(strFile, Machine.curFLList.Parent.Directory & strFpath, True)
                                        If Not fldFile.Update(Machine.curFLList.Parent.Directory & strFpath) Then
                                            tmpState = False
                                        End If
                                        Machine.aCount += 1
                                    Catch excErr As Exception
                                        tmpState = False
                                    End Try
                                    '------ elseif minor increased then copy
                                ElseIf fldFile.Major = tmpAsmName.Version.Major Then
                                    If fldFile.Minor < tmpAsmName.Version.Minor Then
                                        Try
                                            tmpAsm = Nothing
                                            tmpAsmName = Nothing
                                            IO.File.Copy(strFile, Machine.curFLList.Parent.Directory & strFpath, True)
                                            If Not fldFile.Update(Machine.curFLList.Parent.Directory & strFpath) Then
                                                tmpState = False
                                            End If
                                            Machine.aCount += 1
                                        Catch excErr As Exception
                                            tmpState = False
                                        End Try
                                        '--------- if minor equal check revision
                                    ElseIf fldFile.Minor = tmpAsmName.Version.Minor Then
                                        If fldFile.Revision < tmpAsmName.Version.Revision Then
                                            Try
                                                tmpAsm = Nothing
                                                tmpAsmName = Nothing
                                                IO.File.Copy(strFile, Machine.curFLList.Parent.Directory & strFpath, True)
                                                If Not fldFile.Update(Machine.curFLList.Parent.Directory & strFpath) Then
                                                    tmpState = False
                                                End If
                                                Machine.aCount += 1
                                            Catch excErr As Exception
                                                tmpState = False
                                            End Try

                                        ElseIf fldFile.Revision = tmpAsmName.Version.Revision Then
                                            If fldFile.Build < tmpAsmName.Version.Build Then
                                                Try
                                                    tmpAsm = Nothing
                                                    tmpAsmName = Nothing
                                                    IO.File.Copy(strFile, Machine.curFLList.Parent.Directory & strFpath, True)
                                                    If Not fldFile.Update(Machine.curFLList.Parent.Directory & strFpath) Then
                                                        tmpState = False
                                                    End If
                                                    Machine.aCount += 1
                                                Catch excErr As Exception
                                                    tmpState = False
                                                End Try
                                            End If
                                        End If
                                    End If
                                End If
                                tmpAsmName = Nothing
                                tmpAsm = Nothing
                            End If
                        End If
                    Catch excErr As Exception
                        ExceptionManager.Publish(excErr)
                    End Try

                    ' Only files that have listing entries advance tCount, measured against the
                    ' listing's entry count.
                    Machine.tCount += 1
                    Machine.IsProgress(Machine.tCount, "Scanning files...", Machine.curFLList.Count, Machine.Cancel)

                Else
                    Machine.IsProgress(Machine.tCount, "Scanning files...", Machine.curFLList.Count, Machine.Cancel)
                End If
                ' A cancel marks the scan failed and leaves the remaining files in this folder
                ' unscanned.
                If Machine.Cancel Then
                    tmpState = False
                    Exit For
                End If
            Next

            ' Subfolders are scanned only when this level ended with no failure, and the first
            ' failing subfolder stops the rest.
            If tmpState Then
                For Each strFile In Directory.GetDirectories(aDir)
                    If Not ScanDir(strFile, ForceCopy) Then
                        tmpState = False
                        Exit For
                    End If
                Next
            End If
        Catch excErr As Exception
            tmpState = False
            ExceptionManager.Publish(excErr)
        Finally
            fldFile = Nothing
            tmpAsm = Nothing
            tmpAsmName = Nothing
        End Try

        Return tmpState
    End Function


End Class

End Namespace
#End If
