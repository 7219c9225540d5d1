Imports System.Data.SqlClient
Imports beldaVan.Data
Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports Xceed.Zip
Imports Xceed.FileSystem
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support

Namespace UnPack
    ''' <summary>
    ''' Installs a packaged configuration into SQL Server and into the configuration records.
    ''' Analysize reads the package XML, decides whether this is an upgrade (setting _ConfigID and
    ''' _Upgrade), and marks XML elements with error, qpskip, qpalter or qptableid attributes.
    ''' UnzipContents extracts the archive into _InstallDirectory, LoadTables and
    ''' LoadStoredProcedures run the .TAB and .PRC scripts found there, and LoadConfiguration writes
    ''' the metadata. LoadStoredProcedures must run before LoadConfiguration on the same instance,
    ''' because LoadConfiguration compresses and stores the procedure texts collected in
    ''' _SPCollection. The qpskip and qpalter marks left by Analysize decide which table scripts
    ''' LoadTables runs.
    ''' </summary>
    Public Class UnpackLibrary
        Inherits BaseClass
        ''' <summary>
        ''' Maps a procedure name (the .PRC file name without extension) to the script text that
        ''' created it. LoadStoredProcedures replaces it with an empty table on every call, and
        ''' LoadASP(fileName, connection) fills it. LoadConfiguration reads it in its
        ''' stored-procedure section, so until LoadStoredProcedures has run on this instance the
        ''' field holds Nothing.
        ''' </summary>
        Private _SPCollection As Hashtable
        ''' <summary>
        ''' True when the package updates a configuration that is already in the database. Analysize
        ''' sets it when it finds a configuration on the portal with the package's qpguid.
        ''' LoadConfiguration then matches existing rows and updates them instead of always
        ''' inserting, and several Analysize checks stop reporting clashes with the configuration
        ''' being replaced.
        ''' </summary>
        Private _Upgrade As Boolean = False
        ''' <summary>
        ''' Lets a caller read or force upgrade mode; setting it before LoadConfiguration changes
        ''' which branch that method takes, whatever Analysize decided.
        ''' </summary>
        Public Property Upgrade() As Boolean
            Get
                Return _Upgrade
            End Get
            Set(ByVal Value As Boolean)
                _Upgrade = Value
            End Set
        End Property
        ''' <summary>
        ''' Recreates one table from Table\&lt;Tablename&gt;.TAB under _InstallDirectory, optionally
        ''' under another name. It first drops any dbo user table named NewName and runs the script
        ''' text as one command only if that drop succeeded. Both commands open and close the same
        ''' connection object. Returns False when the file is missing or any step throws; each error
        ''' is both published and sent through SendMsgError.
        ''' </summary>
        Public Function LoadATable(ByVal Tablename As String, Optional ByVal NewName As String = "") As Boolean
            ' Starts True and is only ever turned False, so any failed step decides the result.
            Dim retVal As Boolean = True
            Dim tReader As StreamReader = Nothing
            Try
                ' An empty NewName means the table keeps its own name, which also makes the rename
                ' block below a no-op because NewName then equals Tablename.
                If NewName.Length = 0 Then NewName = Tablename
                ' The connection is created closed; each command below opens it just before
                ' running and closes it in its Finally, which lets the same object be opened a
                ' second time for the create script.
                Dim myConnection As New SqlConnection(_ConnectionString)
                Dim FileName As String = _InstallDirectory & "Table\" & Tablename & ".TAB"
                ' A missing script is an error here, whereas the procedure loader treats a missing
                ' .PRC as success. The Finally still runs on this early return but has no reader
                ' to close.
                If Not File.Exists(_InstallDirectory & "Table\" & Tablename & ".TAB") Then
                    SendMsgError(Me, New QuickPackEventArgs("File not found from un-packing:" & FileName))
                    Return False
                End If
                tReader = File.OpenText(FileName)
                If tReader Is Nothing Then
                    SendMsgError(Me, New QuickPackEventArgs("Error opeing file :" & FileName))
                    retVal = False
                Else
                    ' Builds a conditional drop for dbo.NewName. Inside the object_id literal the
                    ' name sits in brackets within an N'...' string, so both ] and ' are doubled;
                    ' in the drop statement it is only bracket-quoted, so only ] is doubled. For
                    ' NewName a]b's the test reads object_id(N'[dbo].[a]]b''s]') and the drop
                    ' reads drop table [dbo].[a]]b's].
                    Dim Command As String = "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[" & Replace(Replace(NewName, "]", "]]"), "'", "''") & "]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)" & ControlChars.Cr & _
                        "drop table [dbo].[" & Replace(NewName, "]", "]]") & "]" & ControlChars.Cr
                    Dim myCommand As SqlCommand = New SqlCommand(Command, myConnection)
                    ' _CommandTimeout is set on each command object separately; the script command
                    ' below gets the same limit again.
                    myCommand.CommandTimeout = _CommandTimeout
                    myCommand.CommandType = CommandType.Text
                    myConnection.Open()
                    Try
                        myCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ' A failed drop marks the whole load as failed, and the retVal test below
                        ' then skips the create script entirely.
                        retVal = False
                        ExceptionManager.Publish(ex)
                        SendMsgError(Me, New QuickPackEventArgs(ex))
                    Finally
                        myConnection.Close()
                    End Try
                    If retVal Then
                        ' The whole file is read into one string and sent as a single command
                        ' text, so the script has to run as one batch.
                        Command = tReader.ReadToEnd
                        ' Renames the objects in the script when loading under a new name.
                        ' String.Replace matches exactly and case-sensitively, so only references
                        ' spelled exactly like Tablename are changed.
                        If NewName <> Tablename Then
                            ' Rewrites the bracketed table reference: loading Orders as Orders2
                            ' turns [dbo].[Orders] into [dbo].[Orders2].
                            Command = Command.Replace("[dbo].[" & Tablename & "]", "[dbo].[" & NewName & "]")
                            ' Calls in the script that pass the table as N'table', N'Orders', are
                            ' rewritten to pass N'Orders2' instead, keeping the trailing comma as
                            ' part of the match.
                            Command = Command.Replace("N'table', N'" & Tablename & "',", "N'table', N'" & NewName & "',")
                            ' Protects the doubled form _Orders_Orders by swapping it for a NUL
                            ' character before the general rename below; without this step that
                            ' text would end up as _Orders2_Orders2. The swap relies on the script
                            ' containing no NUL character of its own.
                            Command = Command.Replace("_" & Tablename & "_" & Tablename, ControlChars.NullChar)
                            ' Renames every remaining _Orders, so a name such as PK_Orders becomes
                            ' PK_Orders2.
                            Command = Command.Replace("_" & Tablename, "_" & NewName)
                            ' Restores the protected text with only its first part renamed:
                            ' DF_Orders_Orders, held as DF plus the NUL character, ends as
                            ' DF_Orders2_Orders.
                            Command = Command.Replace(ControlChars.NullChar, "_" & NewName & "_" & Tablename)
                        End If
                        ' check to replace dbname
                        Command = Command.Replace("<DBNAME>", _DatabaseName)
                        ' A new command object is needed for the script text, and its timeout and
                        ' type are set again because they belong to the command, not to the
                        ' connection.
                        myCommand = New SqlCommand(Command, myConnection)
                        myCommand.CommandTimeout = _CommandTimeout
                        myCommand.CommandType = CommandType.Text
                        myConnection.Open()
                        Try
                            myCommand.ExecuteNonQuery()
                        Catch ex As Exception
                            retVal = False
                            ExceptionManager.Publish(ex)
                            SendMsgError(Me, New QuickPackEventArgs(ex))
                        Finally
                            myConnection.Close()
                        End Try
                    End If
                End If
            Catch ex As Exception
                ' Catches failures outside the two SQL steps, such as opening the file or either
                ' Open of the connection, and reports them the same way.
                retVal = False
                ExceptionManager.Publish(ex)
                SendMsgError(Me, New QuickPackEventArgs(ex))
            Finally
                ' Closes the script file on every path, including the early return for a missing
                ' file, where tReader is still Nothing.
                If tReader IsNot Nothing Then tReader.Close()
            End Try
            Return retVal
        End Function
        ''' <summary>
        ''' Runs a script file given by full path on a connection supplied by the caller, with no
        ''' drop and no renaming; only the &lt;DBNAME&gt; token is replaced. The connection is
        ''' opened and closed here, so the caller passes it closed and gets it back closed.
        ''' Exceptions from reading the file or opening the connection are not caught here and reach
        ''' the caller.
        ''' </summary>
        Public Function LoadATable(ByVal fileName As String, ByRef myConnection As SqlConnection) As Boolean
            Dim retVal As Boolean = True
            Dim tReader As StreamReader
            tReader = File.OpenText(fileName)
            If tReader Is Nothing Then
                SendMsgError(Me, New QuickPackEventArgs("File not found from un-packing:" & fileName))
                retVal = False
            Else
                Dim Command As String = tReader.ReadToEnd
                ' The file is closed as soon as its text is read, before the possibly long-running
                ' script executes.
                tReader.Close()
                ' check to replace dbname
                Command = Command.Replace("<DBNAME>", _DatabaseName)
                Dim myCommand As SqlCommand = New SqlCommand(Command, myConnection)
                myCommand.CommandTimeout = _CommandTimeout
                myCommand.CommandType = CommandType.Text
                myConnection.Open()
                Try
                    myCommand.ExecuteNonQuery()

                Catch ex As Exception
                    retVal = False
                    ExceptionManager.Publish(ex)
                    SendMsgError(Me, New QuickPackEventArgs(ex))
                Finally
                    myConnection.Close()
                End Try
            End If
            Return retVal
        End Function
        ''' <summary>
        ''' Runs every .TAB script in the Table folder under _InstallDirectory whose table appears
        ''' in ndeTables and is not marked qpignore, sharing one connection object across files. A
        ''' failed file sets the result to False but the loop carries on; an exception in the loop,
        ''' including one escaping LoadATable(fileName, connection), ends it and returns False.
        ''' Without a Table folder the method reports 0 tables loaded and returns True.
        ''' </summary>
        Public Function LoadTables() As Boolean
            Dim retVal As Boolean = True
            Try
                Dim myConnection As New SqlConnection(_ConnectionString)
                Dim rCnt As Integer = 0
                Dim rTotal As Integer = 0
                If Directory.Exists(_InstallDirectory & "Table") Then
                    ' The total counts every .TAB file, including those skipped below, while rCnt
                    ' counts only successful loads; with 5 files of which 2 are skipped, the
                    ' progress ends at 3 of 5.
                    rTotal = Directory.GetFiles(_InstallDirectory & "Table", "*.TAB").Length
                    Dim FileName As String
                    For Each FileName In Directory.GetFiles(_InstallDirectory & "Table", "*.TAB")
                        ' Matches the file to its Table element by the file name without
                        ' extension: Table\Orders.TAB looks up Table[@name='Orders'] under
                        ' ndeTables.
                        Dim tableElement As XmlElement = ndeTables.SelectSingleNode("Table[@name='" & Path.GetFileNameWithoutExtension(FileName) & "']")
                        ' A file with no matching element, or whose element is marked qpignore, is
                        ' only reported; it is never executed and does not add to rCnt.
                        If tableElement Is Nothing OrElse tableElement.HasAttribute("qpignore") Then
                            SendMsgInfo(Me, New QuickPackEventArgs("Skipping table: " & Path.GetFileNameWithoutExtension(FileName)))
                        Else
                            ' Elements that Analysize marked qpskip (table already present with
                            ' the same layout, or already owned by the configuration being
                            ' upgraded) or qpalter (registered table gaining columns) take these
                            ' branches and their scripts are not run; only unmarked elements reach
                            ' LoadATable.
                            If tableElement.HasAttribute("qpskip") Then

                            ElseIf tableElement.HasAttribute("qpalter") Then

                            Else
                                ' Success adds one to the loaded count; failure only turns the
                                ' overall result False, so later tables are still attempted.
                                If LoadATable(FileName, myConnection) Then rCnt += 1 Else retVal = False
                            End If
                        End If
                        ' Progress is sent after every file, skipped or not, carrying the running
                        ' count of loaded tables.
                        SendProgress(rCnt, "Loading tables...", rTotal, False)
                    Next
                End If
                SendMsgInfo(Me, New QuickPackEventArgs(rCnt & " tables loaded"))
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                SendMsgError(Me, New QuickPackEventArgs(ex))
                retVal = False
            End Try
            Return retVal
        End Function
        ''' <summary>
        ''' Reports whether a user table (sysobjects type U) with this name exists, counting matches
        ''' rather than reading rows. The result stays at its default False when the reader is
        ''' Nothing, has no row, or the count is 0, and any exception, such as a failed connection,
        ''' is also read as not existing.
        ''' </summary>
        Public Function IsTableExist(ByVal tbName As String) As Boolean
            Try
                Dim cnDb As New ConfigDB(_ConnectionString)
                Dim strSql As String
                Dim drResults As SqlDataReader
                ' Doubles single quotes so the name fits the string literal: O'Brien becomes name
                ' = 'O''Brien'.
                strSql = "SELECT COUNT(*) as theCount FROM sysobjects WHERE (type = 'U' AND name = '" & Replace(tbName, "'", "''") & "');"
                drResults = cnDb.GetSQLPassThroughSR(strSql, Nothing)
                If Not drResults Is Nothing Then
                    If drResults.Read() Then
                        ' The count column comes back as an Object and is compared to 0 by late
                        ' binding; any positive count sets the function's return value to True.
                        If drResults("theCount") > 0 Then IsTableExist = True
                    End If
                End If
                If Not drResults Is Nothing Then drResults.Close()
            Catch ex As Exception
                IsTableExist = False
            End Try
        End Function
        ''' <summary>
        ''' Reports whether a column named fdName exists on a table named tbName by counting rows in
        ''' INFORMATION_SCHEMA.COLUMNS. Both names are quote-escaped as in IsTableExist, and as
        ''' there, no row, a zero count or any exception gives False. The match is on table name
        ''' only, so a table of that name in any schema counts.
        ''' </summary>
        Public Function IsFieldExist(ByVal tbName As String, ByVal fdName As String) As Boolean
            Try
                Dim cnDb As New ConfigDB(_ConnectionString)
                Dim strSql As String
                Dim drResults As SqlDataReader
                strSql = "SELECT COUNT(COLUMN_NAME) AS TheCount " & _
                "FROM(INFORMATION_SCHEMA.COLUMNS) " & _
                "WHERE (TABLE_NAME = '" & Replace(tbName, "'", "''") & "' AND Column_Name = '" & Replace(fdName, "'", "''") & "')"
                drResults = cnDb.GetSQLPassThroughSR(strSql, Nothing)
                If Not drResults Is Nothing Then
                    If drResults.Read() Then
                        If drResults("TheCount") > 0 Then IsFieldExist = True
                    End If
                End If
                If Not drResults Is Nothing Then drResults.Close()
            Catch ex As Exception
                IsFieldExist = False
            End Try
        End Function
        ''' <summary>
        ''' Recreates one stored procedure from SP\&lt;Procedure&gt;.PRC under _InstallDirectory:
        ''' drops dbo.&lt;name&gt; if it exists as a procedure, then runs the file text as one
        ''' command. The name used in the drop is taken back from the file path, which here equals
        ''' Procedure. Returns False only when the create step or an outer step fails.
        ''' </summary>
        Public Function LoadASP(ByVal Procedure As String) As Boolean
            Dim retVal As Boolean = True
            Dim tReader As StreamReader = Nothing
            Try
                Dim myConnection As New SqlConnection(_ConnectionString)
                Dim FileName As String = _InstallDirectory & "SP\" & Procedure & ".PRC"
                If Not File.Exists(_InstallDirectory & "SP\" & Procedure & ".PRC") Then
                    ' A missing .PRC is reported as information rather than as an error, and the
                    ' method returns True, so a batch of calls is not failed by it.
                    SendMsgInfo(Me, New QuickPackEventArgs("File not found from un-packing:" & FileName & " (clean old SP from QuickPack file)"))
                    Return True
                End If
                tReader = File.OpenText(FileName)
                If tReader Is Nothing Then
                    SendMsgError(Me, New QuickPackEventArgs("File not found from un-packing:" & FileName))
                    retVal = False
                Else
                    Dim Command As String
                    Dim sBuild As New StringBuilder
                    ' Same quoting rules as the table drop: inside the N'...' literal both ] and '
                    ' are doubled, in the drop statement only ]. The object test uses IsProcedure,
                    ' so a table or view with the same name is never dropped by this batch.
                    sBuild.Append("if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[" & Replace(Replace(Path.GetFileNameWithoutExtension(FileName), "]", "]]"), "'", "''") & "]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)" & ControlChars.Cr)
                    sBuild.Append("drop procedure [dbo].[" & Replace(Path.GetFileNameWithoutExtension(FileName), "]", "]]") & "]" & ControlChars.Cr)
                    Command = sBuild.ToString
                    Dim myCommand As SqlCommand = New SqlCommand(Command, myConnection)
                    myCommand.CommandTimeout = _CommandTimeout
                    myCommand.CommandType = CommandType.Text
                    myConnection.Open()
                    Try
                        myCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                        SendMsgError(Me, New QuickPackEventArgs(ex))
                    Finally
                        myConnection.Close()
                    End Try
                    If retVal Then
                        Command = tReader.ReadToEnd
                        myCommand = New SqlCommand(Command, myConnection)
                        myCommand.CommandTimeout = _CommandTimeout
                        myCommand.CommandType = CommandType.Text
                        myConnection.Open()
                        Try
                            myCommand.ExecuteNonQuery()
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                            ' The procedure name is sent as its own error message before the
                            ' exception, so the log shows which file failed.
                            SendMsgError(Me, New QuickPackEventArgs(Path.GetFileNameWithoutExtension(FileName) & " - Error"))
                            SendMsgError(Me, New QuickPackEventArgs(ex))
                            retVal = False
                        Finally
                            myConnection.Close()
                        End Try
                    End If
                End If
            Catch ex As Exception
                retVal = False
                ExceptionManager.Publish(ex)
                SendMsgError(Me, New QuickPackEventArgs(ex))
            Finally
                If tReader IsNot Nothing Then tReader.Close()
            End Try
            Return retVal
        End Function
        ''' <summary>
        ''' Variant used by LoadStoredProcedures: takes a full path and a shared closed connection,
        ''' drops the procedure named after the file, then runs the file text. After a successful
        ''' drop the text is recorded in _SPCollection before the create runs, so LoadConfiguration
        ''' can store it even if the create fails. A failed drop sets retVal False, which skips both
        ''' recording and create. Exceptions from reading the file or opening the connection reach
        ''' the caller.
        ''' </summary>
        Public Function LoadASP(ByVal fileName As String, ByRef myConnection As SqlConnection) As Boolean
            Dim retVal As Boolean = True
            Dim tReader As StreamReader
            tReader = File.OpenText(fileName)
            If tReader Is Nothing Then
                SendMsgError(Me, New QuickPackEventArgs("File not found from un-packing:" & fileName))
                retVal = False
            Else
                Dim spText As String = tReader.ReadToEnd
                ' The text is kept in spText and the file closed before any SQL runs.
                tReader.Close()
                Dim Command As String
                Dim sBuild As New StringBuilder
                sBuild.Append("if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[" & Replace(Replace(Path.GetFileNameWithoutExtension(fileName), "]", "]]"), "'", "''") & "]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)" & ControlChars.Cr)
                sBuild.Append("drop procedure [dbo].[" & Replace(Path.GetFileNameWithoutExtension(fileName), "]", "]]") & "]" & ControlChars.Cr)
                Command = sBuild.ToString
                Dim myCommand As SqlCommand = New SqlCommand(Command, myConnection)
                myCommand.CommandTimeout = _CommandTimeout
                myCommand.CommandType = CommandType.Text
                myConnection.Open()
                Try
                    myCommand.ExecuteNonQuery()
                Catch ex As Exception
                    retVal = False
                    ExceptionManager.Publish(ex)
                    SendMsgError(Me, New QuickPackEventArgs(ex))
                Finally
                    myConnection.Close()
                End Try
                If retVal Then
                    Command = spText
                    ' Keyed by file name without extension; the first text seen for a name is kept
                    ' and later duplicates are ignored. The raw file text is stored, exactly as it
                    ' is executed below.
                    If Not _SPCollection.ContainsKey(Path.GetFileNameWithoutExtension(fileName)) Then _SPCollection.Add(Path.GetFileNameWithoutExtension(fileName), Command)
                    myCommand = New SqlCommand(Command, myConnection)
                    myCommand.CommandTimeout = _CommandTimeout
                    myCommand.CommandType = CommandType.Text
                    myConnection.Open()
                    Try
                        myCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                        SendMsgError(Me, New QuickPackEventArgs(Path.GetFileNameWithoutExtension(fileName) & " - Error"))
                        SendMsgError(Me, New QuickPackEventArgs(ex))
                        retVal = False
                    Finally
                        myConnection.Close()
                    End Try
                End If
            End If
            Return retVal
        End Function
        ''' <summary>
        ''' Runs every .PRC file in the SP folder whose Procedure element in ndeSPs exists and
        ''' carries neither qpignore nor qpskip, through LoadASP(fileName, connection). Each call
        ''' starts a fresh _SPCollection, so only procedures loaded in this call have text for
        ''' LoadConfiguration. A single failure makes the result False without stopping the loop; an
        ''' exception ends the loop and returns False.
        ''' </summary>
        Public Function LoadStoredProcedures() As Boolean
            Dim retVal As Boolean = True
            Try
                Dim myConnection As New SqlConnection(_ConnectionString)
                Dim rCnt As Integer = 0
                Dim rTotal As Integer = 0
                ' Created before the folder check, so with no SP folder the collection is empty
                ' rather than Nothing, and LoadConfiguration then stores an empty compressed text
                ' for each procedure.
                _SPCollection = New Hashtable
                If Directory.Exists(_InstallDirectory & "SP") Then
                    rTotal = Directory.GetFiles(_InstallDirectory & "SP", "*.PRC").Length
                    Dim FileName As String
                    For Each FileName In Directory.GetFiles(_InstallDirectory & "SP", "*.PRC")
                        Dim tableElement As XmlElement = ndeSPs.SelectSingleNode("Procedure[@name='" & Path.GetFileNameWithoutExtension(FileName) & "']")
                        ' Procedures marked qpskip are reported as skipped here, whereas table
                        ' elements with qpskip pass without a message.
                        If tableElement Is Nothing OrElse (tableElement.HasAttribute("qpignore") Or tableElement.HasAttribute("qpskip")) Then
                            SendMsgInfo(Me, New QuickPackEventArgs("Skipping stored procedure: " & Path.GetFileNameWithoutExtension(FileName)))
                        Else
                            ' Counts loaded procedures; a failure turns the result False but the
                            ' next file is still tried.
                            If LoadASP(FileName, myConnection) Then rCnt += 1 Else retVal = False
                        End If
                        SendProgress(rCnt, "Loading stored procedures...", rTotal, False)
                    Next
                End If
                SendMsgInfo(Me, New QuickPackEventArgs(rCnt & " stored procedures loaded"))
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                SendMsgError(Me, New QuickPackEventArgs(ex))
                retVal = False
            End Try
            Return retVal
        End Function
        ''' <summary>
        ''' Checks whether a user procedure (type P, category 0) with the given name exists by
        ''' joining sysobjects to syscomments, which yields one row per stored text chunk, ordered
        ''' by colid. Each returned name is then compared to spName without regard to case. There is
        ''' no Try here, so a query error reaches the caller; in Analysize that is the
        ''' stored-procedure check's Catch, which returns False.
        ''' </summary>
        Public Function IsSPExist(ByVal spName As String) As Boolean
            Dim cnDb As New ConfigDB(_ConnectionString)
            Dim strSql As String
            Dim drResults As SqlDataReader
            Dim retval As Boolean
            strSql = "SELECT UPPER(sysobjects.name) AS SPName, syscomments.text, sysobjects.id" & _
                " FROM sysobjects INNER JOIN" & _
                " syscomments ON sysobjects.id = syscomments.id" & _
                " WHERE (UPPER(sysobjects.name) = '" & Replace(spName, "'", "''") & "')" & _
                " AND (sysobjects.type = 'P') AND (sysobjects.category = 0)" & _
                " ORDER BY syscomments.colid;"
            drResults = cnDb.GetSQLPassThroughSR(strSql, Nothing)
            If drResults.HasRows Then
                While drResults.Read
                    ' Both sides are lower-cased, so ORDERS and Orders match; the several rows of
                    ' one long procedure all carry the same name, and any of them sets the result.
                    If CStr(drResults("SPName")).ToLower = spName.ToLower Then retval = True
                End While
            End If
            drResults.Close()
            Return retval
        End Function
        ''' <summary>
        ''' Writes the package's metadata for _ConfigID section by section: dependencies, files,
        ''' tables and fields, sections, settings, module definitions, pages, stored procedures,
        ''' tasks, task links, menus and roles, then copies new roles into the system role list.
        ''' Most sections load this configuration's existing keys into myDictionary, walk the XML,
        ''' add or (when upgrading) update each element, remove each key seen, and delete the keys
        ''' left. Id maps built on the way let later sections resolve earlier ones, so section order
        ''' matters. Any exception returns False; earlier writes are not undone here.
        ''' </summary>
        Public Function LoadConfiguration() As Boolean
            Try
                Dim objFiles, objTasks, objModules, objPages, objSections, objSettings As DataSet
                Dim objMenu, objRoles, objDepend As DataSet
                Dim rs As SqlDataReader
                Dim dv As DataView
                ' Counter for the progress bar, set back to 0 at the start of each section.
                Dim cntr As Integer = 0
                ' Reused in every section: the key of an existing record of this configuration
                ' (qpguid, name, file name plus path, mdGUID, taskGUID, name plus group, role
                ' code) mapped to its id. Keys still present after the XML walk belong to records
                ' the package no longer lists, and those records are deleted.
                Dim myDictionary As New Hashtable
                ' Maps a file element's srcid to the config-file id it was added or updated as.
                ' Tasks and menus use it to turn their configfileid attribute into a real file id;
                ' a file that was ignored, replaced, or not added because its release was not 1
                ' has no entry, and references to it resolve to 0.
                Dim StoredDeletedFiles As New Hashtable
                ' Maps a task element's srcid to the task id it was added or updated as, so task
                ' links can resolve their tasksrcid.
                Dim TaskCollection As New Hashtable
                ' Maps a task link's srcid to the link id it was added or updated as; it fills
                ' while the links are processed, so a link can resolve its parent attribute only
                ' against links already handled.
                Dim TaskLinkCollection As New Hashtable
                ' Table name to config-table id, filled in the tables section and read in the
                ' stored-procedure section to link each procedure to the tables it lists.
                Dim tableCollection As Hashtable
                ' Make sure that none of the structure was changed
                If ndeConfig Is Nothing Then Return False
                _FileCollection = New Hashtable
                ' Upgrade: every configuration row whose qpguid equals the package's, or whose id
                ' is _ConfigID, is updated with the package's title, name, description and
                ' version. The row that is _ConfigID is moved to _PortalID with master id 0; any
                ' other row sharing the qpguid keeps its own PortalID and MasterConfigID. With
                ' _ConfigID 7 and the same qpguid on row 12 for portal 3, row 7 gets _PortalID and
                ' 0 while row 12 keeps portal 3 and its master id.
                If _Upgrade Then
                    rs = objConfig.GetConfigSR(-1, False)
                    If rs.HasRows Then
                        While rs.Read()
                            ' Select the config we are going to upgrade
                            If rs("qpGUID") = ndeConfig.GetAttribute("qpguid") Or _ConfigID = rs("IDConfig") Then
                                If _ConfigID = rs("IDConfig") Then
                                    objConfig.UpdateConfig(rs("IDConfig"), ndeConfig.GetAttribute("title"), ndeConfig.GetAttribute("name"), _PortalID, 1, ndeConfig.GetAttribute("description"), 0, ndeConfig.GetAttribute("qpguid"), CInt(ndeConfig.GetAttribute("major")), CInt(ndeConfig.GetAttribute("minor")), CInt(ndeConfig.GetAttribute("revision")))
                                Else
                                    objConfig.UpdateConfig(rs("IDConfig"), ndeConfig.GetAttribute("title"), ndeConfig.GetAttribute("name"), rs("PortalID"), 1, ndeConfig.GetAttribute("description"), CInt(rs("MasterConfigID")), ndeConfig.GetAttribute("qpguid"), CInt(ndeConfig.GetAttribute("major")), CInt(ndeConfig.GetAttribute("minor")), CInt(ndeConfig.GetAttribute("revision")))
                                End If
                            End If
                        End While
                    End If
                    rs.Close()
                Else
                    ' Fresh install: the new configuration's id becomes _ConfigID and is used by
                    ' every section below. The version attributes go through CInt, so a missing or
                    ' non-numeric major, minor or revision throws and the method returns False
                    ' through the outer Catch.
                    _ConfigID = objConfig.AddConfig(ndeConfig.GetAttribute("title"), ndeConfig.GetAttribute("name"), _PortalID, 1, ndeConfig.GetAttribute("description"), 0, ndeConfig.GetAttribute("qpguid"), CInt(ndeConfig.GetAttribute("major")), CInt(ndeConfig.GetAttribute("minor")), CInt(ndeConfig.GetAttribute("revision")))
                End If
                ' A negative id is treated as failure; none of the sections below runs.
                If _ConfigID < 0 Then
                    SendMsgInfo(Me, New QuickPackEventArgs("Failed to create configuration id"))
                    Return False
                End If
                ' Get all current module definitions to build the array to be used in the page package
                Dim ModuleDefinitionCollection As New Hashtable
                ' ModuleDefinitionCollection, declared just above, maps a module element's srcid
                ' to the module definition id it was added or updated as; the pages section reads
                ' it to resolve moduledefid when a page carries no mdguid.
                Dim ModulesDB As ModulesDB = New ModulesDB(_ConnectionString)

                ' Each section starts by setting the progress bar to 0 of 1 with its own caption.
                SendProgress(0, "Reading dependency", 1, False)
                ' The DataView over this configuration's dependency rows serves for lookups by
                ' qpguid in the upgrade path; with no rows it is Nothing and every element is
                ' inserted.
                objDepend = objConfig.GetConfigDependDS(_ConfigID)
                If objDepend.Tables(0) IsNot Nothing AndAlso objDepend.Tables(0).Rows.Count > 0 Then
                    dv = New DataView(objDepend.Tables(0))
                Else
                    dv = Nothing
                End If
                myDictionary = New Hashtable
                rs = objConfig.GetConfigDependSR(_ConfigID)
                If rs.HasRows Then
                    While rs.Read()
                        ' Keys are qpguid values; if two rows share a qpguid only the first id is
                        ' kept, so only that row can be deleted below.
                        If Not myDictionary.ContainsKey(rs("qpguid")) Then myDictionary.Add(rs("qpguid"), CInt(rs("IDConfigDepend")))
                    End While
                End If
                rs.Close()
                cntr = 0
                ' ChildNodes.Count is used as a Boolean, so any non-zero count enters. The loop
                ' converts every child to XmlElement, so the section node must hold element nodes
                ' only.
                If ndeDependency IsNot Nothing AndAlso ndeDependency.ChildNodes.Count Then
                    For Each ce As XmlElement In ndeDependency.ChildNodes
                        ' The key is removed before the qpignore test, so an ignored element still
                        ' protects its existing record from the deletion pass; the record is just
                        ' not rewritten.
                        If myDictionary IsNot Nothing And ce.HasAttribute("qpguid") Then
                            If myDictionary.ContainsKey(ce.GetAttribute("qpguid")) Then myDictionary.Remove(ce.GetAttribute("qpguid"))
                        End If
                        If Not ce.HasAttribute("qpignore") Then
                            ' Existing rows are matched only in upgrade mode; a fresh install
                            ' always inserts, since its configuration was just created.
                            If dv IsNot Nothing And _Upgrade Then
                                ' Filters the cached rows to this qpguid; the filter is cleared
                                ' afterwards so the view starts unfiltered for the next element.
                                dv.RowFilter = "qpguid='" & ce.GetAttribute("qpguid") & "'"
                                ' No match inserts the dependency; otherwise the first matching
                                ' row is updated with the package's title, name, version,
                                ' description and notes.
                                Select Case dv.Count
                                    Case 0
                                        objConfig.AddConfigDepend(_ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("qpguid"), CInt(ce.GetAttribute("major")), CInt(ce.GetAttribute("minor")), CInt(ce.GetAttribute("revision")), ce.GetAttribute("description"), ce.GetAttribute("notes"))
                                    Case Else
                                        objConfig.UpdateConfigDepend(dv(0)("IDConfigDepend"), _ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("qpguid"), CInt(ce.GetAttribute("major")), CInt(ce.GetAttribute("minor")), CInt(ce.GetAttribute("revision")), ce.GetAttribute("description"), ce.GetAttribute("notes"))
                                End Select
                                dv.RowFilter = ""
                            Else
                                objConfig.AddConfigDepend(_ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("qpguid"), CInt(ce.GetAttribute("major")), CInt(ce.GetAttribute("minor")), CInt(ce.GetAttribute("revision")), ce.GetAttribute("description"), ce.GetAttribute("notes"))
                            End If
                        End If
                        cntr += 1
                        SendProgress(cntr, "Reading dependency", ndeDependency.ChildNodes.Count, False)
                    Next
                End If
                ' Deletes each dependency of this configuration whose qpguid did not appear in the
                ' package; a failed delete is reported and the loop continues.
                If Not myDictionary Is Nothing Then
                    For Each sKey As String In myDictionary.Keys
                        If Not objConfig.DeleteConfigDepend(CInt(myDictionary(sKey))) Then
                            SendMsgError(Me, New QuickPackEventArgs("Unable to remove dependency old: " & sKey))
                        End If
                    Next
                End If

                ' ------------------------------------
                ' Update the Files 
                ' ------------------------------------
                SendProgress(0, "Reading files", 1, False)
                ' Files of this configuration, matched on file name and path in the upgrade path.
                objFiles = objConfig.GetConfigFileDS(_ConfigID)
                If objFiles.Tables(0) IsNot Nothing AndAlso objFiles.Tables(0).Rows.Count > 0 Then
                    dv = New DataView(objFiles.Tables(0))
                Else
                    dv = Nothing
                End If
                myDictionary = New Hashtable
                rs = objConfig.GetConfigFileSR(_ConfigID)
                If rs.HasRows Then
                    While rs.Read()
                        ' The key joins name and path: FileName view.aspx with FilePath
                        ' Modules\News\ gives view.aspxModules\News\, and the elements below build
                        ' their key the same way to remove it.
                        If Not myDictionary.ContainsKey(rs("FileName") & rs("FilePath")) Then myDictionary.Add(rs("FileName") & rs("FilePath"), CInt(rs("IDConfigFile")))
                    End While
                End If
                rs.Close()
                cntr = 0
                If ndeFiles IsNot Nothing AndAlso ndeFiles.ChildNodes.Count Then
                    For Each ce As XmlElement In ndeFiles.ChildNodes
                        ' Only elements carrying both name and path can remove a key, so an
                        ' element missing either never shields a record from deletion.
                        If myDictionary IsNot Nothing And ce.HasAttribute("name") And ce.HasAttribute("path") Then
                            If myDictionary.ContainsKey(ce.GetAttribute("name") & ce.GetAttribute("path")) Then myDictionary.Remove(ce.GetAttribute("name") & ce.GetAttribute("path"))
                        End If
                        ' Files marked qpignore or qpreplace are left as they are and get no srcid
                        ' mapping, so tasks or menus pointing at them resolve to file id 0.
                        If Not ce.HasAttribute("qpignore") And Not ce.HasAttribute("qpreplace") Then
                            ' srcid goes through CInt, so a missing or non-numeric value throws
                            ' and ends the method. A repeated srcid is reported and the second
                            ' element is not written.
                            If StoredDeletedFiles.ContainsKey(CInt(ce.GetAttribute("srcid"))) Then
                                SendMsgError(Me, New QuickPackEventArgs("Duplicate source id for file:" & ce.GetAttribute("srcid")))
                            Else
                                If dv IsNot Nothing And _Upgrade Then
                                    dv.RowFilter = "filename='" & ce.GetAttribute("name") & "' AND filepath='" & ce.GetAttribute("path") & "'"
                                    Select Case dv.Count
                                        Case 0
                                            ' A file not yet recorded is added only when its
                                            ' release attribute is 1; any other file is neither
                                            ' added nor mapped.
                                            If ce.GetAttribute("release") = "1" Then
                                                ' The id returned by AddConfigFile is stored under
                                                ' the element's srcid for the task and menu
                                                ' sections.
                                                StoredDeletedFiles.Add(CInt(ce.GetAttribute("srcid")), objConfig.AddConfigFile(_ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), CInt(ce.GetAttribute("size")), Now(), CInt(ce.GetAttribute("major")), CInt(ce.GetAttribute("minor")), ce.GetAttribute("description"), ce.GetAttribute("path"), 1, ce.GetAttribute("md5"), CInt(ce.GetAttribute("linkid")), CInt(ce.GetAttribute("revision")), CInt(ce.GetAttribute("build")), ce.GetAttribute("ignore"), ce.GetAttribute("release")))
                                            End If
                                        Case Else
                                            ' An existing record is updated whatever the element's
                                            ' release value, stamped with the current time, and
                                            ' its existing id is mapped under the srcid.
                                            objConfig.UpdateConfigFile(dv(0)("IDConfigFile"), _ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), CInt(ce.GetAttribute("size")), Now(), CInt(ce.GetAttribute("major")), CInt(ce.GetAttribute("minor")), ce.GetAttribute("description"), ce.GetAttribute("path"), 1, ce.GetAttribute("md5"), CInt(ce.GetAttribute("linkid")), CInt(ce.GetAttribute("revision")), CInt(ce.GetAttribute("build")), ce.GetAttribute("ignore"), ce.GetAttribute("release"))
                                            StoredDeletedFiles.Add(CInt(ce.GetAttribute("srcid")), dv(0)("IDConfigFile"))
                                    End Select
                                    dv.RowFilter = ""
                                Else
                                    ' A fresh install applies the same release-1 rule as the
                                    ' upgrade insert path.
                                    If ce.GetAttribute("release") = "1" Then
                                        StoredDeletedFiles.Add(CInt(ce.GetAttribute("srcid")), objConfig.AddConfigFile(_ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), CInt(ce.GetAttribute("size")), Now(), CInt(ce.GetAttribute("major")), CInt(ce.GetAttribute("minor")), ce.GetAttribute("description"), ce.GetAttribute("path"), 1, ce.GetAttribute("md5"), CInt(ce.GetAttribute("linkid")), CInt(ce.GetAttribute("revision")), CInt(ce.GetAttribute("build")), ce.GetAttribute("ignore"), ce.GetAttribute("release")))
                                    End If
                                End If
                            End If
                        End If
                        cntr += 1
                        SendProgress(cntr, "Reading files", ndeFiles.ChildNodes.Count, False)
                    Next
                End If
                ' Deletes this configuration's file records whose name and path no longer appear
                ' in the package.
                If Not myDictionary Is Nothing Then
                    For Each sKey As String In myDictionary.Keys
                        If Not objConfig.DeleteConfigFile(CInt(myDictionary(sKey))) Then
                            SendMsgError(Me, New QuickPackEventArgs("Unable to remove file old: " & sKey))
                        End If
                    Next
                End If

                ' ------------------------------------
                ' Update the Tables sections
                ' ------------------------------------
                SendProgress(0, "Reading tables", 1, False)
                ' Starts empty, so it only holds tables written during this run.
                tableCollection = New Hashtable
                rs = objConfig.GetConfigTablesSR(_ConfigID)
                myDictionary = New Hashtable
                If rs.HasRows Then
                    While rs.Read()
                        If Not myDictionary.ContainsKey(rs("Name")) Then myDictionary.Add(rs("Name"), CInt(rs("IDConfigTables")))
                    End While
                End If
                rs.Close()
                cntr = 0
                If ndeTables IsNot Nothing AndAlso ndeTables.ChildNodes.Count Then
                    For Each ce As XmlElement In ndeTables.ChildNodes
                        If myDictionary IsNot Nothing And ce.HasAttribute("name") Then
                            If myDictionary.ContainsKey(ce.GetAttribute("name")) Then myDictionary.Remove(ce.GetAttribute("name"))
                        End If
                        If Not ce.HasAttribute("qpignore") Then
                            ' The existing table is looked up by name alone, not by _ConfigID; a
                            ' found row is updated with _ConfigID, otherwise a new row is added
                            ' and its id used.
                            rs = objConfig.GetSingleConfigTablesSR(ce.GetAttribute("name"))
                            Dim tableID As Integer
                            If rs.Read Then
                                ' Update and add pass 0 and 1 in fixed positions and take
                                ' translated, version and clone through CInt, so those attributes
                                ' must be numeric.
                                objConfig.UpdateConfigTables(rs("IDConfigTables"), _ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), CInt(ce.GetAttribute("translated")), 0, 1, CInt(ce.GetAttribute("version")), ce.GetAttribute("description"), ce.GetAttribute("textimage"), ce.GetAttribute("filegroup"), CInt(ce.GetAttribute("clone")))
                                tableID = rs("IDConfigTables")
                            Else
                                tableID = objConfig.AddConfigTables(_ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), CInt(ce.GetAttribute("translated")), 0, 1, CInt(ce.GetAttribute("version")), ce.GetAttribute("description"), ce.GetAttribute("textimage"), ce.GetAttribute("filegroup"), CInt(ce.GetAttribute("clone")))
                            End If
                            rs.Close()
                            ' A table name repeated in the package is reported and the id from its
                            ' first element is kept for procedure links; both elements are still
                            ' written.
                            If tableCollection.ContainsKey(ce.GetAttribute("name")) Then
                                SendMsgError(Me, New QuickPackEventArgs("Duplicate table added :" & ce.GetAttribute("name")))
                            Else
                                tableCollection.Add(ce.GetAttribute("name"), tableID)
                            End If
                            ' now delete all fields on the table
                            objConfig.DeleteConfigFieldsByTable(tableID)
                            ' Every field element is inserted afresh after the table's fields were
                            ' cleared, so fields are rebuilt from the package rather than matched.
                            ' The configfield slot is passed as 0 here and filled by the second
                            ' pass below; type goes through ReturnType and null and identity
                            ' through CBool.
                            If ce IsNot Nothing AndAlso ce.ChildNodes.Count Then
                                Dim cf As XmlElement
                                For Each cf In ce.ChildNodes
                                    objConfig.AddConfigFields(tableID, cf.GetAttribute("title"), cf.GetAttribute("name"), CInt(cf.GetAttribute("ordinal")), ReturnType(cf.GetAttribute("type")), CInt(cf.GetAttribute("size")), CInt(cf.GetAttribute("translated")), 0, CInt(cf.GetAttribute("release")), CInt(cf.GetAttribute("version")), cf.GetAttribute("description"), cf.GetAttribute("default"), CBool(cf.GetAttribute("null")), CBool(cf.GetAttribute("identity")), CInt(cf.GetAttribute("seed")), CInt(cf.GetAttribute("increment")), cf.GetAttribute("collate"), CInt(cf.GetAttribute("primary")), 0, CInt(cf.GetAttribute("clonetype")), CInt(cf.GetAttribute("packtype")), 0, CInt(cf.GetAttribute("managetype")))
                                Next
                            End If
                        End If
                        cntr += 1
                        SendProgress(cntr, "Reading tables", ndeTables.ChildNodes.Count, False)
                    Next
                    ' Now handle the config field id for the table
                    SendProgress(0, "Syncronizing tables", 1, False)
                    ' Second pass, after every table and its fields exist: for fields with a
                    ' non-empty configfield whose release is not 0, finds the field row just
                    ' inserted and updates it with the value GetFieldData returns for configfield.
                    For Each ce As XmlElement In ndeTables.ChildNodes
                        If Not ce.HasAttribute("qpignore") Then
                            rs = objConfig.GetSingleConfigTablesSR(ce.GetAttribute("name"))
                            Dim tableID As Integer
                            If rs.Read Then
                                tableID = rs("IDConfigTables")
                                ' now we need to update the fields.
                                If ce IsNot Nothing AndAlso ce.ChildNodes.Count Then
                                    For Each cf As XmlElement In ce.ChildNodes
                                        If cf.HasAttribute("configfield") Then
                                            ' Both conditions are always evaluated, since And does
                                            ' not short-circuit; a field with release 0 keeps the
                                            ' 0 written in the first pass.
                                            If cf.GetAttribute("configfield") <> "" And cf.GetAttribute("release") <> "0" Then

                                                Dim sql As String
                                                Dim rsField As SqlDataReader
                                                ' Finds the field by table id and name, with the
                                                ' name quote-escaped: for tableID 15 and field O'Key
                                                ' the WHERE reads IDConfigTables='15' AND
                                                ' ConfigFields.Name='O''Key'.
                                                sql = "SELECT ConfigFields.IDConfigFields FROM ConfigFields INNER JOIN ConfigTables" & _
                                                " ON ConfigFields.ConfigTablesID = ConfigTables.IDConfigTables" & _
                                                " WHERE (ConfigTables.IDConfigTables='" & tableID & "'" & _
                                                " AND ConfigFields.Name='" & Replace(cf.GetAttribute("name"), "'", "''") & "')"
                                                rsField = objConfig.GetSQLPassThroughSR(sql, Nothing)
                                                ' If no such field row exists, nothing is updated;
                                                ' the reader is closed either way.
                                                If rsField.Read Then
                                                    objConfig.UpdateConfigFields(rsField("IDConfigFields"), tableID, cf.GetAttribute("title"), cf.GetAttribute("name"), CInt(cf.GetAttribute("ordinal")), ReturnType(cf.GetAttribute("type")), CInt(cf.GetAttribute("size")), CInt(cf.GetAttribute("translated")), 0, CInt(cf.GetAttribute("release")), CInt(cf.GetAttribute("version")), cf.GetAttribute("description"), cf.GetAttribute("default"), CBool(cf.GetAttribute("null")), CBool(cf.GetAttribute("identity")), CInt(cf.GetAttribute("seed")), CInt(cf.GetAttribute("increment")), cf.GetAttribute("collate"), CInt(cf.GetAttribute("primary")), GetFieldData(cf.GetAttribute("configfield")), CInt(cf.GetAttribute("clonetype")), CInt(cf.GetAttribute("packtype")), 0, CInt(cf.GetAttribute("managetype")))
                                                End If
                                                rsField.Close()

                                            End If
                                        End If
                                    Next
                                End If
                            End If
                            rs.Close()
                        End If
                        cntr += 1
                        SendProgress(cntr, "Syncronizing tables", ndeTables.ChildNodes.Count, False)
                    Next
                End If
                ' Deletes tables of this configuration whose names no longer appear in the
                ' package.
                If Not myDictionary Is Nothing Then
                    For Each sKey As String In myDictionary.Keys
                        If Not objConfig.DeleteConfigTables(CInt(myDictionary(sKey))) Then
                            SendMsgError(Me, New QuickPackEventArgs("Unable to remove table old: " & sKey))
                        End If
                    Next
                End If

                ' ------------------------------------
                ' Update the Sections 
                ' ------------------------------------
                SendProgress(0, "Reading sections", 1, False)
                ' Sections of every configuration are loaded, because on a fresh install a match
                ' by name, enum value or code in any configuration stops the method.
                objSections = objConfig.GetConfigSectionsDS(-1)
                If objSections.Tables(0) IsNot Nothing AndAlso objSections.Tables(0).Rows.Count > 0 Then
                    dv = New DataView(objSections.Tables(0))
                Else
                    dv = Nothing
                End If
                myDictionary = New Hashtable
                rs = objConfig.GetConfigSectionsSR(_ConfigID)
                If rs.HasRows Then
                    While rs.Read()
                        ' Only rows with Release 1 or lower are candidates for deletion, so
                        ' sections with Release 2 or more survive even when the package drops
                        ' them.
                        If rs("Release") <= 1 AndAlso Not myDictionary.ContainsKey(rs("Name")) Then myDictionary.Add(rs("Name"), CInt(rs("IDConfigSections")))
                    End While
                End If
                rs.Close()
                cntr = 0
                If ndeSections IsNot Nothing AndAlso ndeSections.ChildNodes.Count Then
                    For Each ce As XmlElement In ndeSections.ChildNodes
                        If myDictionary IsNot Nothing And ce.HasAttribute("name") Then
                            If myDictionary.ContainsKey(ce.GetAttribute("name")) Then myDictionary.Remove(ce.GetAttribute("name"))
                        End If
                        If Not ce.HasAttribute("qpignore") Then
                            ' Resolves the configtablesid attribute to a table id through
                            ' GetConfigTablesID; the result is passed to both add and update.
                            Dim tbID As Integer = objConfig.GetConfigTablesID(ce.GetAttribute("configtablesid"))
                            If Not dv Is Nothing Then
                                If _Upgrade Then
                                    ' During an upgrade the match is limited to this
                                    ' configuration's rows; otherwise any configuration counts.
                                    ' For name News, enum 12, code NW and _ConfigID 7 the filter
                                    ' is (Name='News' OR EnumValue=12 OR Code='NW') AND
                                    ' ConfigID=7. enumvalue is inserted unquoted, so it must be
                                    ' numeric or the filter expression throws.
                                    dv.RowFilter = "(Name='" & ce.GetAttribute("name") & "' OR EnumValue=" & ce.GetAttribute("enumvalue") & " OR Code='" & ce.GetAttribute("code") & "') AND ConfigID=" & _ConfigID
                                Else
                                    dv.RowFilter = "Name='" & ce.GetAttribute("name") & "' OR EnumValue=" & ce.GetAttribute("enumvalue") & " OR Code='" & ce.GetAttribute("code") & "'"
                                End If
                                Select Case dv.Count
                                    Case 0
                                        objConfig.AddConfigSections(_ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("code"), CInt(ce.GetAttribute("enumvalue")), ce.GetAttribute("configlink"), ce.GetAttribute("titlefield"), ce.GetAttribute("searchfield"), ce.GetAttribute("descfield"), ce.GetAttribute("fromfield"), ce.GetAttribute("orderby"), ce.GetAttribute("portalfield"), ce.GetAttribute("idfield"), 1, CBool(ce.GetAttribute("usectabindex")), CBool(ce.GetAttribute("usectabid")), CInt(ce.GetAttribute("usestartdir")), ce.GetAttribute("defaulticon"), ce.GetAttribute("description"), CInt(ce.GetAttribute("globaltype")), CBool(ce.GetAttribute("recordstats")), ce.GetAttribute("treefield"), ce.GetAttribute("listfield"), ce.GetAttribute("datefield"), ce.GetAttribute("imagefield"), CInt(ce.GetAttribute("cachedata")), ce.GetAttribute("authfield"), ce.GetAttribute("printsrc"), tbID, ce.GetAttribute("panelsrc"), ce.GetAttribute("xmlsrc"), CInt(ce.GetAttribute("releaseval")), ce.GetAttribute("editlink"))
                                    Case Else
                                        If _Upgrade Then
                                            ' A matched row with Release 2 or more is left alone
                                            ' and only reported; rows with a lower Release are
                                            ' updated.
                                            If dv(0)("Release") >= 2 Then
                                                SendMsgInfo(Me, New QuickPackEventArgs("Skipped because override was in place. Name:" & ce.GetAttribute("name") & ", Enum: " & ce.GetAttribute("enumvalue") & ", Code: " & ce.GetAttribute("code")))
                                            Else
                                                ' The update keeps DefaultIcon, GlobalType and
                                                ' CacheData from the existing row and takes every
                                                ' other value from the package.
                                                objConfig.UpdateConfigSections(dv(0)("IDConfigSections"), _ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("code"), CInt(ce.GetAttribute("enumvalue")), ce.GetAttribute("configlink"), ce.GetAttribute("titlefield"), ce.GetAttribute("searchfield"), ce.GetAttribute("descfield"), ce.GetAttribute("fromfield"), ce.GetAttribute("orderby"), ce.GetAttribute("portalfield"), ce.GetAttribute("idfield"), 1, CBool(ce.GetAttribute("usectabindex")), CBool(ce.GetAttribute("usectabid")), CInt(ce.GetAttribute("usestartdir")), dv(0)("DefaultIcon"), ce.GetAttribute("description"), dv(0)("GlobalType"), CBool(ce.GetAttribute("recordstats")), ce.GetAttribute("treefield"), ce.GetAttribute("listfield"), ce.GetAttribute("datefield"), ce.GetAttribute("imagefield"), dv(0)("CacheData"), ce.GetAttribute("authfield"), ce.GetAttribute("printsrc"), tbID, ce.GetAttribute("panelsrc"), ce.GetAttribute("xmlsrc"), CInt(ce.GetAttribute("releaseval")), ce.GetAttribute("editlink"))
                                            End If
                                        Else
                                            ' On a fresh install any clash ends the whole method
                                            ' with False; sections and elements written before
                                            ' this point are not undone here.
                                            SendMsgError(Me, New QuickPackEventArgs("Duplicate section exists. Name:" & ce.GetAttribute("name") & ", Enum: " & ce.GetAttribute("enumvalue") & ", Code: " & ce.GetAttribute("code")))
                                            Return False
                                        End If
                                End Select
                                dv.RowFilter = ""
                            Else
                                ' With no existing sections at all, every element is inserted in
                                ' either mode.
                                objConfig.AddConfigSections(_ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("code"), CInt(ce.GetAttribute("enumvalue")), ce.GetAttribute("configlink"), ce.GetAttribute("titlefield"), ce.GetAttribute("searchfield"), ce.GetAttribute("descfield"), ce.GetAttribute("fromfield"), ce.GetAttribute("orderby"), ce.GetAttribute("portalfield"), ce.GetAttribute("idfield"), 1, CBool(ce.GetAttribute("usectabindex")), CBool(ce.GetAttribute("usectabid")), CInt(ce.GetAttribute("usestartdir")), ce.GetAttribute("defaulticon"), ce.GetAttribute("description"), CInt(ce.GetAttribute("globaltype")), CBool(ce.GetAttribute("recordstats")), ce.GetAttribute("treefield"), ce.GetAttribute("listfield"), ce.GetAttribute("datefield"), ce.GetAttribute("imagefield"), CInt(ce.GetAttribute("cachedata")), ce.GetAttribute("authfield"), ce.GetAttribute("printsrc"), tbID, ce.GetAttribute("panelsrc"), ce.GetAttribute("xmlsrc"), CInt(ce.GetAttribute("releaseval")), ce.GetAttribute("editlink"))
                            End If
                        End If
                        cntr += 1
                        SendProgress(cntr, "Reading sections", ndeSections.ChildNodes.Count, False)
                    Next
                End If
                If Not myDictionary Is Nothing Then
                    For Each sKey As String In myDictionary.Keys
                        If Not objConfig.DeleteConfigSections(CInt(myDictionary(sKey))) Then
                            SendMsgError(Me, New QuickPackEventArgs("Unable to remove section old: " & sKey))
                        End If
                    Next
                End If

                ' ------------------------------------
                ' Update the Settings 
                ' ------------------------------------
                SendProgress(0, "Reading settings", 1, False)
                ' Settings of this configuration only; matched by name in upgrade mode.
                objSettings = objConfig.GetConfigSettingsDS(_ConfigID)
                If objSettings.Tables(0) IsNot Nothing AndAlso objSettings.Tables(0).Rows.Count > 0 Then
                    dv = New DataView(objSettings.Tables(0))
                Else
                    dv = Nothing
                End If
                myDictionary = New Hashtable
                rs = objConfig.GetConfigSettingsSR(_ConfigID)
                If rs.HasRows Then
                    While rs.Read()
                        ' As for sections, only rows with Release 1 or lower are deleted when the
                        ' package no longer lists them.
                        If rs("Release") <= 1 AndAlso Not myDictionary.ContainsKey(rs("Name")) Then myDictionary.Add(rs("Name"), CInt(rs("IDConfigSettings")))
                    End While
                End If
                rs.Close()
                cntr = 0
                If ndeSettings IsNot Nothing AndAlso ndeSettings.ChildNodes.Count Then
                    For Each ce As XmlElement In ndeSettings.ChildNodes
                        If myDictionary IsNot Nothing And ce.HasAttribute("name") Then
                            If myDictionary.ContainsKey(ce.GetAttribute("name")) Then myDictionary.Remove(ce.GetAttribute("name"))
                        End If
                        If Not ce.HasAttribute("qpignore") Then
                            If Not dv Is Nothing And _Upgrade Then
                                ' Quotes in the name are doubled for the RowFilter literal: Bob's
                                ' becomes Name='Bob''s'.
                                dv.RowFilter = "Name='" & ce.GetAttribute("name").Replace("'", "''") & "'"
                                Select Case dv.Count
                                    Case 0
                                        ' Insert takes the required flag through Math.Abs, so a
                                        ' value of -1 becomes 1; sectionid, sectiontype and
                                        ' sectionportalid come from the package.
                                        objConfig.AddConfigSettings(_ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("description"), CInt(ce.GetAttribute("ctype")), ce.GetAttribute("avalue"), 1, Math.Abs(CInt(ce.GetAttribute("required"))), 1, CInt(ce.GetAttribute("sectionid")), CInt(ce.GetAttribute("sectiontype")), CInt(ce.GetAttribute("sectionportalid")))
                                    Case Else
                                        ' Update takes title, description, ctype, value and
                                        ' required from the package but keeps Release (made
                                        ' positive), IsNew, SectionID, SectionType and
                                        ' SectionPortalID from the existing row.
                                        objConfig.UpdateConfigSettings(dv(0)("IDConfigSettings"), _ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("description"), CInt(ce.GetAttribute("ctype")), ce.GetAttribute("avalue"), Math.Abs(CInt(dv(0)("Release"))), Math.Abs(CInt(ce.GetAttribute("required"))), dv(0)("IsNew"), dv(0)("SectionID"), dv(0)("SectionType"), dv(0)("SectionPortalID"))
                                End Select
                                dv.RowFilter = ""
                            Else
                                objConfig.AddConfigSettings(_ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("description"), CInt(ce.GetAttribute("ctype")), ce.GetAttribute("avalue"), 1, Math.Abs(CInt(ce.GetAttribute("required"))), 1, CInt(ce.GetAttribute("sectionid")), CInt(ce.GetAttribute("sectiontype")), CInt(ce.GetAttribute("sectionportalid")))
                            End If
                        End If
                        cntr += 1
                        SendProgress(cntr, "Reading settings", ndeSettings.ChildNodes.Count, False)
                    Next
                End If
                If Not myDictionary Is Nothing Then
                    For Each sKey As String In myDictionary.Keys
                        If Not objConfig.DeleteConfigSettings(CInt(myDictionary(sKey))) Then
                            SendMsgError(Me, New QuickPackEventArgs("Unable to remove settings old: " & sKey))
                        End If
                    Next
                End If

                ' ------------------------------------
                ' Update the Modules 
                ' ------------------------------------
                SendProgress(0, "Reading modules", 1, False)
                ' Module definitions as returned for _PortalID; matched by mdGUID in upgrade mode.
                objModules = ModulesDB.GetModuleDefDS(-1, _PortalID, True)
                If objModules.Tables(0) IsNot Nothing AndAlso objModules.Tables(0).Rows.Count > 0 Then
                    dv = New DataView(objModules.Tables(0))
                Else
                    dv = Nothing
                End If
                myDictionary = New Hashtable
                rs = ModulesDB.GetModuleDefByConfigSR(_ConfigID, True)
                If rs.HasRows Then
                    While rs.Read()
                        ' Only definitions whose PortalID is -1 and whose Release is 1 or lower
                        ' can be deleted below.
                        If rs("PortalID") = -1 And rs("Release") <= 1 AndAlso Not myDictionary.ContainsKey(rs("mdGUID")) Then myDictionary.Add(rs("mdGUID"), CInt(rs("IDModuleDef")))
                    End While
                End If
                rs.Close()
                cntr = 0
                If ndeModuleDefs IsNot Nothing AndAlso ndeModuleDefs.ChildNodes.Count Then
                    For Each ce As XmlElement In ndeModuleDefs.ChildNodes
                        If myDictionary IsNot Nothing And ce.HasAttribute("mdguid") Then
                            If myDictionary.ContainsKey(ce.GetAttribute("mdguid")) Then myDictionary.Remove(ce.GetAttribute("mdguid"))
                        End If
                        If Not ce.HasAttribute("qpignore") Then
                            Dim mdID As Integer = 0
                            If Not dv Is Nothing And _Upgrade Then
                                dv.RowFilter = "mdGUID='" & ce.GetAttribute("mdguid") & "'"
                                Select Case dv.Count
                                    Case 0
                                        ' New definition: status 1 and the current time, with
                                        ' False, 0, 0 and -1 in the slots where the update below
                                        ' keeps defInternal, defTabID, defElementsID and
                                        ' defPortalID from the existing row. The returned id is
                                        ' kept in mdID for the srcid map.
                                        mdID = ModulesDB.AddModuleDef(_PortalID, ce.GetAttribute("name"), ce.GetAttribute("desktopsrc"), ce.GetAttribute("editsrc"), ce.GetAttribute("mobilesrc"), 1, Now(), ce.GetAttribute("orderby"), ce.GetAttribute("titlefield"), ce.GetAttribute("portalfield"), ce.GetAttribute("idfield"), _ConfigID, ce.GetAttribute("description"), 0, ce.GetAttribute("wherefield"), ce.GetAttribute("fromfield"), False, 0, 0, -1, ce.GetAttribute("mdguid"), CInt(ce.GetAttribute("requirepack")), objConfig.GetConfigTablesID(ce.GetAttribute("configtablesid")), CInt(ce.GetAttribute("deftype")), CInt(ce.GetAttribute("releaseval")))
                                        ' Maps srcid to the new id for the pages section. A srcid
                                        ' of -1, or one already mapped, is not stored and is
                                        ' reported with the duplicate message.
                                        If CInt(ce.GetAttribute("srcid")) <> -1 AndAlso Not ModuleDefinitionCollection.ContainsKey(CInt(ce.GetAttribute("srcid"))) Then
                                            ModuleDefinitionCollection.Add(CInt(ce.GetAttribute("srcid")), mdID)
                                        Else
                                            SendMsgError(Me, New QuickPackEventArgs("Duplicate module added :" & ce.GetAttribute("name")))
                                        End If
                                    Case Else
                                        ' An existing definition keeps its id, and that id is what
                                        ' the srcid map receives.
                                        mdID = dv(0)("IDModuleDef")
                                        ModulesDB.UpdateModuleDef(mdID, _PortalID, ce.GetAttribute("name"), ce.GetAttribute("desktopsrc"), ce.GetAttribute("editsrc"), ce.GetAttribute("mobilesrc"), 1, Now(), ce.GetAttribute("orderby"), ce.GetAttribute("titlefield"), ce.GetAttribute("portalfield"), ce.GetAttribute("idfield"), _ConfigID, ce.GetAttribute("description"), 0, ce.GetAttribute("wherefield"), ce.GetAttribute("fromfield"), dv(0)("defInternal"), dv(0)("defTabID"), dv(0)("defElementsID"), dv(0)("defPortalID"), ce.GetAttribute("mdguid"), CInt(ce.GetAttribute("requirepack")), objConfig.GetConfigTablesID(ce.GetAttribute("configtablesid")), CInt(ce.GetAttribute("deftype")), CInt(ce.GetAttribute("releaseval")))
                                        If CInt(ce.GetAttribute("srcid")) <> -1 AndAlso Not ModuleDefinitionCollection.ContainsKey(CInt(ce.GetAttribute("srcid"))) Then
                                            ModuleDefinitionCollection.Add(CInt(ce.GetAttribute("srcid")), mdID)
                                        Else
                                            SendMsgError(Me, New QuickPackEventArgs("Duplicate module added :" & ce.GetAttribute("name")))
                                        End If
                                End Select
                                dv.RowFilter = ""
                            Else
                                mdID = ModulesDB.AddModuleDef(_PortalID, ce.GetAttribute("name"), ce.GetAttribute("desktopsrc"), ce.GetAttribute("editsrc"), ce.GetAttribute("mobilesrc"), 1, Now(), ce.GetAttribute("orderby"), ce.GetAttribute("titlefield"), ce.GetAttribute("portalfield"), ce.GetAttribute("idfield"), _ConfigID, ce.GetAttribute("description"), 0, ce.GetAttribute("wherefield"), ce.GetAttribute("fromfield"), False, 0, 0, -1, ce.GetAttribute("mdguid"), CInt(ce.GetAttribute("requirepack")), objConfig.GetConfigTablesID(ce.GetAttribute("configtablesid")), CInt(ce.GetAttribute("deftype")), CInt(ce.GetAttribute("releaseval")))
                                If CInt(ce.GetAttribute("srcid")) <> -1 AndAlso Not ModuleDefinitionCollection.ContainsKey(CInt(ce.GetAttribute("srcid"))) Then
                                    ModuleDefinitionCollection.Add(CInt(ce.GetAttribute("srcid")), mdID)
                                Else
                                    SendMsgError(Me, New QuickPackEventArgs("Duplicate module added :" & ce.GetAttribute("name")))
                                End If
                            End If
                        End If
                        cntr = cntr + 1
                        SendProgress(cntr, "Reading modules", ndeModuleDefs.ChildNodes.Count, False)
                    Next
                End If
                ' Leftover definitions are removed with DeleteAllModuleDefinitions, one id at a
                ' time, and failures are reported without stopping.
                If Not myDictionary Is Nothing Then
                    For Each sKey As String In myDictionary.Keys
                        If Not ModulesDB.DeleteAllModuleDefinitions(CInt(myDictionary(sKey))) Then
                            SendMsgError(Me, New QuickPackEventArgs("Unable to remove module definition old: " & sKey))
                        End If
                    Next
                End If

                ' ------------------------------------
                ' Update the Pages 
                ' ------------------------------------
                SendProgress(0, "Reading pages", 1, False)
                ' Pages of this configuration, matched by name in upgrade mode.
                objPages = objConfig.GetConfigPagesDS(_ConfigID)
                If objPages.Tables(0) IsNot Nothing AndAlso objPages.Tables(0).Rows.Count > 0 Then
                    dv = New DataView(objPages.Tables(0))
                Else
                    dv = Nothing
                End If
                myDictionary = New Hashtable
                rs = objConfig.GetConfigPagesSR(_ConfigID)
                If rs.HasRows Then
                    While rs.Read()
                        If rs("Release") <= 1 AndAlso Not myDictionary.ContainsKey(rs("Name")) Then myDictionary.Add(rs("Name"), CInt(rs("IDConfigPages")))
                    End While
                End If
                rs.Close()
                cntr = 0
                If ndePages IsNot Nothing AndAlso ndePages.ChildNodes.Count Then
                    For Each ce As XmlElement In ndePages.ChildNodes
                        If myDictionary IsNot Nothing And ce.HasAttribute("name") Then
                            If myDictionary.ContainsKey(ce.GetAttribute("name")) Then myDictionary.Remove(ce.GetAttribute("name"))
                        End If
                        If Not ce.HasAttribute("qpignore") Then
                            ' modDefID stays -1 when no module definition can be resolved.
                            Dim modDefID As Integer = -1
                            ' Need to look up if we can find the guid
                            If ce.HasAttribute("mdguid") Then
                                ' The (String, Integer) overload of GetModuleDefID is chosen here
                                ' because _PortalID is an Integer; it returns the definition with
                                ' this mdguid on _PortalID.
                                modDefID = GetModuleDefID(ce.GetAttribute("mdguid"), _PortalID)
                            Else
                                ' Without mdguid, moduledefid is a module element's srcid,
                                ' resolved through the map filled in the modules section; CInt of
                                ' a missing or non-numeric value throws and ends the method.
                                If CInt(ce.GetAttribute("moduledefid")) <> -1 AndAlso ModuleDefinitionCollection.ContainsKey(CInt(ce.GetAttribute("moduledefid"))) Then
                                    modDefID = ModuleDefinitionCollection.Item(CInt(ce.GetAttribute("moduledefid")))
                                End If
                            End If
                            If Not dv Is Nothing And _Upgrade Then
                                dv.RowFilter = "Name='" & ce.GetAttribute("name").Replace("'", "''") & "'"
                                Select Case dv.Count
                                    Case 0
                                        ' New page: tab index, tab id and element id come from the
                                        ' package, with release 1 and valid flag 0.
                                        objConfig.AddConfigPages(_ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("description"), CInt(ce.GetAttribute("tabindex")), CInt(ce.GetAttribute("tabid")), CInt(ce.GetAttribute("elid")), modDefID, 1, 0)
                                    Case Else
                                        ' Existing page: only title, name, description and module
                                        ' definition come from the package; tab index, tab id,
                                        ' element id, Release and IsValid are kept, the last two
                                        ' made positive with Math.Abs.
                                        objConfig.UpdateConfigPages(dv(0)("IDConfigPages"), _ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("description"), dv(0)("tabindex"), dv(0)("tabID"), dv(0)("elID"), modDefID, Math.Abs(CInt(dv(0)("Release"))), Math.Abs(CInt(dv(0)("IsValid"))))
                                End Select
                                dv.RowFilter = ""
                            Else
                                objConfig.AddConfigPages(_ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("description"), CInt(ce.GetAttribute("tabindex")), CInt(ce.GetAttribute("tabid")), CInt(ce.GetAttribute("elid")), modDefID, 1, 0)
                            End If
                        End If
                        cntr += 1
                        SendProgress(cntr, "Reading pages", ndePages.ChildNodes.Count, False)
                    Next
                End If
                If Not myDictionary Is Nothing Then
                    For Each sKey As String In myDictionary.Keys
                        If Not objConfig.DeleteConfigPages(CInt(myDictionary(sKey))) Then
                            SendMsgError(Me, New QuickPackEventArgs("Unable to remove pages old: " & sKey))
                        End If
                    Next
                End If

                ' ------------------------------------
                ' Update the Sp
                ' ------------------------------------
                SendProgress(0, "Reading stored procedures", 1, False)
                ' Stored procedures of this configuration, keyed by name for the deletion pass.
                rs = objConfig.GetConfigSPSR(_ConfigID)
                myDictionary = New Hashtable
                If rs.HasRows Then
                    While rs.Read()
                        If Not myDictionary.ContainsKey(rs("Name")) Then myDictionary.Add(rs("Name"), CInt(rs("IDConfigSP")))
                    End While
                End If
                rs.Close()
                cntr = 0
                If ndeSPs IsNot Nothing AndAlso ndeSPs.ChildNodes.Count Then
                    For Each ce As XmlElement In ndeSPs.ChildNodes
                        If myDictionary IsNot Nothing And ce.HasAttribute("name") Then
                            If myDictionary.ContainsKey(ce.GetAttribute("name")) Then myDictionary.Remove(ce.GetAttribute("name"))
                        End If
                        If Not ce.HasAttribute("qpignore") Then
                            ' Looks up the procedure record by name alone; a found row is updated
                            ' with _ConfigID.
                            rs = objConfig.GetSingleConfigSPByName(ce.GetAttribute("name"))
                            Dim PurgeCmd As String
                            ' The script text comes from _SPCollection as filled by
                            ' LoadStoredProcedures; procedures it skipped or did not record have
                            ' no entry and get an empty text.
                            If _SPCollection.ContainsKey(ce.GetAttribute("name")) Then
                                PurgeCmd = _SPCollection(ce.GetAttribute("name"))
                            Else
                                PurgeCmd = ""
                            End If
                            ' The text is compressed with Deflated64 at the highest level, and the
                            ' bytes are stored with the record on both update and add.
                            Dim zBytes() As Byte = CompressZLibText(PurgeCmd, Xceed.Compression.CompressionMethod.Deflated64, Xceed.Compression.CompressionLevel.Highest)
                            Dim sp_id As Integer
                            If rs.Read() Then
                                objConfig.UpdateConfigSP(rs("IDConfigSP"), _ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), CInt(ce.GetAttribute("type")), CInt(ce.GetAttribute("major")), CInt(ce.GetAttribute("minor")), ce.GetAttribute("description"), zBytes)
                                sp_id = rs("IDConfigSP")
                            Else
                                sp_id = objConfig.AddConfigSP(_ConfigID, ce.GetAttribute("title"), ce.GetAttribute("name"), CInt(ce.GetAttribute("type")), CInt(ce.GetAttribute("major")), CInt(ce.GetAttribute("minor")), ce.GetAttribute("description"), zBytes)
                            End If
                            rs.Close()
                            ' Let's clean up the link tables and reinsert the table links
                            objConfig.DeleteConfigSPLinkBySP(sp_id)
                            If ce IsNot Nothing AndAlso ce.ChildNodes.Count Then
                                For Each t As XmlElement In ce.ChildNodes
                                    If Not t.HasAttribute("qpignore") Then
                                        Try
                                            ' Each child names a table, resolved through
                                            ' tableCollection from the tables section; a name
                                            ' missing from it yields Nothing, which CInt turns
                                            ' into 0. The per-link Try reports a failed link and
                                            ' goes on with the next.
                                            objConfig.AddConfigSPLink(CInt(tableCollection(t.GetAttribute("name"))), sp_id, 1, 1)
                                        Catch ex As Exception
                                            SendMsgError(Me, New QuickPackEventArgs(ex))
                                            ExceptionManager.Publish(ex)
                                        End Try
                                    End If
                                Next
                            End If
                        End If
                        cntr += 1
                        SendProgress(cntr, "Reading stored procedures", ndeSPs.ChildNodes.Count, False)
                    Next
                End If
                ' Deletes procedure records of this configuration whose names are no longer in the
                ' package.
                If Not myDictionary Is Nothing Then
                    For Each sKey As String In myDictionary.Keys
                        If Not objConfig.DeleteConfigSP(CInt(myDictionary(sKey))) Then
                            SendMsgError(Me, New QuickPackEventArgs("Unable to remove stored procedure old: " & sKey))
                        End If
                    Next
                End If

                ' ------------------------------------
                ' Update the Tasks 
                ' ------------------------------------
                SendProgress(0, "Reading tasks", 1, False)
                ' let's create the cache
                objTasks = objConfig.GetConfigTasksDS(-1)
                ' Tasks of every configuration are cached, so in upgrade mode a task is matched by
                ' taskGUID wherever it is registered, and the update then assigns it to _ConfigID.
                If objTasks.Tables(0) IsNot Nothing AndAlso objTasks.Tables(0).Rows.Count > 0 Then
                    dv = New DataView(objTasks.Tables(0))
                Else
                    dv = Nothing
                End If
                rs = objConfig.GetConfigTasksSR(_ConfigID)
                myDictionary = New Hashtable
                If rs.HasRows Then
                    While rs.Read()
                        ' This configuration's tasks keyed by taskGUID, for the deletion pass.
                        If Not myDictionary.ContainsKey(rs("taskGUID")) Then myDictionary.Add(rs("taskGUID"), CInt(rs("IDConfigTasks")))
                    End While
                End If
                rs.Close()
                cntr = 0
                If ndeTasks IsNot Nothing AndAlso ndeTasks.ChildNodes.Count Then
                    For Each ce As XmlElement In ndeTasks.ChildNodes
                        If myDictionary IsNot Nothing And ce.HasAttribute("taskguid") Then
                            If myDictionary.ContainsKey(ce.GetAttribute("taskguid")) Then myDictionary.Remove(ce.GetAttribute("taskguid"))
                        End If
                        If Not ce.HasAttribute("qpignore") Then
                            Dim configFileID As Integer = 0
                            Dim taskID As Integer = 0
                            ' logic to look up the file id
                            If IsNumeric(ce.GetAttribute("configfileid")) Then
                                If StoredDeletedFiles.ContainsKey(CInt(ce.GetAttribute("configfileid"))) Then
                                    configFileID = StoredDeletedFiles(CType(ce.GetAttribute("configfileid"), Integer))
                                End If
                            End If
                            If Not dv Is Nothing And _Upgrade Then
                                dv.RowFilter = "taskGUID='" & ce.GetAttribute("taskguid") & "'"
                                Select Case dv.Count
                                    Case 0
                                        ' Insert passes taskid, tasktype and enable through CInt
                                        ' and ignoredb through CBool, so those attributes must be
                                        ' convertible.
                                        taskID = objConfig.AddConfigTasks(_ConfigID, ce.GetAttribute("title"), CInt(ce.GetAttribute("taskid")), ce.GetAttribute("interval"), ce.GetAttribute("taskguid"), ce.GetAttribute("description"), ce.GetAttribute("assemblyname"), ce.GetAttribute("assemblyversion"), ce.GetAttribute("assemblyculture"), ce.GetAttribute("assemblytoken"), ce.GetAttribute("classname"), CInt(ce.GetAttribute("tasktype")), CBool(ce.GetAttribute("ignoredb")), CInt(ce.GetAttribute("enable")), configFileID)
                                    Case Else
                                        ' Matched task: its existing id is kept and its fields are
                                        ' overwritten from the package.
                                        taskID = dv(0)("IDConfigTasks")
                                        objConfig.UpdateConfigTasks(dv(0)("IDConfigTasks"), _ConfigID, ce.GetAttribute("title"), CInt(ce.GetAttribute("taskid")), ce.GetAttribute("interval"), ce.GetAttribute("taskguid"), ce.GetAttribute("description"), ce.GetAttribute("assemblyname"), ce.GetAttribute("assemblyversion"), ce.GetAttribute("assemblyculture"), ce.GetAttribute("assemblytoken"), ce.GetAttribute("classname"), CInt(ce.GetAttribute("tasktype")), CBool(ce.GetAttribute("ignoredb")), CInt(ce.GetAttribute("enable")), configFileID)
                                End Select
                                dv.RowFilter = ""
                            Else
                                taskID = objConfig.AddConfigTasks(_ConfigID, ce.GetAttribute("title"), CInt(ce.GetAttribute("taskid")), ce.GetAttribute("interval"), ce.GetAttribute("taskguid"), ce.GetAttribute("description"), ce.GetAttribute("assemblyname"), ce.GetAttribute("assemblyversion"), ce.GetAttribute("assemblyculture"), ce.GetAttribute("assemblytoken"), ce.GetAttribute("classname"), CInt(ce.GetAttribute("tasktype")), CBool(ce.GetAttribute("ignoredb")), CInt(ce.GetAttribute("enable")), configFileID)
                            End If
                            ' Records the task's id under its srcid for the task links; a repeated
                            ' srcid is reported and the first id kept.
                            If TaskCollection.ContainsKey(CInt(ce.GetAttribute("srcid"))) Then
                                SendMsgError(Me, New QuickPackEventArgs("Duplicate source id for file:" & ce.GetAttribute("srcid")))
                            Else
                                TaskCollection.Add(CInt(ce.GetAttribute("srcid")), taskID)
                            End If
                        End If
                        cntr += 1
                        SendProgress(cntr, "Reading tasks", ndeTasks.ChildNodes.Count, False)
                    Next
                End If
                If Not myDictionary Is Nothing Then
                    For Each sKey As String In myDictionary.Keys
                        If Not objConfig.DeleteConfigTasks(CInt(myDictionary(sKey))) Then
                            SendMsgError(Me, New QuickPackEventArgs("Unable to remove tasks old: " & sKey))
                        End If
                    Next
                End If

                ' ------------------------------------
                ' Update the task links 
                ' ------------------------------------
                SendProgress(0, "Reading task links", 1, False)
                ' due to setup we can not load the data in memory anymore
                cntr = 0
                If Not ndeTaskLinks Is Nothing AndAlso ndeTaskLinks.ChildNodes.Count Then
                    ' Walks the task links from last to first. A parent resolves only through
                    ' TaskLinkCollection, which fills as links are processed, so a parent must
                    ' appear after its child in the XML. With links at positions 0, 1 and 2
                    ' processed as 2, 1, 0, the link at 0 can name the link at 2 as parent, but
                    ' not the reverse.
                    For iCtr As Integer = ndeTaskLinks.ChildNodes.Count - 1 To 0 Step -1
                        Dim ce As XmlElement = ndeTaskLinks.ChildNodes(iCtr)
                        If Not ce.HasAttribute("qpignore") Then
                            Dim tiD As Integer = 0
                            Dim taskSource As Integer = 0
                            Dim taskParent As Integer = 0
                            ' logic to look up the task id
                            If IsNumeric(ce.GetAttribute("tasksrcid")) Then
                                If TaskCollection.ContainsKey(CInt(ce.GetAttribute("tasksrcid"))) Then
                                    taskSource = TaskCollection(CType(ce.GetAttribute("tasksrcid"), Integer))
                                End If
                            End If
                            ' A parent of 0 means no parent; any other numeric parent not yet in
                            ' the link map also leaves taskParent at 0.
                            If IsNumeric(ce.GetAttribute("parent")) Then
                                If ce.GetAttribute("parent") <> "0" Then
                                    If TaskLinkCollection.ContainsKey(CInt(ce.GetAttribute("parent"))) Then
                                        taskParent = TaskLinkCollection(CType(ce.GetAttribute("parent"), Integer))
                                    End If
                                End If
                            End If
                            ' A numeric qpreplace names an existing link id to update in place
                            ' instead of adding a new link; the link map then records that id.
                            If ce.HasAttribute("qpreplace") AndAlso IsNumeric(ce.GetAttribute("qpreplace")) Then
                                tiD = CType(ce.GetAttribute("qpreplace"), Integer)
                                objConfig.UpdateConfigTaskLink(tiD, _PortalID, taskParent, taskSource, ce.GetAttribute("title"), CInt(ce.GetAttribute("force")), Now(), CInt(ce.GetAttribute("enable")), ce.GetAttribute("timeinterval"))
                            Else
                                tiD = objConfig.AddConfigTaskLink(_PortalID, taskParent, taskSource, ce.GetAttribute("title"), CInt(ce.GetAttribute("force")), Now(), CInt(ce.GetAttribute("enable")), ce.GetAttribute("timeinterval"))
                            End If
                            ' Records the link id under its srcid so links earlier in the XML can
                            ' name it as parent; a repeated srcid is reported and the first id
                            ' kept.
                            If TaskLinkCollection.ContainsKey(CInt(ce.GetAttribute("srcid"))) Then
                                SendMsgError(Me, New QuickPackEventArgs("Duplicate source id for task link:" & ce.GetAttribute("srcid")))
                            Else
                                TaskLinkCollection.Add(CInt(ce.GetAttribute("srcid")), tiD)
                            End If
                        End If
                        cntr += 1
                        SendProgress(cntr, "Reading task links", ndeTaskLinks.ChildNodes.Count, False)
                    Next
                End If

                ' ------------------------------------
                ' Update the Menu
                ' ------------------------------------
                SendProgress(0, "Reading menus", 1, False)
                ' Menus of this configuration, matched by name and group name in upgrade mode; the
                ' deletion keys come from the rows read for _PortalID.
                objMenu = objConfig.GetConfigMenuDS(_ConfigID, -1)
                If objMenu.Tables(0) IsNot Nothing AndAlso objMenu.Tables(0).Rows.Count > 0 Then
                    dv = New DataView(objMenu.Tables(0))
                Else
                    dv = Nothing
                End If
                rs = objConfig.GetConfigMenuSR(_ConfigID, _PortalID)
                myDictionary = New Hashtable
                If rs.HasRows Then
                    While rs.Read()
                        ' The key joins name and group name, so Home in group Main gives HomeMain.
                        If Not myDictionary.ContainsKey(rs("Name") & rs("GroupName")) Then myDictionary.Add(rs("Name") & rs("GroupName"), CInt(rs("IDConfigMenu")))
                    End While
                End If
                rs.Close()
                cntr = 0
                If ndeMenu IsNot Nothing AndAlso ndeMenu.ChildNodes.Count Then
                    For Each ce As XmlElement In ndeMenu.ChildNodes
                        If myDictionary IsNot Nothing And ce.HasAttribute("name") And ce.HasAttribute("groupname") Then
                            If myDictionary.ContainsKey(ce.GetAttribute("name") & ce.GetAttribute("groupname")) Then myDictionary.Remove(ce.GetAttribute("name") & ce.GetAttribute("groupname"))
                        End If
                        If Not ce.HasAttribute("qpignore") Then
                            Dim fdID As Integer = 0
                            ' logic to look up the file id
                            If IsNumeric(ce.GetAttribute("configfileid")) Then
                                ' Resolves configfileid through the file map as the tasks do; an
                                ' unmapped or non-numeric value leaves fdID at 0.
                                If StoredDeletedFiles.ContainsKey(CInt(ce.GetAttribute("configfileid"))) Then
                                    fdID = StoredDeletedFiles(CInt(ce.GetAttribute("configfileid")))
                                End If
                            End If
                            If Not dv Is Nothing And _Upgrade Then
                                dv.RowFilter = "Name='" & ce.GetAttribute("name") & "' AND GroupName='" & ce.GetAttribute("groupname") & "'"
                                Select Case dv.Count
                                    Case 0
                                        ' Add and update both take the release value from the
                                        ' package and the resolved file id, with _PortalID as the
                                        ' portal.
                                        objConfig.AddConfigMenu(_ConfigID, _PortalID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("groupname"), ce.GetAttribute("imgmenu"), ce.GetAttribute("urlmenu"), ce.GetAttribute("userdatastring"), ce.GetAttribute("description"), CInt(ce.GetAttribute("release")), fdID)
                                    Case Else
                                        objConfig.UpdateConfigMenu(dv(0)("IDConfigMenu"), _ConfigID, _PortalID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("groupname"), ce.GetAttribute("imgmenu"), ce.GetAttribute("urlmenu"), ce.GetAttribute("userdatastring"), ce.GetAttribute("description"), CInt(ce.GetAttribute("release")), fdID)
                                End Select
                                dv.RowFilter = ""
                            Else
                                objConfig.AddConfigMenu(_ConfigID, _PortalID, ce.GetAttribute("title"), ce.GetAttribute("name"), ce.GetAttribute("groupname"), ce.GetAttribute("imgmenu"), ce.GetAttribute("urlmenu"), ce.GetAttribute("userdatastring"), ce.GetAttribute("description"), CInt(ce.GetAttribute("release")), fdID)
                            End If
                        End If
                        cntr += 1
                        SendProgress(cntr, "Reading menus", ndeMenu.ChildNodes.Count, False)
                    Next
                End If
                If Not myDictionary Is Nothing Then
                    For Each sKey As String In myDictionary.Keys
                        If Not objConfig.DeleteConfigMenu(CInt(myDictionary(sKey))) Then
                            SendMsgError(Me, New QuickPackEventArgs("Unable to remove menu old: " & sKey))
                        End If
                    Next
                End If

                ' ------------------------------------
                ' Update the Roles
                ' ------------------------------------
                SendProgress(0, "Reading roles", 1, False)
                ' Configuration roles keyed by RoleCode for matching and deletion.
                objRoles = objConfig.GetConfigRolesDS(_ConfigID)
                If objRoles.Tables(0) IsNot Nothing AndAlso objRoles.Tables(0).Rows.Count > 0 Then
                    dv = New DataView(objRoles.Tables(0))
                Else
                    dv = Nothing
                End If
                rs = objConfig.GetConfigRolesSR(_ConfigID)
                myDictionary = New Hashtable
                If rs.HasRows Then
                    While rs.Read()
                        If Not myDictionary.ContainsKey(rs("RoleCode")) Then myDictionary.Add(rs("RoleCode"), CInt(rs("IDConfigRoles")))
                    End While
                End If
                rs.Close()
                cntr = 0
                If ndeRoles IsNot Nothing AndAlso ndeRoles.ChildNodes.Count Then
                    For Each ce As XmlElement In ndeRoles.ChildNodes
                        If myDictionary IsNot Nothing And ce.HasAttribute("rolecode") Then
                            If myDictionary.ContainsKey(ce.GetAttribute("rolecode")) Then myDictionary.Remove(ce.GetAttribute("rolecode"))
                        End If
                        If Not ce.HasAttribute("qpignore") Then
                            If Not dv Is Nothing And _Upgrade Then
                                dv.RowFilter = "RoleCode='" & ce.GetAttribute("rolecode") & "'"
                                Select Case dv.Count
                                    Case 0
                                        ' New roles are written with status 1; matched roles have
                                        ' their name and description overwritten.
                                        objConfig.AddConfigRoles(_ConfigID, ce.GetAttribute("rolecode"), ce.GetAttribute("rolename"), ce.GetAttribute("description"), 1)
                                    Case Else
                                        objConfig.UpdateConfigRoles(dv(0)("IDConfigRoles"), _ConfigID, ce.GetAttribute("rolecode"), ce.GetAttribute("rolename"), ce.GetAttribute("description"), 1)
                                End Select
                                dv.RowFilter = ""
                            Else
                                objConfig.AddConfigRoles(_ConfigID, ce.GetAttribute("rolecode"), ce.GetAttribute("rolename"), ce.GetAttribute("description"), 1)
                            End If
                        End If
                        cntr += 1
                        SendProgress(cntr, "Reading roles", ndeRoles.ChildNodes.Count, False)
                    Next
                End If
                If Not myDictionary Is Nothing Then
                    For Each sKey As String In myDictionary.Keys
                        If Not objConfig.DeleteConfigRoles(CInt(myDictionary(sKey))) Then
                            SendMsgError(Me, New QuickPackEventArgs("Unable to remove role old: " & sKey))
                        End If
                    Next
                End If
                ' After the configuration roles are written, each one whose RoleCode is not yet
                ' among the system roles is added to _PortalID.
                Dim UserDB As UsersDB = New UsersDB(_ConnectionString)
                ' Let's Load the Roles to the system.
                objRoles = UserDB.GetRolesDS(-1)
                If objRoles.Tables(0) IsNot Nothing AndAlso objRoles.Tables(0).Rows.Count > 0 Then
                    dv = New DataView(objRoles.Tables(0))
                Else
                    dv = Nothing
                End If
                ' Rereads this configuration's roles, so the list reflects the additions and
                ' deletions made above and includes roles kept because their elements were marked
                ' qpignore.
                rs = objConfig.GetConfigRolesSR(_ConfigID)
                SendProgress(1, "Syncing roles to system", 1, False)
                While rs.Read()
                    If Not dv Is Nothing Then
                        ' A match leaves the system role unchanged; no match adds it with the
                        ' role's code, name and description.
                        dv.RowFilter = "RoleCode='" & rs("RoleCode") & "'"
                        Select Case dv.Count
                            Case 0
                                UserDB.AddRoles(rs("RoleCode"), rs("RoleName"), _PortalID, rs("Description"), 0, 1, 0, 0, "", "")
                            Case Else
                                ' no need to update roles for now.
                        End Select
                        dv.RowFilter = ""
                    Else
                        ' With no system roles at all, every configuration role is added.
                        UserDB.AddRoles(rs("RoleCode"), rs("RoleName"), _PortalID, rs("Description"), 0, 1, 0, 0, "", "")
                    End If
                End While
                rs.Close()

                ' An upgrade ends here with True; only a fresh install registers _ConfigID in the
                ' ConfigurationList that Analysize stored, and returns that call's result.
                If _Upgrade Then Return True
                ' Now let's update the configuration environment for deploy
                If ConfigurationList Is Nothing Then Return True
                Return ConfigurationList.AddConfiguration(_ConfigID, Nothing)

            Catch ex As Exception
                ' Any exception in any section lands here: the remaining sections are skipped and
                ' False is returned.
                ExceptionManager.Publish(ex)
                SendMsgError(Me, New QuickPackEventArgs(ex))
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Finds the module definition with the given mdguid on the given portal: reads the
        ''' definitions GetSingleModuleDef returns for the guid and takes the first whose PortalID
        ''' matches. Returns -1 when none matches or an exception occurs, which is also published
        ''' and reported. LoadConfiguration's pages section calls this overload.
        ''' </summary>
        Private Function GetModuleDefID(ByVal mdguid As String, ByVal PortalID As Integer) As Integer
            GetModuleDefID = -1
            Try
                Dim ModulesDB As ModulesDB = New ModulesDB(_ConnectionString)
                Dim rs As SqlDataReader = ModulesDB.GetSingleModuleDef(mdguid)
                Dim returnID As Integer = -1
                If rs.HasRows Then
                    While rs.Read()
                        ' Stops at the first row for the requested portal, so later rows for the
                        ' same portal are not considered.
                        If rs("PortalID") = PortalID Then
                            returnID = rs("IDModuleDef")
                            Exit While
                        End If
                    End While
                End If
                If Not rs Is Nothing Then rs.Close()
                Return returnID
            Catch ex As Exception
                GetModuleDefID = -1
                ExceptionManager.Publish(ex)
                SendMsgError(Me, New QuickPackEventArgs(ex))
            End Try
            Return -1
        End Function
        ''' <summary>
        ''' Finds a module definition by its owning configuration's qpguid and its desktop source.
        ''' Analysize calls it for pages with qpguid and srcfile strings, which binds to this
        ''' overload. Empty or Nothing inputs return -1 at once; otherwise the configuration with
        ''' that qpguid is found among _PortalID's configurations, then the definition with that
        ''' ConfigID and DesktopSrc. Each miss is reported as information and gives -1.
        ''' </summary>
        Private Function GetModuleDefID(ByVal qpguid As String, ByVal desktopsrc As String) As Integer
            GetModuleDefID = -1
            Try
                If qpguid Is Nothing OrElse qpguid.Length = 0 Then Return -1
                If desktopsrc Is Nothing OrElse desktopsrc.Length = 0 Then Return -1
                Dim configID As Integer = -1
                Dim rs As SqlDataReader = objConfig.GetConfigSR(_PortalID, True)
                If rs.HasRows Then
                    While rs.Read()
                        ' Takes the first configuration whose qpguid matches; its id must then
                        ' equal the definition's ConfigID.
                        If rs("qpguid") = qpguid Then
                            configID = rs("IDConfig")
                            Exit While
                        End If
                    End While
                End If
                rs.Close()
                If configID = -1 Then
                    SendMsgInfo(Me, New QuickPackEventArgs("Configuration not found for DesktopSrc:" & desktopsrc))
                Else
                    Dim ModulesDB As ModulesDB = New ModulesDB(_ConnectionString)
                    Dim objModules As DataSet = ModulesDB.GetModuleDefDS(-1, _PortalID, True)
                    Dim dv As DataView
                    If objModules.Tables(0) IsNot Nothing AndAlso objModules.Tables(0).Rows.Count > 0 Then
                        dv = New DataView(objModules.Tables(0))
                    Else
                        dv = Nothing
                    End If
                    If Not dv Is Nothing Then
                        ' For configID 7 and desktop source News/View.ascx the filter reads
                        ' ConfigID=7 AND DesktopSrc='News/View.ascx', and the first match's id is
                        ' returned.
                        dv.RowFilter = "ConfigID=" & configID & " AND DesktopSrc='" & desktopsrc & "'"
                        Select Case dv.Count
                            Case 0
                                SendMsgInfo(Me, New QuickPackEventArgs("Module Definition not found for DesktopSrc:" & desktopsrc))
                            Case Else
                                Return dv(0)("IDModuleDef")
                        End Select
                        dv.RowFilter = ""
                    Else
                        SendMsgInfo(Me, New QuickPackEventArgs("Module Definition not found for DesktopSrc:" & desktopsrc))
                    End If
                End If
            Catch ex As Exception
                ' Errors are reported but not published, and the method falls through to -1.
                SendMsgError(Me, New QuickPackEventArgs(ex))
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Checks the package against the database before installing. It reads the configuration
        ''' XML unless SkipRead is set, decides whether this is an upgrade, then runs nine checks:
        ''' dependencies, tables, stored procedures, sections, pages, tasks, task links, module
        ''' definitions and files. Findings are written onto the XML elements as error, qpskip,
        ''' qpalter or qptableid attributes, and _Conflict is set for the serious ones; the file
        ''' check also rebuilds _FileCollection. Conflicts do not change the result: False means the
        ''' XML could not be read or a check threw.
        ''' </summary>
        Public Function Analysize(ByVal tConfigurationList As beldaVan.Factory.Configuration.ConfigurationList, Optional ByVal filename As String = "", Optional ByVal SkipRead As Boolean = False) As Boolean
            Dim retVal As Boolean = True
            Dim ConfigurationCollection As New Hashtable
            ' Cleared on each call, so the flag only reflects this run's findings.
            _Conflict = False
            ' Stored for the file check below, which looks up a dependency's files in it, and for
            ' LoadConfiguration, which registers a new configuration in it.
            ConfigurationList = tConfigurationList
            ' With SkipRead, the XML already loaded on this instance is checked again without
            ' rereading any file.
            If SkipRead Then
            Else
                ' With no file name, config.xml in _InstallDirectory is read; a failed read ends
                ' the check with False.
                If filename.Length = 0 Then filename = _InstallDirectory & "config.xml"
                If Not ReadConfiguration(filename) Then
                    Return False
                End If
            End If
            ' force a new connection for the module.
            SetConnection()
            Dim rs As SqlDataReader
            Try
                rs = objConfig.GetConfigSR(_PortalID, True)
            Catch ex As Exception
                ' If the configuration list cannot be read, the method returns True at once
                ' without running any check, and _Conflict stays False.
                Return True
            End Try
            Dim dsConfig As DataSet
            Dim strError As String
            Dim dvResult As DataView
            Try
                If rs.HasRows Then
                    While rs.Read()
                        ' Compares each configuration of the portal with the package by name and
                        ' qpguid. Same name with another qpguid is only a conflict; another name
                        ' with the same qpguid means the package renames an existing
                        ' configuration, which becomes the upgrade target and also counts as a
                        ' conflict; same name and qpguid is a plain upgrade. If several rows
                        ' match, the last one read sets _ConfigID.
                        If rs("PortalID") = _PortalID And rs("name") = ndeConfig.GetAttribute("name") And rs("qpguid") <> ndeConfig.GetAttribute("qpguid") Then
                            SendMsgInfo(Me, New QuickPackEventArgs("Configuration has duplicate name with different qpguid"))
                            _Conflict = True
                        ElseIf rs("PortalID") = _PortalID And rs("name") <> ndeConfig.GetAttribute("name") And rs("qpguid") = ndeConfig.GetAttribute("qpguid") Then
                            SendMsgInfo(Me, New QuickPackEventArgs("Configuration has the name change - note other modules may need new versions to function properly"))
                            _ConfigID = rs("IDConfig")
                            _Upgrade = True
                            _Conflict = True
                        ElseIf rs("PortalID") = _PortalID And rs("name") = ndeConfig.GetAttribute("name") And rs("qpguid") = ndeConfig.GetAttribute("qpguid") Then
                            _ConfigID = rs("IDConfig")
                            _Upgrade = True
                        End If
                    End While
                End If
                ' Every upgrade also turns on _ForceInstall.
                If _Upgrade Then _ForceInstall = True
                rs.Close()

                '---
                ' Checking confiuration dependency (child requirment)
                '---
                Try
                    ' Progress runs in nine steps numbered 0 to 8 out of a total of 8, one per
                    ' check.
                    SendProgress(0, "Reading dependency", 8, False)
                    ' All configurations are loaded, then filtered per dependency by qpguid and
                    ' _PortalID.
                    dsConfig = objConfig.GetConfigDS(-1, True)
                    If dsConfig.Tables(0) IsNot Nothing Then
                        dvResult = New DataView(dsConfig.Tables(0))
                    Else
                        dvResult = Nothing
                    End If
                    If Not dvResult Is Nothing Then
                        If Not ndeDependency Is Nothing AndAlso ndeDependency.ChildNodes.Count Then
                            For Each ce As XmlElement In ndeDependency.ChildNodes
                                strError = ""
                                If Not ce.HasAttribute("qpignore") Then
                                    dvResult.RowFilter = "qpguid='" & ce.GetAttribute("qpguid") & "' AND PortalID=" & _PortalID
                                    Select Case dvResult.Count
                                        Case 0
                                            ' A dependency with no installed configuration on this
                                            ' portal is marked on its element and counts as a
                                            ' conflict.
                                            ce.SetAttribute("error", "Dependency not found")
                                            _Conflict = True
                                        Case Else
                                            ' Only the first failing test writes its message: a
                                            ' name mismatch, then an installed major below the
                                            ' required one, then an installed minor below the
                                            ' required one with equal majors. The attribute
                                            ' strings are compared with the numbers by late
                                            ' binding; installed 2.3 against a required 2.5
                                            ' reports the possible version limitation, installed
                                            ' 1.9 against 2.0 reports that a new version is
                                            ' required.
                                            If dvResult(0)("Name") <> ce.GetAttribute("name") Then
                                                _Conflict = True
                                                ce.SetAttribute("error", "Dependency found - name does not match: looking for(" & dvResult(0)("Name"))
                                            ElseIf dvResult(0)("cMajor") < ce.GetAttribute("major") Then
                                                _Conflict = True
                                                ce.SetAttribute("error", "Dependency found - New version required: installed(" & dvResult(0)("cMajor") & "." & dvResult(0)("cMinor") & "." & dvResult(0)("cRev"))
                                            ElseIf dvResult(0)("cMinor") < ce.GetAttribute("minor") And dvResult(0)("cMajor") = ce.GetAttribute("major") Then
                                                _Conflict = True
                                                ce.SetAttribute("error", "Dependency found - Possible version limitation but not likely: installed (" & dvResult(0)("cMajor") & "." & dvResult(0)("cMinor") & "." & dvResult(0)("cRev"))
                                            End If
                                            ' Every found dependency, problem or not, is recorded
                                            ' by configuration id so the file check can recognise
                                            ' files owned by a dependency; two elements naming the
                                            ' same configuration make Add throw, which ends
                                            ' Analysize with False.
                                            ConfigurationCollection.Add(CInt(dvResult(0)("IDConfig")), ce.GetAttribute("qpguid"))
                                    End Select
                                    dvResult.RowFilter = ""
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    SendMsgError(Me, New QuickPackEventArgs(ex))
                    Return False
                End Try
                '---
                ' Checking for tables.
                '---
                Try
                    SendProgress(1, "Reading tables", 8, False)
                    ' Registered tables of every configuration, filtered by name per element.
                    dsConfig = objConfig.GetConfigTablesDS(-1)
                    If dsConfig.Tables(0) IsNot Nothing AndAlso dsConfig.Tables(0).Rows.Count > 0 Then
                        dvResult = New DataView(dsConfig.Tables(0))
                    Else
                        dvResult = Nothing
                    End If
                    If Not ndeTables Is Nothing AndAlso ndeTables.ChildNodes.Count Then
                        For Each ce As XmlElement In ndeTables.ChildNodes
                            strError = ""
                            If Not ce.HasAttribute("qpignore") And Not ce.HasAttribute("qpskip") Then
                                If Not dvResult Is Nothing Then
                                    dvResult.RowFilter = "name='" & ce.GetAttribute("name") & "'"
                                    Dim ColumnHash As New Hashtable
                                    ' ColumnHash is filled by GetPrimaryFields for the table; the
                                    ' checks below expect every identity field, looked up by
                                    ' lower-cased name, to be in it and every other field not to
                                    ' be, and word their messages as primary-key mismatches.
                                    GetPrimaryFields(ce.GetAttribute("name"), ColumnHash)
                                    Select Case dvResult.Count
                                        Case 0
                                            ' A table registered to no configuration but present
                                            ' in the database is compared column by column with
                                            ' the package; if nothing differs it is marked qpskip,
                                            ' so LoadTables will not run its script.
                                            If IsTableExist(ce.GetAttribute("name")) Then
                                                ' now if the table exist but is not part of the upgrade, then is a conflict
                                                Dim sql As String = "select * from Information_Schema.Columns where Table_Name='" & Replace(ce.GetAttribute("name"), "'", "''") & "' ORDER BY ORDINAL_POSITION;"
                                                ' Reads the live column definitions in ordinal
                                                ' order; the table name is quote-escaped for the
                                                ' literal.
                                                Dim ds As DataSet = objConfig.GetSQLPassThroughDS(sql, Nothing)
                                                Dim dv As DataView
                                                If Not ds Is Nothing AndAlso ds.Tables(0) IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
                                                    dv = New DataView(ds.Tables(0))
                                                Else
                                                    dv = Nothing
                                                End If

                                                If Not dv Is Nothing Then
                                                    Dim real As Integer = dv.Count
                                                    Dim fdCount As Integer = 0
                                                    For Each cf As XmlElement In ce.ChildNodes
                                                        ' Only fields with release 1 are compared, and
                                                        ' fdCount numbers them among themselves, so it is a
                                                        ' field's position counting released fields only.
                                                        If cf.GetAttribute("release") = "1" Then
                                                            Dim schanged As Boolean = False
                                                            Dim sChangedPart As String = ""
                                                            fdCount += 1
                                                            dv.RowFilter = "COLUMN_NAME='" & cf.GetAttribute("name") & "'"
                                                            Select Case dv.Count
                                                                ' A released field missing from the live table sets
                                                                ' strError to the unknown-configuration message,
                                                                ' replacing whatever earlier fields had added.
                                                                Case 0
                                                                    _Conflict = True
                                                                    strError = "Table exists - Unknown configuration, "
                                                                Case Is > 0
                                                                    ' Now need to verify each part of the column is the same.
                                                                    If CBool(cf.GetAttribute("identity")) Then
                                                                        If Not ColumnHash.ContainsKey(cf.GetAttribute("name").ToLower) Then
                                                                            _Conflict = True
                                                                            schanged = True
                                                                            strError &= cf.GetAttribute("name") & " is not a primary key, "
                                                                            sChangedPart &= cf.GetAttribute("name") & " is not a primary key, "
                                                                        End If
                                                                    Else
                                                                        If ColumnHash.ContainsKey(cf.GetAttribute("name").ToLower) Then
                                                                            _Conflict = True
                                                                            schanged = True
                                                                            strError &= cf.GetAttribute("name") & " is a primary key, "
                                                                            sChangedPart &= cf.GetAttribute("name") & " is a primary key, "
                                                                        End If
                                                                    End If
                                                                    ' Position counts as changed only if the live
                                                                    ' ordinal matches neither the package ordinal nor
                                                                    ' fdCount: a field with ordinal 5 that is the third
                                                                    ' released field passes when the live column sits at
                                                                    ' 3.
                                                                    If dv(0)("ORDINAL_POSITION") <> CInt(cf.GetAttribute("ordinal")) AndAlso fdCount <> CInt(cf.GetAttribute("ordinal")) Then
                                                                        _Conflict = True
                                                                        schanged = True
                                                                        strError &= cf.GetAttribute("name") & " position changed, "
                                                                        sChangedPart &= cf.GetAttribute("name") & " position changed, "
                                                                    End If
                                                                    ' ReturnType maps the live DATA_TYPE, and its
                                                                    ' ToString is compared with the package type without
                                                                    ' regard to case.
                                                                    If ReturnType(CStr(dv(0)("DATA_TYPE"))).ToString.ToLower <> cf.GetAttribute("type").ToLower Then
                                                                        _Conflict = True
                                                                        schanged = True
                                                                        strError &= cf.GetAttribute("name") & " type changed, "
                                                                        sChangedPart &= cf.GetAttribute("name") & " type changed, "
                                                                    End If
                                                                    ' A NULL maximum length goes through DBConvertNulls
                                                                    ' before the numeric comparison, so the package size
                                                                    ' for such columns must equal that converted value.
                                                                    If DBConvertNulls.CDBNull(dv(0)("CHARACTER_MAXIMUM_LENGTH"), DBConvertNulls.DBDataTypes.DBInteger) <> CInt(cf.GetAttribute("size")) Then
                                                                        _Conflict = True
                                                                        strError &= cf.GetAttribute("name") & " length changed, "
                                                                        sChangedPart &= cf.GetAttribute("name") & " length changed, "
                                                                    End If
                                                                    ' Defaults are compared as text, ignoring case only;
                                                                    ' the package value must match the stored default
                                                                    ' expression character for character.
                                                                    If CStr(DBConvertNulls.CDBNull(dv(0)("COLUMN_DEFAULT"), DBConvertNulls.DBDataTypes.DBString)).ToLower <> cf.GetAttribute("default").ToLower Then
                                                                        _Conflict = True
                                                                        strError &= cf.GetAttribute("name") & " default value changed, "
                                                                        sChangedPart &= cf.GetAttribute("name") & " default value changed, "
                                                                    End If
                                                                    ' IS_NULLABLE holds NO or YES; NO requires the
                                                                    ' package's null attribute to be false, anything
                                                                    ' else requires it to be true.
                                                                    Dim strValue As String = CStr(DBConvertNulls.CDBNull(dv(0)("IS_NULLABLE"), DBConvertNulls.DBDataTypes.DBString)).ToLower
                                                                    If strValue = "no" Then
                                                                        If CBool(cf.GetAttribute("null")) Then
                                                                            _Conflict = True
                                                                            strError &= cf.GetAttribute("name") & " null value changed, "
                                                                            sChangedPart &= cf.GetAttribute("name") & " null value changed, "
                                                                        End If
                                                                    Else
                                                                        If Not CBool(cf.GetAttribute("null")) Then
                                                                            _Conflict = True
                                                                            strError &= cf.GetAttribute("name") & " null value changed, "
                                                                            sChangedPart &= cf.GetAttribute("name") & " null value changed, "
                                                                        End If
                                                                    End If
                                                            End Select
                                                            dv.RowFilter = ""
                                                        End If
                                                    Next
                                                End If
                                                If strError.Length Then
                                                    ' The trailing comma and space are stripped: "a type
                                                    ' changed, b null value changed, " becomes "a type
                                                    ' changed, b null value changed".
                                                    ce.SetAttribute("error", strError.Substring(0, strError.Length - 2)) ' Chop off the comma
                                                Else
                                                    ' A matching unregistered table gets qpskip, which
                                                    ' LoadTables treats as not to be run.
                                                    ce.SetAttribute("qpskip", "currently exists - the same layout.")
                                                End If
                                            End If
                                        Case Else
                                            ' A registered table: its config-table id is stored on
                                            ' the element, then ownership and version are checked
                                            ' before the fields.
                                            ce.SetAttribute("qptableid", dvResult(0)("IDConfigTables"))
                                            ' Ownership by another configuration is a conflict
                                            ' only outside an upgrade; a registered version above
                                            ' the package's is a conflict in either mode.
                                            If CInt(dvResult(0)("ConfigID")) <> _ConfigID And Not _Upgrade Then
                                                _Conflict = True
                                                strError = "Table exists - Configurations do not match, "
                                            ElseIf CInt(dvResult(0)("tblVersion")) > CInt(ce.GetAttribute("version")) Then
                                                _Conflict = True
                                                strError = "Table found - New version may be required, "
                                            End If
                                            'check the fields & make sure it is not new
                                            Dim ds As DataSet
                                            Dim dvd As DataView
                                            ' Fields registered for the table, compared with every
                                            ' package field, released or not.
                                            ds = objConfig.GetConfigFieldsDS(dvResult(0)("IDConfigTables"))
                                            If Not ds Is Nothing AndAlso ds.Tables(0) IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
                                                dvd = New DataView(ds.Tables(0))
                                            Else
                                                dvd = Nothing
                                            End If
                                            If Not dvd Is Nothing Then
                                                Dim real As Integer = dvd.Count
                                                If ce IsNot Nothing AndAlso ce.ChildNodes.Count Then
                                                    Dim fdCount As Integer = 0
                                                    For Each cf As XmlElement In ce.ChildNodes
                                                        fdCount += 1
                                                        Dim schanged As String = ""
                                                        dvd.RowFilter = "Name='" & cf.GetAttribute("name") & "'"
                                                        Select Case dvd.Count
                                                            Case 0
                                                                _Conflict = True
                                                                ' A package field missing from the registered fields
                                                                ' is a position change when its ordinal is within
                                                                ' the registered count, and a new column otherwise:
                                                                ' with 6 registered fields, ordinal 4 gives position
                                                                ' changed and ordinal 7 marks the table qpalter.
                                                                ' Both set _Conflict.
                                                                If real >= CInt(cf.GetAttribute("ordinal")) Then
                                                                    strError &= cf.GetAttribute("name") & " position changed, "
                                                                    schanged &= cf.GetAttribute("name") & " position changed, "
                                                                Else
                                                                    ce.SetAttribute("qpalter", "Requires altering.")
                                                                    strError &= cf.GetAttribute("name") & " requires altering, "
                                                                End If
                                                            Case Is > 0
                                                                If CBool(cf.GetAttribute("identity")) Then
                                                                    If Not ColumnHash.ContainsKey(cf.GetAttribute("name").ToLower) Then
                                                                        _Conflict = True
                                                                        strError &= cf.GetAttribute("name") & " is not a primary key, "
                                                                        schanged &= cf.GetAttribute("name") & " is not a primary key, "
                                                                    End If
                                                                Else
                                                                    If ColumnHash.ContainsKey(cf.GetAttribute("name").ToLower) Then
                                                                        _Conflict = True
                                                                        strError &= cf.GetAttribute("name") & " is a primary key, "
                                                                        schanged &= cf.GetAttribute("name") & " is a primary key, "
                                                                    End If
                                                                End If
                                                                ' verify fields exist
                                                                If dvd(0)("fdSort") <> CInt(cf.GetAttribute("ordinal")) And dvd(0)("fdSort") <> fdCount Then
                                                                    _Conflict = True
                                                                    strError &= cf.GetAttribute("name") & " position changed, "
                                                                    schanged &= cf.GetAttribute("name") & " position changed, "
                                                                End If
                                                                ' fdType holds a SqlDbType number whose enum name is
                                                                ' compared case-sensitively with type; 12 gives
                                                                ' NVarChar and 22 gives VarChar.
                                                                If CType(dvd(0)("fdType"), SqlDbType).ToString <> cf.GetAttribute("type") Then
                                                                    _Conflict = True
                                                                    strError &= cf.GetAttribute("name") & " type changed, "
                                                                    schanged &= cf.GetAttribute("name") & " type changed, "
                                                                End If
                                                                ' Any difference in size raises this message,
                                                                ' whether the package size is smaller or larger.
                                                                If dvd(0)("fdSize") <> CInt(cf.GetAttribute("size")) Then
                                                                    _Conflict = True
                                                                    strError &= cf.GetAttribute("name") & " size has shrunk, "
                                                                    schanged &= cf.GetAttribute("name") & " size has shrunk, "
                                                                End If
                                                                ' The registered default text must equal the package
                                                                ' default apart from case.
                                                                If CStr(dvd(0)("fdDefault")).ToLower <> cf.GetAttribute("default").ToLower Then
                                                                    _Conflict = True
                                                                    strError &= cf.GetAttribute("name") & " default value changed, "
                                                                    schanged &= cf.GetAttribute("name") & " default value changed, "
                                                                End If
                                                                ' Compared as Booleans, so 1, True or -1 in the
                                                                ' package all equal a true fdNull.
                                                                If CBool(cf.GetAttribute("null")) <> CBool(dvd(0)("fdNull")) Then
                                                                    _Conflict = True
                                                                    strError &= cf.GetAttribute("name") & " null value changed, "
                                                                    schanged &= cf.GetAttribute("name") & " null value changed, "
                                                                End If
                                                        End Select
                                                        dvd.RowFilter = ""
                                                        ' Per-field messages go on the field element,
                                                        ' trimmed of the trailing comma and space; the
                                                        ' combined list goes on the table element below.
                                                        If schanged.Length Then
                                                            cf.SetAttribute("error", schanged.Substring(0, schanged.Length - 2)) ' Chop off the comma
                                                        End If
                                                    Next
                                                End If
                                            End If
                                            ' With no errors, a table of the configuration being
                                            ' upgraded is marked qpskip so LoadTables leaves it,
                                            ' while a table owned by another configuration during
                                            ' an upgrade is flagged as shared and counts as a
                                            ' conflict.
                                            If CInt(dvResult(0)("ConfigID")) = _ConfigID And _Upgrade And strError.Length = 0 Then
                                                ce.SetAttribute("qpskip", "Currently exists.")
                                            ElseIf _Upgrade And strError.Length = 0 Then
                                                _Conflict = True
                                                ce.SetAttribute("error", "Currently exists under another quickpack - ignore, but understand a join exists.")
                                            End If
                                    End Select
                                    dvResult.RowFilter = ""
                                Else
                                    ' With no registered tables anywhere, any table already
                                    ' present in the database is a conflict.
                                    If IsTableExist(ce.GetAttribute("name")) Then
                                        _Conflict = True
                                        strError = "Table exists - Unknown configuration, "
                                    End If
                                End If
                            End If
                            If strError.Length Then
                                ce.SetAttribute("error", strError.Substring(0, strError.Length - 2)) ' Chop off the comma
                            End If
                        Next
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    SendMsgError(Me, New QuickPackEventArgs(ex))
                    Return False
                End Try
                '---
                ' Checking for Stored Pocedures
                '---
                Try
                    SendProgress(2, "Reading stored procedures", 8, False)
                    ' Registered procedures of every configuration, filtered by name per element.
                    dsConfig = objConfig.GetConfigSPDS(-1)
                    If dsConfig.Tables(0) IsNot Nothing AndAlso dsConfig.Tables(0).Rows.Count > 0 Then
                        dvResult = New DataView(dsConfig.Tables(0))
                    Else
                        dvResult = Nothing
                    End If
                    If Not ndeSPs Is Nothing AndAlso ndeSPs.ChildNodes.Count Then
                        For Each ce As XmlElement In ndeSPs.ChildNodes
                            strError = ""
                            If Not ce.HasAttribute("qpignore") And Not ce.HasAttribute("qpskip") Then
                                If Not dvResult Is Nothing Then
                                    dvResult.RowFilter = "name='" & ce.GetAttribute("name") & "'"
                                    Select Case dvResult.Count
                                        Case 0
                                            ' An unregistered procedure that already exists in the
                                            ' database is a conflict.
                                            If IsSPExist(ce.GetAttribute("name")) Then
                                                _Conflict = True
                                                strError = "Stored Procedure exists - Unknown configuration, "
                                            End If
                                        Case Is > 0
                                            ' A registered procedure owned by another
                                            ' configuration conflicts only outside an upgrade.
                                            ' Otherwise a registered major above the package's
                                            ' requires a new version, and with equal majors a
                                            ' registered minor above the package's is a possible
                                            ' limitation: registered 2.4 against package 2.3 gives
                                            ' the limitation message. These two write their
                                            ' message directly.
                                            If CInt(dvResult(0)("ConfigID")) <> _ConfigID And Not _Upgrade Then
                                                _Conflict = True
                                                strError = "Stored Procedure exists - Configurations do not match, "
                                            ElseIf dvResult(0)("spMajor") > CInt(ce.GetAttribute("major")) Then
                                                _Conflict = True
                                                ce.SetAttribute("error", "Stored Procedure found - New version required")
                                            ElseIf dvResult(0)("spMajor") = CInt(ce.GetAttribute("major")) And dvResult(0)("spMinor") > CInt(ce.GetAttribute("minor")) Then
                                                ce.SetAttribute("error", "Stored Procedure found - Possible version limitation")
                                                _Conflict = True
                                            End If
                                    End Select
                                    dvResult.RowFilter = ""
                                Else
                                    If IsSPExist(ce.GetAttribute("name")) Then
                                        _Conflict = True
                                        strError = "Stored Procedure exists - Unknown configuration, "
                                    End If
                                End If
                            End If
                            If strError.Length Then
                                ce.SetAttribute("error", strError.Substring(0, strError.Length - 2)) ' Chop off the comma
                            End If
                        Next
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    SendMsgError(Me, New QuickPackEventArgs(ex))
                    Return False
                End Try
                '---
                ' Check for Config Sections 
                '---
                Try
                    ' Each section is checked three times, by name, by enum value and by code,
                    ' against sections of every configuration.
                    SendProgress(3, "Reading sections", 8, False)
                    dsConfig = objConfig.GetConfigSectionsDS(-1)
                    If dsConfig.Tables(0) IsNot Nothing AndAlso dsConfig.Tables(0).Rows.Count > 0 Then
                        dvResult = New DataView(dsConfig.Tables(0))
                    Else
                        dvResult = Nothing
                    End If
                    If Not dvResult Is Nothing Then
                        If Not ndeSections Is Nothing AndAlso ndeSections.ChildNodes.Count Then
                            For Each ce As XmlElement In ndeSections.ChildNodes
                                If Not ce.HasAttribute("qpignore") Then
                                    Dim bSkip As Boolean = False
                                    Dim strMsg As String = ""
                                    dvResult.RowFilter = "Name='" & ce.GetAttribute("name") & "'"
                                    If dvResult.Count > 0 Then
                                        ' A match in another configuration outside an upgrade adds
                                        ' to the message; matches in this configuration, or any
                                        ' match during an upgrade, are accepted. A section
                                        ' matching by name and by code ends with "Name matches,
                                        ' Code matches".
                                        If CInt(dvResult(0)("ConfigID")) <> _ConfigID And Not _Upgrade Then
                                            _Conflict = True
                                            strMsg = "Name matches, "
                                        Else
                                            bSkip = True
                                        End If
                                    End If
                                    dvResult.RowFilter = ""
                                    ' enumvalue goes into the filter unquoted, so a non-numeric
                                    ' value throws and ends Analysize with False.
                                    dvResult.RowFilter = "EnumValue=" & ce.GetAttribute("enumvalue")
                                    If dvResult.Count > 0 Then
                                        If CInt(dvResult(0)("ConfigID")) <> _ConfigID And Not _Upgrade Then
                                            _Conflict = True
                                            strMsg &= "Value matches, "
                                        Else
                                            bSkip = True
                                        End If
                                    End If
                                    dvResult.RowFilter = ""
                                    dvResult.RowFilter = "Code='" & ce.GetAttribute("code") & "'"
                                    If dvResult.Count > 0 Then
                                        If CInt(dvResult(0)("ConfigID")) <> _ConfigID And Not _Upgrade Then
                                            _Conflict = True
                                            strMsg &= "Code matches, "
                                        Else
                                            bSkip = True
                                        End If
                                    End If
                                    dvResult.RowFilter = ""
                                    ' The trailing comma and space are trimmed before the message
                                    ' is stored.
                                    If strMsg.Length Then ce.SetAttribute("error", strMsg.Substring(0, strMsg.Length - 2))
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    SendMsgError(Me, New QuickPackEventArgs(ex))
                    Return False
                End Try
                '---
                ' Check for Config Pages 
                '---
                Try
                    ' Only pages carrying a qpguid are checked; their module definition is looked
                    ' up through the (String, String) overload of GetModuleDefID, with srcfile as
                    ' the desktop source.
                    SendProgress(4, "Reading pages", 8, False)
                    Dim DesktopModuleID As Integer
                    If Not ndePages Is Nothing AndAlso ndePages.ChildNodes.Count Then
                        For Each ce As XmlElement In ndePages.ChildNodes
                            DesktopModuleID = -1
                            If ce.HasAttribute("qpguid") And Not ce.HasAttribute("qpignore") Then
                                DesktopModuleID = GetModuleDefID(ce.GetAttribute("qpguid"), ce.GetAttribute("srcfile"))
                                If DesktopModuleID = -1 Then
                                    ' A missing definition is marked on the page as a warning and
                                    ' does not set _Conflict.
                                    ce.SetAttribute("error", "ModuleDefID not found in system - this is a warning")
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    SendMsgError(Me, New QuickPackEventArgs(ex))
                    Return False
                End Try
                '---
                ' Check for Config Tasks
                '---
                Try
                    ' The task and task-link checks only mark elements; neither sets _Conflict.
                    SendProgress(5, "Reading tasks", 8, False)
                    If Not ndeTasks Is Nothing AndAlso ndeTasks.ChildNodes.Count Then
                        ' We only need the task list to check for duplicate guids.
                        dsConfig = objConfig.GetConfigTasksDS(-1)
                        If dsConfig.Tables(0) IsNot Nothing AndAlso dsConfig.Tables(0).Rows.Count > 0 Then
                            dvResult = New DataView(dsConfig.Tables(0))
                        Else
                            dvResult = Nothing
                        End If
                        If Not dvResult Is Nothing Then
                            For Each ce As XmlElement In ndeTasks.ChildNodes
                                If Not ce.HasAttribute("qpignore") And Not ce.HasAttribute("qpreplace") Then
                                    dvResult.RowFilter = "taskGUID='" & ce.GetAttribute("taskguid") & "'"
                                    Select Case dvResult.Count
                                        Case Is > 0
                                            ' A task whose taskGUID is already registered is
                                            ' marked only on a fresh install; during an upgrade it
                                            ' passes unmarked.
                                            If Not _Upgrade Then ce.SetAttribute("error", "Task already exists in system")
                                    End Select
                                    dvResult.RowFilter = ""
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    SendMsgError(Me, New QuickPackEventArgs(ex))
                    Return False
                End Try
                '---
                ' Check for Config Task Links
                '---
                Try
                    SendProgress(6, "Reading task links", 8, False)
                    If Not ndeTaskLinks Is Nothing AndAlso ndeTaskLinks.ChildNodes.Count Then
                        ' We only need the task links to check for duplicate guids.
                        dsConfig = objConfig.GetConfigTaskLinkDS(_PortalID, 0, True)
                        If dsConfig.Tables(0) IsNot Nothing AndAlso dsConfig.Tables(0).Rows.Count > 0 Then
                            dvResult = New DataView(dsConfig.Tables(0))
                        Else
                            dvResult = Nothing
                        End If
                        If Not dvResult Is Nothing Then
                            For Each ce As XmlElement In ndeTaskLinks.ChildNodes
                                If Not ce.HasAttribute("qpignore") And Not ce.HasAttribute("qpreplace") Then
                                    ' Any link of _PortalID with the same taskGUID marks the
                                    ' element, whether or not this is an upgrade.
                                    dvResult.RowFilter = "taskGUID='" & ce.GetAttribute("taskguid") & "'"
                                    Select Case dvResult.Count
                                        Case Is > 0
                                            ce.SetAttribute("error", "Top level task chain already exists in system")
                                    End Select
                                    dvResult.RowFilter = ""
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    SendMsgError(Me, New QuickPackEventArgs(ex))
                    Return False
                End Try
                '---
                ' Check for Config Module Defs - make sure the Module not already valid - verify source is the same
                '---
                Try
                    ' Module definitions are checked only on a fresh install: any existing
                    ' definition on the portal with the same desktop or mobile source is a
                    ' conflict.
                    If Not _Upgrade Then

                        SendProgress(7, "Reading modules", 8, False)
                        Dim rsModule As ModulesDB = New ModulesDB(_ConnectionString)
                        Dim dsModule As DataSet
                        Dim dvModule As DataView
                        Dim strModule As String
                        Dim strDesktop As String
                        Dim strMobile As String
                        dsModule = rsModule.GetModuleDefDS(-1, _PortalID, True)
                        If dsModule.Tables(0) IsNot Nothing AndAlso dsModule.Tables(0).Rows.Count > 0 Then
                            dvModule = New DataView(dsModule.Tables(0))
                        Else
                            dvModule = Nothing
                        End If

                        If Not dvModule Is Nothing Then
                            If Not ndeModuleDefs Is Nothing AndAlso ndeModuleDefs.ChildNodes.Count Then
                                For Each ce As XmlElement In ndeModuleDefs.ChildNodes
                                    If Not ce.HasAttribute("qpignore") Then
                                        strModule = ""
                                        strDesktop = ""
                                        strMobile = ""
                                        strDesktop = ce.GetAttribute("desktopsrc")
                                        ' Sources of 4 characters or fewer, including empty ones,
                                        ' are not checked; view.ascx, at 9 characters, is.
                                        If strDesktop.Length > 4 Then
                                            dvModule.RowFilter = "DesktopSrc='" & ce.GetAttribute("desktopsrc") & "'"
                                            If dvModule.Count > 0 Then
                                                _Conflict = True
                                                strModule = "Existing Desktop Source, "
                                            End If
                                            dvModule.RowFilter = ""
                                        End If
                                        strMobile = ce.GetAttribute("mobilesrc")
                                        If strMobile.Length > 4 Then
                                            dvModule.RowFilter = "MobileSrc='" & ce.GetAttribute("mobilesrc") & "'"
                                            If dvModule.Count > 0 Then
                                                _Conflict = True
                                                strModule &= "Existing Mobile Source, "
                                            End If
                                            dvModule.RowFilter = ""
                                        End If
                                        If strModule.Length Then ce.SetAttribute("error", strModule.Substring(0, strModule.Length - 2))
                                    End If
                                Next
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    SendMsgError(Me, New QuickPackEventArgs(ex))
                    Return False
                End Try
                '------------------------------------
                ' Check for Files
                '------------------------------------
                Try
                    ' Make sure to clear out the files just in case.
                    SendProgress(8, "Reading files", 8, False)
                    ' _FileCollection is rebuilt from scratch: every file element, ignored or not,
                    ' gets an entry keyed by its lower-cased full path, valued 0 for qpskip and 1
                    ' otherwise. Two elements with the same full path make Add throw, ending
                    ' Analysize with False.
                    _FileCollection = New Hashtable
                    Dim dsFile As DataSet
                    Dim drF As SqlDataReader
                    Dim dvFile As DataView
                    Dim strFile As String
                    Dim strFullFile As String
                    dsFile = objConfig.GetConfigFileDS(-1)
                    ' Unlike the other checks, this view is created even when there are no rows,
                    ' so the file map below is still built against an empty table.
                    If dsFile.Tables(0) IsNot Nothing Then
                        dvFile = New DataView(dsFile.Tables(0))
                    Else
                        dvFile = Nothing
                    End If
                    If Not dvFile Is Nothing Then
                        If Not ndeFiles Is Nothing AndAlso ndeFiles.ChildNodes.Count Then
                            For Each ce As XmlElement In ndeFiles.ChildNodes
                                strFile = ""
                                strFullFile = ""
                                ' Joins path and name with exactly one backslash: path
                                ' Modules\News plus view.aspx gives modules\news\view.aspx after
                                ' lower-casing.
                                If ce.GetAttribute("path").EndsWith("\") Then
                                    strFullFile = ce.GetAttribute("path") & ce.GetAttribute("name")
                                Else
                                    strFullFile = ce.GetAttribute("path") & "\" & ce.GetAttribute("name")
                                End If
                                strFullFile = strFullFile.ToLower
                                If Not ce.HasAttribute("qpignore") And Not ce.HasAttribute("qpreplace") And Not ce.HasAttribute("qpskip") Then
                                    ' Registered files of any configuration with the same name and
                                    ' path are compared; an identical MD5 means the same file and
                                    ' nothing is reported.
                                    dvFile.RowFilter = "filename='" & ce.GetAttribute("name") & "' AND filepath='" & ce.GetAttribute("path") & "'"
                                    Select Case dvFile.Count
                                        Case Is > 0
                                            If dvFile(0)("FileMD5") = ce.GetAttribute("md5") Then
                                                '' SAME file
                                            Else
                                                ' A different file owned by another configuration,
                                                ' outside an upgrade: if that configuration is one
                                                ' of the package's dependencies and
                                                ' ConfigurationList holds its file, the versions
                                                ' decide; any failed lookup gives the generic
                                                ' verify-versions conflict.
                                                If dvFile(0)("ConfigID") <> _ConfigID And Not _Upgrade Then
                                                    If ConfigurationCollection.ContainsKey(CInt(dvFile(0)("ConfigID"))) Then
                                                        If Not ConfigurationList Is Nothing Then
                                                            Dim tConfig As beldaVan.Factory.Configuration.Configuration
                                                            Dim tFile As beldaVan.Factory.Configuration.File
                                                            If ConfigurationList.ConfigurationExist(CStr(ConfigurationCollection(CInt(dvFile(0)("ConfigID")))), False, tConfig) Then
                                                                If tConfig.Files.FileExists(strFullFile, tFile) Then
                                                                    ' Check the major and minor version numbers
                                                                    If tFile.Major < CInt(ce.GetAttribute("major")) Then
                                                                        _Conflict = True
                                                                        ce.SetAttribute("error", "File found - New version required")
                                                                    ElseIf tFile.Minor > CInt(ce.GetAttribute("minor")) And tFile.Major = CInt(ce.GetAttribute("major")) Then
                                                                        _Conflict = True
                                                                        ce.SetAttribute("error", "File found - Possible version limitation")
                                                                    Else
                                                                        ' Safely upgrade this file
                                                                    End If
                                                                Else
                                                                    _Conflict = True
                                                                    strFile = "File exists - Please verify versions for conflict"
                                                                End If
                                                            Else
                                                                _Conflict = True
                                                                strFile = "File exists - Please verify versions for conflict"
                                                            End If
                                                        Else
                                                            _Conflict = True
                                                            strFile = "File exists - Please verify versions for conflict"
                                                        End If
                                                    Else
                                                        _Conflict = True
                                                        strFile = "File exists - Please verify versions for conflict"
                                                    End If
                                                ElseIf dvFile(0)("FileMajor") <> CInt(ce.GetAttribute("major")) And Not (dvFile(0)("ConfigID") = _ConfigID And _Upgrade) Then
                                                    _Conflict = True
                                                    ce.SetAttribute("error", "File found - Version in consistent")
                                                ElseIf dvFile(0)("FileMinor") <> CInt(ce.GetAttribute("minor")) And Not (dvFile(0)("ConfigID") = _ConfigID And _Upgrade) Then
                                                    ce.SetAttribute("error", "File found - Version in consistent")
                                                End If
                                            End If
                                            ' The generic message is written last, so after a
                                            ' failed lookup it is the message left on the element.
                                            If strFile.Length Then ce.SetAttribute("error", strFile) ' Report the file message
                                    End Select
                                    dvFile.RowFilter = ""
                                End If
                                ' Need to make sure we load all the files or else some of the security may get lost.
                                If ce.HasAttribute("qpreplace") Then
                                    _FileCollection.Add(strFullFile, 1)
                                Else
                                    ' qpskip is the only case stored as 0; qpreplace files are
                                    ' entered with 1 even though they were not compared.
                                    If ce.HasAttribute("qpskip") Then
                                        _FileCollection.Add(strFullFile, 0)
                                    Else
                                        _FileCollection.Add(strFullFile, 1)
                                    End If
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    SendMsgError(Me, New QuickPackEventArgs(ex))
                    Return False
                End Try
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                SendMsgError(Me, New QuickPackEventArgs(ex))
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Receives the archive library's file-system events for UnzipContents; its ItemProgression
        ''' event drives the progress handler below.
        ''' </summary>
        Private WithEvents fiEvents As New FileSystemEvents()
        ''' <summary>
        ''' Extracts every item of the package archive _QuickPack into _InstallDirectory, decrypting
        ''' with _Password, and reports progress through fiEvents. Returns True when the copy
        ''' finishes; on an exception it publishes and reports it, then ends without an explicit
        ''' value, which for a Boolean function is False.
        ''' </summary>
        Public Function UnzipContents() As Boolean
            Dim zip As ZipArchive = Nothing
            Dim destFolder As DiskFolder = Nothing
            Try
                Try
                    zip = New ZipArchive(New DiskFile(_QuickPack))
                    destFolder = New DiskFolder(_InstallDirectory)
                    zip.DefaultDecryptionPassword = _Password

                    ' Copies with the wildcard filter *, so all items are extracted; LoadTables
                    ' and LoadStoredProcedures read the Table and SP folders under this same
                    ' directory.
                    zip.CopyFilesTo(fiEvents, True, destFolder, True, True, "*")
                    Return True

                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    SendMsgError(Me, New QuickPackEventArgs(ex))
                End Try

            Finally
                ' Clears both references on every path, including after the Return inside the Try.
                zip = Nothing
                destFolder = Nothing
            End Try
        End Function
        ''' <summary>
        ''' Forwards the archive-wide processed and total item counts to the progress bar,
        ''' converting both with CInt.
        ''' </summary>
        Private Sub fiEvents_ItemProgression(ByVal sender As Object, ByVal e As Xceed.FileSystem.ItemProgressionEventArgs) Handles fiEvents.ItemProgression
            SendProgress(CInt(e.AllItems.Processed), "Unpacking files...", CInt(e.AllItems.Total), False)
        End Sub

    End Class
End Namespace
