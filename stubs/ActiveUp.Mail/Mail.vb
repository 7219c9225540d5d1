' Stand-in for ActiveUp.Mail (Common.Message, Validation.Validator), written from its callers: a message is sent
' to its recipients through the named SMTP server with System.Net.Mail, and an e-mail address's syntax is checked.
Imports System.Text.RegularExpressions

Namespace Global.ActiveUp.Mail.Common

    ''' <summary>A mail address with its display name.</summary>
    Public Class Address
        Public Email As String = ""
        Public Name As String = ""
    End Class

    ''' <summary>A body part: its text.</summary>
    Public Class MimeBody
        Public Text As String = ""
    End Class

    ''' <summary>The recipients of a message.</summary>
    Public Class AddressCollection
        Inherits System.Collections.ObjectModel.Collection(Of Address)

        ''' <summary>Adds a recipient by its e-mail address.</summary>
        Public Overloads Sub Add(ByVal email As String)
            Dim recipient As New Address
            recipient.Email = email
            MyBase.Add(recipient)
        End Sub
    End Class

    Public Class Message
        Public From As New Address
        Public [To] As New AddressCollection
        Public Subject As String = ""
        Public BodyText As New MimeBody

        ''' <summary>Sends the message through the SMTP server named (host, or host:port).</summary>
        Public Sub Send(ByVal smtpServer As String)
            Dim host As String = smtpServer
            Dim port As Integer = 25
            Dim colon As Integer = smtpServer.LastIndexOf(":"c)
            If colon > 0 Then
                host = smtpServer.Substring(0, colon)
                port = Integer.Parse(smtpServer.Substring(colon + 1))
            End If
            Using mail As New System.Net.Mail.MailMessage()
                mail.From = New System.Net.Mail.MailAddress(From.Email, From.Name)
                For Each recipient As Address In [To]
                    mail.To.Add(New System.Net.Mail.MailAddress(recipient.Email, recipient.Name))
                Next
                mail.Subject = Subject
                mail.Body = BodyText.Text
                Using client As New System.Net.Mail.SmtpClient(host, port)
                    client.Send(mail)
                End Using
            End Using
        End Sub
    End Class

End Namespace

Namespace Global.ActiveUp.Mail.Validation

    Public Class Validator
        Private Shared ReadOnly Syntax As New Regex( _
            "^[A-Za-z0-9!#$%&'*+/=?^_`{|}~-]+(\.[A-Za-z0-9!#$%&'*+/=?^_`{|}~-]+)*@" & _
            "([A-Za-z0-9]([A-Za-z0-9-]*[A-Za-z0-9])?\.)+[A-Za-z]{2,}$")

        ''' <summary>True when the address has the form local-part@domain with a dotted domain.</summary>
        Public Shared Function ValidateSyntax(ByVal address As String) As Boolean
            If address Is Nothing Then Return False
            Return Syntax.IsMatch(address.Trim())
        End Function
    End Class

End Namespace
