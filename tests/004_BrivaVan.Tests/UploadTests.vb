Imports System.IO
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Web
Imports System.Web.Compilation
Imports System.Web.Hosting
Imports Xunit

Partial Public Class SiteHost
    ''' <summary>A browser's multipart POST to a page, its body given whole.</summary>
    Private Class PostRequest
        Inherits SimpleWorkerRequest

        Private ReadOnly _body As Byte()

        Public Sub New(ByVal page As String, ByVal body As Byte())
            MyBase.New(page, "", New StringWriter)
            _body = body
        End Sub

        Public Overrides Function GetHttpVerbName() As String
            Return "POST"
        End Function

        Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
            If index = HeaderContentType Then Return "multipart/form-data; boundary=b"
            If index = HeaderContentLength Then Return CStr(_body.Length)
            Return MyBase.GetKnownRequestHeader(index)
        End Function

        Public Overrides Function GetPreloadedEntityBody() As Byte()
            Return _body
        End Function

        Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Posts one file to the upload page as a signed-in user, into the folder given, which is also the image folder;
    ''' returns the response's status code.
    ''' </summary>
    Public Function Upload(ByVal folder As String, ByVal fileName As String) As Integer
        Dim settings As HttpContext = NewContext("Support/FileUpload.aspx", "", New StringWriter)
        Dim body As String = "--b" & vbCrLf & "Content-Disposition: form-data; name=""pathLocation""" & vbCrLf & vbCrLf & folder & vbCrLf &
            "--b" & vbCrLf & "Content-Disposition: form-data; name=""FileCount""" & vbCrLf & vbCrLf & "1" & vbCrLf &
            "--b" & vbCrLf & "Content-Disposition: form-data; name=""SourceFile_1""; filename=""" & fileName & """" & vbCrLf &
            "Content-Type: text/plain" & vbCrLf & vbCrLf & "notes" & vbCrLf & "--b--" & vbCrLf
        Dim context As New HttpContext(New PostRequest("Support/FileUpload.aspx", Encoding.ASCII.GetBytes(body)))
        For Each key As Object In settings.Items.Keys
            context.Items(key) = settings.Items(key)
        Next
        context.Items("Common.ImagePath") = folder
        Dim user As New beldaVan.Security.UserProfile
        GetType(beldaVan.Security.UserProfile).GetField("_UserID", Flags).SetValue(user, 1)
        CType(context.Items("PortalSettings"), beldaVan.Settings.PortalSettings).CurrentUser = user
        HttpContext.Current = context
        CType(BuildManager.CreateInstanceFromVirtualPath("~/Support/FileUpload.aspx", GetType(UI.Page)), IHttpHandler).ProcessRequest(context)
        Return context.Response.StatusCode
    End Function

    ''' <summary>Shows the preview page for the site file given, with the page helper it reads (made behind its licence check).</summary>
    Public Function Preview(ByVal imagePath As String) As String
        Dim output As New StringWriter
        Dim context As HttpContext = NewContext("Support/ImagePreview.aspx", "imagePath=" & HttpUtility.UrlEncode(imagePath), output)
        GetType(beldaVan.Settings.PortalSettings).GetField("_Utilities", Flags).SetValue(context.Items("PortalSettings"), FormatterServices.GetUninitializedObject(GetType(beldaVan.Support.Utilities)))
        CType(BuildManager.CreateInstanceFromVirtualPath("~/Support/ImagePreview.aspx", GetType(UI.Page)), IHttpHandler).ProcessRequest(context)
        context.Response.Flush()
        Return output.ToString
    End Function
End Class

''' <summary>The pages that take uploaded files and preview the site's files.</summary>
Public Class UploadTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly _site As HostFixture

    Public Sub New(ByVal site As HostFixture)
        _site = site
    End Sub

    ''' <summary>A file that cannot be saved, here into a folder that is not there, fails the upload instead of passing for done.</summary>
    <Fact>
    Public Sub AnUploadThatIsNotSavedFails()
        Dim folder As String = Path.Combine(_site._folder, "upload-test")
        Directory.CreateDirectory(folder)
        Assert.Equal(200, _site.Host.Upload(folder, "notes.txt"))
        Assert.True(File.Exists(Path.Combine(folder, "notes.txt")))
        Assert.Equal(500, _site.Host.Upload(Path.Combine(folder, "missing"), "notes.txt"))
    End Sub

    ''' <summary>The preview, open to every visitor, shows no contents of the site's configuration.</summary>
    <Fact>
    Public Sub PreviewShowsNoConfiguration()
        Dim output As String = _site.Host.Preview("web.config")
        Assert.DoesNotContain("validateRequest", output)
        Assert.Contains("Preview is not available for this file type.", output)
    End Sub
End Class
