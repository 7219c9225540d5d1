Imports System.IO
Imports System.Web.Hosting
Imports Xunit

''' <summary>A copy of the site folder, hosted in this process with SiteHost in its bin.</summary>
Public Class HostFixture
    Implements IDisposable

    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "site004-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Host As SiteHost

    Public Sub New()
        Copy(SiteFixture.SiteFolder, _folder)
        Dim assembly As String = GetType(SiteHost).Assembly.Location
        File.Copy(assembly, Path.Combine(_folder, "bin", Path.GetFileName(assembly)))
        Host = CType(ApplicationHost.CreateApplicationHost(GetType(SiteHost), "/", _folder), SiteHost)
    End Sub

    Private Shared Sub Copy(ByVal source As String, ByVal target As String)
        Directory.CreateDirectory(target)
        For Each f As String In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)))
        Next
        For Each d As String In Directory.GetDirectories(source)
            If Path.GetFileName(d) <> "obj" Then Copy(d, Path.Combine(target, Path.GetFileName(d)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(_folder, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

''' <summary>The site's pages, compiled from their markup, with the settings object made behind its licence check.</summary>
Public Class RequestTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly _site As HostFixture

    Public Sub New(ByVal site As HostFixture)
        _site = site
    End Sub

    <Fact>
    Public Sub StartPageRoutesToTheTemplate()
        Assert.Equal("http://localhost:8080/template.aspx", _site.Host.Run("default.aspx", "")(0))
    End Sub

    ''' <summary>
    ''' Each of these pages makes a licensed data class or page helper before its work; the licence stand-in refuses,
    ''' and the page ends there (the RSS page publishes the refusal and writes no feed).
    ''' </summary>
    <Theory>
    <InlineData("EditDefault.aspx", "EditOps=EditScripts", "beldaVan.Data.UsersDB")>
    <InlineData("rss.aspx", "", "beldaVan.Core.Support.Utilities")>
    <InlineData("teleport/cache.aspx", "", "beldaVan.Core.Support.Utilities")>
    <InlineData("Support/ImageUpload.aspx", "", "beldaVan.Core.Support.Utilities")>
    Public Sub PageStopsAtALicenceCheck(ByVal page As String, ByVal query As String, ByVal licensed As String)
        Dim result As String() = _site.Host.Run(page, query)
        Assert.Equal("", result(1))
        Assert.Contains("No valid licence is installed for " & licensed & ".", result(2) & result(3))
    End Sub

    ''' <summary>
    ''' Once the Forms module has read the sign-in cookie, the request's settings authenticate the user; the users'
    ''' data class they make first is refused by the data layer's licence check, which sends the request to the vendor.
    ''' </summary>
    <Fact>
    Public Sub ASignedInRequestIsAuthenticatedByItsSettings()
        Assert.Equal("http://www.portal-vendor.example/go.aspx?PAGE=UnAuthorized", _site.Host.AuthenticateRequest("default.aspx", "admin@localhost"))
    End Sub

End Class
