' Keeps an in-memory collection of File records for one configuration ID and keeps it in step with
' the configuration database through Data.ConfigDB. Load and Refresh clear the collection and,
' when asked to fill it, build one File per database row. AddFile and DeleteFile change the
' collection and the database, and SaveFile and Save write records back, storing the database ID
' assigned to new rows. Files are keyed by their lowercased FilenamePath, and each member File has
' its FileError and VerboseEvent hooked to forwarding handlers so listeners on this list receive
' them. The connection string must be non-empty before SaveFile, Save or Load touch the database.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data.SqlClient
Imports beldaVan.Core.Support


Namespace Configuration

Public Class FileList
    Inherits SysBaseCollection

#Region "Declaration"
        ''' <summary>
        ''' Raised by Load after each database row, with Record the zero-based row index and Total
        ''' the last index, not the row count.
        ''' </summary>
        Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)

        ''' <summary>
        ''' Carries verbose messages from member files; e is ByRef, so a listener can replace the
        ''' argument object.
        ''' </summary>
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As Core.IEventable)
        ''' <summary>
        ''' Raised for this list's own failures with DbaseEventArgs naming the failing method, and
        ''' also for FileError events relayed from member files.
        ''' </summary>
        Public Event FileListError(ByVal sender As Object, ByVal e As Core.IEventable)
        Private _ID As Integer 'Config ID for the file list
        <System.ComponentModel.Browsable(False)>
        Public Parent As Configuration

        Private _CanEdit As Boolean
        ''' <summary>
        ''' Checked for zero length by SaveFile, Save and Load before any database work; each call
        ''' builds its own ConfigDB from it.
        ''' </summary>
        Private _ConnectionString As String

#End Region

#Region "Send Events"
        ''' <summary>
        ''' Attached to each member File's VerboseEvent; the ByRef argument passes through
        ''' RaiseEvent, so a listener that swaps e is seen by the File that raised it.
        ''' </summary>
        Private Sub SendFileListVerbose(ByVal sender As Object, ByRef e As Core.IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub
        ''' <summary>
        ''' Attached to each member File's FileError; sender stays the originating File, so
        ''' listeners can tell which file failed.
        ''' </summary>
        Private Sub SendFileListError(ByVal sender As Object, ByVal e As Core.IEventable)
            RaiseEvent FileListError(sender, e)
        End Sub
        Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub
#End Region


        ''' <summary>
        ''' Only stores the connection string; the collection stays empty and the config ID zero
        ''' until Load sets them.
        ''' </summary>
        Sub New(ByVal aConnection As String)
            _ConnectionString = aConnection
        End Sub


        ''' <summary>
        ''' Setting this does not reload the collection; it changes the parent ID that SaveFile and
        ''' Save write each row under.
        ''' </summary>
        <System.ComponentModel.Browsable(False)>
        Public Property ConfigID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal value As Integer)
                _ID = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)>
        Friend Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal value As Boolean)
                _CanEdit = value
            End Set
        End Property
        <System.ComponentModel.Browsable(False)>
        Public Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal aValue As String)
                _ConnectionString = aValue
            End Set
        End Property

        ''' <summary>
        ''' Gathers the FilenamePath of every member whose Release is 0 into a Hashtable where key
        ''' and value are both the path.
        ''' </summary>
        Public Function RemoveList() As Hashtable
            Dim aFile As File
            Dim lFiles As New Hashtable

            For Each aFile In Me
                If aFile.Release = 0 Then
                    lFiles.Add(aFile.FilenamePath, aFile.FilenamePath)
                End If
            Next
            Return lFiles
        End Function

        ''' <summary>
        ''' Creates each missing directory along aPath in turn, from the root down, and returns
        ''' False if any step throws.
        ''' </summary>
        Public Function BuildPath(ByVal aPath As String) As Boolean
            Dim lPaths() As String
            Dim lPath, lDir As String
            Dim aException As Exception
            Dim Retval As Boolean = True
            ' Strips the root so only the directory parts are split; for "C:\a\b" the root is
            ' "C:\" and the rest "a\b" gives "a" and "b", so "C:\a" is checked before "C:\a\b". A
            ' relative path has an empty root, so its directories resolve against the current
            ' directory.
            lPath = aPath.Substring(System.IO.Path.GetPathRoot(aPath).Length, aPath.Length - System.IO.Path.GetPathRoot(aPath).Length)
            lPaths = lPath.Split("\"c)
            lDir = ""
            lPath = System.IO.Path.GetPathRoot(aPath)

            Try
                For Each lDir In lPaths
                    If Not System.IO.Directory.Exists(lPath + lDir) Then
                        System.IO.Directory.CreateDirectory(lPath + lDir)
                    End If
                    ' The running prefix gains each part plus a separator; a trailing backslash
                    ' leaves an empty last part, which just rechecks the already built directory.
                    lPath += lDir & "\"
                Next
            Catch aException
                ' Directories created before the failure stay in place; only the return value
                ' reports it.
                ExceptionManager.Publish(aException)
                Retval = False
            End Try
            Return Retval
        End Function

        ''' <summary>
        ''' Linear scan by database ID; an ID of 0 never matches, so files not yet saved cannot be
        ''' found this way.
        ''' </summary>
        Public Function FileExists(ByVal IDConfigFile As Integer, ByRef retFile As File) As Boolean
            For Each item As File In Me
                If item.ID = IDConfigFile And Not IDConfigFile = 0 Then
                    retFile = item
                    Return True
                End If
            Next
            ' Reaching here leaves the function's default result, False.
            retFile = Nothing
        End Function

        ''' <summary>
        ''' Looks the key up in _Value to get a position in _Items; keys are the lowercased
        ''' FilenamePath values used by AddFile and Load, and this property does not lowercase its
        ''' argument. A missing key or any exception gives Nothing.
        ''' </summary>
        <System.ComponentModel.Browsable(False)>
        Default Public ReadOnly Property Files(ByVal EnumValue As String) As File
            Get
                Try
                    If _Value.ContainsKey(EnumValue) Then
                        Return CType(_Items(_Value(EnumValue)), File)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Lowercases the path before looking it up, so callers may pass any case.
        ''' </summary>
        Public Function FileExists(ByVal aFilePath As String, ByRef retFile As File) As Boolean
            If aFilePath.Length > 0 AndAlso IsExist(aFilePath.ToLower()) Then
                retFile = Me(aFilePath.ToLower)
                Return True
            ElseIf aFilePath.ToLower.StartsWith("\") Then
                If IsExist(aFilePath.ToLower.TrimStart("\"c)) Then
                    retFile = Me(aFilePath.ToLower.TrimStart("\"c))
                    Return True
                End If
            End If
            retFile = Nothing
        End Function

        ''' <summary>
        ''' Finds the file by ID, detaches its forwarded events, removes it from the collection by
        ''' lowercased path, and deletes its database row only when that removal succeeds.
        ''' </summary>
        Public Function DeleteFile(ByVal IDConfigFile As Integer) As Boolean
            Dim aState As Boolean = True
            Dim lFile As File
            Try
                If Not FileExists(IDConfigFile, lFile) Then
                    RaiseEvent FileListError(Me, New DbaseEventArgs("DeleteFile", Core.EventArgType.Message, EventLogEntryType.Error, "File already exists", ""))
                    Return False
                End If
                Dim oCDB As Data.ConfigDB
                oCDB = New Data.ConfigDB(_ConnectionString)
                ' The handlers are detached before Remove so a file leaving the list no longer
                ' relays events here.
                RemoveHandler lFile.FileError, AddressOf SendFileListError
                RemoveHandler lFile.VerboseEvent, AddressOf SendFileListVerbose
                If Not Remove(lFile.FilenamePath.ToLower) Then
                    RaiseEvent FileListError(Me, New DbaseEventArgs("DeleteFile", Core.EventArgType.Message, EventLogEntryType.Error, "File already exists", ""))
                    aState = False
                Else

                    oCDB.DeleteConfigFile(IDConfigFile)
                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent FileListError(Me, New DbaseEventArgs("DeleteFile", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load file", ex.Message & ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                aState = False
            End Try
            Return aState
        End Function

        ''' <summary>
        ''' Attaches event forwarding, rejects a path already in the collection, optionally saves to
        ''' the database first, then adds under the lowercased path and sets Parent on success.
        ''' </summary>
        Public Function AddFile(ByRef aFile As File, Optional ByVal SaveTheFile As Boolean = False) As Boolean
            Dim aState As Boolean = True
            Try
                AddHandler aFile.FileError, AddressOf SendFileListError
                AddHandler aFile.VerboseEvent, AddressOf SendFileListVerbose
                If IsExist(aFile.FilenamePath.ToLower()) Then
                    RaiseEvent FileListError(Me, New DbaseEventArgs("AddFile", Core.EventArgType.Message, EventLogEntryType.Error, "File already exists", ""))
                    Return False
                End If
                ' Saving before Add lets SaveFile write the database ID into aFile first; the add
                ' is still attempted if the save fails, and the save result becomes the return
                ' value.
                If SaveTheFile Then aState = SaveFile(aFile)
                If Not Add(aFile, aFile.FilenamePath.ToLower) Then
                    RaiseEvent FileListError(Me, New DbaseEventArgs("AddFile", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to add file: " & aFile.FilenamePath, ""))
                    RemoveHandler aFile.FileError, AddressOf SendFileListError
                    RemoveHandler aFile.VerboseEvent, AddressOf SendFileListVerbose
                Else
                    ' Parent is set only after the file is in the collection.
                    aFile.Parent = Me
                End If
                Return aState
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent FileListError(Me, New DbaseEventArgs("AddFile", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load file", ex.Message & ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                RemoveHandler aFile.FileError, AddressOf SendFileListError
                RemoveHandler aFile.VerboseEvent, AddressOf SendFileListVerbose
                ' Leaving through Exit Function returns the default False.
                Exit Function
            End Try
        End Function
        ''' <summary>
        ''' Persists one file under this list's config ID; an empty connection string raises
        ''' FileListError and returns False before any query, and a database exception returns False
        ''' after it is published.
        ''' </summary>
        Public Function SaveFile(ByRef aFile As File) As Boolean
            Dim aState As Boolean = True
            If _ConnectionString.Length = 0 Then RaiseEvent FileListError(Me, New DbaseEventArgs("SaveFile", Core.EventArgType.Message, EventLogEntryType.Error, "Connection string not set", "")) : Return False
            Try
                Dim oCDB As Data.ConfigDB
                Dim oDR As SqlDataReader
                oCDB = New Data.ConfigDB(_ConnectionString)
                ' A match by ID updates the row. Otherwise the row is looked for by name and path
                ' within this configuration (_ID), and that row's ID is written back into the caller's
                ' File before it is updated. Only when both miss is a new row inserted and its
                ' returned ID written back.
                oDR = oCDB.GetSingleConfigFile(aFile.ID)
                If oDR.Read Then
                    oCDB.UpdateConfigFile(aFile.ID, _ID, aFile.Title, aFile.Name, aFile.Size, aFile.FileDate, aFile.Major, aFile.Minor, aFile.Description, aFile.Path, aFile.Status, aFile.MD5, aFile.ConfigFileID, aFile.Revision, aFile.Build, aFile.Ignore, aFile.Release)
                Else
                    'Check to see if file exists by filename and path within the filelist
                    oDR.Close()
                    oDR = oCDB.GetSingleConfigFile(aFile.Name, aFile.Path, _ID)
                    If oDR.Read Then
                        aFile.ID = oDR("IDConfigFile")
                        oCDB.UpdateConfigFile(aFile.ID, _ID, aFile.Title, aFile.Name, aFile.Size, aFile.FileDate, aFile.Major, aFile.Minor, aFile.Description, aFile.Path, aFile.Status, aFile.MD5, aFile.ConfigFileID, aFile.Revision, aFile.Build, aFile.Ignore, aFile.Release)
                    Else
                        'New Entry lets add it and check what is returned if blank nothing added
                        aFile.ID = oCDB.AddConfigFile(_ID, aFile.Title, aFile.Name, aFile.Size, aFile.FileDate, aFile.Major, aFile.Minor, aFile.Description, aFile.Path, aFile.Status, aFile.MD5, aFile.ConfigFileID, aFile.Revision, aFile.Build, aFile.Ignore, aFile.Release)
                    End If
                End If
                ' Closes whichever reader the last lookup opened.
                oDR.Close()
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent FileListError(Me, New DbaseEventArgs("SaveFile", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load file", ex.Message & ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                aState = False
            End Try
            Return aState
        End Function
        ''' <summary>
        ''' Writes every member file; unlike SaveFile it matches rows only by ID, so a file with no
        ''' ID row gets a new row rather than being matched by name and path.
        ''' </summary>
        Public Function Save() As Boolean
            Dim aState As Boolean = True
            If _ConnectionString.Length = 0 Then RaiseEvent FileListError(Me, New DbaseEventArgs("Save", Core.EventArgType.Message, EventLogEntryType.Error, "Connection string not set", "")) : Return False
            Try
                Dim oCDB As Data.ConfigDB
                Dim aFile As File
                Dim oDR As SqlDataReader
                oCDB = New Data.ConfigDB(_ConnectionString)
                For Each aFile In Me
                    oDR = oCDB.GetSingleConfigFile(aFile.ID)
                    If oDR.Read Then
                        oCDB.UpdateConfigFile(aFile.ID, _ID, aFile.Title, aFile.Name, aFile.Size, aFile.FileDate, aFile.Major, aFile.Minor, aFile.Description, aFile.Path, aFile.Status, aFile.MD5, aFile.ConfigFileID, aFile.Revision, aFile.Build, aFile.Ignore, aFile.Release)
                    Else
                        'New Entry lets add it and check what is returned if blank nothing added
                        aFile.ID = oCDB.AddConfigFile(_ID, aFile.Title, aFile.Name, aFile.Size, aFile.FileDate, aFile.Major, aFile.Minor, aFile.Description, aFile.Path, aFile.Status, aFile.MD5, aFile.ConfigFileID, aFile.Revision, aFile.Build, aFile.Ignore, aFile.Release)
                    End If
                    oDR.Close()
                Next
            Catch ex As Exception
                ' An exception stops the loop, so files before the failing one are already written
                ' and those after it are not.
                ExceptionManager.Publish(ex)
                RaiseEvent FileListError(Me, New DbaseEventArgs("Save", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load file", ex.Message & ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                aState = False
            End Try
            Return aState
        End Function

        ''' <summary>
        ''' Reloads from the database using the config ID from the last Load, always filling the
        ''' collection.
        ''' </summary>
        Public Function Refresh(Optional ByVal ProgressDescription As String = "") As Boolean
            Return Load(_ID, True, ProgressDescription)
        End Function

        ''' <summary>
        ''' Clears the collection and sets the config ID; only when FillObject is True are the files
        ''' read from the database. With FillObject False it returns True with an empty collection.
        ''' </summary>
        Public Function Load(ByVal ConfigID As Integer, Optional ByVal FillObject As Boolean = False, Optional ByVal ProgressDescription As String = "") As Boolean
            Dim aState As Boolean
            Dim aFile As File

            If _ConnectionString.Length = 0 Then RaiseEvent FileListError(Me, New DbaseEventArgs("Load", Core.EventArgType.Message, EventLogEntryType.Error, "Connection string not set", "")) : Return False
            ' The reset happens before the ID changes and before any query, so a failed fill
            ' leaves a partly filled or empty collection.
            ResetCollection()
            _ID = ConfigID
            If Not FillObject Then Return True
            Try
                Dim oCDB As Data.ConfigDB
                Dim dsFiles As DataSet
                Dim dr As Integer
                oCDB = New Data.ConfigDB(_ConnectionString)
                dsFiles = oCDB.GetConfigFileDS(ConfigID)
                If dsFiles.Tables(0).Rows.Count > 0 Then
                    For dr = 0 To dsFiles.Tables(0).Rows.Count - 1
                        ' Each row has its own Try, so one bad row is reported and skipped while
                        ' the remaining rows still load.
                        Try
                            aFile = New File(_ConnectionString)
                            AddHandler aFile.FileError, AddressOf SendFileListError
                            AddHandler aFile.VerboseEvent, AddressOf SendFileListVerbose
                            If aFile.Load(dsFiles.Tables(0).Rows(dr)) Then
                                ' Parent is set before Add, so a file that fails to add still
                                ' points at this list even though it is not a member.
                                aFile.Parent = Me
                                If Not Add(aFile, aFile.FilenamePath.ToLower) Then
                                    RaiseEvent FileListError(Me, New DbaseEventArgs("Load", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to add file: " & aFile.FilenamePath, ""))
                                    RemoveHandler aFile.FileError, AddressOf SendFileListError
                                    RemoveHandler aFile.VerboseEvent, AddressOf SendFileListVerbose
                                End If
                            Else
                                RaiseEvent FileListError(Me, New DbaseEventArgs("Load", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load file", ""))
                                RemoveHandler aFile.FileError, AddressOf SendFileListError
                                RemoveHandler aFile.VerboseEvent, AddressOf SendFileListVerbose
                            End If
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                            RaiseEvent FileListError(Me, New DbaseEventArgs("Load", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load file", ex.Message & ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                            RemoveHandler aFile.FileError, AddressOf SendFileListError
                            RemoveHandler aFile.VerboseEvent, AddressOf SendFileListVerbose
                            Err.Clear()
                        End Try
                        ' Raised after every row, including failed ones; for 3 rows the pairs are
                        ' (0,2), (1,2), (2,2), so Record equals Total on the last row.
                        RaiseEvent ProgressEvent(Me, ProgressDescription, dr, dsFiles.Tables(0).Rows.Count - 1)
                    Next
                End If
                dsFiles = Nothing
                ' True is returned even when some rows failed; those failures are reported only
                ' through FileListError.
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent FileListError(Me, New DbaseEventArgs("Load", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load file", ex.Message & ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                Err.Clear()
            End Try
            ' Reached only after the outer exception; aState was never assigned, so this returns
            ' False.
            Return aState
        End Function

        ''' <summary>
        ''' Summary text with the current member count.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "beldaVan File Collection - File Count:" & Count
        End Function

    End Class
End Namespace
