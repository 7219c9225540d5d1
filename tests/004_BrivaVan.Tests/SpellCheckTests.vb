Imports System.Web
Imports Xunit

Partial Public Class SiteHost
    ''' <summary>
    ''' Shows the editor control on a page of its own, then posts it back with the text in its editor and "Check
    ''' spelling" pressed; returns that output. The page helper it reads is made behind its licence check.
    ''' </summary>
    Public Function CheckSpelling(ByVal text As String) As String
        Const control As String = "beldaVan/Support/EditorControl.ascx"
        Return CStr(Show(control, PostBack(Show(control, "")(0), "__EVENTTARGET=box$RadSpell1&box$Editor1$text=" & HttpUtility.UrlEncode(text)))(0))
    End Function
End Class

Partial Public Class RequestTests
    ''' <summary>The editor control's spell check reads its editor's text and suggests words from the site's dictionary.</summary>
    <Fact>
    Public Sub CheckSpellingSuggestsFromTheSitesDictionary()
        Assert.Contains("<li><b>Helo</b>: hello</li>", _site.Host.CheckSpelling("<p>Helo <b>world</b></p>"))
    End Sub
End Class
