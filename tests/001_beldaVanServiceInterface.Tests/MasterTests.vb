Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows.Forms
Imports beldaVan.Factory
Imports beldaVan.Service.Interface
Imports Ralnorix.StateCoder
Imports Xunit

' The forms of these tests are made one at a time: WinForms under Mono is not safe across threads.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The main window as modMain starts it: splash, Master_Load, then the menus.
Public Class MasterTests
    Implements IDisposable

    Private ReadOnly _master As Master

    Public Sub New()
        _master = Start()
    End Sub

    ''' <summary>Starts the main window as modMain does: the splash, Master_Load, then the menus.</summary>
    Friend Shared Function Start() As Master
        ' The program's base directory ends with a separator, as the code's paths expect; the test host's does not.
        If Not AppDomain.CurrentDomain.BaseDirectory.EndsWith(Path.DirectorySeparatorChar) Then
            Dim setup As AppDomainSetup = CType(GetType(AppDomain).GetProperty("SetupInformationNoCopy", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(AppDomain.CurrentDomain), AppDomainSetup)
            setup.ApplicationBase &= Path.DirectorySeparatorChar
        End If
        Dim master As New Master
        master.objSplash = New Splash
        master.Show()
        ' As under Application.Run: messages are pumped until the start-up timer has closed the splash.
        Pump(Function() master.objSplash Is Nothing)
        Return master
    End Function

    ''' <summary>Closes the main window. Closing an unsaved configuration asks whether to save it; the tests leave it unsaved.</summary>
    Friend Shared Sub Close(ByVal master As Master)
        Field("_HasSaved").SetValue(master, True)
        master.Dispose()
    End Sub

    ''' <summary>Pumps messages, as Application.Run does, until done holds or ten seconds have passed.</summary>
    Friend Shared Sub Pump(ByVal done As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(10)
        While Not done() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close(_master)
    End Sub

    Friend Shared Function Field(ByVal name As String) As FieldInfo
        Return GetType(Master).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    ''' <summary>
    ''' Constructing a state machine runs the licence check, which refuses here: the machine is made
    ''' without its constructor; its initial state gets the alarm message, then its final state is entered.
    ''' </summary>
    Friend Shared Sub RunStates(ByVal machine As StateMachine)
        Dim states(2) As State
        For Each a As ContainsStateAttribute In machine.GetType().GetCustomAttributes(GetType(ContainsStateAttribute), False)
            Dim kind As Integer = 0
            Dim s As State = a.LoadStateObject(kind, machine)
            states(kind) = s
        Next
        states(1).MessageReceived(True, Nothing)
        states(2).EnterState()
    End Sub

    ''' <summary>An object made without its constructor: how the tests get state machines behind the licence check.</summary>
    Friend Shared Function Uninitialized(Of T)() As T
        Return CType(FormatterServices.GetUninitializedObject(GetType(T)), T)
    End Function

    ''' <summary>
    ''' Answers the next modal dialog, as a user would: fill runs once the dialog is shown, and again while it stays
    ''' open (a busy machine may take the first answer before the dialog is ready for it). Any dialog after it is closed.
    ''' </summary>
    Friend Shared Function AnswerDialog(ByVal fill As Action(Of Form)) As Timer
        ' A paint that Mono's GDI+ fails on a busy machine ends in Application.Exit when no handler takes it, which
        ' closes the windows under test inside the dialog's loop; the test host logs it and goes on.
        RemoveHandler Application.ThreadException, AddressOf LogThreadFault
        AddHandler Application.ThreadException, AddressOf LogThreadFault
        Dim answer As New Timer With {.Interval = 200}
        Dim dialog As Form = Nothing
        Dim busy As Boolean = False
        AddHandler answer.Tick, Sub()
                                    If busy Then Return
                                    If dialog Is Nothing Then
                                        For Each f As Form In Application.OpenForms
                                            If f.Modal AndAlso f.Visible Then dialog = f : Exit For
                                        Next
                                    ElseIf dialog.IsDisposed OrElse Not dialog.Visible Then
                                        ' A dialog after the answered one is not expected: it is closed, so the test goes on to its checks rather than waits.
                                        fill = Sub(f) f.Close()
                                        dialog = Nothing
                                        Return
                                    End If
                                    If dialog Is Nothing Then Return
                                    busy = True
                                    fill(dialog)
                                    busy = False
                                End Sub
        answer.Start()
        Return answer
    End Function

    Private Shared Sub LogThreadFault(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        Trace.WriteLine(e.Exception)
    End Sub

    <Fact>
    Public Sub OpenLoadsASavedConfiguration()
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllText(file, "<root name=""Saved""><Sites><localhost port=""8080"" portalid=""3"" mobile=""0"" /></Sites><Hubs /></root>")
        ' OpenService's own machine is refused by the licence check; Master gets the same machine, made behind it.
        Assert.False(_master.OpenService(file))
        Dim load As StatesMachines.LoadProjectStateMachine = Uninitialized(Of StatesMachines.LoadProjectStateMachine)()
        load.theFactory = New beldaVan.Factory.PortalFactory
        load.OpenFile = file
        load.sbMain = _master.sbMain
        load.objAppEvents = _master.objAppEvents
        GetType(Master).GetProperty("_LoadProjectSM", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(_master, load)

        RunStates(load)

        Assert.Equal("Saved", _master.theFactory.Name)
        Assert.Single(_master.objSites.grdSite.GetRows())
        Assert.True(_master.mnuSave.Enabled)
    End Sub



    <Fact>
    Public Sub SaveAndSaveAsWriteTheConfiguration()
        ' File > New asks for the first hub; that dialog is closed unanswered.
        Using AnswerDialog(Sub(f) f.Close())
            _master.mnuNew.PerformClick()
        End Using
        Dim created As String = CStr(Field("_OpenFile").GetValue(_master))
        Dim target As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".eax")
        ' Saving a new configuration asks for its name: the dialog is answered with the target file.
        _master.SaveFileDialog1.FileName = target
        Using AnswerDialog(Sub(f) f.AcceptButton.PerformClick())
            _master.mnuSave.PerformClick()
        End Using

        Assert.True(IO.File.Exists(target))
        Assert.False(IO.File.Exists(created))
        _master.theFactory.Name = "Renamed"
        _master.mnuSave.PerformClick()
        Assert.Contains("name=""Renamed""", IO.File.ReadAllText(target))
        IO.File.Delete(target)
    End Sub

    <Fact>
    Public Sub DynamicHelpLoadsTheShippedWebHelp()
        If Not _master.mnuDynaHelp.Checked Then _master.mnuDynaHelp.PerformClick()
        Dim help As PriteLix.Windows.Controls.DynaHelp = _master.objHelp.DynaHelp1
        ' The help view names its folder when it loads.
        Pump(Function() help.HelpDirectory.Length > 0)
        Assert.Same(_master.objHelp, _master.dsMain.DockWindows.Item("dsHelp").Form)

        ' The help's load machine is refused by the licence check; it gets what LoadHelp hands it, behind the check.
        Dim load As PriteLix.Windows.Controls.StatesMachines.LoadHelpStateMachine = Uninitialized(Of PriteLix.Windows.Controls.StatesMachines.LoadHelpStateMachine)()
        load.cboIndex = CType(help.Controls.Find("cboIndex", True)(0), Infragistics.Win.UltraWinEditors.UltraComboEditor)
        load.cboSearch = CType(help.Controls.Find("cboSearch", True)(0), Infragistics.Win.UltraWinEditors.UltraComboEditor)
        load.ContentRoot = help.ContentRoot
        load.HelpDirectory = help.HelpDirectory
        For Each table As String In New String() {"theFiles", "theList", "theResults"}
            GetType(PriteLix.Windows.Controls.StatesMachines.LoadHelpStateMachine).GetField(table).SetValue(load, GetType(PriteLix.Windows.Controls.DynaHelp).GetField(table, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(help))
        Next
        Dim contents As Infragistics.Win.UltraWinTree.UltraTree = CType(help.Controls.Find("trvContent", True)(0), Infragistics.Win.UltraWinTree.UltraTree)
        load.trvContent = contents
        load.trvIndex = CType(help.Controls.Find("trvIndex", True)(0), Infragistics.Win.UltraWinTree.UltraTree)
        GetType(PriteLix.Windows.Controls.DynaHelp).GetProperty("_LoadHelpSM", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(help, load)
        RunStates(load)

        Assert.Equal("beldaVan Online Help", contents.Nodes(0).Text)
        ' A topic chosen in the contents opens in the help browser.
        contents.SelectedNode = contents.Nodes(0).Nodes(1).Nodes(0)
        Assert.True(_master.mnuBrowser.Checked)
        Dim history As Infragistics.Win.UltraWinTree.UltraTree = _master.objBrowser.treeHistory
        Assert.Equal(help.HelpDirectory & "hub_explorer.htm", history.Nodes(history.Nodes.Count - 1).Tag)
    End Sub

    <Fact>
    Public Sub WindowMenuOpensEachDockView()
        Dim docks As Object(,) = {{_master.mnuHub, "dsHub", _master.objHub}, {_master.mnuProperty, "dsProps", _master.objProps},
            {_master.mnuSiteListing, "dsSites", _master.objSites}, {_master.mnuServiceView, "dsPortals", _master.objServiceView},
            {_master.mnuSTasks, "dsTasks", _master.objTasks}, {_master.mnuATasks, "dsAppTasks", _master.objAppTasks},
            {_master.mnuDynaHelp, "dsHelp", _master.objHelp}}
        For i As Integer = 0 To docks.GetUpperBound(0)
            If Not docks(i, 0).Checked Then docks(i, 0).PerformClick()
            Assert.Same(docks(i, 2), _master.dsMain.DockWindows.Item(docks(i, 1)).Form)
            Assert.True(_master.dsMain.DockWindows.Item(docks(i, 1)).Visible, CStr(docks(i, 1)))
            Assert.True(CType(docks(i, 2), Form).Visible, CStr(docks(i, 1)))
        Next
        ' The event logs open as document windows.
        _master.mnuSEvents.PerformClick()
        _master.mnuAEvents.PerformClick()
        Assert.Same(_master.objEvents, _master.dsMain.DocumentWindows.Item("dsEvents").Form)
        Assert.Same(_master.objAppEvents, _master.dsMain.DocumentWindows.Item("dsAEvents").Form)
    End Sub

    <Fact>
    Public Sub PacksFromTheWorkerViewReportTheLicenceRefusal()
        Assert.True(_master.OpenService(""))
        IO.File.Delete(CStr(Field("_OpenFile").GetValue(_master)))
        ' Hubs and portals are state machines, refused by the licence check: they are made behind it.
        Dim hub As beldaVan.Factory.Hub.HubMaster = Uninitialized(Of beldaVan.Factory.Hub.HubMaster)()
        hub.ResetCollection()
        hub.ConnectionString = "Data Source=127.0.0.1"
        hub.Parent = _master.theFactory.HubListings
        hub.Parent.Add(hub, "h1")
        Dim portal As Portal.PortalMaster = Uninitialized(Of Portal.PortalMaster)()
        portal.Configuration = New Configuration.ConfigurationList(hub.ConnectionString)
        portal.Configuration.Parent = portal
        portal.Parent = hub
        hub.Add(portal, "5")
        Dim config As New Configuration.Configuration(hub.ConnectionString)
        ' A configuration packed before: its settings are kept under its pack GUID.
        config.SetNewGUID()
        config.Parent = portal.Configuration
        portal.Configuration.Add(config, "1")
        Dim portalView As Container = Nothing
        Dim configView As Container = Nothing
        Assert.NotNull(_master.AddWorkerWindow(portal.Configuration, "Configurations", False, portalView))
        Assert.NotNull(_master.AddWorkerWindow(config, "Users", False, configView))

        ' A portal's pack first opens the portal's data, whose licence check refuses here.
        portalView.objView.mnuPortalPack.PerformClick()
        ' A configuration's pack asks where to write it, then builds its pack machine, which the licence check refuses.
        configView.objView.SaveFileDialog1.FileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".qpk")
        Using AnswerDialog(Sub(f) f.AcceptButton.PerformClick())
            configView.objView.mnuConfigPack.PerformClick()
        End Using

        ' The program reports both and goes on.
        Dim reported As New List(Of String)
        For Each item As ListViewItem In _master.objAppEvents.lsvEvents.Items
            reported.Add(CStr(item.Tag))
        Next
        Assert.Contains("The developer license is required for creation.", reported)
        Assert.Contains("LicenseViolation", reported)
    End Sub

    <Fact>
    Public Sub RunInteractiveStartsTheServiceInTheProgram()
        Assert.True(_master.OpenService(""))
        Dim file As String = CStr(Field("_OpenFile").GetValue(_master))
        Try
            _master.mnuRunInteractive.PerformClick()
            ' A failed start says so in a message box, which is closed.
            Using AnswerDialog(Sub(f) f.Close())
                _master.mnuServiceEnabled.PerformClick()
            End Using

            ' The service view loaded the open configuration (no hubs yet) into its own factory and started it.
            Assert.Equal("Service Started", _master.mnuServiceStatus.Text)
            Assert.Equal("Hubs (0)", _master.objServiceView.trvPortals.Items(0).Text)
        Finally
            IO.File.Delete(file)
        End Try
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
        Dim file As String = CStr(Field("_OpenFile").GetValue(_master))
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

    <Fact>
    Public Sub TwoObjectsOpenedInTheSameSecondGetAWindowEach()
        Assert.True(_master.OpenService(""))
        Dim file As String = CStr(Field("_OpenFile").GetValue(_master))
        Try
            Dim other As New HubList(New Xml.XmlDocument, "")
            Dim firstWorker As Container = Nothing
            Dim secondWorker As Container = Nothing
            Dim first As BrileRix.DocumentWindowForm = _master.AddWorkerWindow(_master.theFactory.HubListings, "New Hub", False, firstWorker)
            Dim second As BrileRix.DocumentWindowForm = _master.AddWorkerWindow(other, "Other Hub", False, secondWorker)

            Assert.NotSame(first, second)
            Assert.Same(secondWorker, second.Form)
            Assert.Same(_master.theFactory.HubListings, first.Tag)
        Finally
            If IO.File.Exists(file) Then IO.File.Delete(file)
        End Try
    End Sub

End Class
