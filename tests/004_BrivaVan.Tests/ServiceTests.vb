Imports System.Net
Imports Xunit

''' <summary>The site as README starts it: the start of each request, and the web services behind their tokens.</summary>
Public Class ServiceTests
    Implements IClassFixture(Of SiteFixture)

    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    <Fact>
    Public Sub ARequestTakesItsSiteFromTheSettingsFile()
        Dim request As HttpWebRequest = CType(WebRequest.Create(_site.Url), HttpWebRequest)
        request.AllowAutoRedirect = False
        Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            ' The data layer's licence check withholds the settings object, so the start page sends the request
            ' to restricted.htm under the address the settings file gives this site.
            Assert.Equal("http://127.0.0.1/restricted.htm", response.Headers("Location"))
        End Using
    End Sub

    <Fact>
    Public Sub AServiceDescribesWhatItReturns()
        Using client As New WebClient()
            ' The face list goes out as the array of entries that the client proxy (part 007) reads.
            Assert.Contains("name=""FaceDropdownResult"" type=""tns:ArrayOfSerialEntry""", client.DownloadString(_site.Url & "services/commonutils.asmx?wsdl"))
        End Using
    End Sub

    <Fact>
    Public Sub AServiceRefusesARequestWithoutAToken()
        Dim body As String = "<?xml version=""1.0""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
            "<DeleteConfig xmlns=""http://tempuri.org/Services/Config""><IDConfig>1</IDConfig></DeleteConfig></soap:Body></soap:Envelope>"
        Using client As New WebClient()
            client.Headers("Content-Type") = "text/xml; charset=utf-8"
            client.Headers("SOAPAction") = """http://tempuri.org/Services/Config/DeleteConfig"""
            Dim ex As WebException = Assert.Throws(Of WebException)(Function() client.UploadString(_site.Url & "services/config.asmx", body))
            Dim fault As String = New IO.StreamReader(ex.Response.GetResponseStream()).ReadToEnd()
            Assert.Contains("soap:Fault", fault)
            Assert.Contains("wsa:To", fault)
        End Using
    End Sub

    ''' <summary>Also with an empty password: a user the site cannot look up has no password for a token to match.</summary>
    <Theory>
    <InlineData("secret")>
    <InlineData("")>
    Public Sub AConnectorCallCarriesAUsernameToken(ByVal password As String)
        Dim settings As New beldaVan.Connector.AppSettings()
        settings.TypeOfConnection = "WS"
        settings.WSLocation = _site.Url
        settings.WSServer = "localhost"
        settings.WSPort = 8080
        settings.EmailAddress = "admin@localhost"
        settings.Password = password
        Dim connector As New beldaVan.Connector.BaseClass()
        connector.Settings = settings
        Dim ex As ApplicationException = Assert.Throws(Of ApplicationException)(Function() connector.TestWebServiceConnection(_site.Url))
        ' The site received the token and asked its token manager, whose user lookup the data layer's licence refuses.
        Assert.Contains("The security token could not be authenticated", ex.Message)
    End Sub

End Class
