Imports System.Diagnostics
Imports System.IO
Imports System.Web
Imports System.Web.Hosting
Imports Xunit

''' <summary>Runs requests through ASP.NET in the site's own application domain.</summary>
Public Class SiteHost
    Inherits MarshalByRefObject

    Public Function Request(ByVal page As String) As String
        Dim output As New StringWriter
        HttpRuntime.ProcessRequest(New SimpleWorkerRequest(page, "", output))
        Return output.ToString()
    End Function
End Class

Public Class HttpErrorModuleTests

    <Fact>
    Public Sub ARegisteredModuleLogsAMissingPageToTheEventLog()
        Dim root As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Dim site As String = Path.Combine(root, "site")
        Directory.CreateDirectory(Path.Combine(site, "bin"))
        ' Mono keeps the event log in files under this folder.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(root, "eventlog"))
        Try
            File.WriteAllText(Path.Combine(site, "web.config"), _
                "<configuration><system.web><httpModules>" & _
                "<add name=""HttpErrorModule"" type=""HttpErrorModule, HttpErrorModule"" />" & _
                "</httpModules></system.web></configuration>")
            For Each used As Type In New Type() {GetType(HttpErrorModule), GetType(SiteHost)}
                File.Copy(used.Assembly.Location, Path.Combine(site, "bin", Path.GetFileName(used.Assembly.Location)))
            Next
            Dim host As SiteHost = CType(ApplicationHost.CreateApplicationHost(GetType(SiteHost), "/", site), SiteHost)
            host.Request("missing.aspx")

            Dim log As New EventLog("beldaVan")
            Assert.Equal(1, log.Entries.Count)
            Assert.Equal(EventLogEntryType.Error, log.Entries(0).EntryType)
            Assert.Contains("Status Code: 404", log.Entries(0).Message)
        Finally
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
            Directory.Delete(root, True)
        End Try
    End Sub

End Class
