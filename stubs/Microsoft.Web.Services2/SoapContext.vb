' Stand-in for Microsoft.Web.Services2 (WSE 2.0: SoapContext, RequestSoapContext, SoapEnvelope and the addressing
' headers of a context), written from its callers. On a service, RequestSoapContext.Current is the context that
' WebServicesExtension read from the current request; on a client, a proxy's RequestSoapContext holds what goes out.
Imports System.Web
Imports System.Xml
Imports Microsoft.Web.Services2.Addressing
Imports Microsoft.Web.Services2.Security

Namespace Global.Microsoft.Web.Services2

    Friend NotInheritable Class WseNames
        Public Const Soap11 As String = "http://schemas.xmlsoap.org/soap/envelope/"
        Public Const Soap12 As String = "http://www.w3.org/2003/05/soap-envelope"
        Public Const Wsse As String = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"
        Public Const Wsu As String = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"
        Public Const Wsa As String = "http://schemas.xmlsoap.org/ws/2004/03/addressing"
        Public Const PasswordDigest As String = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-username-token-profile-1.0#PasswordDigest"
        Public Const PasswordText As String = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-username-token-profile-1.0#PasswordText"
        Public Const ContextKey As String = "Microsoft.Web.Services2.RequestSoapContext"
    End Class

    ''' <summary>A SOAP message as an XML document.</summary>
    Public Class SoapEnvelope
        Inherits XmlDocument

        Public Sub New()
            PreserveWhitespace = True
        End Sub

        Public ReadOnly Property Body() As XmlElement
            Get
                If DocumentElement Is Nothing Then Return Nothing
                For Each child As XmlNode In DocumentElement.ChildNodes
                    If IsSoapBody(TryCast(child, XmlElement)) Then Return CType(child, XmlElement)
                Next
                Return Nothing
            End Get
        End Property

        Public Shared Function IsSoapBody(ByVal element As XmlElement) As Boolean
            Return Not element Is Nothing AndAlso element.LocalName = "Body" _
                AndAlso (element.NamespaceURI = WseNames.Soap11 OrElse element.NamespaceURI = WseNames.Soap12)
        End Function
    End Class

    ''' <summary>What WSE knows of one message: its envelope, addressing headers and security header.</summary>
    Public Class SoapContext
        Private ReadOnly _security As SecurityHeader
        Private ReadOnly _addressing As New AddressingHeaders
        Private _envelope As SoapEnvelope

        Friend Sub New(ByVal timestamp As Timestamp)
            _security = New SecurityHeader(timestamp)
        End Sub

        Public ReadOnly Property Envelope() As SoapEnvelope
            Get
                Return _envelope
            End Get
        End Property

        Friend Sub SetEnvelope(ByVal envelope As SoapEnvelope)
            _envelope = envelope
        End Sub

        Public ReadOnly Property Addressing() As AddressingHeaders
            Get
                Return _addressing
            End Get
        End Property

        Public ReadOnly Property Security() As SecurityHeader
            Get
                Return _security
            End Get
        End Property
    End Class

    ''' <summary>The context of the request the service is handling.</summary>
    Public NotInheritable Class RequestSoapContext
        Private Sub New()
        End Sub

        ''' <summary>Nothing outside a SOAP request that WebServicesExtension handled.</summary>
        Public Shared ReadOnly Property Current() As SoapContext
            Get
                If HttpContext.Current Is Nothing Then Return Nothing
                Return TryCast(HttpContext.Current.Items(WseNames.ContextKey), SoapContext)
            End Get
        End Property
    End Class

End Namespace

Namespace Global.Microsoft.Web.Services2.Addressing

    ''' <summary>One WS-Addressing header of a received message.</summary>
    Public Class AddressingHeader
        Private ReadOnly _element As XmlElement

        Friend Sub New(ByVal element As XmlElement)
            _element = element
        End Sub

        Public ReadOnly Property TargetElement() As XmlElement
            Get
                Return _element
            End Get
        End Property
    End Class

    ''' <summary>The WS-Addressing headers of a received message; Nothing where the message has none.</summary>
    Public Class AddressingHeaders
        Friend Headers As New System.Collections.Generic.Dictionary(Of String, AddressingHeader)

        Private Function Header(ByVal name As String) As AddressingHeader
            Dim h As AddressingHeader = Nothing
            Headers.TryGetValue(name, h)
            Return h
        End Function

        Public ReadOnly Property Action() As AddressingHeader
            Get
                Return Header("Action")
            End Get
        End Property

        Public ReadOnly Property [To]() As AddressingHeader
            Get
                Return Header("To")
            End Get
        End Property

        Public ReadOnly Property MessageID() As AddressingHeader
            Get
                Return Header("MessageID")
            End Get
        End Property

        Public ReadOnly Property FaultTo() As AddressingHeader
            Get
                Return Header("FaultTo")
            End Get
        End Property

        Public ReadOnly Property From() As AddressingHeader
            Get
                Return Header("From")
            End Get
        End Property

        Public ReadOnly Property RelatesTo() As AddressingHeader
            Get
                Return Header("RelatesTo")
            End Get
        End Property

        Public ReadOnly Property ReplyTo() As AddressingHeader
            Get
                Return Header("ReplyTo")
            End Get
        End Property
    End Class

End Namespace
