Imports System.IO
Imports System.Web
Imports System.Web.Compilation
Imports System.Web.Hosting
Imports Xunit

Partial Public Class SiteHost
    ''' <summary>The file page, built from its markup, shows the file as its list does with auto-load set; returns the image address.</summary>
    Public Function Show(ByVal file As String) As String
        HttpContext.Current = New HttpContext(New SimpleWorkerRequest("Support/ImageUpload.aspx", "", New StringWriter))
        HttpContext.Current.Items("System.CurrentRoot") = "/"
        HttpContext.Current.Items("System.Address") = "http://localhost/"
        Dim page As UI.Page = CType(BuildManager.CreateInstanceFromVirtualPath("~/Support/ImageUpload.aspx", GetType(UI.Page)), UI.Page)
        Try
            ' The page's start ends where the data layer's licence check withholds the settings; the list is behind it.
            page.ProcessRequest(HttpContext.Current)
        Catch ex As HttpException
        End Try
        CType(page.FindControl("tabItem$setAutoLoad"), UI.WebControls.CheckBox).Checked = True
        GetType(beldaVan.ImageUpload).GetMethod("SetFilename", Flags).Invoke(page, New Object() {file})
        Return CType(page.FindControl("tabItem$cellImage").Controls(0).Controls(0), UI.WebControls.Image).ImageUrl
    End Function
End Class

''' <summary>The file page's view of a PDF, behind the page's licence check: a thumbnail made by part 015.</summary>
Public Class ThumbnailTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly _site As HostFixture

    Public Sub New(ByVal site As HostFixture)
        _site = site
    End Sub

    <Fact>
    Public Sub APdfInTheFileListShowsItsThumbnail()
        Directory.CreateDirectory(Path.Combine(_site._folder, "Files"))
        File.WriteAllText(Path.Combine(_site._folder, "Files", "Report.PDF"), "%PDF-1.4" & vbLf & "1 0 obj<</Type/Catalog/Pages 2 0 R>>endobj 2 0 obj<</Type/Pages/Kids[3 0 R]/Count 1>>endobj " &
            "3 0 obj<</Type/Page/Parent 2 0 R/MediaBox[0 0 200 300]>>endobj trailer<</Root 1 0 R>>")
        Assert.Equal("http://localhost/Files/Report.gif", _site.Host.Show("Files/Report.PDF"))
        Assert.True(File.Exists(Path.Combine(_site._folder, "Files", "Report.gif")))
    End Sub
End Class
