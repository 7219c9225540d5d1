Imports beldaVan.Connector
Imports TestDouble
Imports Xunit

''' <summary>Signing in to the web-service double at a location that names no port, with the port set apart.</summary>
Public Class ServiceLocationTests
    Implements IClassFixture(Of SiteFixture)

    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    <Fact>
    Public Sub SignsInOnThePortGivenApartFromTheLocation()
        Dim settings As New AppSettings()
        settings.TypeOfConnection = "WS"
        settings.WSLocation = "http://127.0.0.1/"
        settings.WSPort = _site.Port
        settings.EmailAddress = Known.Email
        settings.Password = Known.Password

        Assert.True(New Hub().AuthenticateUser(settings))
        Assert.Equal(Known.IDUsers, settings.IDUsers)
    End Sub
End Class
