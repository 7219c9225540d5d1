Imports System.IO
Imports System.Web
Imports System.Xml
Imports beldaVan.Settings
Imports Xunit

Public Class PortalSettingsTests

    Private Const SettingsXml As String =
        "<root><Sites>" &
        "<shop port=""80"" portalid=""3"" address=""http://shop.example"">hubA</shop>" &
        "<default portalid=""0"">hubB</default>" &
        "</Sites><Hubs>" &
        "<Hub id=""hubA"" connectionstring=""Server=127.0.0.1;Database=shop""><Portal id=""3""><Settings desktop=""desk.aspx"" /></Portal></Hub>" &
        "<Hub id=""hubB"" connectionstring=""Server=127.0.0.1;Database=other"" />" &
        "</Hubs></root>"

    ''' <summary>
    ''' A request for default.aspx on the given host.
    ''' </summary>
    Private Class HostRequest
        Inherits System.Web.Hosting.SimpleWorkerRequest
        Private ReadOnly _host As String
        Public Sub New(ByVal host As String)
            MyBase.New("/", Path.GetTempPath(), "default.aspx", "", New StringWriter)
            _host = host
        End Sub
        Public Overrides Function GetServerName() As String
            Return _host
        End Function
        Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
            If index = HeaderHost Then Return _host
            Return MyBase.GetKnownRequestHeader(index)
        End Function
    End Class

    Private Shared Function Resolve(ByVal host As String) As HttpContext
        Dim context As New HttpContext(New HostRequest(host))
        Dim settings As New PortalSettings(New HttpApplication, context, context.Request, context.Response, context.Server)
        Return context
    End Function

    <Fact>
    Public Sub ResolvesTheSiteAndItsConnectionStringForARequest()
        ' PortalSettings keeps the parsed settings file in the ASP.NET cache under "XMLSettings"
        ' once a request has read it from the file appSettings names; the test starts from there.
        Dim settingsFile As String = Path.Combine(Path.GetTempPath(), "hubs-" & Guid.NewGuid.ToString("N") & ".xml")
        File.WriteAllText(settingsFile, SettingsXml)
        Dim hubs As New XmlDocument
        hubs.Load(settingsFile)
        HttpRuntime.Cache.Insert("XMLSettings", hubs, New System.Web.Caching.CacheDependency(settingsFile))

        Dim shop As HttpContext = Resolve("shop")
        Assert.Equal("Server=127.0.0.1;Database=shop", shop.Items("connectionString"))
        Assert.Equal("3", CStr(shop.Items("System.PortalID")))
        Assert.Equal("http://shop.example/", shop.Items("Return.Address"))
        Assert.Equal("desk.aspx", shop.Items("Start.Desktop"))

        Dim other As HttpContext = Resolve("elsewhere")
        Assert.Equal("Server=127.0.0.1;Database=other", other.Items("connectionString"))
        Assert.Equal("0", CStr(other.Items("System.PortalID")))
    End Sub

    <Fact>
    Public Sub SiteRedirectFlagIsReadAsWritten()
        Dim hubs As New XmlDocument
        hubs.LoadXml(SettingsXml.Replace("<shop ", "<shop redirect=""True"" ").Replace("<default ", "<default redirect=""False"" "))
        HttpRuntime.Cache.Insert("XMLSettings", hubs)
        Try
            Assert.True(CBool(Resolve("shop").Items("Start.Redirect")))
            Assert.False(CBool(Resolve("elsewhere").Items("Start.Redirect")))
        Finally
            HttpRuntime.Cache.Remove("XMLSettings")
        End Try
    End Sub

    ''' <summary>An object set for the request is read back by its own type, as each control asks for the page helper.</summary>
    <Fact>
    Public Sub ReadObjectFindsWhatSetObjectStored()
        Dim context As New HttpContext(New HostRequest("shop"))
        Dim settings As New PortalSettings(New HttpApplication, context, context.Request, context.Response, context.Server)
        Dim stored As New Text.StringBuilder("helper")
        settings.SetObject("System.Helper", stored)
        Dim found As Object = Nothing
        Assert.True(settings.ReadObject("System.Helper", GetType(Text.StringBuilder), found))
        Assert.Same(stored, found)
    End Sub

End Class
