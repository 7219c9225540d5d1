Imports System.IO
Imports System.Xml
Imports beldaVan.Connector
Imports beldaVan.Core.Support
Imports Xunit

''' <summary>The connector's settings kept in their own config file, and the roles a signed-in user holds.</summary>
Public Class AppSettingsFileTests

    Private Shared Function NewSettings() As AppSettings
        Dim settings As New AppSettings()
        settings.setConfigFile(ConfigFileTypes.App, False, Path.Combine(Path.GetTempPath(), "connector-" & Guid.NewGuid().ToString("N") & ".config"))
        Return settings
    End Function

    <Fact>
    Public Sub SavingALoginTwiceKeepsOneEntryPerDomain()
        Dim settings As AppSettings = NewSettings()
        For i As Integer = 1 To 2
            Assert.True(settings.SaveAppSettings("Ann", "ann@host", "WS", "", "http://127.0.0.1/", "pw", 1433, 80, "portal"))
        Next

        Dim file As New XmlDocument()
        file.Load(settings.currentFileName)
        For Each subKey As String In New String() {"annhost_portal", "Logins", "annhost"}
            Assert.Equal(1, file.SelectNodes("/configuration/appSettings/" & subKey).Count)
        Next
        Assert.Equal("portal", settings.GetSetting("Domain", "", ConfigFileTypes.App, "annhost_portal"))
    End Sub

    <Fact>
    Public Sub ADefaultReadUnderASubKeyIsSaved()
        Dim settings As AppSettings = NewSettings()

        Assert.Equal("80", settings.GetSetting("WSPort", "80", ConfigFileTypes.App, "portal"))
        Assert.Equal("80", settings.GetSetting("WSPort", "", ConfigFileTypes.App, "portal"))
    End Sub

    <Fact>
    Public Sub ARoleIsHeldOnlyByItsWholeCode()
        Dim settings As New AppSettings()
        settings.Roles = "SYSADMIN;WSE;"

        Assert.True(settings.IsInRole("WSE"))
        Assert.False(settings.IsAdmin())
        Assert.False(settings.IsInRole("CALLCENTER"))
    End Sub
End Class
