' Runs update-log stored procedures against the database named by the inherited connection string,
' and builds XML listings of server directories with file types and MD5 hashes. Each data method
' creates and opens its own connection, then hands the command to the base helpers that close it,
' so readers stay open until the caller closes them. Each method catches its own exceptions,
' raises ErrorMessage or publishes them depending on ThrowErrors, and returns a fallback such as
' 0, Nothing, an empty string or a one-table DataSet. GetDirectories and GetDirectory both drive
' ReadDirectory, which calls GetFileType for each file.
Imports System
Imports System.Xml
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports Microsoft.Win32
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Security.Cryptography
Imports System.IO

Namespace Data
    Partial Public Class PortalDB
        Inherits Base

#Region " UpdateLog "
        Public Function FlipUpdateLogRelease(ByVal IDUpdateLog As Integer) As Integer
            Try
                'Connection string to connect to the Portal DB.
                Dim Conn As New SqlConnection(Me.ConnectionString)
                Dim comm As New SqlCommand("lgk_FlipUpdateLogRelease", Conn)
                comm.CommandType = CommandType.StoredProcedure

                Dim paramIDUpdateLog As New SqlParameter("@IDUpdateLog", SqlDbType.Int, 4)
                paramIDUpdateLog.Value = IDUpdateLog
                comm.Parameters.Add(paramIDUpdateLog)

                Dim returnValue As New SqlParameter("@Release", SqlDbType.Int, 4)
                returnValue.Direction = ParameterDirection.Output
                comm.Parameters.Add(returnValue)

                Conn.Open()
                ' The output parameter is filled only once the command has run. Its value stays on
                ' the parameter object after the connection is closed, which
                ' ExecuteNonQueryAndClose does even when the procedure throws.
                ExecuteNonQueryAndClose(comm)

                ' If the procedure leaves the output null, CInt throws on DBNull and the catch
                ' below returns 0.
                Return CInt(returnValue.Value)

            Catch Exp As Exception
                ' With ThrowErrors True the exception goes to ErrorMessage subscribers, otherwise
                ' it is published. Neither path rethrows it.
                If ThrowErrors Then RaiseError(Me, Exp) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Exp)
                Return 0
            End Try
        End Function

        Public Function CopyUpdateLog(ByVal IDUpdateLog As Integer) As Integer
            Try
                'Connection string to connect to the Portal DB.
                Dim Conn As New SqlConnection(Me.ConnectionString)
                Dim comm As New SqlCommand("lgk_CopyUpdateLog", Conn)
                comm.CommandType = CommandType.StoredProcedure

                Dim paramIDUpdateLog As New SqlParameter("@IDUpdateLog", SqlDbType.Int, 4)
                paramIDUpdateLog.Value = IDUpdateLog
                comm.Parameters.Add(paramIDUpdateLog)

                Dim returnValue As New SqlParameter("@New_IDUpdateLog", SqlDbType.Int, 4)
                returnValue.Direction = ParameterDirection.Output
                comm.Parameters.Add(returnValue)

                Conn.Open()
                ExecuteNonQueryAndClose(comm)

                Return CInt(returnValue.Value)

            Catch Exp As Exception
                If ThrowErrors Then RaiseError(Me, Exp) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Exp)
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' The returned reader owns the open connection through CommandBehavior.CloseConnection, so
        ''' the caller must close it to release the connection. Nothing comes back on failure, so
        ''' check for it before reading.
        ''' </summary>
        Public Function GetUpdateLogSR() As SqlDataReader
            Try
                Dim Conn As New SqlConnection(Me.ConnectionString)
                Dim comm As New SqlCommand("lgk_GetUpdateLog", Conn)
                comm.CommandType = CommandType.StoredProcedure
                Conn.Open()

                Dim dr As SqlDataReader = Nothing
                dr = ExecuteReaderOrClose(comm)
                Return dr
            Catch Exp As Exception
                If ThrowErrors Then RaiseError(Me, Exp) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Exp)
                Return Nothing
            End Try
        End Function

        Public Function GetUpdateLogDS() As DataSet
            Try
                Dim Conn As New SqlConnection(Me.ConnectionString)
                Dim da As New SqlDataAdapter("lgk_GetUpdateLog", Conn)
                da.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim ds As New DataSet
                ' Fill opens and closes the connection itself when it finds it closed, so the
                ' returned DataSet is disconnected and needs no cleanup.
                da.Fill(ds)
                Conn.Close()
                Return ds
            Catch Exp As Exception
                If ThrowErrors Then RaiseError(Me, Exp) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Exp)

                Dim ds As New DataSet
                ' The fallback holds one empty table named blank, so callers that read Tables(0)
                ' get zero rows instead of an index error.
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try
        End Function

        ''' <summary>
        ''' Same reader contract as GetUpdateLogSR, limited to the row chosen by
        ''' lgk_GetSingleUpdateLog for this ID.
        ''' </summary>
        Public Function GetSingleUpdateLog(ByVal IDUpdateLog As Integer) As SqlDataReader
            Try
                Dim Conn As New SqlConnection(Me.ConnectionString)
                Dim comm As New SqlCommand("lgk_GetSingleUpdateLog", Conn)
                comm.CommandType = CommandType.StoredProcedure

                'Input Parameters
                Dim paramIDUpdateLog As New SqlParameter("@IDUpdateLog", SqlDbType.Int, 4)
                paramIDUpdateLog.Value = IDUpdateLog
                comm.Parameters.Add(paramIDUpdateLog)

                Conn.Open()

                Dim dr As SqlDataReader = Nothing
                dr = ExecuteReaderOrClose(comm)
                Return dr

            Catch Exp As Exception
                If ThrowErrors Then RaiseError(Me, Exp) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Exp)
                Return Nothing
            End Try
        End Function

#End Region

#Region " Directories "
        ''' <summary>
        ''' Resolves an extension such as ".pdf" in two registry steps: the extension key's default
        ''' value names a class, and that class key's default value is the description. A missing
        ''' key at either step returns an empty string.
        ''' </summary>
        Public Function GetFileType(ByVal ext As String) As String
            Dim Key As RegistryKey
            Dim aSubKey As RegistryKey = Nothing
            Dim aSubSubKey As RegistryKey = Nothing
            Dim FileClass As String
            Dim FileType As String = ""

            Key = Registry.ClassesRoot
            Try
                aSubKey = Key.OpenSubKey(ext, False)
                If aSubKey Is Nothing Then
                    Return ""
                End If

                ' The "" default makes GetValue return an empty string, not Nothing, when the key
                ' has no default value.
                FileClass = CStr(aSubKey.GetValue("", ""))
                If FileClass Is Nothing Then
                    Return ""
                End If

                aSubSubKey = Key.OpenSubKey(FileClass)
                If aSubSubKey Is Nothing Then
                    Return ""
                End If

                FileType = CStr(aSubSubKey.GetValue("", ""))
                Return FileType
            Catch Exp As Exception
                If ThrowErrors Then RaiseError(Me, Exp) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Exp)
            Finally
                ' Runs on the early Returns too, closing the keys innermost first.
                If Not aSubSubKey Is Nothing Then
                    aSubSubKey.Close()
                End If
                If Not aSubKey Is Nothing Then
                    aSubKey.Close()
                End If
                If Not Key Is Nothing Then
                    Key.Close()
                End If
                aSubSubKey = Nothing
                aSubKey = Nothing
                Key = Nothing
            End Try
            ' Reached only after a caught exception, while FileType still holds its initial empty
            ' string.
            Return FileType
        End Function

        ''' <summary>
        ''' Adds a Directory element for curPath under xmlEl, or as the document root when xmlEl is
        ''' Nothing, then recurses and adds File elements. It returns True once the whole subtree is
        ''' read. A caught exception falls through to the Boolean default False, which also makes
        ''' each parent call return False.
        ''' </summary>
        Public Function ReadDirectory(ByVal curPath As String, ByRef xmlDoc As XmlDocument, Optional ByVal xmlEl As XmlElement = Nothing, Optional ByVal Recursive As Boolean = True) As Boolean
            Try
                Dim Res As Boolean
                Dim oSubDir As DirectoryInfo
                Dim oFile As FileInfo
                Dim xmlCurEl As XmlElement
                Dim xmlNewEl As XmlElement
                Dim oDir As New DirectoryInfo(curPath) 'Current dir
                Dim oMd5 As New MD5CryptoServiceProvider()
                Dim bytes() As Byte
                Dim strHash As String

                If Not oDir Is Nothing Then
                    xmlCurEl = xmlDoc.CreateElement("Directory")
                    xmlCurEl.SetAttribute("name", oDir.Name.ToLower)
                    xmlCurEl.SetAttribute("ftype", "File Folder")
                    xmlCurEl.SetAttribute("server_lastwrite", CStr(oDir.LastWriteTime))
                    xmlCurEl.SetAttribute("status", CStr(1))

                    ' An XmlDocument holds one root element, so a top-level call needs an empty
                    ' document; a second root would throw.
                    If xmlEl Is Nothing Then
                        xmlDoc.AppendChild(xmlCurEl)
                    Else
                        xmlEl.AppendChild(xmlCurEl)
                    End If

                    ' Subdirectories are handled before files, so within each Directory element
                    ' the nested Directory elements come ahead of its File elements.
                    If Recursive Then
                        For Each oSubDir In oDir.GetDirectories
                            Res = ReadDirectory(oSubDir.FullName, xmlDoc, xmlCurEl, Recursive)
                            If Res = False Then
                                Return Res
                            End If
                        Next
                    End If

                    For Each oFile In oDir.GetFiles
                        xmlNewEl = xmlDoc.CreateElement("File")
                        xmlNewEl.SetAttribute("name", oFile.Name.ToLower)
                        xmlNewEl.SetAttribute("ext", oFile.Extension)
                        ' Each file triggers its own registry lookup through GetFileType.
                        xmlNewEl.SetAttribute("ftype", GetFileType(oFile.Extension))
                        xmlNewEl.SetAttribute("server_size", CStr(oFile.Length))
                        xmlNewEl.SetAttribute("server_lastwrite", CStr(oFile.LastWriteTime))
                        xmlNewEl.SetAttribute("status", CStr(1))

                        ' Hashes each file's full contents with one MD5 instance shared by all
                        ' files at this level. Using closes the stream even when hashing throws.
                        Using fileStream As FileStream = oFile.OpenRead
                            bytes = oMd5.ComputeHash(fileStream)
                        End Using
                        ' A 16-byte MD5 digest becomes a 24-character Base64 string ending in
                        ' "==".
                        strHash = Convert.ToBase64String(bytes)
                        xmlNewEl.SetAttribute("md5", strHash)

                        xmlCurEl.AppendChild(xmlNewEl)
                    Next

                    Return True
                End If

            Catch Exp As Exception
                If ThrowErrors Then RaiseError(Me, Exp) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Exp)
            End Try

        End Function

        ''' <summary>
        ''' Returns the full recursive listing as an XML string. An empty path returns "" before the
        ''' file system is touched. A null path throws on Length, which the catch also turns into
        ''' "".
        ''' </summary>
        Public Function GetDirectories(ByVal curPath As String) As String
            Dim xmlDoc As New XmlDocument()

            Try
                If curPath.Length = 0 Then
                    Return ""
                End If

                If ReadDirectory(curPath, xmlDoc) Then
                    Return xmlDoc.OuterXml
                End If

                Return ""
            Catch Exp As Exception
                If ThrowErrors Then RaiseError(Me, Exp) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Exp)
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Lists curPath's own files inside one Directory element without descending, since
        ''' Recursive is False. A False result from ReadDirectory yields "".
        ''' </summary>
        Public Function GetDirectory(ByVal curPath As String) As String
            Dim xmlDoc As New XmlDocument()

            Try
                If ReadDirectory(curPath, xmlDoc, Nothing, False) Then
                    Return xmlDoc.OuterXml
                End If

                Return ""

            Catch Exp As Exception
                If ThrowErrors Then RaiseError(Me, Exp) Else Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Exp)
                Return ""
            End Try

        End Function


#End Region


    End Class

End Namespace
