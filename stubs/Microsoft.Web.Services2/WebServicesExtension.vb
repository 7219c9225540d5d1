' Stand-in for WSE 2.0's service-side pipeline and configuration (Microsoft.Web.Services2.WebServicesExtension and the
' <microsoft.web.services2> section), written from its callers. Register both in the service's web.config:
'   <configSections><section name="microsoft.web.services2" type="Microsoft.Web.Services2.Configuration.WebServicesConfiguration, Microsoft.Web.Services2" /></configSections>
'   <microsoft.web.services2><security><securityTokenManager type="Namespace.TokenManager, Assembly" qname="wsse:UsernameToken"
'       xmlns:wsse="http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd" /></security></microsoft.web.services2>
'   <system.web><webServices><soapExtensionTypes><add type="Microsoft.Web.Services2.WebServicesExtension, Microsoft.Web.Services2" priority="1" group="0" /></soapExtensionTypes></webServices></system.web>
' Each SOAP request is then read into RequestSoapContext.Current, its username tokens authenticated by that manager.
Imports System.Configuration
Imports System.IO
Imports System.Web
Imports System.Web.Services.Protocols
Imports System.Xml
Imports Microsoft.Web.Services2.Security.Tokens

Namespace Global.Microsoft.Web.Services2.Configuration

    ''' <summary>Reads the &lt;microsoft.web.services2&gt; section and makes the username token manager it names.</summary>
    Public Class WebServicesConfiguration
        Implements IConfigurationSectionHandler

        Private Shared _manager As UsernameTokenManager
        Private Shared ReadOnly _lock As New Object

        Public Function Create(ByVal parent As Object, ByVal configContext As Object, ByVal section As XmlNode) As Object Implements IConfigurationSectionHandler.Create
            Return section
        End Function

        ''' <summary>The configured manager for username tokens, or a plain one (which knows no user) when none is named.</summary>
        Friend Shared ReadOnly Property UsernameTokenManager() As UsernameTokenManager
            Get
                SyncLock _lock
                    If _manager Is Nothing Then _manager = CreateManager()
                    Return _manager
                End SyncLock
            End Get
        End Property

        Private Shared Function CreateManager() As UsernameTokenManager
            Dim section As XmlNode = TryCast(ConfigurationManager.GetSection("microsoft.web.services2"), XmlNode)
            If Not section Is Nothing Then
                For Each el As XmlElement In section.SelectNodes("security/securityTokenManager")
                    Dim qname As String = el.GetAttribute("qname")
                    If qname.Substring(qname.IndexOf(":"c) + 1) <> "UsernameToken" Then Continue For
                    Dim managerType As Type = Type.GetType(el.GetAttribute("type"), False)
                    If managerType Is Nothing Then managerType = System.Web.Compilation.BuildManager.GetType(el.GetAttribute("type"), True)
                    If managerType.GetConstructor(New Type() {GetType(XmlNodeList)}) IsNot Nothing Then
                        Return CType(Activator.CreateInstance(managerType, New Object() {el.ChildNodes}), UsernameTokenManager)
                    End If
                    Return CType(Activator.CreateInstance(managerType), UsernameTokenManager)
                Next
            End If
            Return New UsernameTokenManager()
        End Function
    End Class

End Namespace

Namespace Global.Microsoft.Web.Services2

    ''' <summary>
    ''' SOAP extension of the service: reads each request's headers into RequestSoapContext.Current before the web
    ''' method runs. A token that fails authentication, a bad signature or an expired message end in a SecurityFault.
    ''' </summary>
    Public Class WebServicesExtension
        Inherits SoapExtension

        Private _wire As Stream
        Private _buffer As Stream

        Public Overloads Overrides Function GetInitializer(ByVal methodInfo As LogicalMethodInfo, ByVal attribute As SoapExtensionAttribute) As Object
            Return Nothing
        End Function

        Public Overloads Overrides Function GetInitializer(ByVal serviceType As Type) As Object
            Return Nothing
        End Function

        Public Overrides Sub Initialize(ByVal initializer As Object)
        End Sub

        Public Overrides Function ChainStream(ByVal stream As Stream) As Stream
            _wire = stream
            _buffer = New MemoryStream()
            Return _buffer
        End Function

        Public Overrides Sub ProcessMessage(ByVal message As SoapMessage)
            Select Case message.Stage
                Case SoapMessageStage.BeforeDeserialize
                    _wire.CopyTo(_buffer)
                    _buffer.Position = 0
                    If TypeOf message Is SoapServerMessage AndAlso Not HttpContext.Current Is Nothing Then
                        Try
                            HttpContext.Current.Items(WseNames.ContextKey) = WseMessage.Read(_buffer, Configuration.WebServicesConfiguration.UsernameTokenManager)
                        Finally
                            _buffer.Position = 0
                        End Try
                    End If
                Case SoapMessageStage.AfterSerialize
                    _buffer.Position = 0
                    _buffer.CopyTo(_wire)
            End Select
        End Sub
    End Class

End Namespace
