' Stand-in for Microsoft.Web.Services2.Security (WSE 2.0: the Security header of a SOAP context with its tokens,
' elements and timestamp; MessageSignature, SignatureOptions, ISecurityElement, EncryptedData, SecurityFault),
' written from its callers. A MessageSignature made with a UsernameToken signs the body, timestamp and addressing
' headers with XML signature (HMAC-SHA1, key derived from the token's password).
Imports System.Collections.ObjectModel
Imports System.Web.Services.Protocols
Imports System.Xml
Imports Microsoft.Web.Services2.Security.Tokens

Namespace Global.Microsoft.Web.Services2.Security

    Public Interface ISecurityElement
    End Interface

    <Flags()> Public Enum SignatureOptions
        IncludeNone = 0
        IncludeSoapBody = 1
        IncludeTimestamp = 2
        IncludeAddressingAction = 4
        IncludeAddressingTo = 8
        IncludeAddressingFaultTo = 16
        IncludeAddressingFrom = 32
        IncludeAddressingMessageId = 64
        IncludeAddressingRelatesTo = 128
        IncludeAddressingReplyTo = 256
    End Enum

    Public Class SecurityTokenCollection
        Inherits Collection(Of SecurityToken)
    End Class

    Public Class SecurityElementCollection
        Inherits Collection(Of ISecurityElement)
    End Class

    ''' <summary>wsu:Timestamp: when the message was made and how long it is good for.</summary>
    Public Class Timestamp
        Private _ttl As Integer = 300
        Friend Created As DateTime
        Friend Expires As DateTime

        ''' <summary>Seconds from sending until the message expires (0: never).</summary>
        Public Property TtlInSeconds() As Integer
            Get
                Return _ttl
            End Get
            Set(ByVal value As Integer)
                _ttl = value
            End Set
        End Property
    End Class

    ''' <summary>The wsse:Security header of one message.</summary>
    Public Class SecurityHeader
        Private ReadOnly _tokens As New SecurityTokenCollection
        Private ReadOnly _elements As New SecurityElementCollection
        Private _timestamp As Timestamp

        Friend Sub New(ByVal timestamp As Timestamp)
            _timestamp = timestamp
        End Sub

        Public ReadOnly Property Tokens() As SecurityTokenCollection
            Get
                Return _tokens
            End Get
        End Property

        Public ReadOnly Property Elements() As SecurityElementCollection
            Get
                Return _elements
            End Get
        End Property

        ''' <summary>On a request being sent: always there. On a request received: Nothing when it had no timestamp.</summary>
        Public ReadOnly Property Timestamp() As Timestamp
            Get
                Return _timestamp
            End Get
        End Property
    End Class

    ''' <summary>A signature over parts of the message, made with a security token.</summary>
    Public Class MessageSignature
        Implements ISecurityElement

        Private ReadOnly _token As SecurityToken
        Private ReadOnly _options As SignatureOptions

        Public Sub New(ByVal token As SecurityToken)
            _token = token
            _options = SignatureOptions.IncludeSoapBody Or SignatureOptions.IncludeTimestamp Or SignatureOptions.IncludeAddressingAction _
                Or SignatureOptions.IncludeAddressingTo Or SignatureOptions.IncludeAddressingMessageId
        End Sub

        ''' <summary>A signature checked on a received message, covering the parts given.</summary>
        Friend Sub New(ByVal token As SecurityToken, ByVal options As SignatureOptions)
            _token = token
            _options = options
        End Sub

        Public ReadOnly Property SigningToken() As SecurityToken
            Get
                Return _token
            End Get
        End Property

        Public ReadOnly Property SignatureOptions() As SignatureOptions
            Get
                Return _options
            End Get
        End Property
    End Class

    ''' <summary>A part of the message encrypted for a token. This stand-in encrypts nothing, so received messages hold none.</summary>
    Public Class EncryptedData
        Implements ISecurityElement

        Private ReadOnly _target As XmlElement
        Private ReadOnly _token As SecurityToken

        Friend Sub New(ByVal target As XmlElement, ByVal token As SecurityToken)
            _target = target
            _token = token
        End Sub

        Public ReadOnly Property TargetElement() As XmlElement
            Get
                Return _target
            End Get
        End Property

        Public ReadOnly Property SecurityToken() As SecurityToken
            Get
                Return _token
            End Get
        End Property
    End Class

    ''' <summary>A SOAP fault about the message's security.</summary>
    Public Class SecurityFault
        Inherits SoapException

        Public Shared ReadOnly FailedAuthenticationCode As New XmlQualifiedName("FailedAuthentication", WseNames.Wsse)
        Friend Shared ReadOnly FailedCheckCode As New XmlQualifiedName("FailedCheck", WseNames.Wsse)
        Friend Shared ReadOnly MessageExpiredCode As New XmlQualifiedName("MessageExpired", WseNames.Wsu)

        Public Sub New(ByVal message As String, ByVal code As XmlQualifiedName)
            MyBase.New(message, code)
        End Sub
    End Class

End Namespace
