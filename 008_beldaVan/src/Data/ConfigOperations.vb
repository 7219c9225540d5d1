' Copies a configuration's files from a hub directory into a config directory, or deletes them
' from the config directory, using the file rows ConfigDB returns for a ConfigID. Both operations
' first check the connection string and the directories, then walk the rows one at a time. They
' raise ProgressEvent before each row so a listener can cancel, report missing, duplicate and
' failed files through events, and publish exceptions to ExceptionManager. SetFile builds every
' path from a root plus the row's FilePath and FileName. Directory arguments passed to either
' operation replace the stored directories for later calls too.
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data

Public Class ConfigOperations
    Private _MasterConfig As Integer = 0
    Private _HubDirectory As String = ""
    Private _ConfigDirectory As String = ""
    Private _ConnectionString As String = ""

    ''' <summary>
    ''' When true, existing destination files are overwritten without raising DuplicateFile.
    ''' </summary>
    Private _ForceCopy As Boolean = False

    ''' <summary>
    ''' Cancel is ByRef; a handler that sets it to True stops the loop before the current row is
    ''' processed.
    ''' </summary>
    Public Event ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
    Public Event MissingFile(ByVal bfilename As String)
    ''' <summary>
    ''' Ignore is ByRef; a handler that sets it to True makes AddConfig overwrite the existing file,
    ''' and leaving it False skips that file.
    ''' </summary>
    Public Event DuplicateFile(ByVal bfilename As String, ByRef Ignore As Boolean)
    Public Event LockedFile(ByVal bfilename As String)
    Public Event MsgError(ByVal message As String)

    Public Sub New(ByVal mConnectionString As String, ByVal mHubDirectory As String, ByVal mConfigDirectory As String)
        _ConfigDirectory = mConfigDirectory
        _HubDirectory = mHubDirectory
        _ConnectionString = mConnectionString
    End Sub

    Public Property ForceCopy() As Boolean
        Get
            Return _ForceCopy
        End Get
        Set(ByVal Value As Boolean)
            _ForceCopy = Value
        End Set
    End Property
    Public Property HubDirectory() As String
        Get
            Return _HubDirectory
        End Get
        Set(ByVal Value As String)
            _HubDirectory = Value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal Value As String)
            _ConnectionString = Value
        End Set
    End Property
    Public Property ConfigDirectory() As String
        Get
            Return _ConfigDirectory
        End Get
        Set(ByVal Value As String)
            _ConfigDirectory = Value
        End Set
    End Property

    ''' <summary>
    ''' Joins root, optional subdirectory and file name, adding backslashes only where missing and
    ''' treating Nothing as empty. For example, ("C:\hub", "conf", "app.ini") gives
    ''' "C:\hub\conf\app.ini", and an empty directory gives "C:\hub\app.ini".
    ''' </summary>
    Private Function SetFile(ByVal aRoot As String, ByVal aDir As String, ByVal aFile As String) As String
        If IsNothing(aRoot) Then aRoot = ""
        If IsNothing(aDir) Then aDir = ""
        If IsNothing(aFile) Then aFile = ""

        If aRoot.EndsWith("\") = False Then aRoot = aRoot & "\"

        If aDir.Length = 0 Then
            Return aRoot & aFile
        Else
            If aDir.EndsWith("\") = False Then aDir = aDir & "\"
            Return aRoot & aDir & aFile
        End If
    End Function

    ''' <summary>
    ''' Returns AllSuccess when every row was handled without an exception, and SomeFailed when at
    ''' least one row threw. It returns AllFailed when a precondition fails, the query fails, or no
    ''' row reached the end of its Try block, for example an empty result or a cancel on the first
    ''' row.
    ''' </summary>
    Public Function AddConfig(ByVal ConfigID As Integer, Optional ByVal tHubDirectory As String = "", _
            Optional ByVal tConfigDirectory As String = "") As ConfigCopyProgress
        Dim cc As ConfigCopyProgress = ConfigCopyProgress.AllSuccess
        Dim mHasSomeFiles As Boolean = False

        If _ConnectionString.Length = 0 Then
            RaiseEvent MsgError("Connection string not set.")
            Return ConfigCopyProgress.AllFailed
        End If

        ' A non-empty argument overwrites the stored directory, so later calls keep using the new
        ' value.
        If tConfigDirectory.Length <> 0 Then _ConfigDirectory = tConfigDirectory
        If IO.Directory.Exists(_ConfigDirectory) = False Then
            RaiseEvent MsgError("Config directory does not exist.")
            Return ConfigCopyProgress.AllFailed
        End If
        If tHubDirectory.Length <> 0 Then _HubDirectory = tHubDirectory
        If IO.Directory.Exists(_HubDirectory) = False Then
            RaiseEvent MsgError("Hub directory does not exist.")
            Return ConfigCopyProgress.AllFailed
        End If

        Try
            Dim mCon As New ConfigDB(_ConnectionString)
            Dim mDS As DataSet = mCon.GetConfigFileDS(ConfigID)
            Dim mDV As DataView = New DataView(mDS.Tables(0))
            Dim mDRV As DataRowView
            Dim count As Integer = 0
            For Each mDRV In mDV
                count += 1
                Dim mCancel As Boolean = False
                RaiseEvent ProgressEvent(count, "Copying files", mDV.Count, mCancel)
                If mCancel Then Exit For
                Try
                    ' Rows marked FileIgnore copy nothing but still count toward mHasSomeFiles.
                    If Not mDRV("FileIgnore") Then
                        Dim mForce As Boolean = _ForceCopy
                        Dim mSFilePath As String = SetFile(_HubDirectory, mDRV("FilePath"), mDRV("FileName"))
                        Dim mDFilePath As String = SetFile(_ConfigDirectory, mDRV("FilePath"), mDRV("FileName"))
                        If IO.File.Exists(mSFilePath) Then
                            If IO.File.Exists(mDFilePath) Then
                                ' Only a destination that already exists, while ForceCopy is off,
                                ' asks the DuplicateFile handler. Continue For skips the rest of
                                ' the row, including the mHasSomeFiles line, so a declined
                                ' duplicate does not count as handled.
                                If _ForceCopy = False Then
                                    RaiseEvent DuplicateFile(mDFilePath, mForce)
                                    If mForce = False Then Continue For
                                End If
                            End If
                            ' Creates the destination subdirectory first, because File.Copy fails
                            ' when the target folder does not exist.
                            If IO.Directory.Exists(_ConfigDirectory & "\" & mDRV("FilePath")) = False Then _
                                    IO.Directory.CreateDirectory(_ConfigDirectory & "\" & mDRV("FilePath"))
                            ' mForce is True here when ForceCopy is on or the handler agreed to
                            ' overwrite; for a new destination it just carries the ForceCopy
                            ' value.
                            IO.File.Copy(mSFilePath, mDFilePath, mForce)
                        Else
                            ' A missing source file is reported but not treated as a failure, and
                            ' the row still counts as handled.
                            RaiseEvent MissingFile(mSFilePath)
                        End If
                    End If
                    mHasSomeFiles = True
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    RaiseEvent MsgError(ex.Message)
                    ' One failing row downgrades the result to SomeFailed while the loop carries
                    ' on with the remaining rows.
                    cc = ConfigCopyProgress.SomeFailed
                End Try


            Next
            If mHasSomeFiles Then Return cc Else Return ConfigCopyProgress.AllFailed
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            RaiseEvent MsgError(ex.Message)
            Return ConfigCopyProgress.AllFailed
        End Try

    End Function
    ''' <summary>
    ''' Deletes the configuration's files from the config folder. Unless ForceAllFiles is set, a
    ''' file is kept when rows of another ConfigID list the same name and path.
    ''' </summary>
    Public Function RemoveConfig(ByVal ConfigID As Integer, Optional ByVal ForceAllFiles As Boolean = False, Optional ByVal tConfigDirectory As String = "") As ConfigCopyProgress
        Dim cc As ConfigCopyProgress = ConfigCopyProgress.AllSuccess
        Dim mHasSomeFiles As Boolean = False

        If _ConnectionString.Length = 0 Then
            RaiseEvent MsgError("Connection string not set.")
            Return ConfigCopyProgress.AllFailed
        End If
        If tConfigDirectory.Length <> 0 Then _ConfigDirectory = tConfigDirectory
        If IO.Directory.Exists(_ConfigDirectory) = False Then
            RaiseEvent MsgError("Config directory does not exist.")
            Return ConfigCopyProgress.AllFailed
        End If

        Try
            Dim mCon As New ConfigDB(_ConnectionString)
            ' The rows returned for -1 are the set searched for other configurations that use the
            ' same file. When that table is empty, mMDV stays Nothing and the sharing check is
            ' skipped.
            Dim mMDS As DataSet = mCon.GetConfigFileDS(-1)
            Dim mDS As DataSet = mCon.GetConfigFileDS(ConfigID)
            Dim mDV As DataView = New DataView(mDS.Tables(0))
            Dim mDRV As DataRowView
            Dim count As Integer = 0
            Dim mMDV As DataView
            If mMDS.Tables(0) Is Nothing = False AndAlso mMDS.Tables(0).Rows.Count > 0 Then mMDV = New DataView(mMDS.Tables(0)) Else mMDV = Nothing
            For Each mDRV In mDV
                count += 1
                Dim mCancel As Boolean = False
                RaiseEvent ProgressEvent(count, "Removing files", mDV.Count, mCancel)
                If mCancel Then Exit For
                Try
                    If Not mDRV("FileIgnore") Then
                        Dim mForce As Boolean = ForceAllFiles
                        Dim mSFilePath As String = SetFile(_ConfigDirectory, mDRV("FilePath"), mDRV("FileName"))

                        If IO.File.Exists(mSFilePath) Then
                            Dim mDeleteFile As Boolean = True
                            ' Filters those rows to the same FileName and FilePath, doubling
                            ' single quotes so a name such as O'Brien.ini becomes the valid
                            ' literal 'O''Brien.ini'. Any matching row with a different ConfigID
                            ' keeps the file.
                            If IsNothing(mMDV) = False AndAlso mForce = False Then
                                mMDV.RowFilter = "FileName='" & Replace(mDRV("FileName").ToString(), "'", "''") & "' AND FilePath='" & Replace(mDRV("FilePath").ToString(), "'", "''") & "'"
                                Dim count2 As Integer = mMDV.Count
                                If count2 = 0 Then
                                Else
                                    For count3 As Integer = 0 To mMDV.Count - 1
                                        If mMDV(count3)("ConfigID") <> ConfigID Then mDeleteFile = False
                                    Next
                                End If
                                ' Clearing the filter leaves the view unfiltered for the next row.
                                mMDV.RowFilter = ""
                            End If
                            If mDeleteFile Then
                                ' A failed delete is reported but does not set SomeFailed, and the
                                ' row still counts as handled.
                                Try
                                    IO.File.Delete(mSFilePath)
                                Catch ex As Exception
                                    ExceptionManager.Publish(ex)
                                    RaiseEvent MsgError(ex.Message)
                                End Try
                            End If
                        Else
                            ' A file already absent from the config directory is only reported,
                            ' and the row still counts as handled.
                            RaiseEvent MissingFile(mSFilePath)
                        End If
                    End If
                    mHasSomeFiles = True
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    RaiseEvent MsgError(ex.Message)
                    cc = ConfigCopyProgress.SomeFailed
                End Try


            Next
            If mHasSomeFiles Then Return cc Else Return ConfigCopyProgress.AllFailed
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            RaiseEvent MsgError(ex.Message)
            Return ConfigCopyProgress.AllFailed
        End Try
    End Function
End Class
End Namespace
