Imports System.IO
Imports System.Runtime.Serialization
Imports System.Security.Principal
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Web.Compilation
Imports Xunit

Partial Public Class SiteHost
    ''' <summary>
    ''' Opens the file editor on the site file given as a system administrator, then clicks its save button with the
    ''' text given as a signed-in user holding the roles given; returns the save's output.
    ''' </summary>
    Public Function SaveInFileEditor(ByVal source As String, ByVal text As String, ByVal roles As String()) As String
        Dim opened As String = EditFile("Source=" & HttpUtility.UrlEncode(source), New String() {"SYS"})
        Return EditFile(PostBack(opened, "__EVENTVALIDATION=" & HttpUtility.UrlEncode(Regex.Match(opened, "id=""__EVENTVALIDATION"" value=""([^""]*)""").Groups(1).Value) &
            "&sEditor=" & HttpUtility.UrlEncode(text) & "&updateModules="), roles)
    End Function

    ''' <summary>A request to the file editor by the user given, with the page helper made behind its licence check.</summary>
    Private Function EditFile(ByVal query As String, ByVal roles As String()) As String
        Dim output As New StringWriter
        Dim context As HttpContext = NewContext("Support/FileEdit.aspx", query, output)
        context.User = New GenericPrincipal(New GenericIdentity("admin@localhost"), roles)
        GetType(beldaVan.Settings.PortalSettings).GetField("_Utilities", Flags).SetValue(context.Items("PortalSettings"), FormatterServices.GetUninitializedObject(GetType(beldaVan.Support.Utilities)))
        Try
            CType(BuildManager.CreateInstanceFromVirtualPath("~/Support/FileEdit.aspx", GetType(UI.Page)), IHttpHandler).ProcessRequest(context)
        Catch ex As Exception
            Return ex.GetBaseException.ToString
        End Try
        context.Response.Flush()
        Return output.ToString
    End Function
End Class

''' <summary>The file editor, which lets system administrators change a file of the site.</summary>
Public Class FileEditTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly _site As HostFixture

    Public Sub New(ByVal site As HostFixture)
        _site = site
    End Sub

    ''' <summary>
    ''' A save clicked by a user who is not a system administrator (here one whose role went while the editor was open)
    ''' leaves the file as it was; a system administrator's save writes it.
    ''' </summary>
    <Fact>
    Public Sub OnlyASystemAdministratorSavesAFile()
        Dim file As String = Path.Combine(_site._folder, "edited.txt")
        IO.File.WriteAllText(file, "as it was")
        Dim refused As String = _site.Host.SaveInFileEditor("/edited.txt", "changed", New String() {"USR"})
        Assert.Equal("as it was", IO.File.ReadAllText(file))
        Assert.Contains("Access denied", refused)
        Assert.Contains("File saved.", _site.Host.SaveInFileEditor("/edited.txt", "changed", New String() {"SYS"}))
        Assert.Equal("changed", IO.File.ReadAllText(file))
    End Sub

End Class
