Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' A small FTP server on 127.0.0.1 for the tests: one user, passive mode, binary transfers, over a
''' folder of its own. It answers the commands the FTP client sends.
''' </summary>
Public Class FtpTestServer
    Implements IDisposable

    Public Const User As String = "tester"
    Public Const Password As String = "secret"

    Public ReadOnly Root As String
    Private ReadOnly _listener As TcpListener

    Public Sub New()
        Root = Path.Combine(Path.GetTempPath(), "ftp011-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Root)
        _listener = New TcpListener(IPAddress.Loopback, 0)
        _listener.Start()
        Dim t As New Thread(AddressOf AcceptLoop)
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>The address the client logs in to, "127.0.0.1:port".</summary>
    Public ReadOnly Property Address() As String
        Get
            Return "127.0.0.1:" & CType(_listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Private Sub AcceptLoop()
        Try
            Do
                Dim client As TcpClient = _listener.AcceptTcpClient()
                Dim t As New Thread(Sub() Serve(client))
                t.IsBackground = True
                t.Start()
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim reader As New StreamReader(stream, Encoding.ASCII)
            Dim writer As New StreamWriter(stream, Encoding.ASCII)
            writer.NewLine = vbCrLf
            writer.AutoFlush = True
            Dim cwd As String = "/"
            Dim loggedIn As Boolean = False
            Dim userName As String = ""
            Dim renameFrom As String = Nothing
            Dim passive As TcpListener = Nothing
            writer.WriteLine("220 test server ready")
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                Dim cmd As String = line.Split(" "c)(0).ToUpperInvariant()
                Dim arg As String = If(line.Length > cmd.Length, line.Substring(cmd.Length + 1), "")
                If Not loggedIn AndAlso cmd <> "USER" AndAlso cmd <> "PASS" AndAlso cmd <> "QUIT" Then
                    writer.WriteLine("530 Not logged in")
                    Continue Do
                End If
                Dim target As String = Local(cwd, arg)
                Select Case cmd
                    Case "USER"
                        userName = arg
                        writer.WriteLine("331 Password required")
                    Case "PASS"
                        loggedIn = (userName = User AndAlso arg = Password)
                        writer.WriteLine(If(loggedIn, "230 Logged in", "530 Login incorrect"))
                    Case "TYPE"
                        writer.WriteLine("200 Type set")
                    Case "PWD"
                        writer.WriteLine("257 """ & cwd & """")
                    Case "CWD"
                        If Directory.Exists(target) Then
                            cwd = Remote(target)
                            writer.WriteLine("250 Directory changed")
                        Else
                            writer.WriteLine("550 No such directory")
                        End If
                    Case "MKD"
                        Directory.CreateDirectory(target)
                        writer.WriteLine("257 """ & Remote(target) & """ created")
                    Case "RMD"
                        If Directory.Exists(target) Then
                            Directory.Delete(target, True)
                            writer.WriteLine("250 Directory removed")
                        Else
                            writer.WriteLine("550 No such directory")
                        End If
                    Case "DELE"
                        If File.Exists(target) Then
                            File.Delete(target)
                            writer.WriteLine("250 File deleted")
                        Else
                            writer.WriteLine("550 No such file")
                        End If
                    Case "SIZE"
                        If File.Exists(target) Then
                            writer.WriteLine("213 " & New FileInfo(target).Length)
                        Else
                            writer.WriteLine("550 No such file")
                        End If
                    Case "RNFR"
                        renameFrom = target
                        writer.WriteLine(If(File.Exists(target) OrElse Directory.Exists(target), "350 Ready for RNTO", "550 No such file"))
                    Case "RNTO"
                        File.Move(renameFrom, target)
                        writer.WriteLine("250 Renamed")
                    Case "PASV"
                        passive = New TcpListener(IPAddress.Loopback, 0)
                        passive.Start()
                        Dim port As Integer = CType(passive.LocalEndpoint, IPEndPoint).Port
                        writer.WriteLine(String.Format("227 Entering Passive Mode (127,0,0,1,{0},{1})", port \ 256, port Mod 256))
                    Case "LIST", "NLST", "RETR", "STOR"
                        If cmd = "RETR" AndAlso Not File.Exists(target) Then
                            writer.WriteLine("550 No such file")
                            Continue Do
                        End If
                        writer.WriteLine("150 Opening data connection")
                        Using data As TcpClient = passive.AcceptTcpClient()
                            Dim ds As NetworkStream = data.GetStream()
                            Select Case cmd
                                Case "RETR"
                                    Using f As FileStream = File.OpenRead(target)
                                        f.CopyTo(ds)
                                    End Using
                                Case "STOR"
                                    Using f As FileStream = File.Create(target)
                                        ds.CopyTo(f)
                                    End Using
                                Case Else
                                    Dim folder As String = If(Directory.Exists(target), target, Local(cwd, ""))
                                    Dim mask As String = If(Directory.Exists(target), "*", Path.GetFileName(target))
                                    Dim text As New StringBuilder
                                    For Each entry As String In Directory.GetFileSystemEntries(folder, mask)
                                        If cmd = "LIST" Then text.Append(If(Directory.Exists(entry), "d", "-") & "rw-r--r-- 1 ftp ftp 0 Jan 1 00:00 ")
                                        text.Append(Path.GetFileName(entry) & vbCrLf)
                                    Next
                                    Dim bytes() As Byte = Encoding.ASCII.GetBytes(text.ToString())
                                    ds.Write(bytes, 0, bytes.Length)
                            End Select
                        End Using
                        passive.Stop()
                        writer.WriteLine("226 Transfer complete")
                    Case "QUIT"
                        writer.WriteLine("221 Bye")
                        Exit Do
                    Case Else
                        writer.WriteLine("502 Not implemented")
                End Select
            Loop
        End Using
    End Sub

    ''' <summary>The server path cwd/arg (or arg when absolute) in the local folder.</summary>
    Private Function Local(ByVal cwd As String, ByVal arg As String) As String
        Dim remotePath As String = If(arg.StartsWith("/"), arg, cwd.TrimEnd("/"c) & "/" & arg)
        Return Path.Combine(Root, remotePath.Trim("/"c).Replace("/"c, Path.DirectorySeparatorChar)).TrimEnd(Path.DirectorySeparatorChar)
    End Function

    Private Function Remote(ByVal localPath As String) As String
        Return "/" & localPath.Substring(Root.Length).TrimStart(Path.DirectorySeparatorChar).Replace(Path.DirectorySeparatorChar, "/"c)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Stop()
        Try
            Directory.Delete(Root, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
