Imports System.IO
Imports System.Reflection
Imports beldaVan.Factory
Imports beldaVan.Service.Interface
Imports Xunit

' Workspace > Portal > Unpack: the form reads the chosen portal pack, then hands its choices to the unpack machine.
Public Class PortalUnpackTests

    <Fact>
    Public Sub ChosenPackIsPreviewedAndHandedToTheUnpack()
        ' Laid out as the pack states do: config.xml in InstallDirectory & PackGUID, which is scanned and zipped.
        Dim root As String = Path.Combine(Path.GetTempPath(), "ppk-" & Guid.NewGuid().ToString("N"))
        Dim pack As New beldaVan.PortalPacks.Pack.PackLibrary
        pack.InstallDirectory = root
        pack.PackGUID = Guid.NewGuid().ToString()
        pack.PortalPack = Path.Combine(root, "portal.ppk")
        Directory.CreateDirectory(pack.InstallDirectory & pack.PackGUID)
        File.WriteAllText(pack.InstallDirectory & pack.PackGUID & "\config.xml", "<Configurations><Configuration ppguid=""" & pack.PackGUID & """ title=""Portal one"" /></Configurations>")
        Assert.True(pack.ScanFiles(pack.InstallDirectory & pack.PackGUID, False))
        Dim files(pack.PackFiles.Count - 1) As String
        pack.PackFiles.Keys.CopyTo(files, 0)
        Assert.True(pack.ZipContents(files))

        ' Hubs, portals and the unpack are state machines, refused by the licence check: they are made behind it.
        Dim hub As beldaVan.Factory.Hub.HubMaster = MasterTests.Uninitialized(Of beldaVan.Factory.Hub.HubMaster)()
        hub.ResetCollection()
        hub.ConnectionString = "Data Source=127.0.0.1"
        Dim portal As Portal.PortalMaster = MasterTests.Uninitialized(Of Portal.PortalMaster)()
        GetType(Portal.PortalMaster).GetField("_PortalID", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(portal, 5)
        portal.Parent = hub
        portal.WebDirectory = root
        portal.Configuration = New Configuration.ConfigurationList(hub.ConnectionString)
        hub.Add(portal, "5")

        Using form As New UnPackPortal
            form.objAppEvents = New AppEvent
            Assert.True(form.SetPortal(portal))
            form.Show()
            Dim unpack As beldaVan.PortalPacks.UnPack.UnPackStateMachine = MasterTests.Uninitialized(Of beldaVan.PortalPacks.UnPack.UnPackStateMachine)()
            unpack.Configuration = New beldaVan.PortalPacks.UnPack.UnpackLibrary
            GetType(UnPackPortal).GetProperty("uPack", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, unpack)

            form.OpenFileDialog1.FileName = pack.PortalPack
            Using MasterTests.AnswerDialog(Sub(f) f.AcceptButton.PerformClick())
                form.cmdBrowse.PerformClick()
            End Using
            ' The preview took config.xml out of the chosen pack into its InstallDirectory (the temp folder); reading it starts
            ' with the data layer, whose licence check refuses here. Only this pack holds its PackGUID.
            Assert.Equal(pack.PortalPack, unpack.Configuration.PortalPack)
            Assert.Equal(hub.ConnectionString, unpack.Configuration.ConnectionString)
            Assert.Contains(pack.PackGUID, File.ReadAllText(unpack.Configuration.InstallDirectory & "config.xml"))

            form.cboPages.Text = "Replace Pages"
            GetType(UnPackPortal).GetMethod("sbPack_ButtonClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form,
                New Object() {form.sbPack, New Infragistics.Win.UltraWinStatusBar.PanelEventArgs(form.sbPack.Panels("OK"))})

            Assert.Same(portal.Configuration, unpack.ConfigurationList)
            Assert.Equal(2, unpack.Configuration.IncludePages)
            Assert.Equal(pack.PortalPack, unpack.Configuration.PortalPack)
            Assert.True(Directory.Exists(unpack.Configuration.InstallDirectory))
            Assert.Equal(5, unpack.Configuration.PortalID)
        End Using
        Directory.Delete(root, True)
    End Sub

End Class
