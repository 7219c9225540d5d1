' Keeps a configuration's file records in step with the files on disk, builds the ModuleDefs and
' Files XML elements from the database, and copies files between the web directory and the install
' directory's Files folder. LinkFile matches a file by name and path against the stored rows, then
' either adds a row or updates the first match, raising its major number when the MD5 changes.
' FillModules calls LinkFile for the desktop, edit and mobile sources of each module definition.
' FillFiles can rescan and copy each stored file. The methods share the changeMinor flag, the
' directory fields and the XML document, and every method with a Try block publishes its exception
' and then returns False by falling off the end.
Imports beldaVan.Data
Imports System.Xml
Imports System.IO
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Partial Class BaseClass

    'Fast scan class level vars
    'create class level objects to improve performance
    'rather than creating them everytime they are used.

    'properties

    'current configuration ID

    Friend Function LinkFile(ByVal FileOutline As ConfigFile, ByVal aConfigID As Integer) As Boolean
        ' Links an already-read file description to the configuration. It returns True even when
        ' there is nothing to link, and returns False only after a caught exception, because the
        ' function then ends without a Return.
        Dim dv As DataView
        Dim conf As DataSet

        Try

            If FileOutline Is Nothing OrElse FileOutline.fileName.Length = 0 Then Return True
            ' Rows for the comparison come from _ConfigID, the class's current configuration,
            ' while the adds and updates below are written under aConfigID.
            conf = objConfig.GetConfigFileDS(_ConfigID)
            ' When the table has no rows the view stays Nothing, and the file is added at the
            ' bottom without setting changeMinor.
            If Not conf.Tables(0) Is Nothing AndAlso conf.Tables(0).Rows.Count > 0 Then
                dv = New DataView(conf.Tables(0))
            Else
                dv = Nothing
            End If
            If Not dv Is Nothing Then
                'get file if fileMD5 not matching then minor increment
                'else do nothing
                Dim intFileMajor As Integer
                Dim intFileRow As Integer

                ' Quotes are doubled for the filter syntax, so a name such as it's.aspx becomes
                ' FileName='it''s.aspx'. A row matches only when both name and path are equal.
                dv.RowFilter = "FileName='" & Replace(FileOutline.fileName, "'", "''") & "' AND FilePath='" & Replace(FileOutline.filePath, "'", "''") & "'"
                intFileRow = dv.Count
                ' With no matching row the file is new: it is added with major 1 and minor 0, and
                ' the configuration is marked as changed.
                If intFileRow = 0 Then
                    changeMinor = True
                    objConfig.AddConfigFile(aConfigID, FileOutline.fileName, FileOutline.fileName, FileOutline.fileSize, FileOutline.fileDate, 1, 0, "", FileOutline.filePath, FileOutline.fileStatus, FileOutline.fileMD5, FileOutline.fileParent, FileOutline.fileRev, FileOutline.fileBuild, FileOutline.fileIgnore, FileOutline.fileStatus)
                Else
                    ' Version rule: with a stored FileMajor of 3 and a non-empty MD5 that differs,
                    ' the update writes 4. The minor number is always kept from the row. An empty
                    ' MD5 means no hash was taken, so there is no bump.
                    intFileMajor = CInt(dv(0)("FileMajor"))
                    If (FileOutline.fileMD5 <> dv(0)("FileMD5")) And (FileOutline.fileMD5.Length <> 0) Then
                        changeMinor = True
                        intFileMajor = intFileMajor + 1
                    End If
                    ' A zero size or an empty MD5 falls back to the stored value, so the update
                    ' does not blank them.
                    If FileOutline.fileSize = 0 Then FileOutline.fileSize = dv(0)("FileSize")
                    If FileOutline.fileMD5.Length = 0 Then FileOutline.fileMD5 = dv(0)("FileMD5")
                    ' Only size, date, status, MD5 and major come from the file. Title, name,
                    ' path, description, link ID, revision, build, ignore flag and release are
                    ' written back unchanged from the first matching row.
                    objConfig.UpdateConfigFile(CInt(dv(0)("IDConfigFile")), aConfigID,
                        CStr(dv(0)("FileTitle")), CStr(dv(0)("FileName")), FileOutline.fileSize, FileOutline.fileDate,
                        intFileMajor, CInt(dv(0)("FileMinor")), CStr(dv(0)("Description")), CStr(dv(0)("FilePath")),
                        FileOutline.fileStatus, FileOutline.fileMD5, CInt(dv(0)("ConfigFileID")), CInt(dv(0)("FileRev")),
                        CInt(dv(0)("FileBuild")), CBool(dv(0)("FileIgnore")), CInt(dv(0)("Release")))
                    ' Duplicates: with three matching rows, rows 1 and 2 are deleted by their
                    ' IDConfigFile, and row 0 keeps the updated values. Removing them counts as a
                    ' change.
                    If dv.Count > 1 Then
                        'delete duplicates
                        'deletes could cause problems
                        changeMinor = True
                        For r As Integer = 1 To dv.Count - 1
                            objConfig.DeleteConfigFile(CInt(dv(r)("IDConfigFile")))
                        Next 'r
                    End If
                End If
                ' Clears the filter so the view is left unfiltered.
                dv.RowFilter = ""
            Else
                objConfig.AddConfigFile(aConfigID, FileOutline.fileName, FileOutline.fileName, FileOutline.fileSize, FileOutline.fileDate, FileOutline.fileMajor, FileOutline.fileMinor, "", FileOutline.filePath, FileOutline.fileStatus, FileOutline.fileMD5, FileOutline.fileParent, FileOutline.fileRev, FileOutline.fileBuild, FileOutline.fileIgnore, FileOutline.fileStatus)
            End If
            Return True
        Catch ex As Exception
            ' Call the publish method on the exception manager class
            ExceptionManager.Publish(ex)
        End Try

    End Function

    ''' <summary>
    ''' Same matching and update logic as the overload above, but the file is read here from aFile
    ''' relative to aRoot. A new row takes its major and minor numbers from the read result rather
    ''' than 1 and 0.
    ''' </summary>
    Friend Function LinkFile(ByVal aFile As String, ByVal aRoot As String, ByVal aConfigID As Integer) As Boolean
        Dim dv As DataView
        Dim FileOutline As ConfigFile
        Dim conf As DataSet

        Try

            If aFile Is Nothing OrElse aFile.Length = 0 Then Return True
            FileOutline = New ConfigFile
            ' The instance returned by ReadFile replaces the fresh one. A Nothing result or an
            ' empty name ends the call with True and nothing written.
            FileOutline = FileOutline.ReadFile(aFile, aRoot)
            If FileOutline Is Nothing OrElse FileOutline.fileName.Length = 0 Then Return True
            conf = objConfig.GetConfigFileDS(_ConfigID)
            If Not conf.Tables(0) Is Nothing AndAlso conf.Tables(0).Rows.Count > 0 Then
                dv = New DataView(conf.Tables(0))
            Else
                dv = Nothing
            End If
            If Not dv Is Nothing Then
                'get file if fileMD5 not matching then minor increment
                'else do nothing
                Dim intFileMajor As Integer
                Dim intFileRow As Integer

                dv.RowFilter = "FileName='" & Replace(FileOutline.fileName, "'", "''") & "' AND FilePath='" & Replace(FileOutline.filePath, "'", "''") & "'"
                intFileRow = dv.Count
                If intFileRow = 0 Then
                    changeMinor = True
                    objConfig.AddConfigFile(aConfigID, FileOutline.fileName, FileOutline.fileName, FileOutline.fileSize, FileOutline.fileDate, FileOutline.fileMajor, FileOutline.fileMinor, "", FileOutline.filePath, FileOutline.fileStatus, FileOutline.fileMD5, FileOutline.fileParent, FileOutline.fileRev, FileOutline.fileBuild, FileOutline.fileIgnore, FileOutline.fileStatus)
                Else
                    intFileMajor = CInt(dv(0)("FileMajor"))
                    If (FileOutline.fileMD5 <> dv(0)("FileMD5")) And (FileOutline.fileMD5.Length <> 0) Then
                        changeMinor = True
                        intFileMajor = intFileMajor + 1
                    End If
                    If FileOutline.fileSize = 0 Then FileOutline.fileSize = dv(0)("FileSize")
                    If FileOutline.fileMD5.Length = 0 Then FileOutline.fileMD5 = dv(0)("FileMD5")
                    objConfig.UpdateConfigFile(CInt(dv(0)("IDConfigFile")), aConfigID,
                        CStr(dv(0)("FileTitle")), CStr(dv(0)("FileName")), FileOutline.fileSize, FileOutline.fileDate,
                        intFileMajor, CInt(dv(0)("FileMinor")), CStr(dv(0)("Description")), CStr(dv(0)("FilePath")),
                        FileOutline.fileStatus, FileOutline.fileMD5, CInt(dv(0)("ConfigFileID")), CInt(dv(0)("FileRev")),
                        CInt(dv(0)("FileBuild")), CBool(dv(0)("FileIgnore")), CInt(dv(0)("Release")))
                    If dv.Count > 1 Then
                        'delete duplicates
                        'deletes could cause problems
                        changeMinor = True
                        For r As Integer = 1 To dv.Count - 1
                            objConfig.DeleteConfigFile(CInt(dv(r)("IDConfigFile")))
                        Next 'r
                    End If
                End If
                dv.RowFilter = ""
            Else
                objConfig.AddConfigFile(aConfigID, FileOutline.fileName, FileOutline.fileName, FileOutline.fileSize, FileOutline.fileDate, FileOutline.fileMajor, FileOutline.fileMinor, "", FileOutline.filePath, FileOutline.fileStatus, FileOutline.fileMD5, FileOutline.fileParent, FileOutline.fileRev, FileOutline.fileBuild, FileOutline.fileIgnore, FileOutline.fileStatus)
            End If
            Return True
        Catch ex As Exception
            ' Call the publish method on the exception manager class
            ExceptionManager.Publish(ex)
        End Try

    End Function

    Friend Function FillModules(ByVal aConfigID As Integer) As Boolean

        ' Rebuilds the ModuleDefs element from scratch on each call, replacing the one held in
        ' ndeModuleDefs. Definitions are read for _ConfigID, while their files are linked under
        ' aConfigID. With no rows the element stays empty and the result is True.
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
            'create the module xml area
            ndeModuleDefs = _xmlDoc.CreateElement("ModuleDefs")

            'create a module accessor object
            Dim cm As New beldaVan.Data.ModulesDB(_ConnectionString)
            'build a reader for the config/module allocation
            dr = cm.GetModuleDefByConfigSR(_ConfigID, True)

            'if a reader has been created then cycle through it's contents
            If dr.HasRows Then
                ' Each definition names three source files. Each is read relative to
                ' _WebDirectory, linked into the configuration, and recorded as an attribute.
                While dr.Read
                    'create an xml node element and fill with values
                    Dim child As XmlElement = _xmlDoc.CreateElement("ModuleDef")
                    ' CStr throws on a DBNull column, so any null field here stops the whole fill
                    ' and returns False. The element keeps only the children appended before that
                    ' row.
                    child.SetAttribute("srcid", CStr(dr("IDModuleDef")))
                    child.SetAttribute("name", CStr(dr("FriendlyName")))
                    child.SetAttribute("mdguid", CStr(dr("mdGUID")))
                    Dim fileDesktop As New ConfigFile
                    fileDesktop.ReadFile(CStr(dr("DesktopSrc")), _WebDirectory)
                    ' LinkFile returns False only when it caught an exception. The failure is
                    ' reported through SendMsgError, and the loop goes on to the next file.
                    If LinkFile(fileDesktop, aConfigID) = False Then SendMsgError(Me, New QuickPackEventArgs(CStr("Could not link desktop file listed in module definition: " & dr("FriendlyName"))))
                    child.SetAttribute("desktopsrc", CStr(dr("DesktopSrc")))
                    ' SetAttribute replaces an existing value, so the element ends up with a
                    ' single "error" attribute whichever of the three files has a negative status.
                    If fileDesktop.fileStatus < 0 Then child.SetAttribute("error", "Missing file")
                    Dim fileEdit As New ConfigFile
                    fileEdit.ReadFile(CStr(dr("EditSrc")), _WebDirectory)
                    If LinkFile(fileEdit, aConfigID) = False Then SendMsgError(Me, New QuickPackEventArgs(CStr("Could not link edit file listed in module definition: " & dr("FriendlyName"))))
                    child.SetAttribute("editsrc", CStr(dr("EditSrc")))
                    If fileEdit.fileStatus < 0 Then child.SetAttribute("error", "Missing file")
                    Dim fileMobile As New ConfigFile
                    fileMobile.ReadFile(CStr(dr("MobileSrc")), _WebDirectory)
                    If LinkFile(fileMobile, aConfigID) = False Then SendMsgError(Me, New QuickPackEventArgs(CStr("Could not link mobile file listed in module definition: " & dr("FriendlyName"))))
                    child.SetAttribute("mobilesrc", CStr(dr("MobileSrc")))
                    If fileMobile.fileStatus < 0 Then child.SetAttribute("error", "Missing file")
                    'pull properties into module attributes
                    child.SetAttribute("orderby", CStr(dr("OrderBy")))
                    child.SetAttribute("titlefield", CStr(dr("TitleField")))
                    child.SetAttribute("portalfield", CStr(dr("PortalField")))
                    child.SetAttribute("idfield", CStr(dr("IDField")))
                    child.SetAttribute("description", CStr(dr("Description")))
                    child.SetAttribute("wherefield", CStr(dr("WhereField")))
                    child.SetAttribute("requirepack", CStr(dr("requirepack")))
                    child.SetAttribute("configtablesid", CStr(dr("TableName")))
                    child.SetAttribute("deftype", CStr(dr("defType")))
                    child.SetAttribute("releaseval", CStr(dr("ReleaseVal")))
                    child.SetAttribute("fromfield", CStr(dr("FromField")))
                    child.SetAttribute("date", CStr(dr("CreatedDate")))
                    'append module to moduledefs element
                    ndeModuleDefs.AppendChild(child)
                End While
            End If
            Return True
        Catch ex As Exception
            ' Call the publish method on the exception manager class
            ExceptionManager.Publish(ex)
        Finally
            ' Closing in Finally releases the reader on success, on exception and after the early
            ' returns.
            If Not dr Is Nothing Then dr.Close()
        End Try
    End Function

    Friend Function FillFiles(ByVal aConfigID As Integer, ByVal DeepScan As Boolean, ByVal _
                              CopyFile As Boolean) As Boolean

        ' Rebuilds the Files element from the configuration's stored rows. When DeepScan is set,
        ' it also rehashes each file and writes back any change. When CopyFile is set, each file
        ' is copied into the install directory's Files folder; otherwise the code only checks that
        ' the file exists.
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try

            ndeFiles = _xmlDoc.CreateElement("Files")

            'open the file reader for the configuration
            dr = objConfig.GetConfigFileSR(_ConfigID)

            Dim major As Integer
            Dim fileOutline As ConfigFile
            Dim workingFile As String

            'if configuration files exist then insert them into xml package file
            If dr.HasRows Then
                ' Release -1 rows are left out of the element entirely. Release 0 rows get their
                ' attributes only, with no scan, copy or existence check.
                While dr.Read
                    'skip if file is to be excluded (module dependent file, added by system)
                    If dr("Release") <> -1 Then
                        'create an xml node element and fill with values
                        Dim child As XmlElement = _xmlDoc.CreateElement("File")
                        If dr("Release") <> 0 Then
                            If DeepScan = True Then
                                ' major starts from the stored FileMajor. A changed non-empty MD5
                                ' bumps it by one and writes the row. Otherwise, a changed status
                                ' alone writes the row with major unchanged. When neither has
                                ' changed, nothing is written.
                                fileOutline = New ConfigFile
                                'passing in relitive path here because the readfile does the file existence checking and creates the MD5 hash
                                fileOutline.ReadFile(CStr(dr("filepath") & "\" & dr("filename")), _WebDirectory)
                                major = dr("FileMajor")
                                If (fileOutline.fileMD5 <> dr("FileMD5")) And (fileOutline.fileMD5.Length <> 0) Then
                                    changeMinor = True
                                    major = major + 1
                                    If fileOutline.fileSize = 0 Then fileOutline.fileSize = dr("FileSize")
                                    If fileOutline.fileMD5.Length = 0 Then fileOutline.fileMD5 = dr("FileMD5")
                                    objConfig.UpdateConfigFile(dr("IDConfigFile"), aConfigID, CStr(dr("FileTitle")), CStr(dr("FileName")), _
                                        fileOutline.fileSize, fileOutline.fileDate, major, CInt(dr("FileMinor")), CStr(dr("Description")), CStr(dr("FilePath")), _
                                        fileOutline.fileStatus, fileOutline.fileMD5, CInt(dr("ConfigFileID")), CInt(dr("FileRev")), CInt(dr("FileBuild")), CBool(dr("FileIgnore")), CInt(dr("Release")))
                                ElseIf fileOutline.fileStatus <> dr("fileStatus") Then
                                    ' As in LinkFile, a zero size or an empty MD5 keeps the stored
                                    ' value rather than overwriting it.
                                    If fileOutline.fileSize = 0 Then fileOutline.fileSize = dr("FileSize")
                                    If fileOutline.fileMD5.Length = 0 Then fileOutline.fileMD5 = dr("FileMD5")
                                    objConfig.UpdateConfigFile(dr("IDConfigFile"), aConfigID, CStr(dr("FileTitle")), CStr(dr("FileName")), _
                                        fileOutline.fileSize, fileOutline.fileDate, major, CInt(dr("FileMinor")), CStr(dr("Description")), CStr(dr("FilePath")), _
                                        fileOutline.fileStatus, fileOutline.fileMD5, CInt(dr("ConfigFileID")), CInt(dr("FileRev")), CInt(dr("FileBuild")), CBool(dr("FileIgnore")), CInt(dr("Release")))
                                End If

                            End If
                            If CopyFile = True Then
                                ' The missing check uses the status stored in the reader row, not
                                ' the status found by a deep scan in this pass.
                                If dr("fileStatus") < 0 Then
                                    child.SetAttribute("error", "Missing")
                                Else
                                    Try
                                        ' Builds the destination folder under Files. Example: a
                                        ' stored path of \images\ gives Files\\images\, then
                                        ' Files\images\ after collapsing the double backslash, and
                                        ' Files\images after trimming.
                                        workingFile = "Files\" & dr("filepath")
                                        workingFile = workingFile.Replace("\\", "\")
                                        'Chop off terminal backslash
                                        If workingFile.EndsWith("\") Then workingFile = workingFile.TrimEnd("\"c)
                                        'create file directory if req
                                        'copy file to new location
                                        If Not IsNothing(System.IO.Directory.CreateDirectory(_InstallDirectory & workingFile)) Then
                                            ' CreateDirectory makes every missing level and also
                                            ' returns the info of a folder that already exists.
                                            ' _InstallDirectory is concatenated directly, so it
                                            ' needs its trailing backslash. File.Copy without
                                            ' overwrite throws when the destination already
                                            ' exists; the inner Catch publishes and reports that,
                                            ' and the loop continues with the next row.
                                            System.IO.File.Copy(CStr(_WebDirectory & dr("filepath") & "\" & dr("filename")), CStr(_InstallDirectory & workingFile & "\" & dr("filename")))
                                        Else
                                            SendMsgError(Me, New QuickPackEventArgs(CStr("Error creating destination directory " & _InstallDirectory & workingFile & " for file: " & dr("IDConfigFile"))))
                                        End If
                                    Catch ex As Exception
                                        ' Call the publish method on the exception manager class
                                        ExceptionManager.Publish(ex)
                                        SendMsgError(Me, New QuickPackEventArgs(ex))
                                    End Try

                                End If
                            Else
                                ' Without copying, a file is only checked for existence, and is
                                ' flagged when it is absent from the web directory.
                                If Not System.IO.File.Exists(CStr(_WebDirectory & dr("filepath") & "\" & dr("filename"))) Then
                                    child.SetAttribute("error", "Missing")
                                End If
                            End If
                        End If
                        'pull properties into file attributes
                        child.SetAttribute("srcid", CStr(dr("idconfigfile")))
                        ' Attribute values come from the reader row, which was read before any
                        ' update made in this pass. A new MD5 or major number therefore appears in
                        ' the element only on the next fill.
                        child.SetAttribute("title", CStr(dr("FileTitle")))
                        child.SetAttribute("name", CStr(dr("filename")))
                        child.SetAttribute("size", CStr(dr("filesize")))
                        child.SetAttribute("date", CStr(dr("filedate")))
                        child.SetAttribute("major", CStr(dr("filemajor")))
                        child.SetAttribute("minor", CStr(dr("fileminor")))
                        child.SetAttribute("path", CStr(dr("filepath")))
                        child.SetAttribute("description", CStr(dr("description")))
                        child.SetAttribute("md5", CStr(dr("fileMD5")))
                        child.SetAttribute("linkid", CStr(dr("configfileid")))
                        child.SetAttribute("revision", CStr(dr("fileRev")))
                        child.SetAttribute("build", CStr(dr("filebuild")))
                        child.SetAttribute("ignore", CStr(dr("fileignore")))
                        child.SetAttribute("release", CStr(dr("release")))
                        ndeFiles.AppendChild(child)
                    End If
                End While
            End If

            Return True
        Catch ex As Exception
            ' Call the publish method on the exception manager class
            ExceptionManager.Publish(ex)
        Finally
            If Not dr Is Nothing Then dr.Close()
        End Try

    End Function

    ''' <summary>
    ''' Empties aDir but keeps the folder itself. Each top-level file is deleted on its own, and a
    ''' failure is reported and skipped. Subfolders are removed recursively with no per-folder
    ''' Catch, so the first failure there ends the call with False.
    ''' </summary>
    Friend Function DeleteDirectory(ByVal aDir As String) As Boolean

        Try
            Dim s As String
            For Each s In IO.Directory.GetFiles(aDir)
                Try
                    IO.File.Delete(s)
                Catch ex As Exception
                    ' Call the publish method on the exception manager class
                    SendMsgError(Me, New QuickPackEventArgs("fialed to delete file: " & s))
                    ExceptionManager.Publish(ex)
                End Try
            Next
            For Each s In IO.Directory.GetDirectories(aDir)
                IO.Directory.Delete(s, True)
            Next
            Return True
        Catch ex As Exception
            ' Call the publish method on the exception manager class
            ExceptionManager.Publish(ex)
        End Try

    End Function

    ''' <summary>
    ''' Resets the counter and walks _InstallDirectory. The result is ScanDir's, which is False as
    ''' soon as any folder fails.
    ''' </summary>
    Public Function ScanFiles() As Boolean
        fileCount = 0
        Return ScanDir(_InstallDirectory)
    End Function

    'will scan through a directory including subdirs
    'and adds each file to a collection for use with future modules
    Private Function ScanDir(ByVal aDir As String) As Boolean
        ' Depth-first: the files of a folder are added before its subfolders are entered. A
        ' failing subfolder stops the walk and is passed upward as False.
        Dim f As String
        Try
            For Each f In IO.Directory.GetFiles(aDir)
                _PackFiles.Add(f, 1)
            Next
            For Each f In IO.Directory.GetDirectories(aDir)
                If ScanDir(f) = False Then Return False
            Next
            Return True
        Catch ex As Exception
            ' Call the publish method on the exception manager class
            ExceptionManager.Publish(ex)
        End Try
    End Function

    'This is called by the Helper Class to add files
    'When you start manipulating _files then you are breaking the lose coupling.
    'but, the whole object is purpose built around it being 'inside' the 'package'
    'class, so I don't want to homogenize it.
    Public Shared Function ScanDir(ByVal aDir As String, ByVal buildPath As String, ByRef fileHash As Hashtable) As Boolean
        ' Fills the caller's table with the lowercased full path of each file as the key, and the
        ' lowercased folder path relative to the starting folder as the value. Example: starting
        ' at C:\pkg with buildPath "", the file C:\pkg\sub\a.txt maps to "sub\". Hashtable.Add
        ' throws on a key already present, and the Catch then turns that into False.
        Dim f As String
        Try
            For Each f In IO.Directory.GetFiles(aDir)
                fileHash.Add(f.ToLower, buildPath.ToLower)
            Next
            For Each f In IO.Directory.GetDirectories(aDir)
                ' Each level appends the subfolder name and a backslash, so buildPath always ends
                ' with a separator below the starting level.
                If ScanDir(f, buildPath & Path.GetFileName(f) & "\", fileHash) = False Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            ' Call the publish method on the exception manager class
            ExceptionManager.Publish(ex)
        End Try
    End Function

    ''' <summary>
    ''' Copies the install directory's Files folder into the web directory, resetting the copy and
    ''' skip counters first. The counters are reported after the copy on both the success and the
    ''' failure path.
    ''' </summary>
    Public Function CopyFiles2Web() As Boolean
        Try
            fileCount = 0
            skipCount = 0
            ' The folder is created before the backslash is appended. The field itself is changed,
            ' so later code that concatenates onto _WebDirectory sees the trailing separator.
            If Not Directory.Exists(_WebDirectory) Then Directory.CreateDirectory(_WebDirectory)
            If Not _WebDirectory.EndsWith("\") Then _WebDirectory = _WebDirectory & "\" 'Add terminal backslash
            SendMsgInfo(Me, New QuickPackEventArgs("Source Directory: " & _InstallDirectory & "Files"))
            SendMsgInfo(Me, New QuickPackEventArgs("Destination Directory: " & _WebDirectory))
            ' A missing source folder is reported but counts as success, because there is nothing
            ' to copy.
            If Directory.Exists(_InstallDirectory & "Files") Then
                If CopyDir(_InstallDirectory & "Files", _WebDirectory) = True Then
                    SendMsgInfo(Me, New QuickPackEventArgs("Files copied: " & CStr(fileCount) & ", Files skipped:" & CStr(skipCount)))
                    Return True
                Else
                    SendMsgInfo(Me, New QuickPackEventArgs("Files copied: " & CStr(fileCount) & ", Files skipped:" & CStr(skipCount)))
                    Return False
                End If
            Else
                SendMsgInfo(Me, New QuickPackEventArgs("Source directory does not exist: " & _InstallDirectory & "Files"))
                Return True
            End If
        Catch ex As Exception
            ' Call the publish method on the exception manager class
            ExceptionManager.Publish(ex)
        End Try
    End Function

    ''' <summary>
    ''' The reverse copy, from the web directory into the install directory's Files folder, which is
    ''' created first if needed.
    ''' </summary>
    Public Function CopyFiles2Install() As Boolean

        Try
            fileCount = 0
            If Not System.IO.Directory.Exists(_InstallDirectory & "Files") Then System.IO.Directory.CreateDirectory(_InstallDirectory & "Files")
            If Directory.Exists(_WebDirectory) Then
                ' When the web directory does not exist, nothing is copied and the result is True.
                ' Otherwise the result is CopyDir's.
                Return CopyDir(_WebDirectory, _InstallDirectory & "Files\")
            Else
                Return True
            End If
        Catch ex As Exception
            ' Call the publish method on the exception manager class
            ExceptionManager.Publish(ex)
        End Try
    End Function

End Class
