' Publishes an exception from the exception management block as a plain-text report written to a
' log file and, when an operator address and an SMTP server are both configured, mailed to that
' operator. Settings from configSettings overwrite the constructor defaults held in fields, and
' those overrides stay on the instance for later calls. Nothing is written or sent unless both
' configSettings and additionalInfo are supplied.
Imports System.Collections.Specialized
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.IO
Imports System.Text
Imports ActiveUp.Mail.Common

Public Class ExceptionPublisher
    Implements IExceptionPublisher

    Private m_LogName As String
    Private m_OpMail As String
    Private m_SMTPServer As String
    ''' <summary>
    ''' These defaults are used until configSettings supplies non-empty values; the empty mail and
    ''' server strings keep mail sending off.
    ''' </summary>
    Public Sub New()
        m_LogName = "C:\beldaVan.Server.txt"
        m_OpMail = ""
        m_SMTPServer = ""
    End Sub
    Public Sub Publish(ByVal exception As System.Exception, ByVal additionalInfo As System.Collections.Specialized.NameValueCollection, ByVal configSettings As System.Collections.Specialized.NameValueCollection) Implements Microsoft.ApplicationBlocks.ExceptionManagement.IExceptionPublisher.Publish

        ' A missing configSettings skips the whole publish, not just the overrides. Each key
        ' overrides only when present and non-empty, so an empty value keeps the previous setting.
        If Not configSettings Is Nothing Then
            If Not configSettings("fileName") Is Nothing AndAlso configSettings("fileName").Length > 0 Then
                m_LogName = configSettings("fileName")
            End If

            If Not configSettings("SMTPServer") Is Nothing AndAlso configSettings("SMTPServer").Length > 0 Then
                m_SMTPServer = configSettings("SMTPServer")
            End If

            If Not configSettings("operatorMail") Is Nothing AndAlso configSettings("operatorMail").Length > 0 Then
                m_OpMail = configSettings("operatorMail")
            End If

            ' Don't forget the imports statement for System.Text
            Dim sb As StringBuilder = New StringBuilder

            ' loop through AdditionalInfo writing name = value
            Dim key As String
            If Not additionalInfo Is Nothing Then

                ' NOTE: this formatting and these details are for simple example purposes,
                ' and not necessarily best practice
                sb.AppendFormat("{0}General Information{0}", Environment.NewLine)
                sb.AppendFormat("{0}Additonal Info:", Environment.NewLine)

                For Each key In additionalInfo
                    sb.AppendFormat("{0}{1}: {2}", Environment.NewLine, key, additionalInfo.Get(key))
                Next

                sb.AppendFormat("{0}{0}Exception Information{0}{1}", _
                 Environment.NewLine, exception.ToString())

                ' FileMode.Create truncates an existing file, so the log holds only the most
                ' recent report rather than a history.
                Dim fs As FileStream = File.Open(m_LogName, FileMode.Create, FileAccess.ReadWrite)
                Dim sw As StreamWriter = New StreamWriter(fs)
                sw.Write(sb.ToString())
                sw.Close()
                fs.Close()

                ' Mail goes out only when both settings are non-empty. Any send failure is
                ' swallowed, so the file write above still counts as the publish.
                If m_OpMail.Length <> 0 And m_SMTPServer.Length <> 0 Then
                    Try
                        ' Send an email to a certain operator

                        Dim subject As String, body As String, msg As Message

                        subject = "Exception Notification"

                        body = sb.ToString()
                        msg = New Message()
                        msg.From.Email = "demo@demo-mailer.example"
                        msg.From.Name = "beldaVan Demo"
                        msg.To.Add(m_OpMail)
                        msg.Subject = subject
                        msg.BodyText.Text = body
                        msg.Send(m_SMTPServer)
                    Catch
                        Err.Clear()
                    End Try

                End If
            End If
        End If
    End Sub
End Class
