Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Namespace FTP
''' <summary>
''' FTP client over sockets for the directory manager and the FTP test form. One control connection
''' per login; every transfer opens a passive data connection in binary mode. Remote paths may be
''' written with backslashes. Failures raise ErrorMessage and return False.
''' </summary>
Public Class FtpClient

    Public Enum FileDirection
        Upload
        Download
    End Enum

    Public Event Progress(ByVal Operation As FileDirection, ByVal Current As Double, ByVal Total As Double, ByVal fileName As String, ByRef CancelOperation As Boolean)
    Public Event ErrorMessage(ByVal sender As Object, ByVal ex As System.Exception)

    Public VerboseDebugging As Boolean = False

    Private _Client As TcpClient
    Private _Reader As StreamReader
    Private _Stream As NetworkStream
    Private _Server As String = ""
    Private _UserName As String = ""
    Private _Password As String = ""
    Private _RemotePath As String = ""
    Private _LastReply As String = ""

    Public ReadOnly Property IsLoggedIn() As Boolean
        Get
            Return Not _Client Is Nothing AndAlso _Client.Connected
        End Get
    End Property

    ''' <summary>The server directory of the session, as PWD last gave it.</summary>
    Public ReadOnly Property RemotePath() As String
        Get
            Return _RemotePath
        End Get
    End Property

    Public Function IsSameLogin(ByVal server As String, ByVal userName As String, ByVal password As String) As Boolean
        Return String.Compare(server, _Server, True) = 0 AndAlso userName = _UserName AndAlso password = _Password
    End Function

    ''' <summary>server is "host" or "host:port" (port 21 when none is given).</summary>
    Public Function Login(ByVal server As String, ByVal userName As String, ByVal password As String) As Boolean
        Try
            If IsLoggedIn Then Close()
            Dim host As String = server
            Dim port As Integer = 21
            If server.IndexOf(":") > 0 Then
                host = server.Substring(0, server.IndexOf(":"))
                port = CInt(server.Substring(server.IndexOf(":") + 1))
            End If
            _Client = New TcpClient(host, port)
            _Stream = _Client.GetStream()
            _Reader = New StreamReader(_Stream, Encoding.ASCII)
            If ReadReply() <> 220 Then Throw New IOException(_LastReply)

            Dim code As Integer = SendCommand("USER " & userName)
            If code = 331 Then code = SendCommand("PASS " & password)
            If code <> 230 Then Throw New IOException(_LastReply)
            If SendCommand("TYPE I") <> 200 Then Throw New IOException(_LastReply)

            _Server = server
            _UserName = userName
            _Password = password
            ReadRemotePath()
            Return True
        Catch ex As Exception
            OnError(ex)
            Close()
            Return False
        End Try
    End Function

    Public Function ChangeDir(ByVal remoteDir As String) As Boolean
        Return Execute("CWD " & ToRemote(remoteDir), 250) AndAlso ReadRemotePath()
    End Function

    Public Function DeleteFile(ByVal remoteFile As String) As Boolean
        Return Execute("DELE " & ToRemote(remoteFile), 250)
    End Function

    Public Function RemoveDir(ByVal remoteDir As String) As Boolean
        Return Execute("RMD " & ToRemote(remoteDir), 250)
    End Function

    Public Function MakeDir(ByVal remoteDir As String) As Boolean
        Return Execute("MKD " & ToRemote(remoteDir), 257)
    End Function

    ''' <summary>With overwrite, a file already named newName is deleted first.</summary>
    Public Function RenameFile(ByVal oldName As String, ByVal newName As String, ByVal overwrite As Boolean) As Boolean
        Try
            If overwrite AndAlso GetFileSize(newName) >= 0 Then
                If SendCommand("DELE " & ToRemote(newName)) <> 250 Then Throw New IOException(_LastReply)
            End If
            If SendCommand("RNFR " & ToRemote(oldName)) <> 350 Then Throw New IOException(_LastReply)
            If SendCommand("RNTO " & ToRemote(newName)) <> 250 Then Throw New IOException(_LastReply)
            Return True
        Catch ex As Exception
            OnError(ex)
            Return False
        End Try
    End Function

    ''' <summary>Names in the server directory that match mask (NLST).</summary>
    Public Function GetFileList(ByVal mask As String) As String()
        Return ReadListing("NLST " & ToRemote(mask))
    End Function

    ''' <summary>The server's long listing of remoteDir (LIST), one line per entry.</summary>
    Public Function GetDirectory(ByVal remoteDir As String) As String()
        Return ReadListing("LIST " & ToRemote(remoteDir))
    End Function

    ''' <summary>Sends localFile into the current server directory under its own name.</summary>
    Public Function Upload(ByVal localFile As String) As Boolean
        Try
            Dim fileName As String = Path.GetFileName(localFile)
            Using source As FileStream = File.OpenRead(localFile)
                Using data As TcpClient = OpenData("STOR " & fileName)
                    Copy(source, data.GetStream(), FileDirection.Upload, source.Length, fileName)
                End Using
            End Using
            If ReadReply() <> 226 AndAlso _LastReply.StartsWith("250") = False Then Throw New IOException(_LastReply)
            Return True
        Catch ex As Exception
            OnError(ex)
            Return False
        End Try
    End Function

    Public Function Download(ByVal remoteFile As String, ByVal localFile As String) As Boolean
        Try
            Dim total As Long = GetFileSize(remoteFile)
            Using data As TcpClient = OpenData("RETR " & ToRemote(remoteFile))
                Using target As FileStream = File.Create(localFile)
                    Copy(data.GetStream(), target, FileDirection.Download, total, Path.GetFileName(localFile))
                End Using
            End Using
            If ReadReply() <> 226 AndAlso _LastReply.StartsWith("250") = False Then Throw New IOException(_LastReply)
            Return True
        Catch ex As Exception
            OnError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes a server folder named like localDir in the current directory and sends its files
    ''' into it; with recursive, its subfolders too. The session returns to the starting directory.
    ''' </summary>
    Public Function UploadDirectory(ByVal localDir As String, ByVal recursive As Boolean) As Boolean
        Dim dirInfo As New DirectoryInfo(localDir)
        Dim startPath As String = _RemotePath
        Try
            MakeDir(dirInfo.Name)
            If Not ChangeDir(dirInfo.Name) Then Return False
            UploadDirectory = True
            For Each aFile As FileInfo In dirInfo.GetFiles()
                If Not Upload(aFile.FullName) Then UploadDirectory = False
            Next
            If recursive Then
                For Each aDir As DirectoryInfo In dirInfo.GetDirectories()
                    If Not UploadDirectory(aDir.FullName, True) Then UploadDirectory = False
                Next
            End If
        Catch ex As Exception
            OnError(ex)
            UploadDirectory = False
        Finally
            If IsLoggedIn Then ChangeDir(startPath)
        End Try
    End Function

    Public Sub Close()
        Try
            If IsLoggedIn Then SendCommand("QUIT")
        Catch ex As Exception
        End Try
        If Not _Client Is Nothing Then _Client.Close()
        _Client = Nothing
        _Reader = Nothing
        _Stream = Nothing
        _RemotePath = ""
    End Sub

#Region " Protocol "

    Private Function ToRemote(ByVal remotePath As String) As String
        Return remotePath.Replace("\", "/")
    End Function

    Private Sub OnError(ByVal ex As Exception)
        If VerboseDebugging Then Debug.WriteLine(ex.Message, "FTP")
        RaiseEvent ErrorMessage(Me, ex)
    End Sub

    ''' <summary>Reads a whole reply, multi-line ones included, and returns its code.</summary>
    Private Function ReadReply() As Integer
        Dim line As String = _Reader.ReadLine()
        If line Is Nothing Then Throw New IOException("The server closed the connection.")
        If line.Length > 3 AndAlso line.Chars(3) = "-"c Then
            Dim code As String = line.Substring(0, 3) & " "
            Do
                line = _Reader.ReadLine()
                If line Is Nothing Then Throw New IOException("The server closed the connection.")
            Loop Until line.StartsWith(code)
        End If
        _LastReply = line
        If VerboseDebugging Then Debug.WriteLine(line, "FTP")
        Return CInt(line.Substring(0, 3))
    End Function

    Private Function SendCommand(ByVal command As String) As Integer
        If VerboseDebugging Then Debug.WriteLine(IIf(command.StartsWith("PASS "), "PASS ****", command), "FTP")
        Dim bytes() As Byte = Encoding.ASCII.GetBytes(command & vbCrLf)
        _Stream.Write(bytes, 0, bytes.Length)
        Return ReadReply()
    End Function

    Private Function Execute(ByVal command As String, ByVal expected As Integer) As Boolean
        Try
            If SendCommand(command) <> expected Then Throw New IOException(_LastReply)
            Return True
        Catch ex As Exception
            OnError(ex)
            Return False
        End Try
    End Function

    Private Function ReadRemotePath() As Boolean
        If SendCommand("PWD") <> 257 Then Return False
        Dim first As Integer = _LastReply.IndexOf("""")
        Dim last As Integer = _LastReply.LastIndexOf("""")
        If first >= 0 AndAlso last > first Then _RemotePath = _LastReply.Substring(first + 1, last - first - 1)
        Return True
    End Function

    ''' <summary>The size of a server file, or -1 when the server gives none.</summary>
    Private Function GetFileSize(ByVal remoteFile As String) As Long
        If SendCommand("SIZE " & ToRemote(remoteFile)) <> 213 Then Return -1
        Return CLng(_LastReply.Substring(4).Trim())
    End Function

    ''' <summary>Opens a passive data connection and sends command over the control connection.</summary>
    Private Function OpenData(ByVal command As String) As TcpClient
        If SendCommand("PASV") <> 227 Then Throw New IOException(_LastReply)
        Dim parts() As String = _LastReply.Substring(_LastReply.IndexOf("(") + 1).Split(")"c)(0).Split(","c)
        Dim host As String = String.Join(".", parts, 0, 4)
        Dim port As Integer = CInt(parts(4)) * 256 + CInt(parts(5))
        Dim data As New TcpClient(host, port)
        Dim code As Integer = SendCommand(command)
        If code <> 150 AndAlso code <> 125 Then
            data.Close()
            Throw New IOException(_LastReply)
        End If
        Return data
    End Function

    Private Function ReadListing(ByVal command As String) As String()
        Try
            Dim lines As New ArrayList
            Using data As TcpClient = OpenData(command)
                Dim reader As New StreamReader(data.GetStream(), Encoding.ASCII)
                Dim line As String = reader.ReadLine()
                Do While Not line Is Nothing
                    If line.Length > 0 Then lines.Add(line)
                    line = reader.ReadLine()
                Loop
            End Using
            If ReadReply() <> 226 AndAlso _LastReply.StartsWith("250") = False Then Throw New IOException(_LastReply)
            Return CType(lines.ToArray(GetType(String)), String())
        Catch ex As Exception
            OnError(ex)
            Return New String() {}
        End Try
    End Function

    ''' <summary>Copies a transfer in blocks and raises Progress after each; a handler may cancel it.</summary>
    Private Sub Copy(ByVal source As Stream, ByVal target As Stream, ByVal direction As FileDirection, ByVal total As Long, ByVal fileName As String)
        Dim buffer(8191) As Byte
        Dim done As Long = 0
        Dim cancel As Boolean = False
        Dim count As Integer = source.Read(buffer, 0, buffer.Length)
        Do While count > 0
            target.Write(buffer, 0, count)
            done += count
            RaiseEvent Progress(direction, done, total, fileName, cancel)
            If cancel Then Throw New OperationCanceledException("The transfer of " & fileName & " was cancelled.")
            count = source.Read(buffer, 0, buffer.Length)
        Loop
    End Sub

#End Region

End Class
End Namespace
