Imports System.IO
Imports System.Runtime.Serialization
Imports System.Web
Imports Xunit

Partial Public Class SiteHost
    ''' <summary>A page holding the file control, whose copy leaves out the support/ folder's children.</summary>
    Private Class FileControlPage
        Inherits ControlPage

        Public Sub New()
            MyBase.New("~/beldaVan/Control/FileControl.ascx")
        End Sub

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            MyBase.OnInit(e)
            CType(FindControl("box"), beldaVan.Control.FileControl).IgnorePath = "support/"
        End Sub
    End Class

    ''' <summary>
    ''' Processes the file control's page with the page helper it reads (made behind its licence check) serving this
    ''' request; returns the output and the control.
    ''' </summary>
    Private Function ShowFileControl(ByVal query As String) As Object()
        Dim output As New StringWriter
        Dim context As HttpContext = NewContext("default.aspx", query, output)
        Dim settings As beldaVan.Settings.PortalSettings = CType(context.Items("PortalSettings"), beldaVan.Settings.PortalSettings)
        Dim utilities As beldaVan.Support.Utilities = CType(FormatterServices.GetUninitializedObject(GetType(beldaVan.Support.Utilities)), beldaVan.Support.Utilities)
        utilities.Context = context
        utilities.Request = context.Request
        utilities.Server = context.Server
        context.Items("System.Utilities") = utilities
        settings.CurrentUser = New beldaVan.Security.UserProfile
        GetType(beldaVan.Settings.PortalSettings).GetField("_Utilities", Flags).SetValue(settings, utilities)
        Dim page As New FileControlPage
        CType(page, IHttpHandler).ProcessRequest(context)
        context.Response.Flush()
        Return New Object() {output.ToString, page.FindControl("box")}
    End Function

    ''' <summary>
    ''' Copies copytest/master.ascx, which registers copytest/child.ascx, with its children and the suffix _x, where
    ''' child_x.ascx already holds "kept"; returns the file box, whether master_x.ascx is there and child_x.ascx.
    ''' </summary>
    Public Function CopyOverAnExistingChild() As String()
        Dim folder As String = Path.Combine(HttpRuntime.AppDomainAppPath, "copytest")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "master.ascx"), "<%@ Register TagPrefix=""uc"" TagName=""Child"" Src=""~/copytest/child.ascx"" %>" & vbLf & "<uc:Child runat=""server"" />")
        File.WriteAllText(Path.Combine(folder, "child.ascx"), "child")
        File.WriteAllText(Path.Combine(folder, "child_x.ascx"), "kept")
        Dim result As Object() = ShowFileControl(PostBack(ShowFileControl("")(0), "box$FileValue=copytest/master.ascx&box$txtAppend=_x&box$Recursive=on&box$btnExecute.x=1&box$btnExecute.y=1"))
        Return New String() {CType(result(1), beldaVan.Control.FileControl).Value, File.Exists(Path.Combine(folder, "master_x.ascx")).ToString, File.ReadAllText(Path.Combine(folder, "child_x.ascx"))}
    End Function
End Class

''' <summary>The file control of the edit pages, copying a file with the controls it registers.</summary>
Public Class FileControlTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly _site As HostFixture

    Public Sub New(ByVal site As HostFixture)
        _site = site
    End Sub

    ''' <summary>
    ''' A child whose copy is there already stops the copy: it is rolled back, the existing file is left as it was and
    ''' the file box names the original again.
    ''' </summary>
    <Fact>
    Public Sub ACopyOverAnExistingChildIsRolledBack()
        Assert.Equal(New String() {"copytest/master.ascx", "False", "kept"}, _site.Host.CopyOverAnExistingChild())
    End Sub
End Class
