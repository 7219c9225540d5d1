' Registers local files in a configuration file list, copies listed files out to a hub folder or a
' portal web folder, deletes files by relative path, and reconciles list entries against the disk.
' AddFile and ReadFile fill a Hashtable that maps a full local path to its Configuration.File
' entry, and the two SyncFile overloads walk that table to push files out. DeleteFile reads its
' keys as paths relative to a given folder instead. Progress and status text leave the class
' through its two events, while overwrite confirmations are asked directly with message boxes.
' Most errors are published through ExceptionManager and turned into a FileResult or Boolean
' rather than thrown.
Imports beldaVan.Service.Interface
Imports System.IO
Imports beldaVan.Factory
Imports System.ServiceProcess
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.ApplicationBlocks.Updater


Namespace Global.beldaVan.Service.BaseClasses
''' <summary>
''' Holds the folder dialog, the current file list and the events that the file operations share;
''' curFLList is read only by AddFile.
''' </summary>
Public Class FileBase

    ''' <summary>
    ''' AddFile configures and shows this dialog; it has to be assigned before AddFile reaches the
    ''' prompt, otherwise the member access throws and AddFile returns Fail.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    ''' <summary>
    ''' Record counts the items done out of Total. Every raise in this class passes Cancel as a
    ''' literal False, so a handler that sets it changes nothing here.
    ''' </summary>
    Event ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Carries a status line plus message-box hints for the handler. ShowMessageBox is True only
    ''' for the missing hub or web folder warnings, and Sticky only for the message that starts a
    ''' portal sync.
    ''' </summary>
    Event SetCaptionBar(ByVal aTitle As String, ByVal type As EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As MessageBoxButtons, ByVal anIcon As MessageBoxIcon, ByVal Sticky As Boolean)

    ''' <summary>
    ''' AddFile registers into this list. Its Parent supplies the root Directory and the GUID used
    ''' for the remembered folder, so it must be set before AddFile runs.
    ''' </summary>
    Friend curFLList As Configuration.FileList
    Private _CopyFile As Hashtable


    ''' <summary>
    ''' Registers one file in curFLList and reports the outcome: Success when a new entry was added,
    ''' SkipFile when nothing new was added, SkipAll when the user refused a destination or
    ''' cancelled, and Fail on error.
    ''' </summary>
    Public Function AddFile(ByVal fileName As String, ByRef baseDir As String, ByRef FileHash As Hashtable, ByRef ownerWindow As IWin32Window, Optional ByRef aFile As beldaVan.Factory.Configuration.File = Nothing, Optional ByVal ForceCopy As Boolean = False) As FileResult
        Try
            ' The folder prompt appears only when the file lies outside the root (a case-sensitive
            ' substring test) and baseDir is empty. Because baseDir is ByRef, the folder picked
            ' here flows back to the caller, and passing it into the next call skips the prompt
            ' for the rest of a batch.
            If fileName.IndexOf(curFLList.Parent.Directory, 0) = -1 And baseDir.Length = 0 Then

                Me.FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer

                ' The last folder picked is remembered per list GUID through the VB registry
                ' settings under the AddFile key, and defaults to the root directory on first use.
                Me.FolderBrowserDialog1.SelectedPath = GetSetting("beldaVan", curFLList.Parent.qpGUID.ToString, "AddFile", curFLList.Parent.Directory)
                Me.FolderBrowserDialog1.ShowNewFolderButton = True
                Me.FolderBrowserDialog1.Description = "Select the destination for the files to be placed in.  The folder must exist under the root tree: " & curFLList.Parent.Directory & ". If it does not - the operation will be canceled."
                If FolderBrowserDialog1.ShowDialog(ownerWindow) = DialogResult.OK Then
                    SaveSetting("beldaVan", curFLList.Parent.qpGUID.ToString, "AddFile", Me.FolderBrowserDialog1.SelectedPath)
                    ' The setting is saved before the path is lowered, so the remembered folder
                    ' keeps its case while the check below runs on the lowered path.
                    FolderBrowserDialog1.SelectedPath = FolderBrowserDialog1.SelectedPath.ToLower
                    ' The chosen folder must contain the directory name of the root. For a root of
                    ' c:\site\ that name is c:\site, so c:\site\bin passes and becomes baseDir,
                    ' while d:\other is refused with SkipAll.
                    If FolderBrowserDialog1.SelectedPath.IndexOf(Path.GetDirectoryName(curFLList.Parent.Directory), 0) = -1 Then
                        RaiseEvent SetCaptionBar(String.Concat("An appropriate destination folder was not found: ", Path.GetDirectoryName(fileName)), EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Return FileResult.SkipAll
                    Else
                        baseDir = FolderBrowserDialog1.SelectedPath
                    End If
                Else
                    RaiseEvent SetCaptionBar("The file was not moved to an appropriate folder: " & Path.GetFileName(fileName), EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    ' Dismissing the dialog also returns SkipAll, not SkipFile.
                    Return FileResult.SkipAll
                End If
            End If

            ' A file outside the root is first copied into baseDir, and the rest of the method
            ' works on that copy.
            If fileName.IndexOf(curFLList.Parent.Directory, 0) = -1 Then
                Try
                    curFLList.BuildPath(baseDir)
                    Dim tmpBD As String = baseDir
                    ' The trailing separator is trimmed so that each join below yields a single
                    ' backslash: c:\site\bin\ plus a.dll gives c:\site\bin\a.dll.
                    If tmpBD.EndsWith("\") Then tmpBD = tmpBD.Substring(0, tmpBD.Length - 1)
                    ' Unless ForceCopy is set, an existing target brings up a Yes/No/Cancel prompt
                    ' showing both sizes. Yes overwrites, No returns SkipFile and Cancel returns
                    ' SkipAll.
                    If Not ForceCopy AndAlso File.Exists(String.Concat(tmpBD, "\", Path.GetFileName(fileName))) Then
                        Dim fOld As New FileInfo(String.Concat(tmpBD, "\", Path.GetFileName(fileName)))
                        Dim fNew As New FileInfo(fileName)

                        Select Case MessageBox.Show(String.Concat(String.Concat(String.Concat("The file currently exists in the folder. Would you like to overrite it?" & vbCrLf & vbCrLf & "Orginal file: (", fOld.Length, ")" & vbTab, fOld.FullName), vbCrLf & vbCrLf & "New file: (", fNew.Length), ")" & vbTab, fNew.FullName), "File Manager", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                            Case DialogResult.Yes
                                File.Copy(fileName, String.Concat(tmpBD, "\", Path.GetFileName(fileName)), True)
                                fOld = Nothing
                                fNew = Nothing
                            Case DialogResult.No
                                fOld = Nothing
                                fNew = Nothing
                                Return FileResult.SkipFile
                            Case DialogResult.Cancel
                                fOld = Nothing
                                fNew = Nothing
                                Return FileResult.SkipAll
                        End Select
                    Else
                        ' ForceCopy doubles as the overwrite flag. Without it, this copy runs only
                        ' after the target was seen missing, and a file that appears in between
                        ' makes File.Copy throw into the Fail path below.
                        File.Copy(fileName, String.Concat(tmpBD, "\", Path.GetFileName(fileName)), ForceCopy)
                    End If

                    ' From here on, fileName points at the copy inside the tree, which is also the
                    ' key later put in FileHash.
                    fileName = String.Concat(tmpBD, "\", Path.GetFileName(fileName))
                Catch ex As Exception
                    ' Copy errors are published but not shown in the caption, unlike the other
                    ' failures.
                    ExceptionManager.Publish(ex)
                    Return FileResult.Fail
                End Try
            End If

            Dim aDir As String = Path.GetDirectoryName(fileName)
            ' aPath is the file's folder with the root's parent folder cut off. A root of c:\site\
            ' gives the prefix c:\site (7 characters), so c:\site\bin\a.dll yields \bin. A folder
            ' shorter than the prefix makes Substring throw, which ends in Fail.
            Dim aPath As String = aDir.Substring(Path.GetDirectoryName(curFLList.Parent.Directory).Length, aDir.Length - Path.GetDirectoryName(curFLList.Parent.Directory).Length)
            Dim curFile As Data.ConfigFile = Data.ConfigFile.sReadFile(fileName)
            ' A fresh entry holding only a name and a path is built so that its FilenamePath can
            ' be looked up in the list.
            aFile = New Configuration.File(curFLList.ConnectionString)
            aFile.Name = curFile.fileName
            aFile.Path = aPath

            ' A file already in the list is not added twice. The stored entry is refreshed from
            ' disk, saved, handed back through aFile and reported as SkipFile, and FileHash is
            ' left untouched.
            If curFLList.IsExist(aFile.FilenamePath) Then
                aFile = curFLList.Files(aFile.FilenamePath)
                aFile.CanEdit = True
                aFile.Status = curFile.fileStatus
                aFile.Build = curFile.fileBuild
                aFile.Revision = curFile.fileRev
                aFile.Size = curFile.fileSize
                aFile.FileDate = curFile.fileDate
                aFile.Minor = curFile.fileMinor
                aFile.Major = curFile.fileMajor
                aFile.MD5 = curFile.fileMD5
                aFile.Name = curFile.fileName
                aFile.Path = aPath
                aFile.Release = 1
                aFile.Save()
                curFile = Nothing
                Return FileResult.SkipFile
            End If

            ' New entries also take their Title from the file name. Release 1 marks them as
            ' released, which ReadFile treats as files to keep.
            aFile.CanEdit = True
            aFile.Title = curFile.fileName
            aFile.Status = curFile.fileStatus
            aFile.Build = curFile.fileBuild
            aFile.Revision = curFile.fileRev
            aFile.Size = curFile.fileSize
            aFile.FileDate = curFile.fileDate
            aFile.Minor = curFile.fileMinor
            aFile.Major = curFile.fileMajor
            aFile.MD5 = curFile.fileMD5
            aFile.Name = curFile.fileName
            aFile.Release = 1
            aFile.Path = aPath
            If curFLList.AddFile(aFile, True) Then
                ' Keys are full local paths. Hashtable.Add throws on a key that is already
                ' present, and the outer handler then returns Fail even though the list entry was
                ' added.
                If Not FileHash Is Nothing Then FileHash.Add(fileName, aFile)
                RaiseEvent SetCaptionBar("The file was added.", EventLogEntryType.SuccessAudit, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                curFile = Nothing
                Return FileResult.Success
            Else
                RaiseEvent SetCaptionBar("The file was not added: " & Path.GetFileName(fileName), EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                curFile = Nothing
                Return FileResult.Fail
            End If
        Catch ex As Exception
            ' Any other error, including a failed metadata read, is published and shown, and gives
            ' Fail.
            ExceptionManager.Publish(ex)
            RaiseEvent SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Return FileResult.Fail
        End Try
    End Function


    ''' <summary>
    ''' Copies each file in FileHash into the hub folder under the owning list's GUID. It creates
    ''' missing folders and asks before replacing a hub copy whose metadata differs. Errors for a
    ''' single file set PartialFail and the loop moves on; only errors outside the loop give Fail.
    ''' </summary>
    Public Function SyncFile(ByVal FileHash As Hashtable, ByRef aHub As beldaVan.Factory.Hub.HubMaster, Optional ByVal ForceOverwrite As Boolean = False) As FileResult

        Dim response As DialogResult

        Dim i As Integer = 0
        Dim iCount As Integer = 0
        Dim blnXAll As Boolean = False
        Dim Result As FileResult = FileResult.Success
        Dim objFileWeb As Data.ConfigFile
        Try

            ' HubDirectory is joined straight to the GUID, so any separator between them has to
            ' come from HubDirectory itself.
            If Directory.Exists(aHub.HubDirectory) Then

                RaiseEvent SetCaptionBar("Processing file list. Please wait...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)

                For Each strFile As String In FileHash.Keys
                    iCount += 1
                    ' Cancel is passed as a literal, so a handler cannot stop this loop through
                    ' it.
                    RaiseEvent ProgressEvent(iCount, "", FileHash.Keys.Count, False)

                    Try

                        ' If the file already exists in the Hub check to see if we should replace it. 
                        If File.Exists(String.Concat(aHub.HubDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Parent.Parent.qpGUID.ToString, "\", CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath)) Then

                            ' ForceOverwrite replaces the hub copy without any comparison and
                            ' without touching the MD5 or date stored on the entry.
                            If ForceOverwrite Then
                                File.Copy(strFile, String.Concat(aHub.HubDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Parent.Parent.qpGUID.ToString, "\", CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath), True)
                            Else
                                ' File exists but we need to determine if the file is the same (compare timestamps and version info)
                                objFileWeb = Data.ConfigFile.sReadFile(String.Concat(aHub.HubDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Parent.Parent.qpGUID.ToString, "\", CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath))
                                ' And binds tighter than Or, so this reads (fileStatus > 0 AndAlso
                                ' MD5 differs) Or date differs. A date difference alone triggers
                                ' the question even when fileStatus is 0 or less. The metadata
                                ' comes from the hub copy and is compared with the stored list
                                ' entry. DateDiff counts minute boundaries crossed:
                                ' 10:00:59 against 10:01:00 gives 1, while 10:01:00 against
                                ' 10:01:59 gives 0.
                                If objFileWeb.fileStatus > 0 AndAlso Not objFileWeb.fileMD5 = CType(FileHash(strFile), beldaVan.Factory.Configuration.File).MD5 Or Not DateDiff(DateInterval.Minute, objFileWeb.fileDate, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FileDate) = 0 Then
                                    ' File is different - update?
                                    If Not blnXAll Then response = MessageBox.Show(String.Concat("The file, ", objFileWeb.fileName, " located in Hub, ", aHub.Title, "  is not the same.  Do you wish to overwrite it?"), "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                    If response = DialogResult.Cancel Then Exit For
                                    ' Approvals are counted in i. The third approved overwrite (i
                                    ' = 3) asks whether to approve all. Yes sets blnXAll so later
                                    ' differing files are copied without prompts; No sets i to -1,
                                    ' which stops the counting so the question is not asked again.
                                    If blnXAll Or response = DialogResult.Yes Then
                                        If Not blnXAll Then
                                            If i <> -1 Then i += 1
                                            If i > 2 Then
                                                If MessageBox.Show("We see that you have approved more than 3 overwrites.  Would you like to approve all?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                                    blnXAll = True
                                                Else
                                                    i = -1
                                                End If
                                            End If
                                        End If
                                        Try
                                            ' Attributes are reset on the local source file, not
                                            ' on the hub copy.
                                            File.SetAttributes(strFile, FileAttributes.Normal)
                                            If Not Directory.Exists(Path.GetDirectoryName(String.Concat(aHub.HubDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Parent.Parent.qpGUID.ToString, "\", CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath))) Then Directory.CreateDirectory(Path.GetDirectoryName(String.Concat(aHub.HubDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Parent.Parent.qpGUID.ToString, "\", CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath)))
                                            File.Copy(strFile, String.Concat(aHub.HubDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Parent.Parent.qpGUID.ToString, "\", CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath), True)
                                            ' After the copy, the entry takes the MD5 and date
                                            ' read from the local source and is saved, so the next
                                            ' sync compares the hub copy against those values. A
                                            ' failed save is only reported.
                                            objFileWeb = Data.ConfigFile.sReadFile(strFile)
                                            CType(FileHash(strFile), beldaVan.Factory.Configuration.File).CanEdit = True
                                            CType(FileHash(strFile), beldaVan.Factory.Configuration.File).MD5 = objFileWeb.fileMD5
                                            CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FileDate = objFileWeb.fileDate
                                            If Not CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Save Then RaiseEvent SetCaptionBar("Error saving file with updated MD5", EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                        Catch exBase As Exception
                                            ' A copy error marks the batch PartialFail, but the
                                            ' loop continues with the next file.
                                            Result = FileResult.PartialFail
                                            RaiseEvent SetCaptionBar(exBase.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                        Finally
                                            objFileWeb = Nothing
                                        End Try
                                    End If
                                Else
                                    objFileWeb = Nothing
                                End If
                            End If
                        Else
                            'We will try and get the file on the Hub if it does not exist. 
                            Try
                                ' A missing hub copy is pushed without asking. The GUID folder and
                                ' then the file's own folder are created first.
                                If Not Directory.Exists(String.Concat(aHub.HubDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Parent.Parent.qpGUID.ToString)) Then Directory.CreateDirectory(String.Concat(aHub.HubDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Parent.Parent.qpGUID.ToString))
                                If Not Directory.Exists(Path.GetDirectoryName(String.Concat(aHub.HubDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Parent.Parent.qpGUID.ToString, "\", CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath))) Then Directory.CreateDirectory(Path.GetDirectoryName(String.Concat(aHub.HubDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Parent.Parent.qpGUID.ToString, "\", CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath)))
                                ' The target was found missing above, so the copy runs without
                                ' overwrite. Errors in this branch are reported and set
                                ' PartialFail.
                                File.Copy(strFile, String.Concat(aHub.HubDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Parent.Parent.qpGUID.ToString, "\", CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath))
                            Catch ex As Exception
                                Result = FileResult.PartialFail
                                RaiseEvent SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            End Try
                        End If
                    Catch ex As Exception
                        ' Errors outside the inner handlers, such as a hub copy whose metadata
                        ' cannot be read, are published and counted as PartialFail.
                        Result = FileResult.PartialFail
                        ExceptionManager.Publish(ex)
                        RaiseEvent SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    Finally
                        objFileWeb = Nothing
                    End Try

                Next
            Else
                ' Within this method, only a missing hub folder raises the caption with
                ' ShowMessageBox set, and no file is processed in that case.
                RaiseEvent SetCaptionBar(String.Concat("The hub, ", aHub.Title, " (", aHub.ID, ") directory does not exist - please correct this."), EventLogEntryType.Warning, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            End If
            objFileWeb = Nothing
            Return Result
        Catch ex As Exception
            ' Failures outside the loop, such as a Nothing FileHash or hub, are published and
            ' return Fail.
            ExceptionManager.Publish(ex)
            RaiseEvent SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            objFileWeb = Nothing
            Return FileResult.Fail
        End Try
    End Function


    ''' <summary>
    ''' Portal variant: the target is WebDirectory joined with FilenamePath, with no GUID folder.
    ''' IgnoreMessages seeds the approve-all flag, so passing True copies differing files without
    ''' prompts except for a web.config at the root. Unlike the hub variant, copy errors are only
    ''' reported and do not change Result.
    ''' </summary>
    Public Function SyncFile(ByVal FileHash As Hashtable, ByRef aPortal As Portal.PortalMaster, Optional ByVal IgnoreMessages As Boolean = False) As FileResult

        Dim response As DialogResult
        Dim i As Integer = 0
        Dim iCount As Integer = 0
        Dim blnXAll As Boolean = False
        Dim Result As FileResult = FileResult.Success
        Dim objFileWeb As Data.ConfigFile
        Try
            blnXAll = IgnoreMessages
            If Directory.Exists(aPortal.WebDirectory) Then

                RaiseEvent SetCaptionBar("Processing file list for " & aPortal.Title & ". Please wait...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)

                For Each strFile As String In FileHash.Keys
                    iCount += 1
                    RaiseEvent ProgressEvent(iCount, "", FileHash.Keys.Count, False)

                    Try
                        ' If the file already exists at the Web server - check to see if we should replace it. 
                        If File.Exists(String.Concat(aPortal.WebDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath)) Then
                            ' File exists but we need to determine if the file is the same (compare timestamps and version info)
                            objFileWeb = Data.ConfigFile.sReadFile(String.Concat(aPortal.WebDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath))
                            ' Here the status test guards both differences, because they are
                            ' parenthesised, unlike in the hub variant. Dates are compared to the
                            ' second: 10:00:00.9 against 10:00:01.0 gives 1 and so counts as
                            ' different.
                            If objFileWeb.fileStatus > 0 AndAlso (Not objFileWeb.fileMD5 = CType(FileHash(strFile), beldaVan.Factory.Configuration.File).MD5 Or Not DateDiff(DateInterval.Second, objFileWeb.fileDate, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FileDate) = 0) Then
                                ' File is different - update?
                                response = DialogResult.Yes
                                ' And binds tighter than Or. The prompt shows when approve-all is
                                ' off, or when the entry matches web.config (case-sensitive) and
                                ' has an empty Path, so a web.config at the root is always asked
                                ' about.
                                If Not blnXAll Or CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath.IndexOf("web.config") > -1 And CType(FileHash(strFile), beldaVan.Factory.Configuration.File).Path = "" Then response = MessageBox.Show(String.Concat("The file, ", objFileWeb.fileName, " located in Portal, ", aPortal.Title, " (", aPortal.ID, ")  is not the same.  Do you wish to overwrite it?"), "File Manager", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                                objFileWeb = Nothing
                                ' Cancel ends the whole loop. Files already copied stay copied,
                                ' and Result is returned as it stands.
                                If response = DialogResult.Cancel Then Exit For
                                ' Read as (blnXAll And Not No) Or Yes. With approve-all on, the
                                ' preset Yes or a Yes to the web.config prompt leads to a copy,
                                ' and only an explicit No skips the file.
                                If blnXAll And Not response = DialogResult.No Or response = DialogResult.Yes Then
                                    If Not blnXAll Then
                                        If i <> -1 Then i += 1
                                        If i > 2 Then
                                            If MessageBox.Show("We see that you have approved more than 3 overwrites.  Would you like to approve all?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                                blnXAll = True
                                            Else
                                                i = -1
                                            End If
                                        End If
                                    End If
                                    Try
                                        ' As in the hub variant, attributes are reset on the local
                                        ' source file.
                                        File.SetAttributes(strFile, FileAttributes.Normal)
                                        If Not Directory.Exists(Path.GetDirectoryName(String.Concat(aPortal.WebDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath))) Then Directory.CreateDirectory(Path.GetDirectoryName(String.Concat(aPortal.WebDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath)))
                                        File.Copy(strFile, String.Concat(aPortal.WebDirectory, CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath), True)
                                    Catch exBase As Exception
                                        RaiseEvent SetCaptionBar(exBase.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    End Try
                                End If
                            Else
                                ' Reaching here means either the web copy matches or its status is
                                ' 0 or less. A copy with status 0 or less is overwritten without
                                ' asking, while a matching copy with a positive status is skipped
                                ' with a message.
                                If objFileWeb.fileStatus <= 0 Then
                                    Try
                                        Dim strFilePath As String = CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath
                                        ' A leading separator is dropped before joining:
                                        ' \bin\a.dll under c:\web\ becomes c:\web\bin\a.dll.
                                        If strFilePath.StartsWith("\") Then strFilePath = strFilePath.Substring(1, strFilePath.Length - 1)
                                        If Not Directory.Exists(Path.GetDirectoryName(String.Concat(aPortal.WebDirectory, strFilePath))) Then Directory.CreateDirectory(Path.GetDirectoryName(String.Concat(aPortal.WebDirectory, strFilePath)))
                                        File.Copy(strFile, String.Concat(aPortal.WebDirectory, strFilePath), True)
                                    Catch exBase As Exception
                                        RaiseEvent SetCaptionBar(exBase.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    End Try
                                Else
                                    RaiseEvent SetCaptionBar("Skipping file:" & objFileWeb.fullPath, EventLogEntryType.Information, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                End If
                                objFileWeb = Nothing
                            End If
                        Else
                            ' A file missing on the web side is copied without asking, after its
                            ' folder is created.
                            Try
                                Dim strFilePath As String = CType(FileHash(strFile), beldaVan.Factory.Configuration.File).FilenamePath
                                If strFilePath.StartsWith("\") Then strFilePath = strFilePath.Substring(1, strFilePath.Length - 1)
                                If Not Directory.Exists(Path.GetDirectoryName(String.Concat(aPortal.WebDirectory, strFilePath))) Then Directory.CreateDirectory(Path.GetDirectoryName(String.Concat(aPortal.WebDirectory, strFilePath)))
                                File.Copy(strFile, String.Concat(aPortal.WebDirectory, strFilePath), True)
                            Catch ex As Exception
                                RaiseEvent SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            End Try
                        End If
                    Catch ex As Exception
                        ' A web copy whose metadata cannot be read, and any other error for a
                        ' single file, lands here and sets PartialFail.
                        objFileWeb = Nothing
                        Result = FileResult.PartialFail
                        ExceptionManager.Publish(ex)
                        RaiseEvent SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End Try

                Next
            Else
                ' A missing web directory raises a warning with a message box, and every file is
                ' left unprocessed.
                RaiseEvent SetCaptionBar(String.Concat("The portal, ", aPortal.PortalName, " (", aPortal.ID, ") web directory does not exist - please correct this, then sync files for portal to be up to date"), EventLogEntryType.Warning, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            End If
            Return Result
        Catch ex As Exception
            objFileWeb = Nothing
            ExceptionManager.Publish(ex)
            RaiseEvent SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Return FileResult.Fail
        End Try
    End Function

    ''' <summary>
    ''' Deletes the files named by FileHash's keys, reading each key as a path relative to
    ''' ForcePath. Nothing for ForcePath returns False, and Nothing for FileHash returns True
    ''' because there is nothing to remove. A locked file only produces a warning and does not turn
    ''' the result False.
    ''' </summary>
    Public Function DeleteFile(ByRef FileHash As Hashtable, ByVal ForcePath As String) As Boolean

        Dim i As Integer = 0
        Dim blnSuccess As Boolean = True


        Try
            ' The first progress event, record 0 of 1, is raised before the argument checks.
            RaiseEvent ProgressEvent(0, "Removing old file structure...", 1, False)
            If ForcePath Is Nothing Then Return False
            If FileHash Is Nothing Then Return True
            ' With the separator ensured here and a leading one stripped from the key, c:\web and
            ' \bin\a.dll join to c:\web\bin\a.dll.
            If Not ForcePath.EndsWith("\") Then ForcePath &= "\"
            For Each strFile As String In FileHash.Keys
                i += 1
                Dim sFileName As String
                If strFile.StartsWith("\") Then
                    sFileName = String.Concat(ForcePath, strFile.Substring(1, strFile.Length - 1))
                Else
                    sFileName = String.Concat(ForcePath, strFile)
                End If

                If File.Exists(sFileName) Then
                    Try
                        File.Delete(sFileName)
                    Catch ex As Exception
                        RaiseEvent SetCaptionBar("File locked - could not delete: " & sFileName, EventLogEntryType.Warning, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End Try
                End If
                RaiseEvent ProgressEvent(i, "Removing old file structure...", FileHash.Keys.Count, False)
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            blnSuccess = False
            RaiseEvent SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
        Return blnSuccess
    End Function

    ''' <summary>
    ''' Reconciles each entry of curFileList with the disk under ForcePath, and collects released
    ''' files that are present into FileHash, keyed by full path, which is the form the SyncFile
    ''' overloads read. A Nothing list returns True with nothing done. A Nothing FileHash throws
    ''' once a file is to be added, which makes the result False.
    ''' </summary>
    Public Function ReadFile(ByRef FileHash As Hashtable, ByVal curFileList As Configuration.FileList, Optional ByVal ForcePath As String = "") As Boolean

        Dim fileDoc As Factory.Configuration.File
        Dim i As Integer = 0
        Dim blnSuccess As Boolean = True
        Try
            RaiseEvent ProgressEvent(0, "Linking file structure...", 1, False)
            If Not curFileList Is Nothing Then
                ' ForcePath is joined without adding a separator, so it needs its own trailing
                ' one: c:\site\ and \bin\a.dll give c:\site\bin\a.dll.
                If ForcePath.Length = 0 Then ForcePath = curFileList.Parent.Directory
                For Each fileDoc In curFileList
                    i += 1
                    Dim sFilePath As String
                    If fileDoc.FilenamePath.StartsWith("\") Then
                        sFilePath = String.Concat(ForcePath, fileDoc.FilenamePath.Substring(1, fileDoc.FilenamePath.Length - 1))
                    Else
                        sFilePath = String.Concat(ForcePath, fileDoc.FilenamePath)
                    End If

                    ' Released entries (Release above 0, as AddFile sets) are kept. A missing file
                    ' gets Status -1; a present one is refreshed through Update and gets Status 1
                    ' when that succeeds. A failed Update only warns and leaves the file out of
                    ' FileHash.
                    If fileDoc.Release > 0 Then
                        If Not File.Exists(sFilePath) Then
                            fileDoc.Status = -1
                        Else
                            If Not fileDoc.Update(sFilePath) Then
                                RaiseEvent SetCaptionBar("Unable to update file: " & sFilePath, EventLogEntryType.Warning, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            Else
                                fileDoc.Status = 1
                                ' A path already in the table keeps its first entry instead of
                                ' causing an exception.
                                If Not FileHash.ContainsKey(sFilePath) Then FileHash.Add(sFilePath, fileDoc)
                            End If
                        End If
                    Else
                        ' An entry with Release 0 or less marks a file for removal, so any such
                        ' file found on disk is deleted. A locked one only produces a warning.
                        If File.Exists(sFilePath) Then
                            Try
                                File.Delete(sFilePath)
                            Catch ex As Exception
                                RaiseEvent SetCaptionBar("File locked - could not delete: " & sFilePath, EventLogEntryType.Warning, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            End Try
                        End If
                    End If
                    RaiseEvent ProgressEvent(i, "Linking file structure...", curFileList.Count, False)
                Next
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            blnSuccess = False
            RaiseEvent SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
            fileDoc = Nothing
        End Try
        Return blnSuccess
    End Function

End Class
End Namespace
