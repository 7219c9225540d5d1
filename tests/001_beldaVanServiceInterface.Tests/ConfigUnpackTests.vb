Imports System.IO
Imports System.Reflection
Imports beldaVan.Factory
Imports beldaVan.Service.Interface
Imports Xunit

' A configuration's Unpack (worker view toolbar): after the QuickPack dialog has unpacked the pack into the hub,
' the view's ConfigStateMachine installs the pack's binaries into the hub's service folder.
Public Class ConfigUnpackTests

    <Fact>
    Public Sub UnpackedConfigurationInstallsItsBinariesIntoTheHubService()
        Dim hubDir As String = Path.Combine(Path.GetTempPath(), "hub" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(hubDir, "qp-1", "bin"))
        File.WriteAllText(Path.Combine(hubDir, "qp-1", "bin", "Users.dll"), "binary")
        ' Hubs, portals and both machines are state machines, refused by the licence check: they are made behind it.
        Dim hub As beldaVan.Factory.Hub.HubMaster = MasterTests.Uninitialized(Of beldaVan.Factory.Hub.HubMaster)()
        hub.HubDirectory = hubDir
        Dim portal As Portal.PortalMaster = MasterTests.Uninitialized(Of Portal.PortalMaster)()
        portal.Parent = hub
        Dim configs As New Configuration.ConfigurationList("Data Source=127.0.0.1")
        configs.Parent = portal
        Dim pack As New beldaVan.NordeFen.QuickPack
        pack.UnPack = MasterTests.Uninitialized(Of beldaVan.NordeFen.UnPack.UnPackStateMachine)()
        pack.UnPack.Configuration = New beldaVan.NordeFen.UnPack.UnpackLibrary
        pack.UnPack.Configuration.PackInfo = New beldaVan.NordeFen.ConfigItem("", "Users", "User module", "qp-1", 2, 1, 0)

        Dim m As StatesMachines.Views.ConfigStateMachine = MasterTests.Uninitialized(Of StatesMachines.Views.ConfigStateMachine)()
        m.curCFList = configs
        m.aQP = pack
        m.smtMain = New Xceed.SmartUI.Controls.ToolBar.SmartToolBar
        m.ConfigOperation = StatesMachines.Views.ConfigTask.Unpack
        Dim succeeded As Boolean = False
        AddHandler m.Finished, Sub(success As Boolean, refresh As Boolean, restart As Boolean) succeeded = success
        MasterTests.RunStates(m)

        Assert.True(succeeded)
        Assert.Equal("binary", File.ReadAllText(Path.Combine(hubDir, "service", "Users.dll")))
        Directory.Delete(hubDir, True)
    End Sub

End Class
