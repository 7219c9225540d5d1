Imports System.Reflection
Imports System.Windows.Forms
Imports beldaVan.Service.Interface
Imports Xunit

' The help browser's history: Help > Index, a link in the page, Back, Forward.
Public Class HelpHistoryTests
    Implements IDisposable

    Private ReadOnly _master As Master = MasterTests.Start()

    Public Sub Dispose() Implements IDisposable.Dispose
        MasterTests.Close(_master)
    End Sub

    <Fact>
    Public Sub BackShowsTheHomePageAndForwardTheLinkedPage()
        _master.mnuBrowser.PerformClick()
        Dim browser As Browser = _master.objBrowser
        Dim page As RichTextBox = browser.HtmlEditor1
        MasterTests.Pump(Function() page.Text.Contains("Hub Explorer"))
        ' The link is clicked as the mouse clicks it.
        Dim at As Drawing.Point = page.GetPositionFromCharIndex(page.Text.IndexOf("Hub Explorer") + 2)
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(page, {New MouseEventArgs(MouseButtons.Left, 1, at.X + 1, at.Y + 1, 0)})
        Assert.StartsWith("Hub Explorer", page.Text.Trim())
        browser.tBack.PerformClick()
        Assert.StartsWith("beldaVan Online Help", page.Text.Trim())
        browser.tForward.PerformClick()
        Assert.StartsWith("Hub Explorer", page.Text.Trim())
    End Sub

End Class
