Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Serves the site folder as README starts it (fastcgi-mono-server4 run in the site folder, behind nginx), on free
''' ports of 127.0.0.1; stopped when the tests are done.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    Public Shared ReadOnly SiteFolder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "004_BrivaVan", "src"))
    Private ReadOnly _work As String = Path.Combine(Path.GetTempPath(), "site004-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _processes As New List(Of Process)
    Public ReadOnly Port As Integer = FreePort()

    Public Sub New()
        Dim fastCgiPort As Integer = FreePort()
        Directory.CreateDirectory(_work)
        File.WriteAllText(Path.Combine(_work, "nginx.conf"), String.Join(vbLf, New String() {
            "daemon off;", "master_process off;", "worker_processes 1;",
            "pid " & _work & "/nginx.pid;", "error_log " & _work & "/error.log;",
            "events { worker_connections 64; }",
            "http {", " access_log off;",
            " client_body_temp_path " & _work & "/body; fastcgi_temp_path " & _work & "/fcgi;",
            " proxy_temp_path " & _work & "/proxy; uwsgi_temp_path " & _work & "/uwsgi; scgi_temp_path " & _work & "/scgi;",
            " server {", "  listen 127.0.0.1:" & Port & ";", "  root " & SiteFolder & ";",
            "  location / {", "   fastcgi_pass 127.0.0.1:" & fastCgiPort & ";", "   include /etc/nginx/fastcgi_params;",
            "   fastcgi_param PATH_INFO """";", "   fastcgi_param SCRIPT_FILENAME $document_root$fastcgi_script_name;",
            "   fastcgi_index default.aspx;", "  }", " }", "}"}))
        Start("fastcgi-mono-server4", "/applications=/:. /socket=tcp:127.0.0.1:" & fastCgiPort, SiteFolder)
        Start("nginx", "-c " & _work & "/nginx.conf -p " & _work, _work)

        ' Ready once a service describes itself; the first request also compiles the site.
        Dim until As Date = Date.Now.AddSeconds(90)
        Do
            Try
                Using client As New WebClient()
                    If client.DownloadString(Url & "services/config.asmx?wsdl").Contains("DeleteConfig") Then Exit Do
                End Using
            Catch ex As WebException
                If Date.Now > until Then Throw
                Threading.Thread.Sleep(500)
            End Try
        Loop
    End Sub

    Public ReadOnly Property Url() As String
        Get
            Return "http://127.0.0.1:" & Port & "/"
        End Get
    End Property

    Private Sub Start(ByVal program As String, ByVal arguments As String, ByVal folder As String)
        Dim info As New ProcessStartInfo(program, arguments)
        info.UseShellExecute = False
        info.WorkingDirectory = folder
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        Dim p As Process = Process.Start(info)
        p.BeginOutputReadLine()
        p.BeginErrorReadLine()
        _processes.Add(p)
    End Sub

    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In _processes
            Try
                If Not p.HasExited Then p.Kill()
                p.WaitForExit(5000)
            Catch ex As InvalidOperationException
            End Try
        Next
        Try
            Directory.Delete(_work, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
