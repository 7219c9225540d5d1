Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Microsoft.Web.Services2.Security.Tokens
Imports Xunit

''' <summary>Part 011's example host, as shipped, signing its calls to the site.</summary>
Public Class TokenTests

    <Fact>
    Public Sub TheExampleHostsTokenNamesASiteOfTheSettingsFile()
        Dim example As New XmlDocument
        example.Load(Path.Combine(SiteFixture.SiteFolder, "..", "..", "examples", "011_beldaVan.Example", "App.config"))
        Dim settings As New beldaVan.Connector.AppSettings()
        settings.TypeOfConnection = "WS"
        settings.WSLocation = example.SelectSingleNode("//add[@key='WSLocation']/@value").Value
        settings.WSPort = CInt(example.SelectSingleNode("//add[@key='WSPort']/@value").Value)
        settings.EmailAddress = example.SelectSingleNode("//add[@key='EmailAddress']/@value").Value
        ' The sign-in fails here, with no site to answer, after the connector has set up how it signs its calls.
        Dim hub As New beldaVan.Connector.Hub()
        hub.AuthenticateUser(settings)
        Dim user As String = CType(hub.GetProxy().RequestSoapContext.Security.Tokens(0), UsernameToken).Username

        ' The site's settings file without its fallback site, named by the settings of a domain for the token manager.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "token004-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        Dim sites As New XmlDocument
        sites.Load(Path.Combine(SiteFixture.SiteFolder, "App_Data", "sites.xml"))
        sites.SelectSingleNode("//root/Sites").RemoveChild(sites.SelectSingleNode("//root/Sites/default"))
        sites.Save(Path.Combine(folder, "sites.xml"))
        File.WriteAllText(Path.Combine(folder, "token.config"), "<configuration><appSettings><add key=""XMLSettings"" value=""" &
            Path.Combine(folder, "sites.xml") & """ /></appSettings></configuration>")
        Dim setup As New AppDomainSetup()
        setup.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory
        setup.ConfigurationFile = Path.Combine(folder, "token.config")
        Dim domain As AppDomain = AppDomain.CreateDomain("token004", Nothing, setup)
        Try
            Dim host As TokenManagerHost = CType(domain.CreateInstanceAndUnwrap(GetType(TokenManagerHost).Assembly.FullName, GetType(TokenManagerHost).FullName), TokenManagerHost)
            ' The token manager finds the token's site and port and asks the data layer for the user, whose licence refuses.
            Assert.Contains("No valid licence is installed for beldaVan.Data.UsersDB.", host.Authenticate(user))
        Finally
            AppDomain.Unload(domain)
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class

''' <summary>Runs the site's token manager in its own application domain.</summary>
Public Class TokenManagerHost
    Inherits MarshalByRefObject

    ''' <summary>What the token manager published while it authenticated a token of this user.</summary>
    Public Function Authenticate(ByVal user As String) As String
        Dim published As New StringWriter
        Dim listener As New TextWriterTraceListener(published)
        Trace.Listeners.Add(listener)
        GetType(Global.BrivaVan.beldaVanTokenManager).GetMethod("AuthenticateToken", BindingFlags.Instance Or BindingFlags.NonPublic).
            Invoke(New Global.BrivaVan.beldaVanTokenManager(), New Object() {New UsernameToken(user, "", PasswordOption.SendHashed)})
        Trace.Listeners.Remove(listener)
        Return published.ToString
    End Function

End Class
