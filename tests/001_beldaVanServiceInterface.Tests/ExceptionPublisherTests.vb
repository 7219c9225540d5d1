Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports beldaVan.Service.Interface
Imports Xunit

' The text publisher of the <exceptionManagement> section: it writes the exception to its file and mails the operator.
Public Class ExceptionPublisherTests

    <Fact>
    Public Sub PublishedExceptionIsMailedToTheOperator()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim recipients As New List(Of String)
        ' A plain SMTP server for one message: it answers each command and keeps the recipients.
        Dim server As Threading.Tasks.Task = Threading.Tasks.Task.Run(
            Sub()
                Try
                    Using client As TcpClient = listener.AcceptTcpClient()
                        client.ReceiveTimeout = 5000
                        Dim stream As NetworkStream = client.GetStream()
                        Dim reader As New StreamReader(stream)
                        Dim writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                        writer.WriteLine("220 localhost")
                        Dim line As String = reader.ReadLine()
                        While line IsNot Nothing
                            If line.StartsWith("RCPT TO:") Then recipients.Add(line.Substring(8).Trim("<"c, ">"c, " "c))
                            If line = "DATA" Then
                                writer.WriteLine("354 go on")
                                Do
                                    line = reader.ReadLine()
                                Loop Until line Is Nothing OrElse line = "."
                                writer.WriteLine("250 queued")
                            ElseIf line = "QUIT" Then
                                writer.WriteLine("221 bye")
                                Exit While
                            Else
                                writer.WriteLine("250 ok")
                            End If
                            line = reader.ReadLine()
                        End While
                    End Using
                Catch ex As SocketException
                    ' The listener was stopped without a connection.
                Catch ex As ObjectDisposedException
                End Try
            End Sub)
        Dim logFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".txt")
        Dim settings As New NameValueCollection
        settings("fileName") = logFile
        settings("SMTPServer") = "127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port
        settings("operatorMail") = "operator@localhost.example"
        Dim info As New NameValueCollection
        info("MachineName") = "test"

        Try
            Call New ExceptionPublisher().Publish(New Exception("Disk full"), info, settings)
        Finally
            listener.Stop()
            server.Wait(5000)
            If File.Exists(logFile) Then File.Delete(logFile)
        End Try

        Assert.Equal(New String() {"operator@localhost.example"}, recipients.ToArray())
    End Sub

End Class

' The XML publisher of the same section: it appends each exception to its day's XML log.
Public Class ExceptionXMLPublisherTests

    <Fact>
    Public Sub LogFileThatCannotBeLoadedIsNotOverwritten()
        Dim logFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(logFile, "<root><admin>earlier</admin>")
        Dim settings As New NameValueCollection
        settings("fileName") = logFile
        Dim info As New Xml.XmlDocument
        info.LoadXml("<ExceptionInformation />")
        Try
            Call New ExceptionXMLPublisher().Publish(info, settings)
            Assert.Equal("<root><admin>earlier</admin>", File.ReadAllText(logFile))
        Finally
            File.Delete(logFile)
        End Try
    End Sub

End Class
