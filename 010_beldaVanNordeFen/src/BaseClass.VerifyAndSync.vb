' Copies and checks install files against the web directory, looks up configuration table and
' field metadata, maps names to SqlDbType values and stored-procedure kinds, compresses text with
' zlib, and syncs configuration tables with the database. VerifyFiles resets fileCount, makes sure
' _WebDirectory exists and ends in a backslash, then walks the install Files tree with CheckDir.
' CopyDir walks a tree the same way but copies; it filters by _FileCollection when that is set, by
' _ForceInstall otherwise, and counts through fileCount and skipCount. The database routines call
' SetConnection before using objConfig, and most errors are reported through SendMsgError or
' ExceptionManager.Publish rather than thrown.
Imports System.IO
Imports System.Data.SqlClient
Imports beldaVan.Data
Imports beldaVan.Interfaces
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Xml.Serialization

Partial Public Class BaseClass

    ''' <summary>
    ''' Recursively copies aDir into bDir and returns False only when a subdirectory call fails or
    ''' an exception escapes the loops; a single failed file copy is reported but leaves the result
    ''' True.
    ''' </summary>
    Private Function CopyDir(ByVal aDir As String, ByVal bDir As String) As Boolean
        Dim returnvalue As Boolean = True
        Dim subDir As DirectoryInfo
        Dim Copyfile As FileInfo
        Dim File As String
        Try
            For Each File In Directory.GetFiles(aDir)
                If _FileCollection IsNot Nothing Then
                    Copyfile = New FileInfo(File)
                    ' Builds the lookup key by cutting _WebDirectory minus one character off bDir,
                    ' so the key keeps a leading backslash. With _WebDirectory "C:\web\" (7 chars)
                    ' and bDir "C:\web\bin\", Remove(0, 6) gives "\bin\", and file A.dll becomes
                    ' "\bin\a.dll".
                    Dim BasePath As String = CStr((bDir.Remove(0, _WebDirectory.Length - 1) & Copyfile.Name)).ToLower

                    ' Files whose key is absent from _FileCollection are neither copied nor
                    ' counted as skipped.
                    If _FileCollection.ContainsKey(BasePath) Then
                        ' Only a value of 1 copies; any other value for a listed file only bumps
                        ' skipCount.
                        If _FileCollection(BasePath) = 1 Then 'Copy the file
                            Try
                                ' The trailing backslash is added only here, just before copying,
                                ' so the target path joins cleanly.
                                If Not bDir.EndsWith("\") Then
                                    bDir = bDir + "\"
                                End If
                                Copyfile.CopyTo(bDir & Copyfile.Name, True)
                                fileCount = fileCount + 1
                            Catch ex As Exception
                                SendMsgError(Me, New QuickPackEventArgs(ex))
                                SendMsgError(Me, New QuickPackEventArgs("Failed to copy file, " & Copyfile.FullName & " to " & bDir & Copyfile.Name))
                            End Try
                        Else
                            skipCount = skipCount + 1
                        End If
                    End If
                Else
                    Copyfile = New FileInfo(File)
                    ' Without a file list, an existing target is kept unless _ForceInstall is set.
                    ' When _ForceInstall is set, CopyTo overwrites the file.
                    If _ForceInstall = False And System.IO.File.Exists(bDir & Copyfile.Name) = True Then
                        SendMsgInfo(Me, New QuickPackEventArgs("File exists and system not set to force copy: " & bDir & Copyfile.Name))
                    Else
                        Try
                            If Not bDir.EndsWith("\") Then
                                bDir = bDir + "\"
                            End If
                            Copyfile.CopyTo(bDir & Copyfile.Name, True)
                            fileCount = fileCount + 1
                        Catch ex As Exception
                            SendMsgError(Me, New QuickPackEventArgs(ex))
                            SendMsgError(Me, New QuickPackEventArgs("Failed to copy file, " & Copyfile.FullName & " to " & bDir & Copyfile.Name))
                        End Try
                    End If
                End If
            Next

            ' Each subdirectory is created in the target before recursing, so CopyTo never writes
            ' into a missing folder. The child call gets a path that ends in a backslash.
            For Each File In Directory.GetDirectories(aDir)
                subDir = New DirectoryInfo(File)
                Directory.CreateDirectory(bDir & subDir.Name)
                If CopyDir(subDir.FullName, bDir & subDir.Name & "\") = False Then
                    returnvalue = False
                End If
            Next

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            returnvalue = False

        Finally
            Copyfile = Nothing
            subDir = Nothing
        End Try

        Return returnvalue

    End Function


    ''' <summary>
    ''' Returns True when there is no Files folder under the install directory, or when no file in
    ''' it would land on an existing file under _WebDirectory. If an exception is published, the
    ''' function falls through and returns the default False.
    ''' </summary>
    Public Function VerifyFiles() As Boolean
        Try
            fileCount = 0
            If Directory.Exists(_WebDirectory) = False Then
                Directory.CreateDirectory(_WebDirectory)
            End If
            ' Appends the backslash before CheckDir runs, because CheckDir builds target paths by
            ' plain concatenation.
            If Not _WebDirectory.EndsWith("\") Then
                _WebDirectory = _WebDirectory & "\"
            End If
            ' _InstallDirectory is joined to "Files" with no separator, so it must already end in
            ' a backslash.
            If Directory.Exists(_InstallDirectory + "Files") = True Then
                Return CheckDir(_InstallDirectory + "Files", _WebDirectory)
            Else
                Return True
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)

        End Try
    End Function

    ''' <summary>
    ''' Mirrors CopyDir's walk without copying anything. The result turns False as soon as any
    ''' source file, at any depth, already exists at the matching path under bDir, but the walk
    ''' still visits the whole tree.
    ''' </summary>
    Private Function CheckDir(ByVal aDir As String, ByVal bDir As String) As Boolean
        Dim returnvalue As Boolean = True
        Dim subDir As DirectoryInfo
        Dim Copyfile As FileInfo
        Dim File As String
        Try
            For Each File In Directory.GetFiles(aDir)
                Copyfile = New FileInfo(File)
                If System.IO.File.Exists(bDir & Copyfile.Name) = True Then
                    returnvalue = False
                End If
            Next

            For Each File In Directory.GetDirectories(aDir)
                subDir = New DirectoryInfo(File)
                If CheckDir(subDir.FullName, bDir & subDir.Name & "\") = False Then
                    returnvalue = False
                End If
            Next

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            returnvalue = False

        Finally
            Copyfile = Nothing
            subDir = Nothing
        End Try

        Return returnvalue

    End Function

    ''' <summary>
    ''' Counts how often each file is reported missing, and raises the error message only on the
    ''' first report so repeats do not flood the log.
    ''' </summary>
    Private Sub aConfigFile_MissingFile(ByVal bfilename As String) Handles aConfigFile.MissingFile
        Try
            'is this the first time the file has been reported as missing?
            If _MissingFiles.ContainsKey(bfilename) Then
                _MissingFiles(bfilename) = _MissingFiles(bfilename) + 1
            Else
                _MissingFiles.Add(bfilename, 1)
                SendMsgError(Me, New QuickPackEventArgs("Can not locate file: " & bfilename))
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)

        End Try
    End Sub

#Region " GetFieldData "
    ''' <summary>
    ''' Returns the config ID that owns the given field ID. Zero or negative IDs, and any exception,
    ''' give 0.
    ''' </summary>
    Friend Function GetFieldData(ByVal tConfigFieldID As Integer) As Integer
        Dim tReturnvalue As Integer

        Try

            If tConfigFieldID > 0 Then
                tReturnvalue = objConfig.GetConfigIDByConfigFieldsID(tConfigFieldID)
            Else
                tReturnvalue = 0
            End If
        Catch ex As Exception
            tReturnvalue = 0
        End Try
        Return tReturnvalue
    End Function

    ''' <summary>
    ''' Resolves a field ID to "Table:Field" and also returns both parts through tTable and tField;
    ''' table Orders with field Total gives "Orders:Total". A non-positive ID, no matching row or an
    ''' exception gives "" and leaves the ByRef arguments unchanged.
    ''' </summary>
    Friend Function GetFieldData(ByVal tConfigFieldID As Integer, ByRef tTable As String, Optional ByRef tField As String = "") As String
        Dim tReturnValue As String, tstring As String
        Dim aSR As SqlDataReader
        Try
            If tConfigFieldID > 0 Then
                SetConnection()
                ' The ID is an Integer, so it is concatenated into the SQL without quoting.
                tstring = "SELECT ConfigTables.Name AS TBName, ConfigFields.Name AS FDName FROM ConfigFields INNER JOIN ConfigTables ON ConfigFields.ConfigTablesID = ConfigTables.IDConfigTables WHERE (ConfigFields.IDConfigFields = " & tConfigFieldID & ")"
                aSR = objConfig.GetSQLPassThroughSR(tstring)
                If aSR.Read Then
                    tReturnValue = aSR.Item("TBName") & ":" & aSR.Item("FDName")
                    tTable = aSR.Item("TBName")
                    tField = aSR.Item("FDName")
                Else
                    tReturnValue = ""
                End If
                aSR.Close()
            Else
                tReturnValue = ""
            End If
        Catch ex As Exception
            tReturnValue = ""
        End Try

        Return tReturnValue

    End Function

    ''' <summary>
    ''' Inverse of the string overload: "Orders:Total" is split at the colon into table and field
    ''' names. Empty input gives 0; no match or any exception gives -1. Input with no colon makes
    ''' aSplit(1) throw, so it also ends as -1.
    ''' </summary>
    Friend Function GetFieldData(ByVal tTableField As String) As Integer
        Dim tReturnvalue As Integer

        Try
            If tTableField.Length = 0 Then
                tReturnvalue = 0
            Else
                Dim aSplit() As String = tTableField.Split(":")
                SetConnection()
                Dim tstring As String
                ' Single quotes are doubled so that names containing an apostrophe stay inside the
                ' SQL string literals.
                tstring = "SELECT ConfigFields.IDConfigFields FROM ConfigFields INNER JOIN ConfigTables ON ConfigFields.ConfigTablesID = ConfigTables.IDConfigTables WHERE (ConfigTables.Name='" & aSplit(0).Replace("'", "''") & "' AND ConfigFields.Name='" & aSplit(1).Replace("'", "''") & "')"
                Dim aSR As SqlDataReader = objConfig.GetSQLPassThroughSR(tstring)
                If aSR.Read Then
                    tReturnvalue = aSR("IDConfigFields")
                Else
                    tReturnvalue = -1
                End If
                aSR.Close()
            End If
        Catch ex As Exception
            tReturnvalue = -1
        End Try

        Return tReturnvalue

    End Function

#End Region

    ''' <summary>
    ''' Matches the name to a SqlDbType member case-insensitively, so "nvarchar" yields NVarChar.
    ''' Any unknown name falls back to Char.
    ''' </summary>
    Friend Function ReturnType(ByVal aType As String) As SqlDbType
        Dim Statuss As Type = GetType(System.Data.SqlDbType)
        For Each sString As String In [Enum].GetNames(Statuss)
            If sString.ToLower = aType.ToLower Then
                Return [Enum].Parse(Statuss, sString)
            End If
        Next
        Return SqlDbType.Char

    End Function

    ''' <summary>
    ''' Fills a fresh aHash that maps each lowercased column name to the lowercased name of an index
    ''' on tbName that has a same-named constraint object. It returns False on an exception, and
    ''' aHash then holds only the rows read before the failure.
    ''' </summary>
    Function GetPrimaryFields(ByVal tbName As String, ByRef aHash As Hashtable) As Boolean
        Dim returnvalue As Boolean = True
        Dim aSR As SqlDataReader = Nothing
        Try
            aHash = New Hashtable
            Dim aConfigDB As New beldaVan.Data.ConfigDB(_ConnectionString)
            ' The join on it.parent_obj and it.name keeps only indexes that have a same-named
            ' object parented to the table. The subquery picks the column for each index from
            ' sysindexkeys.
            Dim tstring As String = "SELECT t.name as 'table',i.name as 'index',it.xtype, (select c.name from syscolumns c inner join sysindexkeys k on k.indid=i.indid and c.colid = k.colid and c.id=t.id and k.id=t.id)as 'column1' from sysobjects t inner join sysindexes i on i.id=t.id inner join sysobjects it on it.parent_obj=t.id and it.name = i.name WHERE t.name='" & tbName.Replace("'", "''") & "' order by t.name, i.name;"
            aSR = aConfigDB.GetSQLPassThroughSR(tstring)
            If aSR IsNot Nothing Then
                If aSR.HasRows Then
                    While aSR.Read
                        ' Rows arrive ordered by index name, so a column covered by several
                        ' indexes keeps the first index name.
                        If Not aHash.ContainsKey(CStr(aSR("column1")).ToLower) Then
                            aHash.Add(CStr(aSR("column1")).ToLower, CStr(aSR("index")).ToLower)
                        End If
                    End While
                End If
            End If
            If aSR IsNot Nothing Then aSR.Close()

        Catch ex As Exception
            returnvalue = False
            If aSR IsNot Nothing AndAlso Not aSR.IsClosed Then aSR.Close()
        End Try
        Return returnvalue
    End Function

    ''' <summary>
    ''' Classifies a procedure name by prefix after uppercasing it and dropping an optional "LGK_".
    ''' For example, "lgk_GetSingleUser" becomes "GETSINGLEUSER" and yields 5. Any name with no
    ''' known prefix yields 99.
    ''' </summary>
    Function ParseType(ByVal SPName As String) As Integer
        Dim returnValue As Integer = 99
        SPName = SPName.ToUpper
        If SPName.StartsWith("LGK_") Then
            SPName = SPName.Remove(0, 4)
        End If

        If SPName.StartsWith("ADD") Then
            returnValue = 0
        ElseIf SPName.StartsWith("COPY") Then
            returnValue = 1
        ElseIf SPName.StartsWith("DELETE") Then
            returnValue = 2
        ElseIf SPName.StartsWith("FLIP") Then
            returnValue = 3
        ElseIf SPName.StartsWith("GETALL") Then
            returnValue = 4
        ElseIf SPName.StartsWith("GETSINGLE") Then
            returnValue = 5
        ElseIf SPName.StartsWith("GET") Then
            returnValue = 6
        ElseIf SPName.StartsWith("UPDATE") Then
            returnValue = 7
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Encodes the text with the system default ANSI code page and zlib-compresses it in memory. On
    ''' an exception it returns the one-element array declared at the start instead of compressed
    ''' data.
    ''' </summary>
    Function CompressZLibText(ByVal textString As String, Optional ByVal method As Xceed.Compression.CompressionMethod = Xceed.Compression.CompressionMethod.Deflated64, Optional ByVal format As Xceed.Compression.CompressionLevel = Xceed.Compression.CompressionLevel.Highest) As Byte()
        Dim retValue(0) As Byte
        Try

            Dim eucByteTmp As Byte() = System.Text.Encoding.Default.GetBytes(textString)

            Dim storeStream As New MemoryStream
            Dim compressedding As New Xceed.Compression.Formats.ZLibCompressedStream(storeStream, method, format)
            compressedding.Write(eucByteTmp, 0, eucByteTmp.Length)
            ' The compressing stream is closed before ToArray so that all compressed bytes have
            ' reached storeStream.
            compressedding.Close()
            retValue = storeStream.ToArray
            storeStream.Close()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

        Return retValue
    End Function

    Public Function DecompressZLibText(ByVal m_compressedData As Byte) As String

        Return ""
    End Function

    ''' <summary>
    ''' Inflates zlib data produced by CompressZLibText and decodes it with the same
    ''' Encoding.Default, so the text round-trips on the same machine's code page. Any exception
    ''' gives an empty string.
    ''' </summary>
    Function DecompressZLibText(ByVal m_compressedData As Byte()) As String
        Dim retValue As String = String.Empty
        Try
            Dim m_CompressedStream As New MemoryStream(m_compressedData)
            Dim decompressedStream As MemoryStream = New MemoryStream()
            ' An upper bound of 32768 gives a 32769-byte buffer. The loop reads chunks until Read
            ' returns 0 and appends each chunk to decompressedStream.
            Dim decompressedBuffer As Byte() = New Byte(32768) {}
            Dim decompressedSize As Integer = 0
            Dim dataReader As New Xceed.Compression.Formats.ZLibCompressedStream(m_CompressedStream)
            decompressedSize = dataReader.Read(decompressedBuffer, 0, decompressedBuffer.Length)
            While decompressedSize > 0
                decompressedStream.Write(decompressedBuffer, 0, decompressedSize)
                decompressedSize = dataReader.Read(decompressedBuffer, 0, decompressedBuffer.Length)
            End While
            retValue = System.Text.Encoding.Default.GetString(decompressedStream.ToArray)
            dataReader.Close()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' Rebuilds _TableHash from scratch on each call, so entries from an earlier fill never linger.
    ''' </summary>
    Friend Sub FillConfigTables()
        Dim aSR As SqlDataReader = Nothing
        Try
            SetConnection()
            _TableHash = New Hashtable
            aSR = objConfig.GetConfigTablesSR(-1)
            If aSR IsNot Nothing Then
                If aSR.HasRows Then
                    While aSR.Read
                        ' Maps lowercase table name to ID. Names that differ only in case
                        ' collide and Add throws. The Catch then leaves the hash holding
                        ' only the rows read so far.
                        _TableHash.Add(CStr(aSR("Name")).ToLower, CInt(aSR("IDConfigTables")))
                    End While
                End If
            End If
            If aSR IsNot Nothing Then aSR.Close()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            If aSR IsNot Nothing AndAlso Not aSR.IsClosed Then aSR.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds to this configuration's table list every user table in the database that it lacks.
    ''' Unless IgnoreOthers is set, it leaves out tables already named by the configurations
    ''' returned from GetConfigSR(-1, True).
    ''' </summary>
    Function SyncMasterTables(ByVal aConfigID As Integer, Optional ByVal IgnoreOthers As Boolean = False) As Boolean
        Dim nonMasterTables As New Hashtable
        Dim aSR As SqlDataReader
        Dim aSR2 As SqlDataReader
        Dim aSR3 As SqlDataReader
        Dim aSR4 As SqlDataReader
        ' A blank connection string fails before any database work. A non-positive aConfigID keeps
        ' the current _ConfigID.
        If Me._ConnectionString.Length = 0 Then
            SendMsgError(Me, New QuickPackEventArgs("Connection String is blank"))
            Return False
        End If
        If aConfigID > 0 Then
            _ConfigID = aConfigID
        End If
        Try
            'want to know the non-master tables?
            SetConnection()
            aSR = objConfig.GetSingleConfig(_ConfigID)
            If aSR.Read Then
                ' Only a configuration whose MasterConfigID is 0 can be synced. The early Return
                ' still runs the Finally block, which closes aSR.
                If aSR("MasterConfigID") <> 0 Then
                    SendMsgError(Me, New QuickPackEventArgs("Syncing master tables requires a master configuration"))
                    Return False
                End If
                nonMasterTables.Clear()
                If Not IgnoreOthers Then
                    aSR3 = objConfig.GetConfigSR(-1, True)
                    If aSR3.HasRows Then
                        While aSR3.Read
                            ' Each configuration's table names are merged into nonMasterTables.
                            ' Duplicates across configurations are kept once, and keys are
                            ' case-sensitive.
                            aSR4 = objConfig.GetConfigTablesSR(CInt(aSR3("IDConfig")))
                            If aSR4.HasRows Then
                                While aSR4.Read
                                    If Not nonMasterTables.ContainsKey(CStr(aSR4("Name"))) Then
                                        nonMasterTables.Add(CStr(aSR4("Name")), 1)
                                    End If
                                End While
                            End If
                            aSR4.Close()
                        End While
                    End If
                    aSR3.Close()
                End If
            Else
                SendMsgError(Me, New QuickPackEventArgs("Configuration not found"))
                Return False
            End If
            aSR.Close()

            Dim aDV As DataView
            Dim aCTableDS As DataSet = objConfig.GetConfigTablesDS(_ConfigID)
            If aCTableDS.Tables(0) IsNot Nothing Then
                If aCTableDS.Tables(0).Rows.Count > 0 Then
                    ' aDV stays Nothing when the configuration has no tables, and then every
                    ' qualifying database table is added without a lookup.
                    aDV = New DataView(aCTableDS.Tables(0))
                Else
                    aDV = Nothing
                End If
            End If
            Dim sqlcmd As String = "SELECT * FROM sysobjects WHERE (type = 'U') ORDER BY name;"
            aSR2 = objConfig.GetSQLPassThroughSR(sqlcmd)
            If aSR2.HasRows Then
                While aSR2.Read
                    ' This reduces to IgnoreOthers Or Not ContainsKey, so with IgnoreOthers set
                    ' every user table qualifies.
                    If IgnoreOthers Or (Not nonMasterTables.ContainsKey(aSR2("name")) And IgnoreOthers = False) Then
                        If aDV IsNot Nothing Then
                            ' The filter doubles quotes in the table name and is cleared after
                            ' each lookup so that the next row starts unfiltered.
                            aDV.RowFilter = "Name='" & Replace(CStr(aSR2("Name")), "'", "''") & "'"
                            If aDV.Count = 0 Then
                                'add because not here
                                objConfig.AddConfigTables(_ConfigID, CStr(aSR2("Name")), CStr(aSR2("Name")), 0, 0, -1, 1, "", True, "[PRIMARY]", 3)
                            End If
                            aDV.RowFilter = ""
                        Else
                            objConfig.AddConfigTables(_ConfigID, CStr(aSR2("Name")), CStr(aSR2("Name")), 0, 0, -1, 1, "", True, "[PRIMARY]", 3)
                        End If
                    End If
                End While
            End If
            aSR2.Close()

            Return True

        Catch ex As Exception
            ' After an exception the message is sent and the function returns the default False,
            ' while Finally closes whichever readers are still open.
            SendMsgError(Me, New QuickPackEventArgs(ex))
        Finally
            If aSR IsNot Nothing AndAlso Not aSR.IsClosed Then aSR.Close()
            If aSR2 IsNot Nothing AndAlso Not aSR2.IsClosed Then aSR2.Close()
            If aSR3 IsNot Nothing AndAlso Not aSR3.IsClosed Then aSR3.Close()
            If aSR4 IsNot Nothing AndAlso Not aSR4.IsClosed Then aSR4.Close()
        End Try


    End Function

    ''' <summary>
    ''' Runs SyncField for each table of the configuration and reports progress against a maximum of
    ''' Count - 1. It stops at the first table that fails and returns False without further
    ''' progress. A configuration with no tables returns True without any progress, and an exception
    ''' is reported and gives False.
    ''' </summary>
    Function SyncFields(ByVal aConfigID As Integer, Optional ByVal FixOrdinalCount As Boolean = False) As Boolean
        If Me._ConnectionString.Length = 0 Then
            SendMsgError(Me, New QuickPackEventArgs("Connection String is blank"))
            Return False
        End If
        If aConfigID > 0 Then
            _ConfigID = aConfigID
        End If
        Dim i As Integer
        Try
            SetConnection()
            Dim aCTableDS As DataSet = objConfig.GetConfigTablesDS(_ConfigID)
            If aCTableDS.Tables(0).Rows.Count <> 0 Then
                ' Progress is first sent at 0 before any table is processed, then again after each
                ' table with its index, so the last update equals the maximum.
                SendProgress(0, "", aCTableDS.Tables(0).Rows.Count - 1, False)
                For i = 0 To aCTableDS.Tables(0).Rows.Count - 1
                    If SyncField(CInt(aCTableDS.Tables(0).Rows(i)("IDConfigTables")), FixOrdinalCount) = False Then
                        Return False
                    End If
                    SendProgress(i, "", aCTableDS.Tables(0).Rows.Count - 1, False)
                Next
            End If
            aCTableDS = Nothing
            Return True
        Catch ex As Exception
            SendMsgError(Me, New QuickPackEventArgs(ex))
        End Try
    End Function
End Class
