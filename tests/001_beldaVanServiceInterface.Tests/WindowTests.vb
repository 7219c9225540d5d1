Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports beldaVan.Service.Interface
Imports Xunit

' The main window's dialogs and its dock and document windows, used from the menus.
Public Class WindowTests
    Implements IDisposable

    Private ReadOnly _master As Master = MasterTests.Start()

    Public Sub Dispose() Implements IDisposable.Dispose
        Dim openFile As String = CStr(MasterTests.Field("_OpenFile").GetValue(_master))
        If openFile IsNot Nothing AndAlso File.Exists(openFile) Then File.Delete(openFile)
        MasterTests.Close(_master)
    End Sub

    <Fact>
    Public Sub NewHubCancelGivesTheMainWindowBack()
        Using MasterTests.AnswerDialog(Sub(f) CType(f, NewHub).cmdCancel.PerformClick())
            _master.mnuNew.PerformClick()
        End Using

        Assert.True(_master.Enabled)
    End Sub

    <Fact>
    Public Sub AboutClosesOnAClickAndGivesTheMainWindowBack()
        Dim click As MethodInfo = GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        Using MasterTests.AnswerDialog(Sub(f) click.Invoke(CType(f, Splash), New Object() {EventArgs.Empty}))
            _master.mnuAbout.PerformClick()
        End Using

        Assert.True(_master.Enabled)
    End Sub

    <Fact>
    Public Sub NewWithADocumentOpenShowsTheWorkerViewAsTheSelectedTab()
        _master.mnuAEvents.PerformClick()
        Dim selected As Boolean = False
        ' The new hub's dialog opens over the worker view; the view is looked at, then the dialog cancelled.
        Using MasterTests.AnswerDialog(Sub(f)
                                           For Each window As BrileRix.DocumentWindowForm In _master.dsMain.DocumentWindows
                                               If TypeOf window.Form Is Container Then selected = CType(window, TabPage).Parent IsNot Nothing AndAlso CType(CType(window, TabPage).Parent, TabControl).SelectedTab Is window
                                           Next
                                           CType(f, NewHub).cmdCancel.PerformClick()
                                       End Sub)
            _master.mnuNew.PerformClick()
        End Using

        Assert.True(selected)
    End Sub

    <Fact>
    Public Sub DockViewsShareTheirSideAndLeaveTheDocumentsTheRest()
        For Each view As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem In New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem() {_master.mnuHub, _master.mnuProperty, _master.mnuSiteListing, _master.mnuServiceView, _master.mnuSTasks, _master.mnuATasks, _master.mnuDynaHelp, _master.mnuAEvents}
            If Not view.Checked Then view.PerformClick()
        Next
        ' A view shows in its dock window's client area.
        Dim side As Integer = _master.objHub.Parent.Width

        For Each view As Form In New Form() {_master.objProps, _master.objSites, _master.objServiceView, _master.objTasks, _master.objAppTasks, _master.objHelp}
            Assert.Equal(side, view.Parent.Width)
        Next
        Assert.True(_master.objAppEvents.Width > _master.dsMain.Width - side - 20, _master.objAppEvents.Width & " of " & _master.dsMain.Width)
    End Sub

End Class
