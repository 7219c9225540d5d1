Imports System.Configuration
Imports System.Windows.Forms
Imports beldaVan.Connector
Imports beldaVan.Support.Controls
Imports beldaVan.Support.Forms

''' <summary>
''' Example host for part 011's plug-in forms: it creates the connector's Hub, the AppSettings of the
''' signed-in user and an AppLogger, then opens the configuration manager in its window as a host
''' does (MainForm, SetControl, LoadSettings, LoadInterface, Show, LoadData).
''' Start: MONO_IOMAP=all mono examples/011_beldaVan.Example/bin/Debug/net48/beldaVan.Support.Example.exe
''' </summary>
Public Module ExampleHost

    <STAThread()> _
    Public Sub Main()
        Application.EnableVisualStyles()

        Dim settings As New AppSettings()
        settings.TypeOfConnection = "WS"
        settings.WSLocation = ConfigurationManager.AppSettings("WSLocation")
        settings.WSPort = CInt(ConfigurationManager.AppSettings("WSPort"))
        settings.EmailAddress = ConfigurationManager.AppSettings("EmailAddress")
        settings.Password = ConfigurationManager.AppSettings("Password")

        Dim host As New Form()
        host.Text = "beldaVan support forms"
        host.IsMdiContainer = True
        host.Size = New Drawing.Size(1000, 700)
        Dim logger As New AppLogger()
        logger.Dock = DockStyle.Bottom
        host.Controls.Add(logger)

        Dim hub As New Hub()
        If Not hub.AuthenticateUser(settings) Then
            logger.AddEntry("Sign-in to " & settings.WSLocation & " failed.", EventLogEntryType.Warning)
        End If

        Dim manager As New ConfigManager()
        manager.MainForm(host)
        manager.SetControl(hub, settings, logger)
        manager.LoadSettings()
        manager.LoadInterface()
        manager.MdiParent = host
        manager.Show()
        manager.LoadData()

        Application.Run(host)
    End Sub

End Module
