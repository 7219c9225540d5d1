Imports System.Data
Imports System.Diagnostics
Imports System.IO
Imports System.Web.Hosting
Imports Xunit

' The test classes each host a copy of the site or make an application domain; run side by side, Mono's first
' AppDomain.DefaultDomain calls race (NullReferenceException in ObjRef.ServerType), so they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A copy of the site folder, hosted in this process with SiteHost in its bin.</summary>
Public Class HostFixture
    Implements IDisposable

    Friend ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "site004-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Host As SiteHost

    Public Sub New()
        Copy(SiteFixture.SiteFolder, _folder)
        Dim assembly As String = GetType(SiteHost).Assembly.Location
        File.Copy(assembly, Path.Combine(_folder, "bin", Path.GetFileName(assembly)))
        ' The pickers' tags are served by PickerBehindLicence and StylePickerBehindLicence, so their controls render behind
        ' their licence checks.
        Dim config As String = Path.Combine(_folder, "web.config")
        File.WriteAllText(config, File.ReadAllText(config).Replace("<pages validateRequest=""false"" />", "<pages validateRequest=""false""><tagMapping><add tagType=""Omnipotent.OPColorPicker"" mappedTagType=""" &
            GetType(PickerBehindLicence).AssemblyQualifiedName & """ /><add tagType=""Omnipotent.OPStylePicker"" mappedTagType=""" &
            GetType(StylePickerBehindLicence).AssemblyQualifiedName & """ /></tagMapping></pages>"))
        Host = CType(ApplicationHost.CreateApplicationHost(GetType(SiteHost), "/", _folder), SiteHost)
    End Sub

    ''' <summary>
    ''' Copies with cp: under MONO_IOMAP=all Mono writes a file into the first folder whose name differs only in case
    ''' (Teleport/ into teleport/), where the site's pages would not be found.
    ''' </summary>
    Private Shared Sub Copy(ByVal source As String, ByVal target As String)
        Using cp As Process = Process.Start("cp", "-r """ & source & """ """ & target & """")
            cp.WaitForExit()
        End Using
        If Directory.Exists(Path.Combine(target, "obj")) Then Directory.Delete(Path.Combine(target, "obj"), True)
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
    <InlineData("restricted.aspx", "", "beldaVan.Core.Support.Utilities")>
    <InlineData("logoff.aspx", "", "beldaVan.Data.UsersDB")>
    <InlineData("teleport/Flash.aspx", "ID=1", "beldaVan.Core.Support.Utilities")>
    <InlineData("Teleport/Module.aspx", "ID=1", "beldaVan.Data.ModulesDB")>
    Public Sub PageStopsAtALicenceCheck(ByVal page As String, ByVal query As String, ByVal licensed As String)
        Dim result As String() = _site.Host.Run(page, query)
        Assert.Equal("", result(1))
        Assert.Contains("No valid licence is installed for " & licensed & ".", result(2) & result(3))
    End Sub

    ''' <summary>
    ''' The faces a new portal gets (standard.aspx, feature.aspx) are mapped to the page template (web.config's
    ''' urlMappings, applied as the request pipeline does); the template makes its menu first, and the menu's licence
    ''' check refuses it.
    ''' </summary>
    <Theory>
    <InlineData("standard.aspx")>
    <InlineData("feature.aspx")>
    Public Sub FacePageStopsAtTheMenusLicenceCheck(ByVal page As String)
        Dim failure As String = _site.Host.Run(page, "")(2)
        Assert.StartsWith("LicenseException: ", failure)
        Assert.Contains("'ALSARO.WebControls.Navigation.ASPnetMenu'", failure)
    End Sub

    ''' <summary>
    ''' The print view finds the section named in the query and shows the section's print control (here the group view,
    ''' whose print script names print.aspx); preparing it makes the licensed page helper.
    ''' </summary>
    <Fact>
    Public Sub PrintShowsTheSectionsPrintControl()
        Dim sections As New DataTable
        For Each column As String In ("Title Name Code EnumValue ConfigLink EditLink OrderBy TitleField PortalField IDField UseCTabID UseCTabIndex " &
                "UseStartDir FromField DescField AuthField ImageField DefaultIcon GlobalType RecordStats SearchField TreeField ListField DateField " &
                "CacheData ConfigTablesID PrintSrc PanelSrc XMLSrc ReleaseVal").Split(" "c)
            sections.Columns.Add(column).DefaultValue = "0"
        Next
        Dim group As DataRow = sections.Rows.Add()
        group("Name") = "Group" : group("Code") = "GRP" : group("ConfigLink") = "Common.Group"
        group("PrintSrc") = "BrivaVan/InfoModules/GroupInfo.ascx"
        Dim result As String() = _site.Host.Run("print.aspx", "GRP=3", sections)
        Assert.Contains("No valid licence is installed for beldaVan.Core.Support.Utilities.", result(2))
    End Sub

    ''' <summary>The sign-in box checks the e-mail and password through the users' data class, which the licence check refuses.</summary>
    <Fact>
    Public Sub SignInChecksTheUserThroughTheDataLayer()
        Dim result As String() = _site.Host.Run("commonmodules/signin.ascx", "__EVENTTARGET=&box$email=admin@localhost&box$password=secret&box$SigninBtn=Sign+in")
        Assert.Contains("No valid licence is installed for beldaVan.Data.UsersDB.", result(2))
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
