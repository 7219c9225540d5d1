Imports System.Diagnostics
Imports System.IO
Imports System.Web
Imports System.Web.Hosting
Imports Xunit

''' <summary>The colour picker rendered behind its licence check, which refuses every picker here.</summary>
Public Class PickerBehindLicence
    Inherits Omnipotent.OPColorPicker

    Protected Overrides Sub Render(ByVal writer As UI.HtmlTextWriter)
        RenderBeginTag(writer)
        RenderContents(writer)
        RenderEndTag(writer)
    End Sub
End Class

''' <summary>Runs in a copy of the site whose web.config maps the colour picker's tag to PickerBehindLicence.</summary>
Public Class PickerHost
    Inherits MarshalByRefObject

    ''' <summary>A page holding in its form one control of the site, or the control of that id its markup declares.</summary>
    Private Class PickerPage
        Inherits UI.Page

        Public Source, Part As String

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Dim form As New UI.HtmlControls.HtmlForm
            Controls.Add(form)
            Dim control As UI.Control = LoadControl(Source)
            control.ID = "box"
            form.Controls.Add(If(Part Is Nothing, control, control.FindControl(Part)))
            MyBase.OnInit(e)
        End Sub
    End Class

    Public Function Render(ByVal source As String, Optional ByVal id As String = Nothing) As String
        Dim output As New StringWriter
        Dim context As New HttpContext(New SimpleWorkerRequest("page.aspx", "", output))
        HttpContext.Current = context
        Try
            CType(New PickerPage With {.Source = source, .Part = id}, IHttpHandler).ProcessRequest(context)
        Catch ex As HttpUnhandledException
            Return ex.InnerException.ToString
        End Try
        context.Response.Flush()
        Return output.ToString
    End Function
End Class

Public Class PickerFixture
    Implements IDisposable

    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "site004-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Host As PickerHost

    Public Sub New()
        Using cp As Process = Process.Start("cp", "-r """ & SiteFixture.SiteFolder & """ """ & _folder & """")
            cp.WaitForExit()
        End Using
        File.Copy(GetType(PickerHost).Assembly.Location, Path.Combine(_folder, "bin", Path.GetFileName(GetType(PickerHost).Assembly.Location)))
        Dim config As String = Path.Combine(_folder, "web.config")
        File.WriteAllText(config, File.ReadAllText(config).Replace("<system.web>", "<system.web><pages><tagMapping><add tagType=""Omnipotent.OPColorPicker"" mappedTagType=""" &
            GetType(PickerBehindLicence).AssemblyQualifiedName & """ /></tagMapping></pages>"))
        Host = CType(ApplicationHost.CreateApplicationHost(GetType(PickerHost), "/", _folder), PickerHost)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(_folder, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

''' <summary>The colour and style pickers of the site's support controls, started and rendered in a page.</summary>
Public Class PickerTests
    Implements IClassFixture(Of PickerFixture)

    Private ReadOnly _site As PickerFixture

    Public Sub New(ByVal site As PickerFixture)
        _site = site
    End Sub

    ''' <summary>The colour control sets its picker's type on the first request; a plain browser gets the colour list.</summary>
    <Fact>
    Public Sub ColorControlOffersThePickersColours()
        Dim html As String = _site.Host.Render("~/beldaVan/Support/ColorControl.ascx")
        Assert.Contains("<select id=""box_opc_fill"" onfocus=""drop()""", html)
        Assert.Contains("name=""_box_opc_fill""", html)
        Assert.Contains("<option selected=""selected"" value=""none"">", html)
        Assert.Contains("<option value=""#FF0000"">", html)
    End Sub

    ''' <summary>The style picker as CssControl.ascx declares it (the control's own start ends at the data layer's licence check).</summary>
    <Fact>
    Public Sub CssControlsStylePickerRendersItsDeclaredStyle()
        Dim html As String = _site.Host.Render("~/beldaVan/Support/CssControl.ascx", "osp")
        Assert.Contains("displaystyle=""WYSIWYG"" includeblockformats=""False"" includecssstyles=""False"" includelist=""True"" includedefault=""True""", html)
        Assert.Contains("<table id=""osp_content""", html)
    End Sub

End Class
