' Stand-in for WSE 2.0's message pipeline (part of Microsoft.Web.Services2), written from its callers: it writes the
' addressing headers, the Security header (timestamp, username tokens, signatures) into a request being sent, and on
' the service reads them back, authenticates the tokens and checks the signatures.
Imports System.Collections.Generic
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Xml
Imports Microsoft.Web.Services2.Addressing
Imports Microsoft.Web.Services2.Security
Imports Microsoft.Web.Services2.Security.Tokens

Namespace Global.Microsoft.Web.Services2

    ''' <summary>XML signature whose references may point at wsu:Id attributes.</summary>
    Friend Class WsuSignedXml
        Inherits SignedXml

        Public Sub New(ByVal doc As XmlDocument)
            MyBase.New(doc)
        End Sub

        ''' <summary>The one element with this wsu:Id (or plain Id); Nothing when there is none or more than one.</summary>
        Public Overrides Function GetIdElement(ByVal document As XmlDocument, ByVal idValue As String) As XmlElement
            Dim found As XmlElement = Nothing
            For Each el As XmlElement In document.GetElementsByTagName("*")
                If el.GetAttribute("Id", WseNames.Wsu) = idValue OrElse el.GetAttribute("Id") = idValue Then
                    If Not found Is Nothing Then Return Nothing
                    found = el
                End If
            Next
            Return found
        End Function
    End Class

    Friend NotInheritable Class WseMessage
        Private Shared ReadOnly AddressingNames As String() = {"Action", "To", "MessageID", "FaultTo", "From", "RelatesTo", "ReplyTo"}

        Private Shared Function ChildElement(ByVal parent As XmlElement, ByVal localName As String, ByVal ns As String) As XmlElement
            If parent Is Nothing Then Return Nothing
            For Each n As XmlNode In parent.ChildNodes
                If n.NodeType = XmlNodeType.Element AndAlso n.LocalName = localName AndAlso n.NamespaceURI = ns Then Return CType(n, XmlElement)
            Next
            Return Nothing
        End Function

        Private Shared Function NewId(ByVal doc As XmlDocument, ByVal el As XmlElement, ByVal prefix As String) As String
            Dim id As String = prefix & "-" & Guid.NewGuid().ToString()
            Dim attr As XmlAttribute = doc.CreateAttribute("wsu", "Id", WseNames.Wsu)
            attr.Value = id
            el.Attributes.Append(attr)
            Return id
        End Function

        ''' <summary>The request as sent: the serialized envelope with the context's headers and signatures added.</summary>
        Public Shared Function Secure(ByVal envelope As Byte(), ByVal context As SoapContext, ByVal action As String, ByVal url As String) As Byte()
            Dim doc As New XmlDocument
            doc.PreserveWhitespace = True
            doc.Load(New MemoryStream(envelope))
            Dim env As XmlElement = doc.DocumentElement
            Dim soapNs As String = env.NamespaceURI
            Dim body As XmlElement = ChildElement(env, "Body", soapNs)
            Dim header As XmlElement = ChildElement(env, "Header", soapNs)
            If header Is Nothing Then
                header = doc.CreateElement(env.Prefix, "Header", soapNs)
                env.InsertBefore(header, body)
            End If
            Dim signedIds As New List(Of String)

            For Each pair As String() In New String()() {New String() {"Action", action}, New String() {"MessageID", "uuid:" & Guid.NewGuid().ToString()}, New String() {"To", url}}
                Dim el As XmlElement = doc.CreateElement("wsa", pair(0), WseNames.Wsa)
                el.InnerText = pair(1)
                signedIds.Add(NewId(doc, el, pair(0)))
                header.AppendChild(el)
            Next

            Dim security As XmlElement = doc.CreateElement("wsse", "Security", WseNames.Wsse)
            header.AppendChild(security)

            Dim created As DateTime = DateTime.UtcNow
            Dim ts As XmlElement = doc.CreateElement("wsu", "Timestamp", WseNames.Wsu)
            ts.AppendChild(doc.CreateElement("wsu", "Created", WseNames.Wsu)).InnerText = XmlConvert.ToString(created, "yyyy-MM-ddTHH:mm:ssZ")
            If context.Security.Timestamp.TtlInSeconds > 0 Then
                ts.AppendChild(doc.CreateElement("wsu", "Expires", WseNames.Wsu)).InnerText = XmlConvert.ToString(created.AddSeconds(context.Security.Timestamp.TtlInSeconds), "yyyy-MM-ddTHH:mm:ssZ")
            End If
            signedIds.Add(NewId(doc, ts, "Timestamp"))
            security.AppendChild(ts)

            If Not body Is Nothing Then signedIds.Add(NewId(doc, body, "Body"))

            Dim written As New List(Of SecurityToken)
            For Each token As SecurityToken In context.Security.Tokens
                If TypeOf token Is UsernameToken AndAlso Not written.Contains(token) Then
                    security.AppendChild(CType(token, UsernameToken).ToXml(doc))
                    written.Add(token)
                End If
            Next

            For Each element As ISecurityElement In context.Security.Elements
                Dim signature As MessageSignature = TryCast(element, MessageSignature)
                If signature Is Nothing Then Continue For
                Dim token As UsernameToken = TryCast(signature.SigningToken, UsernameToken)
                If token Is Nothing Then Throw New NotSupportedException("Only a UsernameToken can sign a message here.")
                If Not written.Contains(token) Then
                    security.AppendChild(token.ToXml(doc))
                    written.Add(token)
                End If
                Dim signed As New WsuSignedXml(doc)
                signed.SignedInfo.CanonicalizationMethod = SignedXml.XmlDsigExcC14NTransformUrl
                For Each id As String In signedIds
                    Dim reference As New Reference("#" & id)
                    reference.AddTransform(New XmlDsigExcC14NTransform())
                    signed.AddReference(reference)
                Next
                Dim str As XmlElement = doc.CreateElement("wsse", "SecurityTokenReference", WseNames.Wsse)
                Dim ref As XmlElement = CType(str.AppendChild(doc.CreateElement("wsse", "Reference", WseNames.Wsse)), XmlElement)
                ref.SetAttribute("URI", "#" & token.Id)
                Dim keyInfo As New KeyInfo
                keyInfo.AddClause(New KeyInfoNode(str))
                signed.KeyInfo = keyInfo
                Using hmac As New HMACSHA1(token.ClientKey())
                    signed.ComputeSignature(hmac)
                End Using
                security.AppendChild(doc.ImportNode(signed.GetXml(), True))
            Next

            Using ms As New MemoryStream()
                Using w As XmlWriter = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
                    doc.Save(w)
                End Using
                Return ms.ToArray()
            End Using
        End Function

        ''' <summary>
        ''' Reads a received request into a SoapContext: its addressing headers, timestamp (refused when expired),
        ''' username tokens (each authenticated by the manager) and signatures (each checked with its token's key).
        ''' </summary>
        Public Shared Function Read(ByVal input As Stream, ByVal manager As UsernameTokenManager) As SoapContext
            Dim env As New SoapEnvelope
            env.Load(input)
            Dim root As XmlElement = env.DocumentElement
            Dim header As XmlElement = ChildElement(root, "Header", root.NamespaceURI)
            Dim security As XmlElement = ChildElement(header, "Security", WseNames.Wsse)

            Dim timestamp As Timestamp = Nothing
            Dim tsElement As XmlElement = ChildElement(security, "Timestamp", WseNames.Wsu)
            If Not tsElement Is Nothing Then
                timestamp = New Timestamp
                Dim created As XmlElement = ChildElement(tsElement, "Created", WseNames.Wsu)
                Dim expires As XmlElement = ChildElement(tsElement, "Expires", WseNames.Wsu)
                If Not created Is Nothing Then timestamp.Created = XmlConvert.ToDateTime(created.InnerText, XmlDateTimeSerializationMode.Utc)
                If Not expires Is Nothing Then
                    timestamp.Expires = XmlConvert.ToDateTime(expires.InnerText, XmlDateTimeSerializationMode.Utc)
                    timestamp.TtlInSeconds = CInt((timestamp.Expires - timestamp.Created).TotalSeconds)
                    If timestamp.Expires < DateTime.UtcNow Then Throw New SecurityFault("The message has expired", SecurityFault.MessageExpiredCode)
                Else
                    timestamp.TtlInSeconds = 0
                End If
            End If

            Dim context As New SoapContext(timestamp)
            context.SetEnvelope(env)
            If Not header Is Nothing Then
                For Each n As XmlNode In header.ChildNodes
                    If n.NodeType = XmlNodeType.Element AndAlso n.NamespaceURI = WseNames.Wsa AndAlso Array.IndexOf(AddressingNames, n.LocalName) >= 0 Then
                        context.Addressing.Headers(n.LocalName) = New AddressingHeader(CType(n, XmlElement))
                    End If
                Next
            End If
            If security Is Nothing Then Return context

            Dim tokens As New Dictionary(Of String, UsernameToken)
            For Each n As XmlNode In security.ChildNodes
                If n.NodeType = XmlNodeType.Element AndAlso n.LocalName = "UsernameToken" AndAlso n.NamespaceURI = WseNames.Wsse Then
                    Dim token As UsernameToken = UsernameToken.FromXml(CType(n, XmlElement))
                    manager.Authenticate(token)
                    context.Security.Tokens.Add(token)
                    tokens(token.Id) = token
                End If
            Next

            For Each n As XmlNode In security.ChildNodes
                If n.NodeType <> XmlNodeType.Element OrElse n.LocalName <> "Signature" OrElse n.NamespaceURI <> SignedXml.XmlDsigNamespaceUrl Then Continue For
                Dim sig As XmlElement = CType(n, XmlElement)
                Dim ns As New XmlNamespaceManager(env.NameTable)
                ns.AddNamespace("ds", SignedXml.XmlDsigNamespaceUrl)
                ns.AddNamespace("wsse", WseNames.Wsse)
                Dim uri As XmlElement = CType(sig.SelectSingleNode("ds:KeyInfo/wsse:SecurityTokenReference/wsse:Reference", ns), XmlElement)
                Dim token As UsernameToken = Nothing
                If uri Is Nothing OrElse Not uri.GetAttribute("URI").StartsWith("#") OrElse Not tokens.TryGetValue(uri.GetAttribute("URI").Substring(1), token) Then
                    Throw New SecurityFault("The signature names no token of the message", SecurityFault.FailedCheckCode)
                End If
                Dim signed As New WsuSignedXml(env)
                signed.LoadXml(sig)
                Dim valid As Boolean
                Using hmac As New HMACSHA1(token.SigningKey(token.AuthenticatedPassword))
                    valid = signed.CheckSignature(hmac)
                End Using
                If Not valid Then Throw New SecurityFault("The signature is not valid", SecurityFault.FailedCheckCode)

                Dim options As SignatureOptions = SignatureOptions.IncludeNone
                For Each reference As Reference In signed.SignedInfo.References
                    If reference.Uri Is Nothing OrElse Not reference.Uri.StartsWith("#") Then Continue For
                    Dim target As XmlElement = signed.GetIdElement(env, reference.Uri.Substring(1))
                    If target Is Nothing Then Continue For
                    If target Is env.Body Then options = options Or SignatureOptions.IncludeSoapBody
                    If target Is tsElement Then options = options Or SignatureOptions.IncludeTimestamp
                    For Each name As String In AddressingNames
                        Dim h As AddressingHeader = Nothing
                        If context.Addressing.Headers.TryGetValue(name, h) AndAlso target Is h.TargetElement Then
                            options = options Or CType([Enum].Parse(GetType(SignatureOptions), "IncludeAddressing" & If(name = "MessageID", "MessageId", name)), SignatureOptions)
                        End If
                    Next
                Next
                context.Security.Elements.Add(New MessageSignature(token, options))
            Next
            Return context
        End Function
    End Class

End Namespace
