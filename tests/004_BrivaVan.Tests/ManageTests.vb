Imports Xunit

Partial Public Class SiteHost
    ''' <summary>
    ''' Shows the HTML item's edit screen on a page of its own, then posts it back with a title and Update pressed;
    ''' returns that output. The page helper it reads is made behind its licence check; the save ends at the data
    ''' layer's.
    ''' </summary>
    Public Function SaveHtml() As String
        Const control As String = "BrivaVan/Manage/HTML.ascx"
        Return CStr(Show(control, PostBack(Show(control, "")(0), "__EVENTTARGET=box$updateHTML&box$hTitle=Welcome"))(0))
    End Function
End Class

Partial Public Class RequestTests
    ''' <summary>A save of the HTML item that fails tells the user so, as an error, as the screen stays open.</summary>
    <Fact>
    Public Sub AFailedSaveOfAnHtmlItemIsShown()
        Dim html As String = _site.Host.SaveHtml()
        Assert.Contains("The html text could not be saved.", html)
        Assert.Contains("CLASS=""errorMessage""", html)
    End Sub
End Class
