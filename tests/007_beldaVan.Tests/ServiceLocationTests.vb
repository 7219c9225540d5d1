Imports beldaVan.Connector
Imports TestDouble
Imports Xunit

' Signing in to the web-service double at a location that names no port, with the port set apart.
' A part of HubTests, so that it shares the double that HubTests starts.
Partial Public Class HubTests

    <Fact>
    Public Sub SignsInOnThePortGivenApartFromTheLocation()
        Dim settings As AppSettings = NewSettings(Known.Password)
        settings.WSLocation = "http://127.0.0.1/"

        Assert.True(New Hub().AuthenticateUser(settings))
        Assert.Equal(Known.IDUsers, settings.IDUsers)
    End Sub
End Class
