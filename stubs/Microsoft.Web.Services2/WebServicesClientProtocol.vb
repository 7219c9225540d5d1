' Stand-in for Microsoft.Web.Services2.WebServicesClientProtocol (WSE 2.0 client proxy base), written from its callers:
' a SoapHttpClientProtocol whose requests carry the addressing headers and the Security header (timestamp, username
' tokens, signatures) of its RequestSoapContext. The serialized request is held back and secured before it is sent.
Imports System.IO
Imports System.Net
Imports System.Web.Services.Protocols
Imports Microsoft.Web.Services2.Security

Namespace Global.Microsoft.Web.Services2

    Public Class WebServicesClientProtocol
        Inherits SoapHttpClientProtocol

        Private ReadOnly _requestContext As New SoapContext(New Timestamp())

        ''' <summary>The tokens, signatures and timestamp settings that go with every request of this proxy.</summary>
        Public ReadOnly Property RequestSoapContext() As SoapContext
            Get
                Return _requestContext
            End Get
        End Property

        Protected Overrides Function GetWebRequest(ByVal uri As Uri) As WebRequest
            Return New SecuredWebRequest(MyBase.GetWebRequest(uri), Me)
        End Function

        Friend Function SecureRequest(ByVal envelope As Byte(), ByVal action As String) As Byte()
            Return WseMessage.Secure(envelope, _requestContext, action, Url)
        End Function
    End Class

    ''' <summary>An HTTP request whose body is collected first, then secured by the proxy and sent.</summary>
    Friend Class SecuredWebRequest
        Inherits WebRequest

        Private ReadOnly _inner As WebRequest
        Private ReadOnly _owner As WebServicesClientProtocol
        Private ReadOnly _body As New MemoryStream()
        Private _sent As Boolean

        Public Sub New(ByVal inner As WebRequest, ByVal owner As WebServicesClientProtocol)
            _inner = inner
            _owner = owner
        End Sub

        Private Sub Send()
            If _sent Then Return
            _sent = True
            Dim action As String = _inner.Headers("SOAPAction")
            If action Is Nothing Then action = ""
            Dim bytes As Byte() = _owner.SecureRequest(_body.ToArray(), action.Trim(""""c))
            _inner.ContentLength = bytes.Length
            Using s As Stream = _inner.GetRequestStream()
                s.Write(bytes, 0, bytes.Length)
            End Using
        End Sub

        Public Overrides Function GetRequestStream() As Stream
            Return _body
        End Function

        Public Overrides Function BeginGetRequestStream(ByVal callback As AsyncCallback, ByVal state As Object) As IAsyncResult
            Dim result As New DoneResult(state)
            If Not callback Is Nothing Then callback(result)
            Return result
        End Function

        Public Overrides Function EndGetRequestStream(ByVal asyncResult As IAsyncResult) As Stream
            Return _body
        End Function

        Public Overrides Function GetResponse() As WebResponse
            Send()
            Return _inner.GetResponse()
        End Function

        Public Overrides Function BeginGetResponse(ByVal callback As AsyncCallback, ByVal state As Object) As IAsyncResult
            Send()
            Return _inner.BeginGetResponse(callback, state)
        End Function

        Public Overrides Function EndGetResponse(ByVal asyncResult As IAsyncResult) As WebResponse
            Return _inner.EndGetResponse(asyncResult)
        End Function

        Public Overrides Sub Abort()
            _inner.Abort()
        End Sub

        Public Overrides Property Method() As String
            Get
                Return _inner.Method
            End Get
            Set(ByVal value As String)
                _inner.Method = value
            End Set
        End Property

        Public Overrides Property ContentType() As String
            Get
                Return _inner.ContentType
            End Get
            Set(ByVal value As String)
                _inner.ContentType = value
            End Set
        End Property

        Public Overrides Property ContentLength() As Long
            Get
                Return _inner.ContentLength
            End Get
            Set(ByVal value As Long)
            End Set
        End Property

        Public Overrides Property Headers() As WebHeaderCollection
            Get
                Return _inner.Headers
            End Get
            Set(ByVal value As WebHeaderCollection)
                _inner.Headers = value
            End Set
        End Property

        Public Overrides ReadOnly Property RequestUri() As Uri
            Get
                Return _inner.RequestUri
            End Get
        End Property

        Public Overrides Property Timeout() As Integer
            Get
                Return _inner.Timeout
            End Get
            Set(ByVal value As Integer)
                _inner.Timeout = value
            End Set
        End Property

        Public Overrides Property Credentials() As ICredentials
            Get
                Return _inner.Credentials
            End Get
            Set(ByVal value As ICredentials)
                _inner.Credentials = value
            End Set
        End Property

        Public Overrides Property PreAuthenticate() As Boolean
            Get
                Return _inner.PreAuthenticate
            End Get
            Set(ByVal value As Boolean)
                _inner.PreAuthenticate = value
            End Set
        End Property

        Public Overrides Property ConnectionGroupName() As String
            Get
                Return _inner.ConnectionGroupName
            End Get
            Set(ByVal value As String)
                _inner.ConnectionGroupName = value
            End Set
        End Property

        Public Overrides Property Proxy() As IWebProxy
            Get
                Return _inner.Proxy
            End Get
            Set(ByVal value As IWebProxy)
                _inner.Proxy = value
            End Set
        End Property

        Public Overrides Property UseDefaultCredentials() As Boolean
            Get
                Return _inner.UseDefaultCredentials
            End Get
            Set(ByVal value As Boolean)
                _inner.UseDefaultCredentials = value
            End Set
        End Property

        ''' <summary>The result of a step that finished at once.</summary>
        Private Class DoneResult
            Implements IAsyncResult

            Private ReadOnly _state As Object
            Private ReadOnly _wait As New System.Threading.ManualResetEvent(True)

            Public Sub New(ByVal state As Object)
                _state = state
            End Sub

            Public ReadOnly Property AsyncState() As Object Implements IAsyncResult.AsyncState
                Get
                    Return _state
                End Get
            End Property

            Public ReadOnly Property AsyncWaitHandle() As System.Threading.WaitHandle Implements IAsyncResult.AsyncWaitHandle
                Get
                    Return _wait
                End Get
            End Property

            Public ReadOnly Property CompletedSynchronously() As Boolean Implements IAsyncResult.CompletedSynchronously
                Get
                    Return True
                End Get
            End Property

            Public ReadOnly Property IsCompleted() As Boolean Implements IAsyncResult.IsCompleted
                Get
                    Return True
                End Get
            End Property
        End Class
    End Class

End Namespace
