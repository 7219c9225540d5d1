Imports System.IO
Imports System.Runtime.Serialization
Imports System.Text.RegularExpressions
Imports System.Web
Imports Xunit

Partial Public Class SiteHost
    ''' <summary>
    ''' Shows the editor control on a page of its own, then posts it back with the text in its editor and "Check
    ''' spelling" pressed; returns that output. The page helper it reads is made behind its licence check.
    ''' </summary>
    Public Function CheckSpelling(ByVal text As String) As String
        Dim viewState As String = Regex.Match(ShowEditor(""), "id=""__VIEWSTATE"" value=""([^""]*)""").Groups(1).Value
        Return ShowEditor("__VIEWSTATE=" & HttpUtility.UrlEncode(viewState) & "&__EVENTTARGET=box$RadSpell1&box$Editor1$text=" & HttpUtility.UrlEncode(text))
    End Function

    Private Function ShowEditor(ByVal query As String) As String
        Dim output As New StringWriter
        Dim context As HttpContext = NewContext("default.aspx", query, output)
        context.Items("System.Utilities") = FormatterServices.GetUninitializedObject(GetType(beldaVan.Support.Utilities))
        Try
            CType(New ControlPage("~/beldaVan/Support/EditorControl.ascx"), IHttpHandler).ProcessRequest(context)
        Catch ex As Exception
            Return ex.GetBaseException.ToString
        End Try
        context.Response.Flush()
        Return output.ToString
    End Function
End Class

Partial Public Class RequestTests
    ''' <summary>The editor control's spell check reads its editor's text and suggests words from the site's dictionary.</summary>
    <Fact>
    Public Sub CheckSpellingSuggestsFromTheSitesDictionary()
        Assert.Contains("<li><b>Helo</b>: hello</li>", _site.Host.CheckSpelling("<p>Helo <b>world</b></p>"))
    End Sub
End Class
