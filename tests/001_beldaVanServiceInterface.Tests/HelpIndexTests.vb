Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports beldaVan.Service.Interface
Imports Xunit

' Help > Index in the main window as modMain starts it.
Public Class HelpIndexTests
    Implements IDisposable

    Private ReadOnly _master As Master

    Public Sub New()
        ' The program's base directory ends with a separator, as the code's paths expect; the test host's does not.
        If Not AppDomain.CurrentDomain.BaseDirectory.EndsWith(Path.DirectorySeparatorChar) Then
            Dim setup As AppDomainSetup = CType(GetType(AppDomain).GetProperty("SetupInformationNoCopy", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(AppDomain.CurrentDomain), AppDomainSetup)
            setup.ApplicationBase &= Path.DirectorySeparatorChar
        End If
        _master = New Master
        _master.objSplash = New Splash
        _master.Show()
        MasterTests.Pump(Function() _master.objSplash Is Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GetType(Master).GetField("_HasSaved", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(_master, True)
        _master.Dispose()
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

End Class
