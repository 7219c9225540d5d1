Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports beldaVan.Factory
Imports beldaVan.Service.Interface
Imports Xunit

' Commands of the worker view on a hub's portals and configurations, reported in the application events.
Public Class WorkerCommandTests
    Implements IDisposable

    Private ReadOnly _master As Master = MasterTests.Start()
    Private ReadOnly _file As String
    Private ReadOnly _hub As beldaVan.Factory.Hub.HubMaster

    Public Sub New()
        Assert.True(_master.OpenService(""))
        _file = CStr(MasterTests.Field("_OpenFile").GetValue(_master))
        ' Hubs and portals are state machines, refused by the licence check: they are made behind it.
        _hub = MasterTests.Uninitialized(Of beldaVan.Factory.Hub.HubMaster)()
        _hub.ResetCollection()
        _hub.ConnectionString = "Data Source=127.0.0.1"
        _hub.Parent = _master.theFactory.HubListings
        _hub.Parent.Add(_hub, "h1")
        _hub.DefaultPortal = NewPortal(-1)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MasterTests.Close(_master)
        If File.Exists(_file) Then File.Delete(_file)
    End Sub

    Private Function NewPortal(ByVal id As Integer) As Portal.PortalMaster
        Dim portal As Portal.PortalMaster = MasterTests.Uninitialized(Of Portal.PortalMaster)()
        GetType(Portal.PortalMaster).GetField("_PortalID", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(portal, id)
        portal.Configuration = New Configuration.ConfigurationList(_hub.ConnectionString)
        portal.Configuration.Parent = portal
        portal.Parent = _hub
        Return portal
    End Function

    Private Shared Function NewConfig(ByVal list As Configuration.ConfigurationList, ByVal id As Integer, ByVal portalID As Integer, ByVal major As Integer) As Configuration.Configuration
        Dim config As New Configuration.Configuration(list.ConnectionString)
        config.CanEdit = True
        config.ID = id
        config.Name = "Users"
        config.PortalID = portalID
        config.SetVersion(major, 0, 0)
        config.Parent = list
        list.Add(config, config.Name)
        Return config
    End Function

    Private Function Reported() As List(Of String)
        Dim events As New List(Of String)
        For Each item As ListViewItem In _master.objAppEvents.lsvEvents.Items
            events.Add(CStr(item.Tag))
        Next
        Return events
    End Function

    <Fact>
    Public Sub CloneThatFailsIsReported()
        Dim portal As Portal.PortalMaster = NewPortal(5)
        _hub.Add(portal, "5")
        Dim view As Container = Nothing
        Assert.NotNull(_master.AddWorkerWindow(portal, "Portal", False, view))
        ' Clone builds its machine from the ClonePortal dialog's choice; the licence check refuses the machine, so the view
        ' gets the same machine made behind it. The hub's data layer refuses the clone here.
        Dim clone As StatesMachines.CloneStateMachine = MasterTests.Uninitialized(Of StatesMachines.CloneStateMachine)()
        clone.ConfigList = _hub.DefaultPortal.Configuration
        clone.ClonePortalID = 6
        clone.OriginalPortalID = portal.ID
        GetType(pView).GetProperty("_CloneSM", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(view.objView, clone)

        MasterTests.RunStates(clone)

        Assert.Contains("Clone Error", Reported())
    End Sub

    <Fact>
    Public Sub ValidateUpgradesAnOlderConfigurationWhenTheUserSaysYes()
        Dim portal As Portal.PortalMaster = NewPortal(5)
        _hub.Add(portal, "5")
        NewConfig(_hub.DefaultPortal.Configuration, 1, -1, 2)
        Dim config As Configuration.Configuration = NewConfig(portal.Configuration, 7, 5, 1)
        Dim view As Container = Nothing
        Assert.NotNull(_master.AddWorkerWindow(config, "Users", False, view))

        ' The hub holds version 2 of the portal's version 1: Validate asks whether to upgrade, and the user says Yes.
        Dim asked As String = Nothing
        Using MasterTests.AnswerDialog(Sub(f)
                                           If asked Is Nothing Then asked = f.Text
                                           f.AcceptButton.PerformClick()
                                       End Sub)
            view.objView.mnuConfigValidate.PerformClick()
        End Using

        Assert.Equal("Configuration Manager", asked)
        ' The upgrade syncs the configuration from the hub's, which goes as far as the data layer here.
        Assert.Contains(Reported(), Function(e) e.StartsWith("Unable to load configuration"))
    End Sub

End Class
