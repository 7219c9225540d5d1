Imports System.IO
Imports System.Windows.Forms
Imports beldaVan.Service.Interface
Imports Xunit

' The main window as modMain starts it: splash, Master_Load, then the menus.
Public Class MasterTests
    Implements IDisposable

    Private ReadOnly _master As Master

    Public Sub New()
        _master = New Master
        _master.objSplash = New Splash
        _master.Show()
        ' As under Application.Run: messages are pumped until the start-up timer has closed the splash.
        Dim until As Date = Now.AddSeconds(10)
        While _master.objSplash IsNot Nothing AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing an unsaved configuration asks whether to save it; the tests leave it unsaved.
        GetType(Master).GetField("_HasSaved", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(_master, True)
        _master.Dispose()
    End Sub

    <Fact>
    Public Sub WindowMenuOpensHubExplorerAndPropertyView()
        _master.mnuHub.Checked = True
        _master.mnuProperty.Checked = True

        Assert.Same(_master.objHub, _master.dsMain.DockWindows.Item("dsHub").Form)
        Assert.Same(_master.objProps, _master.dsMain.DockWindows.Item("dsProps").Form)
    End Sub

    <Fact>
    Public Sub StatusMessageIsRecordedInApplicationEvents()
        _master.SetCaptionBar("Status for the log", EventLogEntryType.Information)

        Dim found As Boolean = False
        For Each item As ListViewItem In _master.objAppEvents.lsvEvents.Items
            If CStr(item.Tag) = "Status for the log" Then found = True
        Next
        Assert.True(found)
    End Sub

    <Fact>
    Public Sub NewConfigurationCreatesFileAndOpensWorkerView()
        Assert.True(_master.OpenService(""))
        Dim file As String = CStr(GetType(Master).GetField("_OpenFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(_master))
        Try
            Assert.True(IO.File.Exists(file))

            Dim worker As Container = Nothing
            Dim window As BrileRix.DocumentWindowForm = _master.AddWorkerWindow(_master.theFactory.HubListings, "New Hub", False, worker)

            Assert.NotNull(window)
            Assert.Same(worker, window.Form)
            Assert.Same(_master.theFactory.HubListings, window.Tag)
        Finally
            If IO.File.Exists(file) Then IO.File.Delete(file)
        End Try
    End Sub

End Class
