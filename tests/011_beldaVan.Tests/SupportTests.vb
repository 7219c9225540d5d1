Imports System.IO
Imports System.Runtime.Serialization
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinExplorerBar
Imports Ralnorix.StateCoder
Imports beldaVan.Connector
Imports beldaVan.FTP
Imports beldaVan.Support.Controls
Imports beldaVan.Support.Forms
Imports Xunit

' The forms of these tests are made one at a time: WinForms under Mono is not safe across threads.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Constructing any state machine throws the licence StateException, so the machine tests begin
''' behind the check: they hand a machine object what its form hands it and deliver the alarm
''' message to its initial state, as a worker thread does.
''' </summary>
Public Class SupportTests

    ''' <summary>Runs the machine's initial state, then its final state.</summary>
    Private Shared Sub RunStates(ByVal machine As StateMachine)
        Dim states() As State = TestSupport.States(machine)
        states(1).MessageReceived(True, Nothing)
        states(2).EnterState()
    End Sub

    <Fact>
    Public Sub FtpClientUploadsListsDownloadsAndDeletesAFile()
        Using server As New FtpTestServer()
            Dim folder As String = Temp()
            Dim local As String = Path.Combine(folder, "report.txt")
            File.WriteAllText(local, "twelve bytes")
            Dim ftp As New FtpClient()

            Assert.True(ftp.Login(server.Address, FtpTestServer.User, FtpTestServer.Password))
            Assert.True(ftp.Upload(local))
            Assert.Contains("report.txt", ftp.GetFileList("*"))
            Assert.True(ftp.Download("report.txt", Path.Combine(folder, "copy.txt")))
            Assert.Equal("twelve bytes", File.ReadAllText(Path.Combine(folder, "copy.txt")))
            Assert.True(ftp.DeleteFile("report.txt"))
            Assert.DoesNotContain("report.txt", ftp.GetFileList("*"))
            ftp.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DirectoryQueueUploadsAFileWithTheSavedLogin()
        Using server As New FtpTestServer()
            Directory.CreateDirectory(Path.Combine(server.Root, "site"))
            Dim folder As String = Temp()
            Dim local As String = Path.Combine(folder, "page.htm")
            File.WriteAllText(local, "<p>page</p>")
            Dim hub As Hub = NewHub(Path.Combine(folder, "user.config"))
            ' The login is stored as the Directory preferences page stores it.
            Dim login As New Core.Support.KeyedList
            login.Add("Override", True)
            login.Add("FTPServer", server.Address)
            login.Add("Username", FtpTestServer.User)
            login.Add("Password", FtpTestServer.Password)
            login.Add("InitDir", "/site")
            hub.Settings.SaveSettings("Preferences/Directory/www/main", login, Core.Support.ConfigFileTypes.UserPreferences)

            Using logger As New AppLogger()
                Dim m As StatesMachines.Directory.DirectoryStateMachine = DirectCast(FormatterServices.GetUninitializedObject(GetType(StatesMachines.Directory.DirectoryStateMachine)), StatesMachines.Directory.DirectoryStateMachine)
                m.aWorkerThread = New StatesMachines.Directory.WorkerThread(m)
                m.Hub = hub
                m.Logger = logger
                m.aWorkerThread.AddToQueue("page.htm", "page.htm", local, 1, "www", "main", folder, "")
                m.CurrentOperation = StatesMachines.Directory.CurrentTask.ProcessQueue
                RunStates(m)

                Assert.Equal("2", m.QueueDS.Tables(0).Rows(0)("status"))
                Assert.Equal("<p>page</p>", File.ReadAllText(Path.Combine(server.Root, "site", "page.htm")))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ConfigManagerFillsItsGridsFromTheCachedDataSets()
        Dim hub As Hub = NewHub(Path.Combine(Temp(), "user.config"))
        For Each table As String In New String() {"ConfigSections", "ConfigSettings", "ConfigPages"}
            Dim ds As New DataSet()
            Dim dt As DataTable = ds.Tables.Add(table)
            dt.Columns.Add("ID" & table, GetType(Integer))
            dt.Columns.Add("Title", GetType(String))
            dt.Rows.Add(1, table & " one")
            dt.Rows.Add(2, table & " two")
            hub.Cache.Add(Cache.CacheManager.ReturnKey("Get" & table & "DS", table, Nothing, -1), ds)
        Next

        Using logger As New AppLogger(), form As New ConfigManager()
            form.SetControl(hub, hub.Settings, logger)
            Dim m As StatesMachines.Config.ConfigStateMachine = DirectCast(FormatterServices.GetUninitializedObject(GetType(StatesMachines.Config.ConfigStateMachine)), StatesMachines.Config.ConfigStateMachine)
            m.aWorkerThread = New StatesMachines.Config.WorkerThread(m)
            m.Hub = hub
            m.expPanel = DirectCast(form.Controls.Find("expNordeFen", True)(0), UltraExplorerBar)
            m.sectionGrid = DirectCast(form.Controls.Find("sectionGrid", True)(0), UltraGrid)
            m.settingGrid = DirectCast(form.Controls.Find("settingGrid", True)(0), UltraGrid)
            m.pageGrid = DirectCast(form.Controls.Find("pageGrid", True)(0), UltraGrid)
            m.Logger = logger
            m.CurrentOperation = StatesMachines.Config.CurrentTask.LoadConfig
            RunStates(m)

            Assert.Equal("ConfigSections two", m.sectionGrid.Rows(1).Cells("Title").Value)
            Assert.Equal(2, m.settingGrid.Rows.Count)
            Assert.Equal("ConfigPages one", m.pageGrid.Rows(0).Cells("Title").Value)
        End Using
    End Sub

    <Fact>
    Public Sub PreferenceManagerOpensItsAboutPageByDefault()
        Dim hub As Hub = NewHub(Path.Combine(Temp(), "user.config"))
        Using logger As New AppLogger(), form As New PreferenceManager()
            form.SetControl(hub, hub.Settings, logger)
            form.LoadData()

            Assert.IsType(Of Support.Preferences.AboutPreferences)(Assert.Single(form.MdiChildren))
        End Using
    End Sub

    <Fact>
    Public Sub DirectoryPreferencesShowAFolderPathAndUrlFromTheLoadedContext()
        Dim hub As Hub = NewHub(Path.Combine(Temp(), "user.config"))
        ' The portal's context as the site's GetConfigByPortalDS returns it: Context, Sections, CONFIG, History.
        Dim ds As New DataSet()
        ds.Tables.Add("Context").Columns.Add("Name")
        ds.Tables(0).Columns.Add("Release", GetType(Boolean))
        ds.Tables.Add("Sections")
        Dim config As DataTable = ds.Tables.Add("CONFIG")
        For Each column As String In New String() {"ConfigName", "SettingName", "SettingValue", "cType"}
            config.Columns.Add(column)
        Next
        config.Rows.Add("Docs", "ImagePath", "/portal3/images", 0)
        config.Rows.Add("Docs", "ImageURL", "http://localhost/portal3/images/", 0)
        Dim history As DataTable = ds.Tables.Add("History")
        For Each column As String In New String() {"ConfigName", "PageName", "IsValid", "tabid", "elid"}
            history.Columns.Add(column)
        Next
        hub.Settings.LoadContext(ds)

        Using logger As New AppLogger(), form As New Support.Preferences.Directory()
            form.SetControl(hub, hub.Settings, logger)
            ' What a folder node of the tree runs when chosen: its group's and its own lower-cased name.
            Assert.True(form.MakeProperty("docs", "imagepath", True))

            Dim bag As Core.Support.PropertyBag = DirectCast(DirectCast(form.Controls.Find("dirProps", True)(0), PropertyEditor).propGrid.SelectedObject, Core.Support.PropertyBag)
            Assert.Equal("/portal3/images", bag.Properties("RemotePath").Value)
            Assert.Equal("http://localhost/portal3/images/", bag.Properties("RemoteURL").Value)
        End Using
    End Sub

    <Fact>
    Public Sub UpdaterCancelledDuringADownloadStaysOpen()
        Using form As New Updater()
            form.Show()
            ' Upgrade disables OK while the download it started runs.
            Dim ok = DirectCast(form.Controls.Find("cmdOk", True)(0), Button)
            ok.Enabled = False
            DirectCast(form.Controls.Find("cmdCancel", True)(0), Button).PerformClick()

            Assert.False(form.IsDisposed)
            Assert.False(ok.Enabled)
        End Using
    End Sub

End Class
