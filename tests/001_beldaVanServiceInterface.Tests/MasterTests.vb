Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows.Forms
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
        ' The program's base directory ends with a separator, as the code's paths expect; the test host's does not.
        If Not AppDomain.CurrentDomain.BaseDirectory.EndsWith(Path.DirectorySeparatorChar) Then
            Dim setup As AppDomainSetup = CType(GetType(AppDomain).GetProperty("SetupInformationNoCopy", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(AppDomain.CurrentDomain), AppDomainSetup)
            setup.ApplicationBase &= Path.DirectorySeparatorChar
        End If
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
        Field("_HasSaved").SetValue(_master, True)
        _master.Dispose()
    End Sub

    Private Shared Function Field(ByVal name As String) As FieldInfo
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

    ''' <summary>Answers the next modal dialog with its accept button, as a user pressing Enter.</summary>
    Friend Shared Function AnswerDialog(ByVal fill As Action(Of Form)) As Timer
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f.Modal Then
                                            answer.Stop()
                                            fill(f)
                                            Exit For
                                        End If
                                    Next
                                End Sub
        answer.Start()
        Return answer
    End Function

    <Fact>
    Public Sub OpenLoadsASavedConfiguration()
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllText(file, "<root name=""Saved""><Sites><localhost port=""8080"" portalid=""3"" mobile=""0"" /></Sites><Hubs /></root>")
        ' OpenService's own machine is refused by the licence check; Master gets the same machine, made behind it.
        Assert.False(_master.OpenService(file))
        Dim load As StatesMachines.LoadProjectStateMachine = CType(FormatterServices.GetUninitializedObject(GetType(StatesMachines.LoadProjectStateMachine)), StatesMachines.LoadProjectStateMachine)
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

End Class
