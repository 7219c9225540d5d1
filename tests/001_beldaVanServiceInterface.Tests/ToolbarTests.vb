Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports beldaVan.Service.Interface
Imports Xunit

' The tools a user reaches with the mouse: the worker view's toolbar, the service tool on the menu bar, the option
' bar of the site listings, and the blank placeholder images they show.
Public Class ToolbarTests
    Implements IDisposable

    Private ReadOnly _master As Master = MasterTests.Start()

    Public Sub Dispose() Implements IDisposable.Dispose
        MasterTests.Close(_master)
    End Sub

    ''' <summary>The strip item showing a SmartUI tool on its bar.</summary>
    Private Shared Function StripItem(ByVal bar As Control, ByVal tool As Object) As ToolStripItem
        For Each item As ToolStripItem In CType(bar.Controls(0), ToolStrip).Items
            If item.Tag Is tool Then Return item
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub WorkerToolbarLiesAboveTheGridAndItsCreateAsksForTheHub()
        Assert.True(_master.OpenService(""))
        Dim file As String = CStr(MasterTests.Field("_OpenFile").GetValue(_master))
        Try
            Dim worker As Container = Nothing
            _master.AddWorkerWindow(_master.theFactory.HubListings, "New Hub", False, worker)
            Dim view As pView = worker.objView
            MasterTests.Pump(Function() StripItem(view.smtMain, view.mnuHubCreate) IsNot Nothing AndAlso StripItem(view.smtMain, view.mnuHubCreate).Width > 0)
            Dim create As ToolStripItem = StripItem(view.smtMain, view.mnuHubCreate)

            ' The mouse over Create finds the toolbar, not the grid.
            Dim over As New Point(view.smtMain.Left + create.Bounds.X + create.Width \ 2, view.smtMain.Top + create.Bounds.Y + create.Height \ 2)
            Assert.Same(view.smtMain, view.GetChildAtPoint(over))
            Assert.True(view.GridEX1.Top >= view.smtMain.Bottom)

            Dim asked As Form = Nothing
            Using MasterTests.AnswerDialog(Sub(f)
                                               If asked Is Nothing Then asked = f
                                               f.Close()
                                           End Sub)
                create.PerformClick()
            End Using
            Assert.IsType(Of NewHub)(asked)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub HubDeleteWithNoRowSelectedKeepsTheHubWindow()
        Assert.True(_master.OpenService(""))
        IO.File.Delete(CStr(MasterTests.Field("_OpenFile").GetValue(_master)))
        ' A hub is a state machine, refused by the licence check: it is made behind it.
        Dim hub As beldaVan.Factory.Hub.HubMaster = MasterTests.Uninitialized(Of beldaVan.Factory.Hub.HubMaster)()
        hub.ResetCollection()
        GetType(beldaVan.Factory.Hub.HubMaster).GetField("_ID", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(hub, "h1")
        hub.Parent = _master.theFactory.HubListings
        hub.Parent.Add(hub, "h1")
        Dim worker As Container = Nothing
        Assert.NotNull(_master.AddWorkerWindow(hub, "Hub", False, worker))
        ' The first load finds no saved layout and shows no card; a refresh, as the tree gives it, shows the hub's card.
        worker.RefreshData()
        Dim view As pView = worker.objView
        ' The user selects the hub's card, then unselects it, and presses Delete, answering Yes.
        view.GridEX1.Rows(0).Selected = True
        view.GridEX1.ClearSelection()
        Using MasterTests.AnswerDialog(Sub(f) f.AcceptButton.PerformClick())
            view.mnuHubDelete.PerformClick()
        End Using

        ' Nothing was deleted, so the hub's window stays open and Delete waits for a selection.
        Assert.False(view.IsDisposed)
        Assert.False(view.mnuHubDelete.Enabled)
    End Sub

    <Fact>
    Public Sub ServiceToolPressStartsTheInteractiveServiceOnce()
        ' The tool shows its image; the number it is made with is that image, not a caption.
        Assert.Equal("", _master.mnuServiceState.Text)
        Assert.True(_master.OpenService(""))
        Dim file As String = CStr(MasterTests.Field("_OpenFile").GetValue(_master))
        Try
            _master.mnuRunInteractive.PerformClick()
            ' A press of the tool's button part, as the mouse gives it to the menu bar.
            Dim strip As ToolStrip = CType(_master.smbMain.Controls(0), ToolStrip)
            Dim tool As ToolStripSplitButton = CType(StripItem(_master.smbMain, _master.mnuServiceState), ToolStripSplitButton)
            Dim press As New MouseEventArgs(MouseButtons.Left, 1, tool.Bounds.X + tool.ButtonBounds.Width \ 2, tool.Bounds.Y + tool.Height \ 2, 0)
            Using MasterTests.AnswerDialog(Sub(f) f.Close())
                For Each name As String In New String() {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
                    GetType(ToolStrip).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(strip, New Object() {press})
                Next
            End Using

            ' Started once; a second start would have been taken as the press that stops it.
            Assert.Equal("Service Started", _master.mnuServiceStatus.Text)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub PlaceholderImagesAreBlank()
        For Each list As ImageList In New ImageList() {_master.ImageList1, _master.ImageList2}
            For Each image As Image In list.Images
                Assert.Equal(0, CInt(CType(image, Bitmap).GetPixel(8, 8).A))
            Next
        Next
    End Sub

    <Fact>
    Public Sub SiteOptionsDrawDisabledWithNoConfigurationOpen()
        Dim bar As Janus.Windows.ButtonBar.ButtonBar = _master.objSites.optionBar
        _master.objSites.Clear()
        Assert.False(bar.Enabled)
        Using picture As New Bitmap(bar.Width, bar.Height)
            bar.DrawToBitmap(picture, New Rectangle(Point.Empty, bar.Size))
            ' Below the group's header the items' text is grey, none of it in the text colour of enabled items.
            Dim enabledText As Integer = 0
            For y As Integer = 22 To picture.Height - 1
                For x As Integer = 0 To picture.Width - 1
                    If picture.GetPixel(x, y).ToArgb() = SystemColors.ControlText.ToArgb() Then enabledText += 1
                Next
            Next
            Assert.Equal(0, enabledText)
        End Using
    End Sub

End Class
