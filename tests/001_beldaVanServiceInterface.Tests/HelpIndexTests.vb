Imports System.Windows.Forms
Imports beldaVan.Service.Interface
Imports Xunit

' Help > Index in the main window as modMain starts it.
Public Class HelpIndexTests
    Implements IDisposable

    Private ReadOnly _master As Master

    ' The main window as a new user first meets it: no layout saved by an earlier run.
    Public Sub New()
        IO.File.Delete(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "layout.lax"))
        _master = MasterTests.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MasterTests.Close(_master)
    End Sub

    <Fact>
    Public Sub HelpIndexShowsTheHelpPageWithItsLinks()
        _master.mnuBrowser.PerformClick()
        Dim page As RichTextBox = _master.objBrowser.HtmlEditor1
        MasterTests.Pump(Function() page.Text.Contains("Hub Explorer"))
        Using bmp As New Drawing.Bitmap(page.Width, page.Height)
            page.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, bmp.Width, bmp.Height))
        End Using
        Assert.StartsWith("beldaVan Online Help", page.Text.Trim())
        page.Select(page.Text.IndexOf("Hub Explorer"), 3)
        Assert.Equal(Drawing.Color.Blue, page.SelectionColor)
    End Sub

    <Fact>
    Public Sub HelpIndexAgainHidesTheBrowserHoldingTheFocusAndOnceMoreShowsIt()
        _master.mnuBrowser.PerformClick()
        ' The browser shown holds the focus: hiding it takes its tab away from under the focus.
        _master.mnuBrowser.PerformClick()
        Assert.False(_master.objBrowser.Visible)
        ' Hidden, the window keeps its browser to show again.
        _master.mnuBrowser.PerformClick()
        Assert.True(_master.objBrowser.Visible)
        Assert.False(_master.objBrowser.IsDisposed)
    End Sub

    <Fact>
    Public Sub HelpIndexHidingTheSelectedMiddleTabShowsThePageThatTakesItsPlace()
        _master.mnuSEvents.Checked = True
        _master.mnuBrowser.PerformClick()
        _master.mnuAEvents.Checked = True
        ' Tabs: Service Events, Help Browser, Application Events; the browser selected again, in the middle.
        _master.dsMain.DocumentWindows.Item("dsBrowser").Activate()
        _master.mnuBrowser.PerformClick()
        Assert.False(_master.objBrowser.Visible)
        Assert.True(_master.objAppEvents.Visible)
    End Sub

End Class
