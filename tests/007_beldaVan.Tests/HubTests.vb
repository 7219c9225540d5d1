Imports beldaVan.Connector
Imports TestDouble
Imports Xunit

''' <summary>The connector's Hub against the web-service double, through the WSE proxies.</summary>
Partial Public Class HubTests
    Implements IClassFixture(Of SiteFixture)

    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    Private Function NewSettings(ByVal password As String) As AppSettings
        Dim settings As New AppSettings()
        settings.TypeOfConnection = "WS"
        settings.WSLocation = _site.Url
        settings.WSPort = _site.Port
        settings.EmailAddress = Known.Email
        settings.Password = password
        Return settings
    End Function

    <Fact>
    Public Sub AuthenticatesAndReadsADataSetThroughTheCache()
        Dim settings As AppSettings = NewSettings(Known.Password)
        Dim hub As New Hub()

        Assert.True(hub.AuthenticateUser(settings))
        Assert.Equal(Known.PortalID, settings.IDPortal)
        Assert.Equal(Known.IDUsers, settings.IDUsers)
        Assert.Equal(Known.FullName, settings.FullName)
        Assert.Equal("ADMIN;WSE;", settings.Roles)

        ' A miss in the Hub's cache is loaded by the config client over the web service, then kept.
        Dim paths As DataSet = hub.Cache.GetDS("GetConfigPathsDS", "Config", Nothing, True, settings.IDPortal, True)
        Assert.Equal("/portal3/images", paths.Tables(0).Rows(0)("SettingValue"))
        Assert.Same(paths, hub.Cache.GetDS("GetConfigPathsDS", "Config", Nothing, False, settings.IDPortal, True))
    End Sub

    <Fact>
    Public Sub RefusesAWrongPassword()
        Dim settings As AppSettings = NewSettings("not the password")

        Assert.False(New Hub().AuthenticateUser(settings))
        Assert.Equal(-1, settings.IDPortal)
        Assert.Equal(-1, settings.IDUsers)
    End Sub

    <Fact>
    Public Sub UpdatesAPageHistoryWithItsRelease()
        Dim stats As New Stats(NewSettings(Known.Password))

        Assert.True(stats.UpdatePageHistory(5, 0, Known.IDUsers, Known.PortalID, 0, "", "/", "127.0.0.1", Date.Now, 0, 1))
    End Sub
End Class
