' Reads, inserts, updates, copies and looks up configuration-file records, and deletes or
' batch-saves dependency records, through SQL Server stored procedures. Each method builds its own
' SqlConnection from ConnectionString and a stored-procedure command, binds typed parameters, and
' returns either a Transport.ConfigFile, a DataSet or an open SqlDataReader. SaveConfigFile picks
' AddConfigFile or UpdateConfigFile by the record's key, and the SaveAll methods loop over an
' array calling the single-item save. Methods with a Try block either pass a caught exception to
' RaiseError or publish it through ExceptionManager, depending on ThrowErrors. The three
' reader-returning methods and GetConfigFileDS have no handler, so their errors go straight to the
' caller.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport

Namespace Data
    Partial Public Class ConfigDB
        Inherits Data.Base

#Region " ConfigFile "

        ''' <summary>
        ''' Returns -1 for a Nothing array, otherwise the number of items whose SaveConfigFile call
        ''' returned a key above zero. For example, with three items where one insert fails, the
        ''' result is 2. SaveConfigFile writes each new key back into the item's IDConfigFile.
        ''' </summary>
        Public Function SaveAllConfigFile(ByRef objConfigFile() As Transport.ConfigFile) As Integer
            If objConfigFile Is Nothing Then Return -1
            Dim objItem As Transport.ConfigFile
            Dim result As Integer = 0
            Try
                For Each objItem In objConfigFile
                    ' An exception that escapes SaveConfigFile ends the loop, and the count saved
                    ' so far is returned.
                    If SaveConfigFile(objItem) > 0 Then result += 1
                Next

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return result

        End Function

        ''' <summary>
        ''' Loads one record by key into a new ConfigFile, or returns Nothing when no row matches or
        ''' an error is caught.
        ''' </summary>
        Public Function GetSingleConfigFileOBJ(ByVal IDConfigFile As Integer) As Transport.ConfigFile
            Dim result As Transport.ConfigFile = Nothing
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetSingleConfigFile", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parIDConfigFile As New SqlParameter("@IDConfigFile", SqlDbType.Int, 4)
                parIDConfigFile.Value = IDConfigFile
                myCommand.Parameters.Add(parIDConfigFile)

                myConnection.Open()
                ' CloseConnection ties the connection's life to the reader, so closing dr in the
                ' Finally also releases the connection.
                Dim dr As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
                Try
                    If Not dr Is Nothing Then
                        ' Only the first row is read. Any further rows returned by the procedure
                        ' are ignored.
                        If dr.Read() Then
                            result = New Transport.ConfigFile()
                            ' Each column is assigned with an implicit conversion. A DBNull in a
                            ' column makes the assignment throw, which is handled in the Catch
                            ' below.
                            result.IDConfigFile = dr("IDConfigFile")
                            result.ConfigID = dr("ConfigID")
                            result.FileTitle = dr("FileTitle")
                            result.FileName = dr("FileName")
                            result.FileSize = dr("FileSize")
                            result.FileDate = dr("FileDate")
                            result.FileMajor = dr("FileMajor")
                            result.FileMinor = dr("FileMinor")
                            result.LastUpdated = dr("LastUpdated")
                            result.Description = dr("Description")
                            result.FilePath = dr("FilePath")
                            result.FileStatus = dr("FileStatus")
                            result.FileMD5 = dr("FileMD5")
                            result.ConfigFileID = dr("ConfigFileID")
                            result.FileRev = dr("FileRev")
                            result.FileBuild = dr("FileBuild")
                            result.FileIgnore = dr("FileIgnore")
                            result.Release = dr("Release")
                        End If
                    End If
                Finally
                    If Not dr Is Nothing Then
                        dr.Close()
                    End If
                End Try

            Catch ex As Exception
                ' With ThrowErrors off, the exception is published and Nothing is returned.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Discards any partly filled object left by a failed conversion, so the caller
                ' sees Nothing rather than half a record.
                result = Nothing
            End Try
            Return result

        End Function
        ''' <summary>
        ''' Returns the same single-record query as a DataSet. SqlDataAdapter.Fill opens and closes
        ''' a closed connection by itself, so no explicit Open is needed.
        ''' </summary>
        Public Function GetSingleConfigFileDS(ByVal IDConfigFile As Integer) As DataSet
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlDataAdapter("lgk_GetSingleConfigFile", myConnection)
                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim parIDConfigFile As New SqlParameter("@IDConfigFile", SqlDbType.Int, 4)
                parIDConfigFile.Value = IDConfigFile
                myCommand.SelectCommand.Parameters.Add(parIDConfigFile)

                Dim ds As New DataSet()
                myCommand.Fill(ds)
                myConnection.Close()

                Return ds
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On a caught error, callers still get a DataSet with one empty table named
                ' "blank". Code that reads Tables(0) then sees zero rows instead of failing on a
                ' missing table.
                Dim ds As New DataSet()
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try

        End Function

        ''' <summary>
        ''' Returns the record's key on success and 0 on failure or a Nothing argument. A key of
        ''' zero or less means a new record is inserted. Any positive key means the existing row is
        ''' updated.
        ''' </summary>
        Public Function SaveConfigFile(ByRef objConfigFile As Transport.ConfigFile) As Integer
            Dim result As Integer = 0
            If objConfigFile Is Nothing Then Return result
            Try
                If objConfigFile.IDConfigFile <= 0 Then
                    ' LastUpdated is not passed on. AddConfigFile and UpdateConfigFile stamp it
                    ' themselves.
                    result = AddConfigFile(objConfigFile.ConfigID, objConfigFile.FileTitle, objConfigFile.FileName, objConfigFile.FileSize, objConfigFile.FileDate, objConfigFile.FileMajor, objConfigFile.FileMinor, objConfigFile.Description, objConfigFile.FilePath, objConfigFile.FileStatus, objConfigFile.FileMD5, objConfigFile.ConfigFileID, objConfigFile.FileRev, objConfigFile.FileBuild, objConfigFile.FileIgnore, objConfigFile.Release)

                    ' The new key, or 0 when the insert failed, is written back to the caller's
                    ' object. A failed insert therefore leaves the object marked as new, and a
                    ' later save tries to insert it again.
                    objConfigFile.IDConfigFile = result
                Else
                    If UpdateConfigFile(objConfigFile.IDConfigFile, objConfigFile.ConfigID, objConfigFile.FileTitle, objConfigFile.FileName, objConfigFile.FileSize, objConfigFile.FileDate, objConfigFile.FileMajor, objConfigFile.FileMinor, objConfigFile.Description, objConfigFile.FilePath, objConfigFile.FileStatus, objConfigFile.FileMD5, objConfigFile.ConfigFileID, objConfigFile.FileRev, objConfigFile.FileBuild, objConfigFile.FileIgnore, objConfigFile.Release) Then
                        ' Because UpdateConfigFile returns True unless an exception is caught,
                        ' this returns the existing key even when the procedure changed no row.
                        result = objConfigFile.IDConfigFile
                    End If
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                result = 0
            End Try
            Return result

        End Function

        Public Function AddConfigFile(ByVal ConfigID As Integer, ByVal FileTitle As String, ByVal FileName As String, ByVal FileSize As Integer, ByVal FileDate As DateTime, ByVal FileMajor As Integer, ByVal FileMinor As Integer, ByVal Description As String, ByVal FilePath As String, ByVal FileStatus As Integer, ByVal FileMD5 As String, ByVal ConfigFileID As Integer, ByVal FileRev As Integer, ByVal FileBuild As Integer, ByVal FileIgnore As Boolean, ByVal Release As Integer) As Integer
            Dim result As Integer
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_AddConfigFile", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parIDConfigFile As New SqlParameter("@IDConfigFile", SqlDbType.Int, 4)
                ' This parameter carries no input value. The stored procedure fills it with the
                ' key of the inserted row, which is read after execution.
                parIDConfigFile.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parIDConfigFile)

                Dim parConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
                parConfigID.Value = ConfigID
                myCommand.Parameters.Add(parConfigID)

                Dim parFileTitle As New SqlParameter("@FileTitle", SqlDbType.NVarChar, 150)
                parFileTitle.Value = FileTitle
                myCommand.Parameters.Add(parFileTitle)

                Dim parFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 256)
                parFileName.Value = FileName
                myCommand.Parameters.Add(parFileName)

                Dim parFileSize As New SqlParameter("@FileSize", SqlDbType.Int, 4)
                parFileSize.Value = FileSize
                myCommand.Parameters.Add(parFileSize)

                Dim parFileDate As New SqlParameter("@FileDate", SqlDbType.DateTime, 8)
                parFileDate.Value = FileDate
                myCommand.Parameters.Add(parFileDate)

                Dim parFileMajor As New SqlParameter("@FileMajor", SqlDbType.Int, 4)
                parFileMajor.Value = FileMajor
                myCommand.Parameters.Add(parFileMajor)

                Dim parFileMinor As New SqlParameter("@FileMinor", SqlDbType.Int, 4)
                parFileMinor.Value = FileMinor
                myCommand.Parameters.Add(parFileMinor)

                Dim parLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' The caller cannot set LastUpdated. DateTime.Today gives the current local date
                ' at midnight, so several saves on one day store the same value.
                parLastUpdated.Value = System.DateTime.Today
                myCommand.Parameters.Add(parLastUpdated)

                Dim parDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 400)
                parDescription.Value = Description
                myCommand.Parameters.Add(parDescription)

                Dim parFilePath As New SqlParameter("@FilePath", SqlDbType.NVarChar, 1000)
                parFilePath.Value = FilePath
                myCommand.Parameters.Add(parFilePath)

                Dim parFileStatus As New SqlParameter("@FileStatus", SqlDbType.Int, 4)
                parFileStatus.Value = FileStatus
                myCommand.Parameters.Add(parFileStatus)

                Dim parFileMD5 As New SqlParameter("@FileMD5", SqlDbType.NVarChar, 200)
                parFileMD5.Value = FileMD5
                myCommand.Parameters.Add(parFileMD5)

                Dim parConfigFileID As New SqlParameter("@ConfigFileID", SqlDbType.Int, 4)
                parConfigFileID.Value = ConfigFileID
                myCommand.Parameters.Add(parConfigFileID)

                Dim parFileRev As New SqlParameter("@FileRev", SqlDbType.Int, 4)
                parFileRev.Value = FileRev
                myCommand.Parameters.Add(parFileRev)

                Dim parFileBuild As New SqlParameter("@FileBuild", SqlDbType.Int, 4)
                parFileBuild.Value = FileBuild
                myCommand.Parameters.Add(parFileBuild)

                Dim parFileIgnore As New SqlParameter("@FileIgnore", SqlDbType.Bit, 1)
                ' In VB, CInt(True) is -1, so Math.Abs maps True to 1 and False to 0 for the bit
                ' column.
                parFileIgnore.Value = Math.Abs(CInt(FileIgnore))
                myCommand.Parameters.Add(parFileIgnore)

                Dim parRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parRelease.Value = Release
                myCommand.Parameters.Add(parRelease)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' The output value is converted implicitly to Integer. If the procedure leaves it
                ' DBNull, the conversion throws, and the Catch sets the result to 0.
                result = parIDConfigFile.Value

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                result = 0
            End Try
            Return result

        End Function

        ''' <summary>
        ''' Updates every column of the row with key IDConfigFile. The result stays True unless an
        ''' exception is caught. The procedure's affected-row count is not inspected.
        ''' </summary>
        Public Function UpdateConfigFile(ByVal IDConfigFile As Integer, ByVal ConfigID As Integer, ByVal FileTitle As String, ByVal FileName As String, ByVal FileSize As Integer, ByVal FileDate As DateTime, ByVal FileMajor As Integer, ByVal FileMinor As Integer, ByVal Description As String, ByVal FilePath As String, ByVal FileStatus As Integer, ByVal FileMD5 As String, ByVal ConfigFileID As Integer, ByVal FileRev As Integer, ByVal FileBuild As Integer, ByVal FileIgnore As Boolean, ByVal Release As Integer) As Boolean
            Dim result As Boolean = True
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_UpdateConfigFile", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parIDConfigFile As New SqlParameter("@IDConfigFile", SqlDbType.Int, 4)
                parIDConfigFile.Value = IDConfigFile
                myCommand.Parameters.Add(parIDConfigFile)

                Dim parConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
                parConfigID.Value = ConfigID
                myCommand.Parameters.Add(parConfigID)

                Dim parFileTitle As New SqlParameter("@FileTitle", SqlDbType.NVarChar, 150)
                parFileTitle.Value = FileTitle
                myCommand.Parameters.Add(parFileTitle)

                Dim parFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 256)
                parFileName.Value = FileName
                myCommand.Parameters.Add(parFileName)

                Dim parFileSize As New SqlParameter("@FileSize", SqlDbType.Int, 4)
                parFileSize.Value = FileSize
                myCommand.Parameters.Add(parFileSize)

                Dim parFileDate As New SqlParameter("@FileDate", SqlDbType.DateTime, 8)
                parFileDate.Value = FileDate
                myCommand.Parameters.Add(parFileDate)

                Dim parFileMajor As New SqlParameter("@FileMajor", SqlDbType.Int, 4)
                parFileMajor.Value = FileMajor
                myCommand.Parameters.Add(parFileMajor)

                Dim parFileMinor As New SqlParameter("@FileMinor", SqlDbType.Int, 4)
                parFileMinor.Value = FileMinor
                myCommand.Parameters.Add(parFileMinor)

                Dim parLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' As with inserts, LastUpdated is always set to today's date at midnight rather
                ' than taken from the caller.
                parLastUpdated.Value = System.DateTime.Today
                myCommand.Parameters.Add(parLastUpdated)

                Dim parDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 400)
                parDescription.Value = Description
                myCommand.Parameters.Add(parDescription)

                Dim parFilePath As New SqlParameter("@FilePath", SqlDbType.NVarChar, 1000)
                parFilePath.Value = FilePath
                myCommand.Parameters.Add(parFilePath)

                Dim parFileStatus As New SqlParameter("@FileStatus", SqlDbType.Int, 4)
                parFileStatus.Value = FileStatus
                myCommand.Parameters.Add(parFileStatus)

                Dim parFileMD5 As New SqlParameter("@FileMD5", SqlDbType.NVarChar, 200)
                parFileMD5.Value = FileMD5
                myCommand.Parameters.Add(parFileMD5)

                Dim parConfigFileID As New SqlParameter("@ConfigFileID", SqlDbType.Int, 4)
                parConfigFileID.Value = ConfigFileID
                myCommand.Parameters.Add(parConfigFileID)

                Dim parFileRev As New SqlParameter("@FileRev", SqlDbType.Int, 4)
                parFileRev.Value = FileRev
                myCommand.Parameters.Add(parFileRev)

                Dim parFileBuild As New SqlParameter("@FileBuild", SqlDbType.Int, 4)
                parFileBuild.Value = FileBuild
                myCommand.Parameters.Add(parFileBuild)

                Dim parFileIgnore As New SqlParameter("@FileIgnore", SqlDbType.Bit, 1)
                ' True becomes 1 and False becomes 0, matching the insert path.
                parFileIgnore.Value = Math.Abs(CInt(FileIgnore))
                myCommand.Parameters.Add(parFileIgnore)

                Dim parRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parRelease.Value = Release
                myCommand.Parameters.Add(parRelease)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                result = False
            End Try
            Return result

        End Function

        Public Function CopyConfigFile(ByVal IDConfigFile As Integer) As Integer
            Dim result As Integer
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_CopyConfigFile", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parIDConfigFile As New SqlParameter("@IDConfigFile", SqlDbType.Int, 4)
                parIDConfigFile.Value = IDConfigFile
                myCommand.Parameters.Add(parIDConfigFile)

                Dim parNewIDConfigFile As New SqlParameter("@New_IDConfigFile", SqlDbType.Int, 4)
                parNewIDConfigFile.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parNewIDConfigFile)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' If the procedure returns no key, the DBNull output fails to convert to Integer
                ' and the result falls back to 0 through the Catch.
                result = parNewIDConfigFile.Value

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                result = 0
            End Try
            Return result

        End Function

        ''' <summary>
        ''' Looks up a record's key by its path and returns 0 when an exception is caught, including
        ''' a Nothing FilePath, which fails at ToLower.
        ''' </summary>
        Public Function GetConfigFileByPath(ByVal FilePath As String) As Integer
            Dim result As Integer
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetConfigFileByPath", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                ' This parameter allows 4000 characters, while the insert and update methods
                ' declare FilePath as 1000.
                Dim parFilePath As New SqlParameter("@FilePath", SqlDbType.NVarChar, 4000)
                ' The path is lowercased before lookup, so "C:\Cfg\App.ini" is sent as
                ' "c:\cfg\app.ini". Whether a match is found depends on how the stored paths
                ' compare with that form.
                parFilePath.Value = FilePath.ToLower()
                myCommand.Parameters.Add(parFilePath)

                Dim parIDConfigFile As New SqlParameter("@IDConfigFile", SqlDbType.Int, 4)
                parIDConfigFile.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parIDConfigFile)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' An unmatched path that leaves the output as DBNull throws on conversion and ends
                ' as 0 through the Catch.
                result = parIDConfigFile.Value

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                result = 0
            End Try
            Return result

        End Function

        ''' <summary>
        ''' Errors are passed on, so they reach the caller whatever ThrowErrors says. The caller must
        ''' close the reader to release the connection.
        ''' </summary>
        Public Function GetConfigFileSR(ByVal ConfigID As Integer) As SqlDataReader
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            ' Runs the same lgk_GetConfigFile procedure as GetConfigFileDS, but streams the rows
            ' instead of buffering them.
            Dim myCommand As New SqlCommand("lgk_GetConfigFile", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            parConfigID.Value = ConfigID
            myCommand.Parameters.Add(parConfigID)

            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)

        End Function

        ''' <summary>
        ''' Builds an array of ConfigFile objects for every record under ConfigID. It returns
        ''' Nothing, not an empty array, when there are no rows or an error is caught, so callers
        ''' must check for Nothing before looping.
        ''' </summary>
        Public Function GetConfigFileOBJ(ByVal ConfigID As Integer) As Transport.ConfigFile()
            Try

                ' GetConfigFileDS has no handler of its own, so its database errors are caught
                ' here instead.
                Dim ds As DataSet = GetConfigFileDS(ConfigID)
                Dim dv As New DataView(ds.Tables(0))
                If dv.Count > 0 Then
                    ' The array is sized from the view's row count. With three rows, dv.Count - 1
                    ' = 2 gives slots 0 to 2, filled in view order.
                    Dim arrList(dv.Count - 1) As Transport.ConfigFile
                    Dim i As Integer = 0
                    Dim drv As DataRowView
                    For Each drv In dv
                        ' Arguments go to the constructor by position, so their order must stay in
                        ' step with the constructor's parameter list. As in
                        ' GetSingleConfigFileOBJ, a DBNull column that cannot convert sends the
                        ' whole call to the Catch.
                        arrList(i) = New Transport.ConfigFile(drv("IDConfigFile"), drv("ConfigID"), drv("FileTitle"), drv("FileName"), drv("FileSize"), drv("FileDate"), drv("FileMajor"), drv("FileMinor"), drv("LastUpdated"), drv("Description"), drv("FilePath"), drv("FileStatus"), drv("FileMD5"), drv("ConfigFileID"), drv("FileRev"), drv("FileBuild"), drv("FileIgnore"), drv("Release"))
                        i += 1
                    Next
                    Return arrList
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Buffers all records for ConfigID into a DataSet. There is no Try block, so any failure
        ''' reaches the caller whatever ThrowErrors is set to.
        ''' </summary>
        Public Function GetConfigFileDS(ByVal ConfigID As Integer) As DataSet
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetConfigFile", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim parConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            parConfigID.Value = ConfigID
            myCommand.SelectCommand.Parameters.Add(parConfigID)

            ' Create and Fill the DataSet
            Dim result As New DataSet()
            ' Fill opens the closed connection, reads every row into the first table, and closes
            ' the connection again.
            myCommand.Fill(result)

            ' Close the connection
            myConnection.Close()

            Return result

        End Function

        ''' <summary>
        ''' Returns an open reader over one record by key, with no error handling. The caller must
        ''' close the reader.
        ''' </summary>
        Public Function GetSingleConfigFile(ByVal IDConfigFile As Integer) As SqlDataReader
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleConfigFile", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parIDConfigFile As New SqlParameter("@IDConfigFile", SqlDbType.Int, 4)
            parIDConfigFile.Value = IDConfigFile
            myCommand.Parameters.Add(parIDConfigFile)

            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)

        End Function
        ''' <summary>
        ''' Finds a record by file name and path. ConfigID defaults to -1 when omitted, and that
        ''' value is sent to the procedure unchanged.
        ''' </summary>
        Public Function GetSingleConfigFile(ByVal Filename As String, ByVal Filepath As String, Optional ByVal ConfigID As Integer = -1) As SqlDataReader
            ' Create Instance of Connection and Command Object
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleConfigFileByInfo", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parFilename As New SqlParameter("@Filename", SqlDbType.NVarChar, 256)
            parFilename.Value = Filename
            myCommand.Parameters.Add(parFilename)
            ' The path is passed as given here. Only GetConfigFileByPath lowercases it.
            Dim parFilepath As New SqlParameter("@FilePath", SqlDbType.NVarChar, 1000)
            parFilepath.Value = Filepath
            myCommand.Parameters.Add(parFilepath)
            Dim parConfig As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            parConfig.Value = ConfigID
            myCommand.Parameters.Add(parConfig)

            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)

        End Function

#End Region

#Region " ConfigDepend "


        ''' <summary>
        ''' Deletes one dependency record by key. True means no exception was caught, not that a row
        ''' existed to delete.
        ''' </summary>
        Public Function DeleteConfigDepend(ByVal IDConfigDepend As Integer) As Boolean
            Dim result As Boolean = True
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_DeleteConfigDepend", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim parIDConfigDepend As New SqlParameter("@IDConfigDepend", SqlDbType.Int, 4)
                parIDConfigDepend.Value = IDConfigDepend
                myCommand.Parameters.Add(parIDConfigDepend)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                result = False
            End Try
            Return result

        End Function

        ''' <summary>
        ''' Same pattern as SaveAllConfigFile: -1 for a Nothing array, otherwise the count of items
        ''' for which SaveConfigDepend returned a value above zero.
        ''' </summary>
        Public Function SaveAllConfigDepend(ByRef objConfigDepend() As ConfigDepend) As Integer
            If objConfigDepend Is Nothing Then Return -1
            Dim objItem As ConfigDepend
            Dim result As Integer = 0
            Try
                For Each objItem In objConfigDepend
                    ' An exception thrown out of SaveConfigDepend stops the loop, and the partial
                    ' count is returned.
                    If SaveConfigDepend(objItem) > 0 Then result += 1
                Next

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return result

        End Function

#End Region

    End Class
End Namespace
