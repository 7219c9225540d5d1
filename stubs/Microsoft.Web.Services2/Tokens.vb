' Stand-in for Microsoft.Web.Services2.Security.Tokens (WSE 2.0: SecurityToken, UsernameToken, PasswordOption,
' UsernameTokenManager, X509SecurityToken), written from its callers. A UsernameToken travels in the SOAP Security
' header as WS-Security's username token (username, password digest Base64(SHA1(nonce + created + password)), nonce,
' created); on the service the configured UsernameTokenManager authenticates it with the project's AuthenticateToken.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml

Namespace Global.Microsoft.Web.Services2.Security.Tokens

    Public Enum PasswordOption
        SendNone = 0
        SendHashed = 1
        SendPlainText = 2
    End Enum

    Public MustInherit Class SecurityToken
        Friend Id As String = "SecurityToken-" & Guid.NewGuid().ToString()
    End Class

    Public Class UsernameToken
        Inherits SecurityToken

        Private ReadOnly _username As String
        Private ReadOnly _password As String
        Private ReadOnly _option As PasswordOption
        Friend ReadOnly Nonce As Byte()
        Friend ReadOnly Created As String
        ''' <summary>On the service: the password as sent (digest or text).</summary>
        Friend SentPassword As String
        ''' <summary>On the service: the password that the token manager authenticated.</summary>
        Friend AuthenticatedPassword As String

        Public Sub New(ByVal username As String, ByVal password As String, ByVal passwordOption As PasswordOption)
            _username = username
            _password = password
            _option = passwordOption
            Nonce = New Byte(15) {}
            Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
                rng.GetBytes(Nonce)
            End Using
            Created = XmlConvert.ToString(DateTime.UtcNow, "yyyy-MM-ddTHH:mm:ssZ")
        End Sub

        ''' <summary>A token read from a request's Security header.</summary>
        Friend Sub New(ByVal id As String, ByVal username As String, ByVal sentPassword As String, ByVal passwordOption As PasswordOption, ByVal nonce As Byte(), ByVal created As String)
            Me.Id = id
            _username = username
            _option = passwordOption
            Me.SentPassword = sentPassword
            Me.Nonce = nonce
            Me.Created = created
        End Sub

        Public ReadOnly Property Username() As String
            Get
                Return _username
            End Get
        End Property

        Public ReadOnly Property PasswordOption() As PasswordOption
            Get
                Return _option
            End Get
        End Property

        ''' <summary>Base64(SHA1(nonce + created + password)).</summary>
        Friend Function ComputeDigest(ByVal password As String) As String
            Dim createdBytes As Byte() = Encoding.UTF8.GetBytes(Created)
            Dim passwordBytes As Byte() = Encoding.UTF8.GetBytes(If(password, ""))
            Dim all(Nonce.Length + createdBytes.Length + passwordBytes.Length - 1) As Byte
            Nonce.CopyTo(all, 0)
            createdBytes.CopyTo(all, Nonce.Length)
            passwordBytes.CopyTo(all, Nonce.Length + createdBytes.Length)
            Using sha As SHA1 = SHA1.Create()
                Return Convert.ToBase64String(sha.ComputeHash(all))
            End Using
        End Function

        ''' <summary>The key a signature with this token is made with: HMAC-SHA1 over nonce + created, keyed by the password.</summary>
        Friend Function SigningKey(ByVal password As String) As Byte()
            Using h As New HMACSHA1(Encoding.UTF8.GetBytes(If(password, "")))
                Dim createdBytes As Byte() = Encoding.UTF8.GetBytes(Created)
                Dim all(Nonce.Length + createdBytes.Length - 1) As Byte
                Nonce.CopyTo(all, 0)
                createdBytes.CopyTo(all, Nonce.Length)
                Return h.ComputeHash(all)
            End Using
        End Function

        ''' <summary>The client's key: from the password it holds.</summary>
        Friend Function ClientKey() As Byte()
            Return SigningKey(_password)
        End Function

        Friend Function ToXml(ByVal doc As XmlDocument) As XmlElement
            Dim el As XmlElement = doc.CreateElement("wsse", "UsernameToken", WseNames.Wsse)
            el.SetAttribute("Id", WseNames.Wsu, Id)
            el.AppendChild(doc.CreateElement("wsse", "Username", WseNames.Wsse)).InnerText = _username
            Select Case _option
                Case PasswordOption.SendHashed
                    Dim pw As XmlElement = CType(el.AppendChild(doc.CreateElement("wsse", "Password", WseNames.Wsse)), XmlElement)
                    pw.SetAttribute("Type", WseNames.PasswordDigest)
                    pw.InnerText = ComputeDigest(_password)
                Case PasswordOption.SendPlainText
                    Dim pw As XmlElement = CType(el.AppendChild(doc.CreateElement("wsse", "Password", WseNames.Wsse)), XmlElement)
                    pw.SetAttribute("Type", WseNames.PasswordText)
                    pw.InnerText = _password
            End Select
            el.AppendChild(doc.CreateElement("wsse", "Nonce", WseNames.Wsse)).InnerText = Convert.ToBase64String(Nonce)
            el.AppendChild(doc.CreateElement("wsu", "Created", WseNames.Wsu)).InnerText = Created
            Return el
        End Function

        Friend Shared Function FromXml(ByVal el As XmlElement) As UsernameToken
            Dim ns As New XmlNamespaceManager(el.OwnerDocument.NameTable)
            ns.AddNamespace("wsse", WseNames.Wsse)
            ns.AddNamespace("wsu", WseNames.Wsu)
            Dim user As XmlNode = el.SelectSingleNode("wsse:Username", ns)
            Dim pw As XmlElement = CType(el.SelectSingleNode("wsse:Password", ns), XmlElement)
            Dim nonce As XmlNode = el.SelectSingleNode("wsse:Nonce", ns)
            Dim created As XmlNode = el.SelectSingleNode("wsu:Created", ns)
            Dim opt As PasswordOption = PasswordOption.SendNone
            Dim sent As String = Nothing
            If Not pw Is Nothing Then
                sent = pw.InnerText
                opt = If(pw.GetAttribute("Type") = WseNames.PasswordText, PasswordOption.SendPlainText, PasswordOption.SendHashed)
            End If
            Return New UsernameToken(el.GetAttribute("Id", WseNames.Wsu), If(user Is Nothing, "", user.InnerText), sent, opt, _
                If(nonce Is Nothing, New Byte() {}, Convert.FromBase64String(nonce.InnerText)), If(created Is Nothing, "", created.InnerText))
        End Function
    End Class

    ''' <summary>
    ''' Authenticates the username tokens of incoming requests. A subclass named in the &lt;microsoft.web.services2&gt;
    ''' config section returns the user's password from AuthenticateToken; the token passes when what it sent fits.
    ''' </summary>
    Public Class UsernameTokenManager
        Private ReadOnly _configNodes As XmlNodeList

        Public Sub New()
        End Sub

        ''' <summary>With the child nodes of its securityTokenManager config element.</summary>
        Public Sub New(ByVal nodes As XmlNodeList)
            _configNodes = nodes
        End Sub

        ''' <summary>Returns the user's password, or Nothing when the user is unknown. This base knows no user.</summary>
        Protected Overridable Function AuthenticateToken(ByVal token As UsernameToken) As String
            Return Nothing
        End Function

        Protected Overridable Sub VerifyHashedPassword(ByVal token As UsernameToken, ByVal authenticatedPassword As String)
            If token.SentPassword Is Nothing OrElse token.ComputeDigest(authenticatedPassword) <> token.SentPassword Then
                Throw New SecurityFault("The security token could not be authenticated or authorized", SecurityFault.FailedAuthenticationCode)
            End If
        End Sub

        ''' <summary>Checks the token, throwing a SecurityFault when it does not pass.</summary>
        Friend Sub Authenticate(ByVal token As UsernameToken)
            Dim password As String = AuthenticateToken(token)
            If password Is Nothing Then
                Throw New SecurityFault("The security token could not be authenticated or authorized", SecurityFault.FailedAuthenticationCode)
            End If
            Select Case token.PasswordOption
                Case PasswordOption.SendHashed
                    VerifyHashedPassword(token, password)
                Case PasswordOption.SendPlainText
                    If token.SentPassword <> password Then
                        Throw New SecurityFault("The security token could not be authenticated or authorized", SecurityFault.FailedAuthenticationCode)
                    End If
            End Select
            token.AuthenticatedPassword = password
        End Sub
    End Class

    ''' <summary>A token holding an X.509 certificate.</summary>
    Public Class X509SecurityToken
        Inherits SecurityToken

        Private ReadOnly _certificate As System.Security.Cryptography.X509Certificates.X509Certificate

        Public Sub New(ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate)
            _certificate = certificate
        End Sub
    End Class

End Namespace
