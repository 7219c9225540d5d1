' Builds, reads and installs portal packs. CreateConfiguration turns the database rows of each
' quickpack in PackInfo, together with portal, module and support-table data, into a config.xml
' under InstallDirectory; PreviewPortalPack unzips that file from a pack and ReadConfiguration
' parses it back into PackInfo and the node fields. While elements and modules are read,
' RecordSection marks each row and its dependent rows in _TableHash, and FillSupport later turns
' those marks into Support entries, so it has to run after all recording. File helpers scan,
' verify and copy the Files tree between the web and install directories. Results reach the host
' through the events.
Imports PriteLix.Support
Imports beldaVan.Pipeline
Imports beldaVan.Core
Imports beldaVan.Data
Imports beldaVan.Factory
Imports beldaVan.Factory.Configuration
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Collections
Imports Xceed.FileSystem
Imports Xceed.Zip
Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports Microsoft.ApplicationBlocks.ExceptionManagement

''' <summary>
''' One instance holds the state of one build or install: the XML document, the node fields of the
''' quickpack handled last, and the section hashes. _TableHash, _PackFiles, _MissingFiles and the
''' password counter are not cleared by any method here, so running the same instance again adds to
''' what earlier runs left.
''' </summary>
Public Class BaseClass

#Region "Declarations"

    ''' <summary>
    ''' Many failures are reported only through msgError while the method carries on, so a host that
    ''' ignores this event sees only the Boolean results.
    ''' </summary>
    Public Event msgInfo(ByVal sender As Object, ByVal e As beldaVan.PortalPacks.PortalPackEventArgs)
    Public Event msgError(ByVal sender As Object, ByVal e As beldaVan.PortalPacks.PortalPackEventArgs)
    ''' <summary>
    ''' tPassword is passed by reference. PreviewPortalPack passes _Password, so whatever the
    ''' handler assigns is the password used on the next unzip attempt. Attempts is the number of
    ''' earlier prompts: 0, 1 and then 2.
    ''' </summary>
    Public Event AskPassword(ByRef tPassword As String, ByVal Attempts As Integer)

    ''' <summary>
    ''' An event can be raised only inside its declaring class, so these Friend wrappers let other
    ''' code in the assembly report through this instance's events.
    ''' </summary>
    Friend Sub SendMsgError(ByVal sender As Object, ByVal e As beldaVan.PortalPacks.PortalPackEventArgs)
        RaiseEvent msgError(sender, e)
    End Sub
    Friend Sub SendMsgInfo(ByVal sender As Object, ByVal e As beldaVan.PortalPacks.PortalPackEventArgs)
        RaiseEvent msgInfo(sender, e)
    End Sub

    ''' <summary>
    ''' Record is the current step out of Total. Most callers here count from 1 up to Total;
    ''' support-table logging first sends 0 of 1 before it counts the tables.
    ''' </summary>
    Public Event ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
    Public Event SetStatusStep(ByVal index As Integer, ByVal OverrideTitle As String)

    Friend Sub SendStatusStep(ByVal index As Integer, ByVal OverrideTitle As String)
        RaiseEvent SetStatusStep(index, OverrideTitle)
    End Sub

    ''' <summary>
    ''' Cancel is optional and by reference, so a handler's assignment can reach a caller only when
    ''' that caller passes a variable.
    ''' </summary>
    Friend Sub SendProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, Optional ByRef Cancel As Boolean = False)
        RaiseEvent ProgressEvent(Record, aMessage, Total, Cancel)
    End Sub

    ''' <summary>
    ''' Declared WithEvents so that aConfigFile_MissingFile below is attached to whatever object is
    ''' assigned to this field.
    ''' </summary>
    Protected WithEvents aConfigFile As ConfigFile
    Protected _SafeElements As String = ""

    ''' <summary>
    ''' Caches table name to ConfigTablesID for ReturnSection(String), so each name is looked up in
    ''' the database once per instance.
    ''' </summary>
    Protected _TableIDHash As New Hashtable
    ''' <summary>
    ''' Maps a section enum value to its ConfigTablesID. FillSections rebuilds it. Every lookup by
    ''' enum in ReturnSection, IsInSection and RecordSection goes through this table, so it is empty
    ''' until FillSections has run.
    ''' </summary>
    Protected _SectionHash As New Hashtable
    Protected _ElementID As Integer = 0
    Protected _ModulesKeyID As Integer = 0
    Protected _PortalKeyID As Integer = -1
    Protected _ModuleDefKeyID As Integer = -1
    ''' <summary>
    ''' Keyed by ConfigTablesID. Each value is a Hashtable from an item ID to an ID: RecordSection
    ''' stores the item's own ID and MatchSection replaces it with a new one. A value can also be
    ''' Nothing when IsInSection created the slot without adding anything to it.
    ''' </summary>
    Protected _TableHash As New Hashtable
    Protected _PagesHash As New Hashtable
    ''' <summary>
    ''' When this is set, CopyDir copies only the files whose lowercased relative path is a key here
    ''' with the value 1. When it is Nothing, CopyDir falls back to the ForceInstall rule.
    ''' </summary>
    Protected _FileCollection As Hashtable
    Protected _ElementCollection As Hashtable

    Protected objUtils As DBConvertNulls
    Protected objConfig As ConfigDB
    Protected objPortal As PortalDB

    ''' <summary>
    ''' _IsShallow decides which Clone values FillTables and the link tracing in RecordSection
    ''' accept.
    ''' </summary>
    Protected _IsShallow As Boolean, _xmlDoc As XmlDocument
    ''' <summary>
    ''' fileCount and skipCount are reset at the start of each copy or scan and reported by
    ''' CopyFiles2Web.
    ''' </summary>
    Protected fileCount As Integer, skipCount As Integer

    ''' <summary>
    ''' These node fields are shared by the Fill methods, ReadConfiguration and the list properties.
    ''' The per-quickpack nodes, from ndeElements through ndeTables, are replaced for each
    ''' quickpack, so after a loop they refer to the last one.
    ''' </summary>
    Protected ndeConfigs As XmlElement
    Protected ndeConfig As XmlElement
    Protected ndeNotes As XmlElement
    Protected ndeFiles As XmlElement
    Protected ndePortal As XmlElement
    Protected ndeSupport As XmlElement
    Protected ndeNordeFen As XmlElement
    Protected ndeQuickPack As XmlElement
    Protected ndeElements As XmlElement
    Protected ndePages As XmlElement
    Protected ndeSettings As XmlElement
    Protected ndeTasks As XmlElement
    Protected ndeTaskLinks As XmlElement
    Protected ndeRoles As XmlElement
    Protected ndeTables As XmlElement

    ''' <summary>
    ''' Holds every QuickPack node found by the last ReadConfiguration.
    ''' </summary>
    Protected ndlNordeFen As XmlNodeList
    Protected _ForceInstall As Boolean
    Protected ConfigurationList As ConfigurationList
    Protected _InstalledConfigs As ConfigItems
    Protected _Conflict As Boolean = 0
    Protected _InstallDirectory As String = ""
    Protected _WebDirectory As String = ""
    Protected _PortalPack As String = ""
    Protected _Title As String = ""
    Protected _CommandTimeout As Integer = 30
    Protected _DatabaseName As String = ""
    Protected _ConnectionString As String = ""
    ''' <summary>
    ''' -1 means no choice has been made. ReadConfiguration copies the pack's includepages and
    ''' includefiles values only while this is still -1, so a value chosen earlier in the UI is
    ''' kept. FillElements acts on the values 1 and 2.
    ''' </summary>
    Protected _IncludePages As Integer = -1
    Protected _EraseData As Boolean = False
    Protected _IncludeFiles As Boolean = False
    Protected _Password As String = ""
    Protected _DuplicateFiles As New Hashtable
    ''' <summary>
    ''' Maps a file name to the number of times it was reported missing. See
    ''' aConfigFile_MissingFile.
    ''' </summary>
    Protected _MissingFiles As New Hashtable
    ''' <summary>
    ''' Maps a full file path to 1. ScanDir uses Hashtable.Add, so a path that is already present
    ''' makes the scan throw, for example when ScanFiles runs twice without clearing this table.
    ''' </summary>
    Friend _PackFiles As New Hashtable
    Protected _PortalID As Integer = -1

    Private _Author As String
    Private _PublishDate As Date
    Private _PortalGUID As String
    Private _PackGUID As String
    Protected _PackInfo As ConfigItems
    Private _Major As Integer
    Private _Minor As Integer
    Private _Rev As Integer
    Private _Notes As String
    ''' <summary>
    ''' Counts password prompts for this instance. Nothing here resets it, so a second preview on
    ''' the same object starts with the count the first one left.
    ''' </summary>
    Private _PasswordAttempts As Integer = 0

    Public Sub New()
        ' Each instance sets the license keys for the zip, file-system and compression libraries
        ' before any of their calls below.
        Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"
        Xceed.FileSystem.Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"
        Xceed.Compression.Formats.Licenser.LicenseKey = "YOUR-XCEED-COMPRESSION-LICENSE-KEY"
    End Sub

    Public Property IsShallow() As Boolean
        Get
            Return _IsShallow
        End Get
        Set(ByVal Value As Boolean)
            _IsShallow = Value
        End Set
    End Property

    Public Property NordeFen() As XmlNodeList
        Get
            Return ndlNordeFen
        End Get
        Set(ByVal Value As XmlNodeList)
            ndlNordeFen = Value
        End Set
    End Property

    Public Property Config() As XmlElement
        Get
            Return ndeConfig
        End Get
        Set(ByVal Value As XmlElement)
            ndeConfig = Value
        End Set
    End Property

#Region "Nodes"
    ''' <summary>
    ''' These lists return the children of the node from the last quickpack read or built. If that
    ''' node has not been set yet, the property throws a NullReferenceException.
    ''' </summary>
    Public ReadOnly Property Pages() As XmlNodeList
        Get
            Return ndePages.ChildNodes
        End Get
    End Property
    Public ReadOnly Property Tasks() As XmlNodeList
        Get
            Return ndeTasks.ChildNodes
        End Get
    End Property
    Public ReadOnly Property Roles() As XmlNodeList
        Get
            Return ndeRoles.ChildNodes
        End Get
    End Property
    Public ReadOnly Property TaskLinks() As XmlNodeList
        Get
            Return ndeTaskLinks.ChildNodes
        End Get
    End Property
    Public ReadOnly Property Elements() As XmlNodeList
        Get
            Return ndeElements.ChildNodes
        End Get
    End Property
    Public ReadOnly Property Settings() As XmlNodeList
        Get
            Return ndeSettings.ChildNodes
        End Get
    End Property
    Public ReadOnly Property Tables() As XmlNodeList
        Get
            Return ndeTables.ChildNodes
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Used by CopyDir only when _FileCollection is Nothing: a file that already exists at the
    ''' destination is overwritten only when this is True.
    ''' </summary>
    Public Property ForceInstall() As Boolean
        Get
            Return _ForceInstall
        End Get
        Set(ByVal Value As Boolean)
            _ForceInstall = Value
        End Set
    End Property
    Public Property InstalledConfigs() As ConfigItems
        Get
            Return _InstalledConfigs
        End Get
        Set(ByVal Value As ConfigItems)
            _InstalledConfigs = Value
        End Set
    End Property
    Public Property Conflict() As Boolean
        Get
            Return _Conflict
        End Get
        Set(ByVal Value As Boolean)
            _Conflict = Value
        End Set
    End Property
    Public Property InstallDirectory() As String
        Get
            Return _InstallDirectory
        End Get
        Set(ByVal Value As String)
            _InstallDirectory = Value
            ' Adds a trailing backslash so later concatenations form paths. For example "C:\packs"
            ' becomes "C:\packs\", so InstallDirectory & "Files" gives "C:\packs\Files". An empty
            ' value stays empty.
            If _InstallDirectory.Length <> 0 AndAlso Not _InstallDirectory.EndsWith("\") Then _InstallDirectory &= "\"
        End Set
    End Property
    Public Property WebDirectory() As String
        Get
            Return _WebDirectory
        End Get
        Set(ByVal Value As String)
            _WebDirectory = Value
            ' The trailing backslash also matters for ScanDir and CopyDir, which compare a
            ' directory with _WebDirectory & "bin". For example "C:\web\" gives "C:\web\bin".
            If _WebDirectory.Length <> 0 AndAlso Not _WebDirectory.EndsWith("\") Then _WebDirectory &= "\"
        End Set
    End Property
    Public Property PortalPack() As String
        Get
            Return _PortalPack
        End Get
        Set(ByVal Value As String)
            _PortalPack = Value
        End Set
    End Property
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
        End Set
    End Property
    Public Property CommandTimeout() As Integer
        Get
            Return _CommandTimeout
        End Get
        Set(ByVal Value As Integer)
            _CommandTimeout = Value
        End Set
    End Property
    Public Property DatabaseName() As String
        Get
            Return _DatabaseName
        End Get
        Set(ByVal Value As String)
            _DatabaseName = Value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal Value As String)
            _ConnectionString = Value
        End Set
    End Property
    Public Property IncludePages() As Integer
        Get
            Return _IncludePages
        End Get
        Set(ByVal Value As Integer)
            _IncludePages = Value
        End Set
    End Property
    Public Property EraseData() As Boolean
        Get
            Return _EraseData
        End Get
        Set(ByVal Value As Boolean)
            _EraseData = Value
        End Set
    End Property
    Public Property IncludeFiles() As Boolean
        Get
            Return _IncludeFiles
        End Get
        Set(ByVal Value As Boolean)
            _IncludeFiles = Value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal Value As String)
            _Password = Value
        End Set
    End Property
    Public ReadOnly Property DuplicateFiles() As Hashtable
        Get
            Return _DuplicateFiles
        End Get
    End Property

    Public ReadOnly Property MissingFiles() As Hashtable
        Get
            Return _MissingFiles
        End Get
    End Property

    Public ReadOnly Property PackFiles() As Hashtable
        Get
            Return _PackFiles
        End Get
    End Property
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value
        End Set
    End Property
    Public Property Author() As String
        Get
            Return _Author
        End Get
        Set(ByVal Value As String)
            _Author = Value
        End Set
    End Property
    Public Property PublishDate() As Date
        Get
            Return _PublishDate
        End Get
        Set(ByVal Value As Date)
            _PublishDate = Value
        End Set
    End Property
    Public Property PortalGUID() As String
        Get
            Return _PortalGUID
        End Get
        Set(ByVal Value As String)
            _PortalGUID = Value
        End Set
    End Property
    Public Property PackGUID() As String
        Get
            Return _PackGUID
        End Get
        Set(ByVal Value As String)
            _PackGUID = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates the collection on first use, and on every read it sets Parent to this instance. A
    ''' collection assigned through the setter therefore also gets its Parent on the next read.
    ''' </summary>
    Public Property PackInfo() As ConfigItems
        Get
            If _PackInfo Is Nothing Then _PackInfo = New ConfigItems
            _PackInfo.Parent = Me
            Return _PackInfo
        End Get
        Set(ByVal Value As ConfigItems)
            _PackInfo = Value
        End Set
    End Property

    Public Property Major() As Integer
        Get
            Return _Major
        End Get
        Set(ByVal Value As Integer)
            _Major = Value
        End Set
    End Property
    Public Property Minor() As Integer
        Get
            Return _Minor
        End Get
        Set(ByVal Value As Integer)
            _Minor = Value
        End Set
    End Property
    Public Property Revision() As Integer
        Get
            Return _Rev
        End Get
        Set(ByVal Value As Integer)
            _Rev = Value
        End Set
    End Property
    Public Property Notes() As String
        Get
            Return _Notes
        End Get
        Set(ByVal Value As String)
            _Notes = Value
        End Set
    End Property
#End Region

#Region "Population Functions"
    ''' <summary>
    ''' Rebuilds _SectionHash from the config sections and maps each EnumValue to its
    ''' ConfigTablesID. All errors are swallowed. If one is thrown part way, for example by a
    ''' duplicate EnumValue in Add, the table keeps only the rows added before it.
    ''' </summary>
    Friend Sub FillSections()
        Try
            SetConnection()
            _SectionHash = New Hashtable
            Dim SRDR As SqlDataReader = objConfig.GetConfigSectionsSR(-1)
            If Not SRDR Is Nothing AndAlso SRDR.HasRows Then
                While SRDR.Read
                    _SectionHash.Add(CInt(SRDR("EnumValue")), CInt(SRDR("ConfigTablesID")))
                End While
            End If
            If Not SRDR Is Nothing Then SRDR.Close()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Create Configuration"
    ''' <summary>
    ''' Each database helper is created once per instance. After ConnectionString changes, call this
    ''' with Force set to True, or the helpers keep the old connection.
    ''' </summary>
    Friend Sub SetConnection(Optional ByVal Force As Boolean = False)
        If objConfig Is Nothing Or Force Then objConfig = New ConfigDB(_ConnectionString)
        If objPortal Is Nothing Or Force Then objPortal = New PortalDB(_ConnectionString)
    End Sub

    ''' <summary>
    ''' Builds config.xml from the nordefen in _PackInfo and the portal PortalID. The field is
    ''' iterated directly, so PackInfo must have been filled first; if it is empty of any collection
    ''' the loop throws and the handler returns False. A failed step is reported and turns the
    ''' result False, but the remaining steps still run and the file is still saved.
    ''' </summary>
    Public Function CreateConfiguration() As Boolean
        CreateConfiguration = True

        SetConnection()

        Try
            '------------------------------------------------------------------------------
            'create hashtable of sections for fast access to section id's
            FillSections()
            ' These table IDs are fetched before any node is built. FillElements records elements
            ' under _ElementID, and the module loop below records modules under _ModulesKeyID.
            _ElementID = objConfig.GetConfigTablesID("elements")
            _PortalKeyID = objConfig.GetConfigTablesFieldID("portal", "")
            _ModuleDefKeyID = objConfig.GetConfigTablesFieldID("moduledef", "")
            _ModulesKeyID = objConfig.GetConfigTablesID("modules")
            ' Each call starts a fresh document, and every node below is created from it. Nodes
            ' from an earlier document cannot be appended here.
            _xmlDoc = New XmlDocument()

            ndeConfigs = _xmlDoc.CreateElement("Configurations")
            _xmlDoc.AppendChild(ndeConfigs)

            ndeConfig = _xmlDoc.CreateElement("Configuration")
            ndeConfigs.AppendChild(ndeConfig)
            ndeConfig.SetAttribute("title", Title)
            ndeNotes = _xmlDoc.CreateElement("Notes")
            ndeConfig.AppendChild(ndeNotes)
            ndeNotes.InnerText = Notes
            ' Integer, Boolean and Date values are turned into attribute strings by VB conversion.
            ' ReadConfiguration turns them back the same way, so major 2 is written as "2" and
            ' IncludeFiles True as "True".
            ndeConfig.SetAttribute("ppguid", PackGUID)
            ndeConfig.SetAttribute("ptguid", PortalGUID)
            ndeConfig.SetAttribute("major", Major)
            ndeConfig.SetAttribute("minor", Minor)
            ndeConfig.SetAttribute("revision", Revision)

            ndeConfig.SetAttribute("includefiles", IncludeFiles)
            ndeConfig.SetAttribute("includepages", IncludePages)

            ndeConfig.SetAttribute("author", Author)
            ndeConfig.SetAttribute("date", PublishDate)

            ' Container for one QuickPack element per pack; ReadConfiguration finds them again
            ' through the path NordeFen/QuickPack.
            ndeNordeFen = _xmlDoc.CreateElement("NordeFen")
            ndeConfig.AppendChild(ndeNordeFen)

            ndePortal = _xmlDoc.CreateElement("Portal")
            ndeConfig.AppendChild(ndePortal)

            ndeFiles = _xmlDoc.CreateElement("Files")
            ndeConfig.AppendChild(ndeFiles)

            ndeSupport = _xmlDoc.CreateElement("Support")
            ndeConfig.AppendChild(ndeSupport)

            Dim aQuickPack As ConfigItem
            Dim SRDR As SqlDataReader
            For Each aQuickPack In _PackInfo
                'NOTE: Get quickpack config info
                SRDR = objConfig.GetSingleConfig(aQuickPack.IDConfig)
                SendMsgInfo(Me, New PortalPackEventArgs("Extracting " & aQuickPack.Name & " pack"))

                If SRDR.Read Then
                    ndeQuickPack = _xmlDoc.CreateElement("QuickPack")
                    ndeNordeFen.AppendChild(ndeQuickPack)
                    ndeQuickPack.SetAttribute("name", aQuickPack.Name)
                    ndeQuickPack.SetAttribute("qpguid", aQuickPack.qpGUID)
                    ndeQuickPack.SetAttribute("title", aQuickPack.Title)
                    ndeQuickPack.SetAttribute("major", aQuickPack.Major)
                    ndeQuickPack.SetAttribute("minor", aQuickPack.Minor)
                    ndeQuickPack.SetAttribute("revision", aQuickPack.Rev)

                    ' Progress restarts at 1 of 6 for each quickpack: tables, pages, settings,
                    ' tasks, task links and elements.
                    SendProgress(1, "Reading tables", 6, False)
                    ' Tables are read by the quickpack's MasterID, while the other sections below
                    ' are read by its IDConfig.
                    If FillTables(aQuickPack.MasterID) Then
                        ndeQuickPack.AppendChild(ndeTables)
                        aQuickPack.Tables = ndeTables.ChildNodes
                        aQuickPack.TableCount = ndeTables.ChildNodes.Count
                    Else
                        CreateConfiguration = False
                        SendMsgError(Me, New PortalPackEventArgs("Failed to build tables"))
                    End If

                    SendProgress(2, "Reading pages", 6, False)
                    If FillPages(aQuickPack.IDConfig) Then
                        ndeQuickPack.AppendChild(ndePages)
                        aQuickPack.Pages = ndePages.ChildNodes
                        aQuickPack.PagesCount = ndePages.ChildNodes.Count
                    Else
                        CreateConfiguration = False
                        SendMsgError(Me, New PortalPackEventArgs("Failed to build pages"))
                    End If

                    SendProgress(3, "Reading settings", 6, False)
                    If FillSettings(aQuickPack.IDConfig) Then
                        ndeQuickPack.AppendChild(ndeSettings)
                        aQuickPack.Settings = ndeSettings.ChildNodes
                        aQuickPack.SettingsCount = ndeSettings.ChildNodes.Count
                    Else
                        CreateConfiguration = False
                        SendMsgError(Me, New PortalPackEventArgs("Failed to build settings"))
                    End If

                    SendProgress(4, "Reading tasks", 6, False)
                    If FillTasks(aQuickPack.IDConfig) Then
                        ndeQuickPack.AppendChild(ndeTasks)
                        aQuickPack.Tasks = ndeTasks.ChildNodes
                        aQuickPack.TasksCount = ndeTasks.ChildNodes.Count
                    Else
                        CreateConfiguration = False
                        SendMsgError(Me, New PortalPackEventArgs("Failed to build tasks"))
                    End If

                    SendProgress(5, "Reading task links", 6, False)
                    ' Task links are selected by portal as well as by config, so the links depend
                    ' on PortalID, which has to be set before this call.
                    If FillTaskLinks(aQuickPack.IDConfig, _PortalID) Then
                        ndeQuickPack.AppendChild(ndeTaskLinks)
                        aQuickPack.TaskLinks = ndeTaskLinks.ChildNodes
                        aQuickPack.LinksCount = ndeTaskLinks.ChildNodes.Count
                    Else
                        CreateConfiguration = False
                        SendMsgError(Me, New PortalPackEventArgs("Failed to build task links"))
                    End If

                    SendProgress(6, "Reading elements", 6, False)
                    ' Besides building the Elements node, this records each element, its modules
                    ' and their linked rows in _TableHash. FillSupport relies on these records
                    ' later.
                    If FillElements(aQuickPack.IDConfig) Then
                        ndeQuickPack.AppendChild(ndeElements)
                        aQuickPack.Elements = ndeElements.ChildNodes
                    Else
                        CreateConfiguration = False
                        SendMsgError(Me, New PortalPackEventArgs("Failed to build elements"))
                    End If
                Else
                    CreateConfiguration = False
                    SendMsgError(Me, New PortalPackEventArgs("Error readind the pack from the database"))
                End If
                ' The reader is closed whether or not a row was found, before the next quickpack
                ' opens a new one.
                SRDR.Close()
            Next

            'Modules
            Dim moddb As New beldaVan.Data.ModulesDB(_ConnectionString)
            ' The True argument is passed through to the modules query. Each module row returned
            ' is then recorded under the modules table with IsConfigTableID set, which also traces
            ' its dependencies into _TableHash.
            Dim dsTemp As DataSet = moddb.GetModulesByFacesPortalIDDS(PortalID, True)
            Dim dv As New DataView(dsTemp.Tables(0))
            Dim drv As DataRowView
            Dim aCounter As Integer = 0
            For Each drv In dv
                aCounter += 1
                SendProgress(aCounter, "Reading support modules", dv.Count, False)
                RecordSection(_ModulesKeyID, drv("IDModules"), True)
            Next
            ' Only the count message is guarded here; a failure in it does not end the build.
            Try
                SendMsgInfo(Me, New PortalPackEventArgs("Support modules: " & dv.Count))
            Catch ex As Exception
            End Try

            'Portal Setup
            If FillPortal(_PortalID) = False Then
                CreateConfiguration = False
                SendMsgError(Me, New PortalPackEventArgs("Failed to store portal information"))
            End If

            'Support
            SendProgress(0, "Logging support tables", 1, False)
            ' This has to come after the quickpack loop and the module loop, because it lists the
            ' tables those steps recorded in _TableHash.
            If FillSupport() = False Then
                CreateConfiguration = False
                SendMsgError(Me, New PortalPackEventArgs("Failed to add support tables"))
            End If

            ' For example, InstallDirectory "C:\out\" with PackGUID "pk" writes
            ' "C:\out\pk\config.xml", creating "C:\out\pk" first if needed.
            If Not Directory.Exists(_InstallDirectory & PackGUID) Then Directory.CreateDirectory(_InstallDirectory & PackGUID)
            _xmlDoc.Save(_InstallDirectory & PackGUID & "\config.xml")

        Catch ex As Exception
            ' An exception anywhere above skips the save, so no config.xml is written for that
            ' run.
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New PortalPackEventArgs(ex))
            CreateConfiguration = False
        End Try

    End Function
#End Region

#Region "Read Portal Pack and Display Information"
    ''' <summary>
    ''' Extracts only config.xml from the pack into the temp directory and parses it with
    ''' ReadConfiguration. It also points InstallDirectory and PortalPack at the temp directory and
    ''' the given file, so ReadPortalPack can follow without further setup. It returns False if the
    ''' file is missing, the unzip fails, the password is refused too often, or config.xml was not
    ''' extracted.
    ''' </summary>
    Public Function PreviewPortalPack(ByVal filename As String, Optional ByRef ReturnString As String = "") As Boolean
        'this function will pull the portal pack apart, extract the configuration
        'but does not copy the files or process in any way

        'verify the pack exists
        If Not IO.File.Exists(filename) Then
            SendMsgError(Me, New PortalPackEventArgs("File not found: " & filename))
            ReturnString = "File not found: " & filename
            PreviewPortalPack = False
            Exit Function
        End If

        'create a temporary directory
        Dim aTempFile As String
        Do
            Try
                ' GetTempPath ends with a separator, and the field is assigned directly rather
                ' than through the InstallDirectory setter. Later code adds "config.xml" and
                ' "Files" to it without a separator.
                aTempFile = Path.GetTempPath()
                _InstallDirectory = aTempFile
                _PortalPack = filename

                ' GetDirectoryName drops the trailing separator, so "C:\Temp\" becomes "C:\Temp".
                ' Only entries matching "config.xml" are extracted, using the current _Password.
                Xceed.Zip.QuickZip.Unzip(_PortalPack, Path.GetDirectoryName(aTempFile), _Password, True, True, True, "config.xml")

            Catch exp As QuickZipException
                ' A wrong password prompts and retries while fewer than 3 prompts have been made.
                ' With a fresh counter that means up to 4 unzip attempts and 3 AskPassword events
                ' before the preview gives up.
                If TypeOf exp.InnerException Is InvalidDecryptionPasswordException Then
                    If _PasswordAttempts < 3 Then
                        RaiseEvent AskPassword(_Password, _PasswordAttempts)
                        _PasswordAttempts += 1
                        Continue Do
                    Else
                        ExceptionManager.Publish(New Exception("Too many password attempts for portal pack"))
                        ReturnString = "Too many password attempts for portal pack"
                        PreviewPortalPack = False
                        Exit Function
                    End If
                Else
                    ExceptionManager.Publish(exp)
                    ReturnString = exp.Message
                    PreviewPortalPack = False
                    Exit Function
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                SendMsgError(Me, New PortalPackEventArgs(ex))
                ReturnString = ex.Message
                PreviewPortalPack = False
                Exit Function
            End Try
            ' A successful unzip leaves the loop here; a retry after a password prompt skips this
            ' line through Continue Do.
            Exit Do
        Loop

        ' If no config.xml was extracted, the function returns its default value of False without
        ' raising a message.
        If IO.File.Exists(aTempFile & "config.xml") Then
            PreviewPortalPack = ReadConfiguration(aTempFile & "config.xml")
        End If

    End Function
    ''' <summary>
    ''' The pack path comes from _PortalPack, not from the parameter. filename is the entry filter
    ''' passed to the unzip. PortalPack, InstallDirectory and Password have to be set first, for
    ''' example by PreviewPortalPack, and matching entries are extracted under _InstallDirectory.
    ''' </summary>
    Public Function ReadPortalPack(ByVal filename As String, Optional ByRef ReturnString As String = "") As Boolean
        'this function pulls the portal pack apart, reads the configuration
        '  and then copies files to the production web site.

        'verify the pack exists
        If Not IO.File.Exists(_PortalPack) Then
            SendMsgError(Me, New PortalPackEventArgs("File not found: " & _PortalPack))
            ReturnString = "File not found: " & _PortalPack
            ReadPortalPack = False
            Exit Function
        End If

        Try
            Xceed.Zip.QuickZip.Unzip(_PortalPack, _InstallDirectory, _Password, True, True, True, filename)
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New PortalPackEventArgs(ex))
            ReturnString = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Loads a config.xml into _xmlDoc and fills PackInfo with one ConfigItem per named QuickPack,
    ''' taking each item's section node lists and counts. Missing title, notes, minor or revision
    ''' values only raise messages. A missing ppguid, or a missing or non-numeric major version on
    ''' the configuration or on any quickpack, ends the read with False.
    ''' </summary>
    Public Function ReadConfiguration(ByVal filename As String) As Boolean
        SetConnection()

        ' An empty name defaults to config.xml in the install directory, which is where
        ' PreviewPortalPack extracts it.
        If filename.Length = 0 Then filename = _InstallDirectory & "config.xml"
        If Not IO.File.Exists(filename) Then
            SendMsgError(Me, New PortalPackEventArgs("File not found: " & filename))
            ReadConfiguration = False
            Exit Function
        Else
            Try
                _xmlDoc = New XmlDocument()
                ' With no resolver, loading does not fetch external DTDs or entities referenced by
                ' the file.
                _xmlDoc.XmlResolver = Nothing
                _xmlDoc.Load(filename)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ReadConfiguration = False
                Exit Function
            End Try
        End If

        Try
            'create hashtable of sections for fast access to section id's
            FillSections()
            _ElementID = objConfig.GetConfigTablesID("elements")
            _ModulesKeyID = objConfig.GetConfigTablesID("modules")
            _PortalKeyID = objConfig.GetConfigTablesFieldID("portal", "")
            _ModuleDefKeyID = objConfig.GetConfigTablesFieldID("moduledef", "")

            ndeConfig = _xmlDoc.SelectSingleNode("Configurations/Configuration")
            If ndeConfig Is Nothing Then
                SendMsgError(Me, New PortalPackEventArgs("Configuration information not found"))
                ReadConfiguration = False
                Exit Function
            End If

            ' A configuration without ppguid is treated as badly formatted and returns False. The
            ' ppguid check further down is reached only when this one passed.
            If ndeConfig.HasAttribute("ppguid") Then
                ' A new collection for each read, so reading a second pack does not add to the
                ' first one's nordefen.
                _PackInfo = New ConfigItems

                'read any meta tag info - such as title, notes, etc.
                If ndeConfig.HasAttribute("title") Then Me.Title = ndeConfig.GetAttribute("title") Else SendMsgError(Me, New PortalPackEventArgs("Missing title"))
                ndeNotes = ndeConfig.SelectSingleNode("Notes")
                If Not ndeNotes Is Nothing Then
                    Me.Notes = ndeNotes.InnerText
                End If
                'seed pack setting with configuration setting
                'then allow quickpack override if necessary
                '- this may not be the way it stays; if we need to provide
                '  support for differnt nordefen in a pack requiring differing
                '  includes this will stay this way.
                'if this has already been designated (through the UI select) do
                '  not re-read.
                If Me.IncludePages = -1 Then
                    'first read the portalpack settings; then check each qp
                    'for differnt settings if there are any
                    If ndeConfig.HasAttribute("includefiles") Then Me.IncludeFiles = ndeConfig.GetAttribute("includefiles")
                    If ndeConfig.HasAttribute("includepages") Then Me.IncludePages = ndeConfig.GetAttribute("includepages")
                End If

                ' Only the author has a default value; a missing date or portal GUID is reported
                ' but leaves the earlier property value unchanged.
                If ndeConfig.HasAttribute("author") Then Me.Author = ndeConfig.GetAttribute("author") Else Me.Author = "unknown author"
                ' The attribute string is turned into a Date by VB conversion. A value that cannot
                ' be converted throws and ends the read through the outer handler, which returns
                ' False.
                If ndeConfig.HasAttribute("date") Then Me.PublishDate = ndeConfig.GetAttribute("date") Else SendMsgError(Me, New PortalPackEventArgs("Configuration has no publish date"))
                If ndeConfig.HasAttribute("ptguid") Then Me.PortalGUID = ndeConfig.GetAttribute("ptguid") Else SendMsgError(Me, New PortalPackEventArgs("Configuration has no portal ID"))
                If ndeConfig.HasAttribute("ppguid") Then
                    Me.PackGUID = ndeConfig.GetAttribute("ppguid")
                Else
                    SendMsgError(Me, New PortalPackEventArgs("Configuration has no portal pack ID"))
                    ReadConfiguration = False
                    Exit Function
                End If

                ' IsNumeric guards the conversion, so "2" is accepted, while a missing or
                ' non-numeric value such as "x" stops the read.
                If ndeConfig.HasAttribute("major") AndAlso IsNumeric(ndeConfig.GetAttribute("major")) Then
                    Me.Major = ndeConfig.GetAttribute("major")
                Else
                    SendMsgError(Me, New PortalPackEventArgs("Configuration has no major version"))
                    'stop processing here this is required information that is missing for package
                    ReadConfiguration = False
                    Exit Function
                End If
                If ndeConfig.HasAttribute("minor") AndAlso IsNumeric(ndeConfig.GetAttribute("minor")) Then
                    Me.Minor = ndeConfig.GetAttribute("minor")
                Else
                    SendMsgError(Me, New PortalPackEventArgs("Configuration has no minor version"))
                End If
                If ndeConfig.HasAttribute("revision") AndAlso IsNumeric(ndeConfig.GetAttribute("revision")) Then
                    Me.Revision = ndeConfig.GetAttribute("revision")
                Else
                    SendMsgError(Me, New PortalPackEventArgs("Configuration has no revision"))
                End If

                ' Any of these nodes is Nothing when the file lacks that element; nothing in this
                ' method checks them.
                ndeFiles = ndeConfig.SelectSingleNode("Files")
                ndeSupport = ndeConfig.SelectSingleNode("Support")
                ndePortal = ndeConfig.SelectSingleNode("Portal")

                'NOTE: anything that has to do a recurse on a element/module
                'is going to be UNCLEAN!!!!

                Dim aQuickPack As ConfigItem
                ' ndeQuickPack is reused as the loop variable, so after the loop it refers to the
                ' last QuickPack node.
                ndlNordeFen = ndeConfig.SelectNodes("NordeFen/QuickPack")
                For Each ndeQuickPack In ndlNordeFen
                    ' A QuickPack without a name is reported and skipped; the loop goes on with
                    ' the next one.
                    If ndeQuickPack.HasAttribute("name") Then
                        aQuickPack = New ConfigItem(ndeQuickPack.GetAttribute("name"))

                        If ndeQuickPack.HasAttribute("title") Then
                            aQuickPack.Title = ndeQuickPack.GetAttribute("title")
                        Else
                            SendMsgError(Me, New PortalPackEventArgs("Missing title"))
                        End If

                        If ndeQuickPack.HasAttribute("qpguid") Then
                            aQuickPack.qpGUID = ndeQuickPack.GetAttribute("qpguid")
                        Else
                            SendMsgError(Me, New PortalPackEventArgs("Configuration has no QuickPack ID"))
                        End If

                        If ndeQuickPack.HasAttribute("notes") Then aQuickPack.Notes = ndeQuickPack.GetAttribute("notes")

                        If ndeQuickPack.HasAttribute("major") AndAlso IsNumeric(ndeQuickPack.GetAttribute("major")) Then
                            aQuickPack.Major = ndeQuickPack.GetAttribute("major")
                        Else
                            SendMsgError(Me, New PortalPackEventArgs("Configuration has no major version"))
                            'stop processing here this is required information that is missing for package
                            ReadConfiguration = False
                            ' Stopping here leaves the earlier nordefen already added to
                            ' PackInfo.
                            Exit Function
                        End If
                        If ndeQuickPack.HasAttribute("minor") AndAlso IsNumeric(ndeQuickPack.GetAttribute("minor")) Then
                            aQuickPack.Minor = ndeQuickPack.GetAttribute("minor")
                        Else
                            SendMsgError(Me, New PortalPackEventArgs("Configuration has no minor version"))
                        End If
                        If ndeQuickPack.HasAttribute("revision") AndAlso IsNumeric(ndeQuickPack.GetAttribute("revision")) Then
                            aQuickPack.Rev = ndeQuickPack.GetAttribute("revision")
                        Else
                            SendMsgError(Me, New PortalPackEventArgs("Configuration has no revision"))
                        End If

                        ' Each section is optional. When it is absent, its count is set to 0 and
                        ' its node list is left as the ConfigItem already has it. The node fields
                        ' keep the last quickpack's sections for the list properties.
                        ndeTables = ndeQuickPack.SelectSingleNode("Tables")
                        If Not ndeTables Is Nothing Then
                            aQuickPack.Tables = ndeTables.ChildNodes
                            aQuickPack.TableCount = ndeTables.ChildNodes.Count
                        Else
                            aQuickPack.TableCount = 0
                        End If

                        ndePages = ndeQuickPack.SelectSingleNode("Pages")
                        If Not ndePages Is Nothing Then
                            aQuickPack.Pages = ndePages.ChildNodes
                            aQuickPack.PagesCount = ndePages.ChildNodes.Count
                        Else
                            aQuickPack.PagesCount = 0
                        End If

                        ndeSettings = ndeQuickPack.SelectSingleNode("Settings")
                        If Not ndeSettings Is Nothing Then
                            aQuickPack.Settings = ndeSettings.ChildNodes
                            aQuickPack.SettingsCount = ndeSettings.ChildNodes.Count
                        Else
                            aQuickPack.SettingsCount = 0
                        End If

                        ndeTasks = ndeQuickPack.SelectSingleNode("Tasks")
                        If Not ndeTasks Is Nothing Then
                            aQuickPack.Tasks = ndeTasks.ChildNodes
                            aQuickPack.TasksCount = ndeTasks.ChildNodes.Count
                        Else
                            aQuickPack.TasksCount = 0
                        End If

                        ndeTaskLinks = ndeQuickPack.SelectSingleNode("TaskLinks")
                        If Not ndeTaskLinks Is Nothing Then
                            aQuickPack.TaskLinks = ndeTaskLinks.ChildNodes
                            aQuickPack.LinksCount = ndeTaskLinks.ChildNodes.Count
                        Else
                            aQuickPack.LinksCount = 0
                        End If

                        ndeElements = ndeQuickPack.SelectSingleNode("Elements")
                        If Not ndeElements Is Nothing Then
                            aQuickPack.Elements = ndeElements.ChildNodes
                            aQuickPack.ElementCount = ndeElements.ChildNodes.Count
                        Else
                            aQuickPack.ElementCount = 0
                        End If

                        ndeRoles = ndeQuickPack.SelectSingleNode("Roles")
                        If Not ndeRoles Is Nothing Then
                            aQuickPack.Roles = ndeRoles.ChildNodes
                            aQuickPack.RoleCount = ndeRoles.ChildNodes.Count
                        Else
                            aQuickPack.RoleCount = 0
                        End If

                        ' Items are added under their quickpack name.
                        Me.PackInfo.Add(aQuickPack, ndeQuickPack.GetAttribute("name"))
                    Else
                        SendMsgError(Me, New PortalPackEventArgs("QuickPack missing name"))
                    End If
                Next

                ' True is returned even after the messages for a missing title, minor version,
                ' revision or QuickPack ID above.
                ReadConfiguration = True
            Else
                SendMsgError(Me, New PortalPackEventArgs("Configuration not formatted correctly"))
                ReadConfiguration = False
                Exit Function
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New PortalPackEventArgs(ex))
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Builds the Pages node for a config. Each page row becomes a Page element. When the row has a
    ''' module definition, its mdGUID is looked up and stored. If the definition cannot be found,
    ''' the page gets an "error" attribute and a message is raised, and the page is still added. Any
    ''' exception returns False by default.
    ''' </summary>
    Friend Function FillPages(ByVal aConfigID As Integer) As Boolean
        Try
            ndePages = _xmlDoc.CreateElement("Pages")

            Dim ndePage As XmlElement
            Dim SRDR As SqlDataReader = objConfig.GetConfigPagesSR(aConfigID)
            If SRDR.HasRows Then
                While SRDR.Read
                    ndePage = _xmlDoc.CreateElement("Page")
                    ndePage.SetAttribute("title", SRDR("title"))
                    ndePage.SetAttribute("name", SRDR("name"))
                    ndePage.SetAttribute("tabindex", SRDR("tabIndex"))
                    ndePage.SetAttribute("tabid", SRDR("tabid"))
                    ndePage.SetAttribute("elid", SRDR("elid"))
                    ndePage.SetAttribute("release", SRDR("release"))

                    ' -1 marks a page without a module definition, so no lookup is made for it.
                    If SRDR("moduledefid") <> -1 Then
                        Dim dbModule As New ModulesDB(_ConnectionString)
                        Dim srdrMod As SqlDataReader = dbModule.GetSingleModuleDef(SRDR("moduledefid"))
                        If srdrMod.Read Then
                            ndePage.SetAttribute("mdguid", srdrMod("mdGUID"))
                        Else
                            SendMsgError(Me, New PortalPackEventArgs("Can not locate Module Definition specified for page setting: " & CStr(SRDR("name"))))
                            ndePage.SetAttribute("error", "Module not found")
                        End If
                        If Not srdrMod Is Nothing Then srdrMod.Close()
                    End If
                    ndePages.AppendChild(ndePage)
                End While
            End If
            SRDR.Close()
            FillPages = True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New PortalPackEventArgs(ex))
        End Try
    End Function
    ''' <summary>
    ''' Copies each config setting row into a Setting element, keeping its section ID, type and
    ''' portal ID. An empty result still returns True with an empty Settings node, while an
    ''' exception returns False by default.
    ''' </summary>
    Friend Function FillSettings(ByVal aConfigID As Integer) As Boolean
        Try
            ndeSettings = _xmlDoc.CreateElement("Settings")

            Dim ndeSetting As XmlElement
            Dim SRDR As SqlDataReader = objConfig.GetConfigSettingsSR(aConfigID)
            If SRDR.HasRows Then
                While SRDR.Read
                    ndeSetting = _xmlDoc.CreateElement("Setting")
                    ndeSetting.SetAttribute("name", SRDR("name"))
                    ndeSetting.SetAttribute("title", SRDR("title"))
                    ndeSetting.SetAttribute("avalue", SRDR("avalue"))
                    ndeSetting.SetAttribute("ctype", SRDR("ctype"))
                    ndeSetting.SetAttribute("required", SRDR("required"))
                    ndeSetting.SetAttribute("sectionid", SRDR("sectionid"))
                    ndeSetting.SetAttribute("sectiontype", SRDR("sectiontype"))
                    ndeSetting.SetAttribute("sectionportalid", SRDR("sectionportalid"))
                    ndeSetting.SetAttribute("release", SRDR("release"))
                    ndeSettings.AppendChild(ndeSetting)
                End While
            End If
            SRDR.Close()
            FillSettings = True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New PortalPackEventArgs(ex))
        End Try
    End Function

    ''' <summary>
    ''' Builds a Roles node in the same way as the other Fill methods; the role's lastupdated column
    ''' is stored under the attribute "date".
    ''' </summary>
    Friend Function FillRoles(ByVal aConfigID As Integer) As Boolean
        Try
            ndeRoles = _xmlDoc.CreateElement("Roles")

            Dim ndeRole As XmlElement
            Dim SRDR As SqlDataReader = objConfig.GetConfigRolesSR(aConfigID)
            If SRDR.HasRows Then
                While SRDR.Read
                    ndeRole = _xmlDoc.CreateElement("Role")
                    ndeRole.SetAttribute("rolecode", SRDR("rolecode"))
                    ndeRole.SetAttribute("rolename", SRDR("rolename"))
                    ndeRole.SetAttribute("description", SRDR("description"))
                    ndeRole.SetAttribute("date", SRDR("lastupdated"))
                    ndeRoles.AppendChild(ndeRole)
                End While
            End If
            SRDR.Close()
            FillRoles = True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New PortalPackEventArgs(ex))
        End Try
    End Function
    ''' <summary>
    ''' Adds the children of one task link under ParentTaskID, depth first, to ndeTaskLinks. A child
    ''' from another config is kept only if that config's qpGUID matches a dependency of aConfigID,
    ''' and then it is tagged with qpguid. A failed child returns False at once, and an exception
    ''' returns False by default.
    ''' </summary>
    Friend Function ReadTaskLinks(ByVal aConfigID As Integer, ByVal ParentTaskID As Integer, ByVal aPortalID As Integer, ByRef ndeTaskParent As XmlElement) As Boolean
        Dim i As Integer
        Dim myConfigDataSet As DataSet
        Try
            ' read task links by task id since we need to read them in order!
            '  also the parentid must be passed in since we don't yet have the 
            '  new item id for the top parent task
            myConfigDataSet = objConfig.GetConfigTaskLinkDS(aPortalID, ParentTaskID, True)
            If myConfigDataSet.Tables(0).Rows.Count > 0 Then
                For i = 0 To myConfigDataSet.Tables(0).Rows.Count - 1
                    Dim dr As DataRow = myConfigDataSet.Tables(0).Rows(i)
                    Dim aLink As XmlElement = _xmlDoc.CreateElement("TaskLink")

                    Dim recordtask As Boolean = True
                    ' Example: with aConfigID 4, a child whose ConfigID is 9 is kept only if a
                    ' dependency row of config 4 has the same qpGUID as config 9. A child with
                    ' ConfigID 4 is kept without this check.
                    If aConfigID <> dr("ConfigID") Then
                        recordtask = False
                        Dim qSRDR As SqlDataReader = objConfig.GetSingleConfig(dr("ConfigID"))
                        If qSRDR.Read Then
                            ' read the parent tasks to determine if it is either
                            ' (a) a task in this current quickpack
                            ' (b) a task in a 'parent' quickpack (will read from the table 
                            '     ConfigDependencies)
                            Dim foundDepend As Boolean = False
                            Dim SRDRDepends As SqlDataReader = objConfig.GetConfigDependSR(aConfigID)
                            If SRDRDepends.HasRows Then
                                While SRDRDepends.Read
                                    If SRDRDepends("qpGUID") = qSRDR("qpGUID") Then
                                        aLink.SetAttribute("qpguid", qSRDR("qpGUID"))
                                        recordtask = True
                                        Exit While
                                    End If
                                End While
                            End If
                            SRDRDepends.Close()
                        Else
                            SendMsgError(Me, New PortalPackEventArgs("Can not locate configuration for the reference in the task link: " & CStr(dr("title"))))
                        End If
                        qSRDR.Close()
                    End If

                    'determine if the task link contains only the QP element specific 
                    'parent ID's OR if we need to correct the parent id since it is in
                    '  a single configuration QP
                    If recordtask Then
                        aLink.SetAttribute("title", dr("title"))
                        aLink.SetAttribute("taskid", dr("taskid"))
                        aLink.SetAttribute("parent", dr("parenttaskid"))
                        aLink.SetAttribute("srcid", dr("idconfigtasklink"))
                        aLink.SetAttribute("tasksrcid", dr("configtasksid"))
                        aLink.SetAttribute("force", dr("force"))
                        aLink.SetAttribute("enable", dr("enable"))
                        aLink.SetAttribute("timeinterval", dr("timeinterval"))
                        aLink.SetAttribute("date", dr("lastupdated"))

                        ' The child's own descendants are read before the child itself is
                        ' appended. If any of them fails, the whole branch and its caller fail.
                        If Not ReadTaskLinks(aConfigID, dr("IDConfigTaskLink"), aPortalID, aLink) Then
                            ReadTaskLinks = False
                            Exit Function
                        End If
                        ' Links are appended to the flat TaskLinks node, not under their parent,
                        ' and each one only after its descendants. For a top link T with child C
                        ' and grandchild G, the order is G, C, T.
                        ndeTaskLinks.AppendChild(aLink)
                    End If
                Next
            End If
            myConfigDataSet = Nothing

            ReadTaskLinks = True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New PortalPackEventArgs(ex))
        End Try
    End Function
    ''' <summary>
    ''' Reads the portal's top-level task links, using parent 0, and keeps only those whose ConfigID
    ''' equals aConfigID. It then adds each link's chain through ReadTaskLinks. A top link whose
    ''' chain fails is reported and left out, but the method still returns True. Only an exception
    ''' returns False.
    ''' </summary>
    Friend Function FillTaskLinks(ByVal aConfigID As Integer, ByVal aPortalID As Integer) As Boolean
        Try
            ndeTaskLinks = _xmlDoc.CreateElement("TaskLinks")

            Dim SRDR As SqlDataReader = objConfig.GetConfigTaskLinkSR(aPortalID, 0, True)
            If SRDR.HasRows Then
                While SRDR.Read
                    If aConfigID = SRDR("ConfigID") Then
                        Dim aLink As XmlElement = _xmlDoc.CreateElement("TaskLink")
                        aLink.SetAttribute("title", SRDR("title"))
                        aLink.SetAttribute("taskid", SRDR("taskid"))
                        aLink.SetAttribute("parent", SRDR("parenttaskid"))
                        aLink.SetAttribute("srcid", SRDR("idconfigtasklink"))
                        aLink.SetAttribute("tasksrcid", SRDR("configtasksid"))
                        aLink.SetAttribute("force", SRDR("force"))
                        aLink.SetAttribute("enable", SRDR("enable"))
                        aLink.SetAttribute("timeinterval", SRDR("timeinterval"))
                        aLink.SetAttribute("date", SRDR("lastupdated"))
                        If Not ReadTaskLinks(aConfigID, SRDR("IDConfigTaskLink"), aPortalID, aLink) Then
                            SendMsgError(Me, New PortalPackEventArgs("Failed to identify task chain for top task link: " & CStr(SRDR("title"))))
                        Else
                            ndeTaskLinks.AppendChild(aLink)
                        End If
                    End If
                End While
            End If
            SRDR.Close()
            FillTaskLinks = True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New PortalPackEventArgs(ex))
        End Try
    End Function
    ''' <summary>
    ''' Copies the portal row's fields onto the existing Portal node, so ndePortal has to exist, as
    ''' it does after CreateConfiguration builds the skeleton. Having no matching row is not a
    ''' failure.
    ''' </summary>
    Friend Function FillPortal(ByVal aPortalID As Integer) As Boolean
        Try
            Dim SRDR As SqlDataReader = objPortal.GetSinglePortal(aPortalID)
            If SRDR.Read Then
                ndePortal.SetAttribute("portalalias", SRDR("PortalAlias"))
                ndePortal.SetAttribute("portalname", SRDR("PortalName"))
                ndePortal.SetAttribute("alwaysshoweditbutton", SRDR("AlwaysShowEditButton"))
                ndePortal.SetAttribute("portalshort", SRDR("PortalShort"))
                ndePortal.SetAttribute("description", SRDR("Description"))
                ndePortal.SetAttribute("terms", SRDR("Terms"))
                ndePortal.SetAttribute("authorizedviewroles", SRDR("AuthorizedViewRoles"))
                ndePortal.SetAttribute("skinsid", SRDR("SkinsID"))
                ndePortal.SetAttribute("facesid", SRDR("FacesID"))
                ndePortal.SetAttribute("isskinable", SRDR("IsSkinable"))
                ndePortal.SetAttribute("isfacable", SRDR("IsFacable"))
                'portal language
                ndePortal.SetAttribute("languageid", SRDR("LanguageID"))
                ndePortal.SetAttribute("facegroupsid", SRDR("FaceGroupsID"))
                ndePortal.SetAttribute("pmajor", SRDR("pMajor"))
                ndePortal.SetAttribute("pminor", SRDR("pMinor"))
                ndePortal.SetAttribute("prev", SRDR("pRev"))

                ndePortal.SetAttribute("iconportal", SRDR("iconPortal"))
            End If
            SRDR.Close()
            FillPortal = True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New PortalPackEventArgs(ex))
        End Try
    End Function
    ''' <summary>
    ''' Adds one Support Table element for each ConfigTablesID key in _TableHash, with its name and
    ''' qpGUID. Keys are skipped when no table row is found or when Clone is -1 or -2. Keys include
    ''' slots that IsInSection created without items, so those tables are listed too.
    ''' </summary>
    Friend Function FillSupport() As Boolean
        Try
            Dim ndeSupportTable As XmlElement
            Dim aCounter As Integer = 0
            Dim iTable As Integer
            For Each iTable In _TableHash.Keys
                aCounter += 1
                Dim TableName As String = ""
                Dim strQP As String = ""
                Dim htInside As Hashtable = _TableHash(iTable)
                Dim SRDR As SqlDataReader = objConfig.GetSingleConfigTables(iTable)
                If Not SRDR Is Nothing AndAlso SRDR.Read Then
                    Select Case SRDR("Clone")
                        Case -1, -2
                            If Not SRDR Is Nothing Then
                                SRDR.Close()
                            End If
                            Continue For
                        Case Else
                            TableName = SRDR("Name")
                    End Select
                Else
                    If Not SRDR Is Nothing Then SRDR.Close()
                    Continue For
                End If

                ' The Name and qpGUID columns are read before the reader is closed below; closing
                ' it first would make these reads fail.
                ndeSupportTable = _xmlDoc.CreateElement("Table")
                ndeSupportTable.SetAttribute("name", SRDR("Name"))
                ndeSupportTable.SetAttribute("qpguid", SRDR("qpGUID"))
                ndeSupport.AppendChild(ndeSupportTable)

                If Not SRDR Is Nothing Then
                    SRDR.Close()
                End If
                ' The counter runs over every key, skipped ones included, so the steps jump where
                ' tables were skipped. It is reported only for tables that were added.
                SendProgress(aCounter, "Logging support tables", _TableHash.Count, False)
            Next

            FillSupport = True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New PortalPackEventArgs(ex))
        End Try
    End Function
    ''' <summary>
    ''' One Task element per task row, with its taskid and its source row ID as srcid.
    ''' ReadConfiguration later exposes these as the quickpack's Tasks.
    ''' </summary>
    Friend Function FillTasks(ByVal aConfigID As Integer) As Boolean
        Try
            ndeTasks = _xmlDoc.CreateElement("Tasks")

            Dim ndeTask As XmlElement
            Dim SRDR As SqlDataReader = objConfig.GetConfigTasksSR(aConfigID)
            If SRDR.HasRows Then
                While SRDR.Read
                    ndeTask = _xmlDoc.CreateElement("Task")
                    'Use task title as all other objects
                    ndeTask.SetAttribute("title", SRDR("title"))

                    ndeTask.SetAttribute("taskid", SRDR("taskid"))
                    ndeTask.SetAttribute("srcid", SRDR("idconfigtasks"))
                    ndeTasks.AppendChild(ndeTask)
                End While
            End If
            SRDR.Close()
            FillTasks = True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New PortalPackEventArgs(ex))
        End Try
    End Function
    ''' <summary>
    ''' Writes each config table of the quickpack, with all of its field definitions, into the
    ''' Tables node. Which tables are written depends on the Clone value and on IsShallow. Any
    ''' exception returns False by default.
    ''' </summary>
    Friend Function FillTables(ByVal aConfigID As Integer) As Boolean
        Try
            ndeTables = _xmlDoc.CreateElement("Tables")

            Dim ndeTable As XmlElement, ndeField As XmlElement
            Dim SRDR As SqlDataReader = objConfig.GetConfigTablesSR(aConfigID)
            If SRDR.HasRows Then
                '-------------------------------------------------------------------------------------------------------------
                While SRDR.Read

                    Dim SRDRField As SqlDataReader

                    ' In shallow mode only Clone 1 and 3 are written. Otherwise Clone 1, 2 and 3
                    ' are written. A table with Clone 2 therefore appears only in a full pack, and
                    ' every other value is left out in both modes.
                    If _IsShallow Then
                        Select Case SRDR("Clone")
                            Case 1, 3 'shallow - copy single record; shallow all - copy all records
                                ndeTable = _xmlDoc.CreateElement("Table")
                                ndeTable.SetAttribute("name", SRDR("name"))
                                ndeTable.SetAttribute("version", SRDR("tblversion"))
                                SRDRField = objConfig.GetConfigFieldsSR(SRDR("IDConfigTables"))


                                Dim result As String
                                If SRDRField.HasRows Then
                                    While SRDRField.Read
                                        ndeField = _xmlDoc.CreateElement("Field")
                                        ndeField.SetAttribute("name", SRDRField("name"))
                                        ndeField.SetAttribute("size", SRDRField("fdSize"))
                                        ' The numeric column is stored as the enum name, for
                                        ' example "NVarChar". ReturnType turns such a name back
                                        ' into the type.
                                        ndeField.SetAttribute("type", CType(SRDRField("fdtype"), SqlDbType).ToString)
                                        ndeField.SetAttribute("default", SRDRField("fddefault"))
                                        ndeField.SetAttribute("clonetype", SRDRField("clonetype"))
                                        ndeField.SetAttribute("packtype", SRDRField("packtype"))
                                        If SRDRField("ConfigFieldsID") > 0 Then
                                            result = GetFieldData(SRDRField("ConfigFieldsID"), SRDR("name"), SRDRField("name"))
                                        End If
                                        ndeField.SetAttribute("configstyle", SRDRField("stylename"))
                                        ndeField.SetAttribute("translated", SRDRField("translated"))
                                        ndeField.SetAttribute("version", SRDRField("tblversion"))
                                        ndeTable.AppendChild(ndeField)
                                    End While
                                End If
                                SRDRField.Close()

                                ndeTables.AppendChild(ndeTable)
                            Case Else
                                'not a part of the pack
                        End Select
                    Else
                        Select Case SRDR("Clone")
                            Case 1, 2 'required support tables not to be cloned here, marked for insert in fillsupport();  'table structure must be present regardless of shallow or all
                            Case 3 'add
                            Case Else
                                Continue While
                        End Select
                        ndeTable = _xmlDoc.CreateElement("Table")
                        ndeTable.SetAttribute("name", SRDR("name"))
                        ndeTable.SetAttribute("version", SRDR("tblversion"))
                        SRDRField = objConfig.GetConfigFieldsSR(SRDR("IDConfigTables"))
                        If SRDRField.HasRows Then
                            Dim result As String
                            While SRDRField.Read
                                ndeField = _xmlDoc.CreateElement("Field")
                                ndeField.SetAttribute("name", SRDRField("name"))
                                ndeField.SetAttribute("size", SRDRField("fdSize"))
                                ndeField.SetAttribute("type", CType(SRDRField("fdtype"), SqlDbType).ToString)
                                ndeField.SetAttribute("default", SRDRField("fddefault"))
                                ndeField.SetAttribute("clonetype", SRDRField("clonetype"))
                                ndeField.SetAttribute("packtype", SRDRField("packtype"))
                                If SRDRField("ConfigFieldsID") > 0 Then
                                    result = GetFieldData(SRDRField("ConfigFieldsID"), SRDR("name"), SRDRField("name"))
                                End If
                                ndeField.SetAttribute("configstyle", SRDRField("stylename"))
                                ndeField.SetAttribute("translated", SRDRField("translated"))
                                ndeField.SetAttribute("version", SRDRField("tblversion"))
                                ndeTable.AppendChild(ndeField)
                            End While
                        End If
                        SRDRField.Close()
                        ndeTables.AppendChild(ndeTable)
                    End If
                End While
                '------------------------------------------------------------------------------------------------------------
            End If
            SRDR.Close()
            FillTables = True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SendMsgError(Me, New PortalPackEventArgs(ex))
        End Try
    End Function
    ''' <summary>
    ''' Builds the Elements node. Each element row becomes an Element with one lowercased attribute
    ''' per field in the "elements" field list, and its modules become Module children described by
    ''' the "modules" list. Elements, linked rows and single-item module records are all recorded in
    ''' _TableHash for FillSupport.
    ''' </summary>
    Friend Function FillElements(ByVal aConfigID As Integer) As Boolean
        Dim dsElements As DataSet
        Try
            Dim aCounter As Integer = 0

            ndeElements = _xmlDoc.CreateElement("Elements")

            Dim myElementDB As New beldaVan.Data.ElementsDB(_ConnectionString)

            'NOTE: if includepages 0 = skip pages; 1 = skip first page in each tab
            If IncludePages = 1 Then
                dsElements = myElementDB.GetElementsByConfigIDDS(aConfigID, 0, True)
            ElseIf IncludePages = 2 Then
                dsElements = myElementDB.GetElementsByConfigIDDS(aConfigID, 1, True)
            End If

            Dim dv As DataView
            Dim dvSection As DataView
            dv = New DataView(dsElements.Tables(0))
            ' A first table named "blank" means there are no elements. The method returns True
            ' before the Elements node gets any children.
            If dsElements.Tables(0).TableName = "blank" Then
                SendMsgInfo(Me, New PortalPackEventArgs("Blank elements table"))
                Return True
            End If
            ' The second table holds module rows. Each one is matched to its element by its
            ' ElementID column.
            dvSection = New DataView(dsElements.Tables(1))

            Dim dsItems As DataSet
            dsItems = objConfig.GetConfigFieldsByTableNameDS("elements")
            Dim dvItems As DataView
            dvItems = New DataView(dsItems.Tables(0))
            Dim dv2items As DataView
            dsItems = objConfig.GetConfigFieldsByTableNameDS("modules")
            dv2items = New DataView(dsItems.Tables(0))

            Dim drvItem As DataRowView
            Dim drvSection As DataRowView
            Dim rnode As XmlElement
            Dim rNodeSupport As XmlElement
            If dv.Count > 0 Then

                For Each tdrv As DataRowView In dv
                    aCounter += 1
                    rnode = _xmlDoc.CreateElement("Element")
                    For Each drvItem In dvItems
                        ' The column names come from config metadata, so the element data set has
                        ' to contain every listed field. A DBNull value makes CStr throw, which
                        ' ends the method with False.
                        rnode.SetAttribute(CStr(drvItem("name")).ToLower, CStr(tdrv.Item(CStr(drvItem("name")))))
                        ' A field with a positive LinkTablesID points at a row of another config
                        ' table, so that row is recorded, dependencies included.
                        If drvItem("LinkTablesID") > 0 Then RecordSection(drvItem("LinkTablesID"), tdrv.Item(CStr(drvItem("name"))), True)
                    Next

                    RecordSection(_ElementID, tdrv("IDElements"), True)

                    'NOTE: We WILL already have elements for this page since they were added when the pages were added
                    dvSection.RowFilter = "ElementID=" & tdrv("IDElements")
                    If dvSection.Count > 0 Then
                        For Each drvSection In dvSection
                            rNodeSupport = _xmlDoc.CreateElement("Module")
                            For Each drvItem In dv2items
                                rNodeSupport.SetAttribute(CStr(drvItem("name")).ToLower, CStr(drvSection.Item(CStr(drvItem("name")))))
                                If drvItem("LinkTablesID") > 0 Then RecordSection(drvItem("LinkTablesID"), drvSection.Item(CStr(drvItem("name"))), True)
                            Next
                            rNodeSupport.SetAttribute("mdguid", drvSection("mdGUID"))
                            rnode.AppendChild(rNodeSupport)
                            ' A module flagged as a single item also records its ModItemID under
                            ' the module's own config table.
                            If drvSection("SingleItem") <> 0 Then
                                RecordSection(drvSection("ConfigTablesID"), drvSection("ModItemID"), True)
                            End If
                        Next
                    End If
                    dvSection.RowFilter = ""
                    ndeElements.AppendChild(rnode)

                    SendProgress(aCounter, "Reading elements", dv.Count, False)
                Next
            End If
            FillElements = True
        Catch ex As Exception
            SendMsgError(Me, New PortalPackEventArgs(ex))
            ExceptionManager.Publish(ex)
        End Try
    End Function
#End Region

#Region "files"
    ''' <summary>
    ''' Deletes the files one by one, reporting each that fails, then deletes the subdirectories
    ''' recursively and then the directory itself. If any file is left, the final Directory.Delete
    ''' throws on the non-empty directory, and the function returns False by default.
    ''' </summary>
    Friend Function DeleteDirectory(ByVal aDir As String) As Boolean
        Try
            Dim aFile As String
            Dim aSubDir As String

            For Each aFile In Directory.GetFiles(aDir)
                Try
                    IO.File.Delete(aFile)
                Catch ex As Exception
                    SendMsgError(Me, New PortalPackEventArgs("fialed to delete file: " & aFile))
                    ExceptionManager.Publish(ex)
                End Try
            Next

            For Each aSubDir In System.IO.Directory.GetDirectories(aDir)
                System.IO.Directory.Delete(aSubDir, True)
            Next

            Directory.Delete(aDir)
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function

    ''' <summary>
    ''' Resets fileCount and adds the files under the given directory, or under the web directory
    ''' when none is given, to PackFiles. It does not clear PackFiles, so a second scan of the same
    ''' files throws on a duplicate key and returns False.
    ''' </summary>
    Public Function ScanFiles(Optional ByVal tDirectory As String = "", Optional ByVal WebSafeOnly As Boolean = False) As Boolean
        Try
            fileCount = 0

            If tDirectory.Length = 0 Then Return ScanDir(_WebDirectory, WebSafeOnly) Else Return ScanDir(tDirectory, WebSafeOnly)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function

    Private Function ScanDir(ByVal aDir As String, Optional ByVal WebSafeOnly As Boolean = False) As Boolean
        Try
            Dim aFile As String

            ' Subdirectory paths have no trailing separator, so with WebDirectory "C:\web\" the
            ' directory "C:\web\bin" matches. It is skipped whole, files included, and the scan
            ' continues.
            If _WebDirectory & "bin" = aDir Then Return True

            For Each aFile In Directory.GetFiles(aDir)
                ' Select Case on the extension is case sensitive, so ".gif" is added and ".GIF" is
                ' not. Every other extension is left out when WebSafeOnly is set.
                If WebSafeOnly Then
                    Dim ext As String = System.IO.Path.GetExtension(aFile)
                    Select Case ext
                        Case ".gif", ".jpg", ".png", ".swf", ".css"
                            _PackFiles.Add(aFile, 1)
                        Case ".xml", ".htm", ".html", ".doc", ".txt"
                            _PackFiles.Add(aFile, 1)
                        Case ".dll"
                            _PackFiles.Add(aFile, 1)
                        Case ".aspx", ".ascx", ".js", ".jar", ".class", ".asmx"
                            _PackFiles.Add(aFile, 1)
                    End Select
                Else
                    _PackFiles.Add(aFile, 1)
                End If
            Next

            For Each aFile In System.IO.Directory.GetDirectories(aDir)
                If Not ScanDir(aFile, WebSafeOnly) Then
                    ScanDir = False
                    Exit Function
                End If
            Next

            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Function
    ''' <summary>
    ''' Copies the pack's Files tree from the install directory into the web directory, creating the
    ''' web directory if needed, and reports the copied and skipped counts. A pack without a Files
    ''' directory counts as success. The function returns False if any part of the copy failed or if
    ''' an exception was thrown.
    ''' </summary>
    Public Function CopyFiles2Web(Optional ByVal WebSafeOnly As Boolean = False) As Boolean
        Try
            fileCount = 0
            skipCount = 0

            If Not Directory.Exists(_WebDirectory) Then Directory.CreateDirectory(_WebDirectory)
            If Not _WebDirectory.EndsWith("\") Then _WebDirectory &= "\"
            SendMsgInfo(Me, New PortalPackEventArgs("Source Directory: " & _InstallDirectory & "Files"))
            SendMsgInfo(Me, New PortalPackEventArgs("Destination Directory: " & _WebDirectory))
            If Directory.Exists(_InstallDirectory & "Files") Then
                If CopyDir(_InstallDirectory & "Files", _WebDirectory, WebSafeOnly) Then
                    SendMsgInfo(Me, New PortalPackEventArgs("Files copied: " & fileCount & ", Files skipped:" & skipCount))
                    Return True
                Else
                    SendMsgInfo(Me, New PortalPackEventArgs("Files copied: " & fileCount & ", Files skipped:" & skipCount))
                    Return False
                End If
            Else
                SendMsgInfo(Me, New PortalPackEventArgs("Source directory does not exist: " & _InstallDirectory & "Files"))
                Return True
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Function
    ''' <summary>
    ''' Copies the web site into PackGUID\Files under the install directory so it can be packed. If
    ''' no web directory exists, only the empty Files directory is created and the result is True.
    ''' </summary>
    Public Function CopyFiles2Install(Optional ByVal WebSafeOnly As Boolean = False) As Boolean
        Try
            fileCount = 0

            If Not Directory.Exists(_InstallDirectory & _PackGUID & "\Files") Then Directory.CreateDirectory(_InstallDirectory & _PackGUID & "\Files")
            If Directory.Exists(_WebDirectory) Then
                Return CopyDir(_WebDirectory, _InstallDirectory & _PackGUID & "\Files\", WebSafeOnly)
            Else
                Return True
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Function

    ''' <summary>
    ''' Copies the files of aDir into bDir, then each subdirectory recursively. A failed copy of one
    ''' file is reported and does not change the result. A failed subdirectory copy, or an exception
    ''' here, makes the result False while the remaining subdirectories are still copied.
    ''' </summary>
    Private Function CopyDir(ByVal aDir As String, ByVal bDir As String, Optional ByVal WebSafeOnly As Boolean = False) As Boolean
        Dim result As Boolean = True
        Dim dirInfo As System.IO.DirectoryInfo
        Dim filInfo As System.IO.FileInfo

        Try
            Dim aFile As String

            Dim success As Boolean
            For Each aFile In Directory.GetFiles(aDir)
                success = False
                ' Only the listed extensions are copied when WebSafeOnly is set; source and
                ' resource files fall to False like any extension not listed.
                If WebSafeOnly Then
                    Dim ext As String = System.IO.Path.GetExtension(aFile)
                    Select Case ext
                        Case ".gif", ".jpg", ".png", ".swf", ".css"
                            success = True
                        Case ".xml", ".htm", ".html", ".doc", ".txt"
                            success = True
                        Case ".dll"
                            success = True
                        Case ".aspx", ".ascx", ".js", ".jar", ".class", ".asmx"
                            success = True
                        Case ".vb", ".cs", ".resx"
                            success = False
                        Case Else
                            success = False
                    End Select
                Else
                    success = True
                End If

                If success Then
                    If Not _FileCollection Is Nothing Then
                        filInfo = New System.IO.FileInfo(aFile)
                        ' The key is the destination path relative to the web directory, keeping
                        ' its leading separator. For example, with _WebDirectory "C:\web\" (length
                        ' 7) and bDir "C:\web\images\", Remove(0, 6) leaves "\images\", and the
                        ' file a.GIF gives the key "\images\a.gif".
                        Dim FileKey As String = bDir.Remove(0, _WebDirectory.Length - 1) & filInfo.Name
                        FileKey = FileKey.ToLower
                        If _FileCollection.ContainsKey(FileKey) Then
                            ' A listed file is copied only when its value is 1; any other value
                            ' skips it and counts it. Files missing from the collection are
                            ' neither copied nor counted.
                            If _FileCollection(FileKey) = 1 Then
                                Try
                                    If Not bDir.EndsWith("\") Then bDir &= "\"
                                    filInfo.CopyTo(bDir & filInfo.Name, True)
                                    fileCount = fileCount + 1
                                Catch ex As Exception
                                    SendMsgError(Me, New PortalPackEventArgs(ex))
                                    SendMsgError(Me, New PortalPackEventArgs("Failed to copy file, " & filInfo.FullName & " to " & bDir & filInfo.Name))
                                End Try
                            Else
                                skipCount = skipCount + 1
                                'Don't copy File
                            End If
                        End If
                    Else
                        filInfo = New System.IO.FileInfo(aFile)
                        ' Without a file collection, an existing destination file is kept unless
                        ' ForceInstall is set. Such a file is reported but not added to skipCount.
                        If Not _ForceInstall AndAlso System.IO.File.Exists(bDir & filInfo.Name) Then
                            SendMsgInfo(Me, New PortalPackEventArgs("File exists and system not set to force copy: " & bDir & filInfo.Name))
                        Else
                            Try
                                If Not bDir.EndsWith("\") Then bDir &= "\"
                                filInfo.CopyTo(bDir & filInfo.Name, True)
                                fileCount = fileCount + 1
                            Catch ex As Exception
                                SendMsgError(Me, New PortalPackEventArgs(ex))
                                SendMsgError(Me, New PortalPackEventArgs("Failed to copy file, " & filInfo.FullName & " to " & bDir & filInfo.Name))
                            End Try
                        End If
                    End If
                End If
            Next

            ' Below the web bin directory the files are copied but its subdirectories are not
            ' descended into.
            If _WebDirectory & "bin" = aDir Then Return result

            For Each aFile In System.IO.Directory.GetDirectories(aDir)
                dirInfo = New System.IO.DirectoryInfo(aFile)
                ' The target directory is created before the recursion so that its files have a
                ' place to go, and bDir is passed with a trailing backslash.
                System.IO.Directory.CreateDirectory(bDir & dirInfo.Name)
                If Not CopyDir(dirInfo.FullName, bDir & dirInfo.Name & "\", WebSafeOnly) Then result = False
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        Finally
            filInfo = Nothing
            dirInfo = Nothing
        End Try

        Return result

    End Function

    'NOTE: set value to determine if file already exists before copy
    Public Function VerifyFiles() As Boolean
        ' Returns False when any file in the pack's Files tree already exists at the matching path
        ' under the web directory. It creates the web directory if it is missing, and it returns
        ' True when the pack has no Files directory.
        Try
            fileCount = 0

            If Not Directory.Exists(_WebDirectory) Then Directory.CreateDirectory(_WebDirectory)
            If Not _WebDirectory.EndsWith("\") Then _WebDirectory &= "\"
            If Directory.Exists(_InstallDirectory & "Files") Then
                Return CheckDir(_InstallDirectory & "Files", _WebDirectory)
            Else
                Return True
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Function

    Private Function CheckDir(ByVal aDir As String, ByVal bDir As String) As Boolean
        Dim result As Boolean = True
        Dim dirInfo As System.IO.DirectoryInfo
        Dim filInfo As System.IO.FileInfo

        Try
            Dim aFile As String

            For Each aFile In Directory.GetFiles(aDir)
                filInfo = New System.IO.FileInfo(aFile)
                ' Only existence is checked, and the loop continues after a match, so the result
                ' is False if one or more files collide.
                If System.IO.File.Exists(bDir & filInfo.Name) Then result = False
            Next

            For Each aFile In System.IO.Directory.GetDirectories(aDir)
                dirInfo = New System.IO.DirectoryInfo(aFile)
                If Not CheckDir(dirInfo.FullName, bDir & dirInfo.Name & "\") Then result = False
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            result = False
        Finally
            filInfo = Nothing
            dirInfo = Nothing
        End Try

        Return result

    End Function

    ''' <summary>
    ''' The first report of a file name records a count of 1 and raises an error message. Later
    ''' reports only raise the count, so a name reported 3 times ends with 3 and one message.
    ''' </summary>
    Private Sub aConfigFile_MissingFile(ByVal bfilename As String) Handles aConfigFile.MissingFile
        Try
            If _MissingFiles.ContainsKey(bfilename) Then
                _MissingFiles.Item(bfilename) += 1
            Else
                _MissingFiles.Add(bfilename, 1)
                SendMsgError(Me, New PortalPackEventArgs("Can not locate file: " & bfilename))
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub
#End Region

#Region "Utility"

    ''' <summary>
    ''' Resolves a table name to its ConfigTablesID, cached in _TableIDHash, and returns the ID
    ''' stored for itemID under that table. It returns 0 when nothing is stored or when anything
    ''' throws, for example when objConfig has not yet been created by SetConnection.
    ''' </summary>
    Public Function ReturnSection(ByVal type As String, ByVal itemID As Integer, Optional ByVal retVal As Integer = 0) As Integer
        Try
            Dim iType As Integer
            If Not _TableIDHash.ContainsKey(type) Then
                iType = objConfig.GetConfigTablesID(type)
                _TableIDHash.Add(type, iType)
            Else
                iType = CInt(_TableIDHash(type))
            End If
            retVal = ReturnSection(iType, itemID, True)
        Catch ex As Exception
            retVal = 0
        End Try
        Return retVal

    End Function
    ''' <summary>
    ''' Returns the ID stored for itemID under a config table, or under the table a section enum
    ''' maps to when IsConfigTableID is False. After RecordSection(5, 12, True) it returns 12, and
    ''' after MatchSection(5, 12, 40) it returns 40. Unknown tables, unrecorded items and IDs of
    ''' zero or less give 0.
    ''' </summary>
    Public Function ReturnSection(ByVal type As Integer, ByVal itemID As Integer, Optional ByVal IsConfigTableID As Boolean = False) As Integer
        Dim TableID As Integer
        Dim newID As Integer = 0
        Dim htThis As Hashtable
        TableID = 0

        Try
            If type > 0 And itemID > 0 Then
                If IsConfigTableID Then
                    TableID = type
                    If _TableHash.ContainsKey(type) Then
                        htThis = _TableHash(type)
                        If htThis Is Nothing Then htThis = New Hashtable
                        If htThis.Contains(itemID) Then
                            newID = htThis(itemID)
                        Else
                            newID = 0
                        End If
                    End If
                Else
                    'in this workflow removing these two
                    'line will cause _SectionHash to not read from the ConfigTablesTable table
                    '(which is what we are trying to get it to do resulting in an infinite loop
                    If _SectionHash.ContainsKey(type) Then
                        TableID = _SectionHash(type)
                        If _TableHash.ContainsKey(_SectionHash(type)) Then
                            htThis = _TableHash(_SectionHash(type))
                            If htThis Is Nothing Then htThis = New Hashtable
                            If htThis.Contains(itemID) Then
                                newID = htThis(itemID)
                            Else
                                newID = 0
                            End If
                        End If
                    Else
                        newID = 0
                    End If
                End If
            Else
                Return 0
            End If

        Catch ex As Exception
            SendMsgError(Me, New PortalPackEventArgs(ex))
            newID = 0
        End Try

        Return newID
    End Function
    ''' <summary>
    ''' Stores NewID as the mapping for itemID under config table type, adding or overwriting it.
    ''' Here type is always a ConfigTablesID and never a section enum. IDs of zero or less are
    ''' ignored.
    ''' </summary>
    Public Sub MatchSection(ByVal type As Integer, ByVal itemID As Integer, ByVal NewID As Integer)
        Dim TableID As Integer
        Dim htThis As Hashtable
        TableID = 0
        Try
            If type > 0 And itemID > 0 Then
                TableID = type

                If _TableHash.ContainsKey(type) Then
                    htThis = _TableHash(type)
                    If htThis Is Nothing Then htThis = New Hashtable
                Else
                    ' A Nothing slot is added first and then replaced by the filled table at the
                    ' end, so the key exists whichever branch ran.
                    _TableHash.Add(type, Nothing)
                    htThis = New Hashtable
                End If

                If htThis.ContainsKey(itemID) Then
                    htThis(itemID) = NewID
                Else
                    htThis.Add(itemID, NewID)
                End If
                _TableHash(type) = htThis
            End If
        Catch ex As Exception
            SendMsgError(Me, New PortalPackEventArgs(ex))
        End Try
    End Sub
    ''' <summary>
    ''' Reports whether itemID is recorded under a config table, or under the table a section enum
    ''' maps to. A table that is not yet in _TableHash gets an empty Nothing slot as a side effect.
    ''' FillSupport later iterates that slot too.
    ''' </summary>
    Public Function IsInSection(ByVal type As Integer, ByVal itemID As Integer, Optional ByVal IsConfigTableID As Boolean = False) As Boolean
        Dim TableID As Integer
        Dim boolResult As Boolean = True
        Dim htThis As Hashtable
        TableID = 0

        Try
            If type > 0 And itemID > 0 Then
                If IsConfigTableID Then
                    TableID = type
                    If _TableHash.ContainsKey(type) Then
                        htThis = _TableHash(type)
                        If htThis Is Nothing Then htThis = New Hashtable
                    Else
                        _TableHash.Add(type, Nothing)
                        htThis = New Hashtable
                    End If
                    Return htThis.ContainsKey(itemID)
                Else
                    If _SectionHash.ContainsKey(type) Then
                        TableID = _SectionHash(type)
                        If _TableHash.ContainsKey(_SectionHash(type)) Then
                            htThis = _TableHash(_SectionHash(type))
                            If htThis Is Nothing Then htThis = New Hashtable
                        Else
                            _TableHash.Add(_SectionHash(type), Nothing)
                            htThis = New Hashtable
                        End If
                        Return htThis.ContainsKey(itemID)
                    Else
                        Return False
                    End If
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            SendMsgError(Me, New PortalPackEventArgs(ex))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Marks itemID under its table and then follows two kinds of dependency through SQL built from
    ''' config metadata. Field dependencies come from the table's key rows, and link dependencies
    ''' come from tables that point back to it. Each found row is recorded recursively. An item that
    ''' is already recorded is not traced again, which ends cycles. The function returns False only
    ''' when an exception is thrown here.
    ''' </summary>
    Public Function RecordSection(ByVal type As Integer, ByVal itemID As Integer, Optional ByVal IsConfigTableID As Boolean = False, Optional ByVal TraceDependencies As Boolean = True, Optional ByVal LinkDependencies As Boolean = True) As Boolean
        Dim TableID As Integer
        Dim boolResult As Boolean = True
        Dim htThis As Hashtable
        TableID = 0

        Try
            If type > 0 And itemID > 0 Then

                If IsConfigTableID Then
                    TableID = type
                    If _TableHash.ContainsKey(type) Then
                        htThis = _TableHash(type)
                        If htThis Is Nothing Then htThis = New Hashtable
                    Else
                        _TableHash.Add(type, Nothing)
                        htThis = New Hashtable
                    End If

                    ' An item recorded earlier keeps its stored value, which may be a new ID set
                    ' by MatchSection, and is not traced again.
                    If htThis.ContainsKey(itemID) Then
                        TraceDependencies = False
                        LinkDependencies = False
                    Else
                        htThis.Add(itemID, itemID)
                        _TableHash(type) = htThis
                    End If
                Else
                    ' A section enum that is not in _SectionHash records nothing and leaves
                    ' TableID at 0, so neither dependency walk runs and True is returned.
                    If _SectionHash.ContainsKey(type) Then
                        TableID = _SectionHash(type)
                        If _TableHash.ContainsKey(_SectionHash(type)) Then
                            htThis = _TableHash(_SectionHash(type))
                            If htThis Is Nothing Then htThis = New Hashtable
                        Else
                            _TableHash.Add(_SectionHash(type), Nothing)
                            htThis = New Hashtable
                        End If

                        If htThis.ContainsKey(itemID) Then
                            TraceDependencies = False
                            LinkDependencies = False
                        Else
                            htThis.Add(itemID, itemID)
                            _TableHash(_SectionHash(type)) = htThis
                        End If
                    Else
                        'NOTE: it is suicide to attempt
                        'to record tables when the controlling data has not yet been entered
                        'in the ConfigTablesTable table.
                    End If
                End If

                If TraceDependencies AndAlso TableID > 0 Then
                    'run through a loop that records all dependencies.
                    '  begin with the table specified and assume that
                    '  the ID was read by the foreign ID in the app's table.
                    '  for example: eaModules has a field elementtype that is 
                    '  soft linked to eaElementTypes.  To find the ID in the 
                    '  eaElementTypes table, run the select statement:
                    '  select eaElementTyoes.IDElementTypes from eaElementTypes INNER JOIN eaModules ON eaElementTypes.IDElementTypes = eaModules.IDModelTypes where eaModulesIDModules = currentid
                    '  this is the new id...
                    Dim keys As DataSet
                    Dim key As DataRowView
                    Dim keyView As DataView
                    Dim sql As String

                    keys = objConfig.GetConfigTableFieldIDsDS(TableID)
                    keyView = New DataView(keys.Tables(0))
                    Dim sourceID As Integer
                    Dim sourceField As String, targetField As String
                    Dim iType As Integer, sType As String
                    For Each key In keyView
                        ' CloneType decides which column gives the dependent table and how it is
                        ' read. For 7 the target column's value is used as a ConfigTablesID. For 2
                        ' it is used as a section enum. For 3 nothing is followed. Any other value
                        ' records the source value under the key's own ConfigTablesID.
                        Select Case key.Item("CloneType")
                            Case 7 'table record = 'bubble up'
                                If key("SourceTable") <> key("TargetTable") Then
                                    ' For this item, the source table is joined to the target on
                                    ' LinkField = TargetPrimary, and the row is selected by
                                    ' PrimaryField = itemID. itemID is an Integer, so only the
                                    ' metadata names are text in the statement.
                                    sql = "SELECT " & key("SourceTable") & "." & key("SourceField") & ", " & key("TargetTable") & "." & key("TargetField") & " FROM " & key("SourceTable") & " INNER JOIN " & key("TargetTable") & " ON " & key("SourceTable") & "." & key("LinkField") & "=" & key("TargetTable") & "." & key("TargetPrimary") & " WHERE " & key("PrimaryField") & "=" & itemID
                                Else
                                    sql = "SELECT " & key("SourceField") & ", " & key("TargetField") & " FROM " & key("SourceTable") & " WHERE " & key("PrimaryField") & "=" & itemID
                                End If
                                Dim SRDR As SqlDataReader = objConfig.GetSQLPassThroughSR(sql)
                                If Not SRDR Is Nothing AndAlso SRDR.Read Then
                                    ' Only the first row is used. Its target value is converted to
                                    ' a table ID and its source value to the item ID for the
                                    ' recursive call.
                                    targetField = SRDR.Item(key("TargetField"))
                                    sourceField = SRDR.Item(key("SourceField"))
                                    If Not SRDR Is Nothing Then SRDR.Close()
                                    If Not RecordSection(targetField, sourceField, True) Then
                                        SendMsgError(Me, New PortalPackEventArgs("error recording table dependency"))
                                    End If
                                Else
                                    If Not SRDR Is Nothing Then SRDR.Close()
                                End If
                            Case 3 'not to be cloned
                            Case 2 'skip; dependent table will pick up information

                                If key("SourceTable") <> key("TargetTable") Then
                                    ' Unlike case 7, this join matches on the source table's
                                    ' PrimaryField rather than LinkField.
                                    sql = "SELECT " & key("SourceTable") & "." & key("SourceField") & ", " & key("TargetTable") & "." & key("TargetField") & " FROM " & key("SourceTable") & " INNER JOIN " & key("TargetTable") & " ON " & key("SourceTable") & "." & key("PrimaryField") & "=" & key("TargetTable") & "." & key("TargetPrimary") & " WHERE " & key("PrimaryField") & "=" & itemID
                                Else
                                    sql = "SELECT " & key("SourceField") & ", " & key("TargetField") & " FROM " & key("SourceTable") & " WHERE " & key("PrimaryField") & "=" & itemID
                                End If

                                Dim SRDR As SqlDataReader = objConfig.GetSQLPassThroughSR(sql)
                                If Not SRDR Is Nothing AndAlso SRDR.Read Then
                                    targetField = SRDR.Item(key("TargetField"))
                                    sourceField = SRDR.Item(key("SourceField"))
                                    If Not SRDR Is Nothing Then SRDR.Close()
                                    ' IsConfigTableID is left at False here, so the target value
                                    ' goes through _SectionHash. Unknown enum values record
                                    ' nothing.
                                    If Not RecordSection(targetField, sourceField) Then
                                        SendMsgError(Me, New PortalPackEventArgs("error recording table dependency"))
                                    End If
                                Else
                                    If Not SRDR Is Nothing Then SRDR.Close()
                                End If

                            Case Else
                                'NOTE: setting rSection false here means that only single item records being examine for dependencies
                                '  have to be logged in the config
                                sql = "SELECT " & key("SourceField") & " FROM " & key("SourceTable") & " WHERE " & key("PrimaryField") & "=" & itemID

                                Dim SRDR As SqlDataReader = objConfig.GetSQLPassThroughSR(sql)
                                If Not SRDR Is Nothing AndAlso SRDR.Read Then
                                    iType = key("ConfigTablesID")
                                    sourceField = SRDR.Item(key("SourceField"))
                                    If Not SRDR Is Nothing Then SRDR.Close()
                                    If Not RecordSection(iType, sourceField, True) Then
                                        SendMsgError(Me, New PortalPackEventArgs("error recording table dependency"))
                                    End If
                                Else
                                    If Not SRDR Is Nothing Then SRDR.Close()
                                End If
                        End Select
                    Next
                End If

                If LinkDependencies AndAlso TableID > 0 Then
                    'run through a loop that records all linked dependencies.

                    Dim links As DataSet
                    Dim linkView As DataView
                    Dim link As DataRowView
                    Dim sql As String

                    links = objConfig.GetConfigTablesByFieldIDDS(TableID)
                    linkView = New DataView(links.Tables(0))

                    'when is a table considered a dependent?
                    'Not Shallow and CloneTable > 0
                    For Each link In linkView
                        ' AndAlso binds tighter than Or, so a shallow pack follows links whose
                        ' CloneTable is 1 or 3, and a full pack follows any positive CloneTable. A
                        ' CloneTable of 2, for example, is followed only in a full pack.
                        If Me.IsShallow = True AndAlso (link("CloneTable") = 3 Or link("CloneTable") = 1) Or Not Me.IsShallow = True AndAlso link("CloneTable") > 0 Then
                            'look up for the alternate ID
                            sql = "SELECT " & link("PrimaryField") & " FROM " & link("SourceTable") & " WHERE " & link("SourceField") & "=" & itemID

                            Dim SRDR As SqlDataReader = objConfig.GetSQLPassThroughSR(sql)
                            If Not SRDR Is Nothing AndAlso SRDR.Read Then
                                ' Only the first referencing row is read and recorded for each
                                ' link, even when the query returns several rows.
                                Dim iLinkID As Integer = SRDR.Item(link("PrimaryField"))
                                If Not SRDR Is Nothing Then SRDR.Close()
                                If Not RecordSection(link("IDConfigTables"), iLinkID, True) Then
                                    SendMsgError(Me, New PortalPackEventArgs("error recording table link dependency"))
                                End If
                            Else
                                If Not SRDR Is Nothing Then SRDR.Close()
                            End If
                        End If
                    Next
                End If
            Else
                ' IDs of zero or less are ignored and count as success.
                Return True
            End If

        Catch ex As Exception
            SendMsgError(Me, New PortalPackEventArgs(ex))
            boolResult = False
        End Try

        Return boolResult
    End Function

    'Returns SQLSever DataTypes from a string
    Friend Function ReturnType(ByVal aType As String) As SqlDbType
        ' Matches the name without regard to case against the SqlDbType enum names, so "nvarchar"
        ' gives NVarChar. Any unknown name, such as "money2", falls back to Char.
        Dim strName As String
        Dim objType As Type
        Dim strTypes() As String

        objType = GetType(System.Data.SqlDbType)
        strTypes = System.Enum.GetNames(objType)
        Dim intI As Integer
        For intI = 0 To strTypes.Length - 1
            strName = strTypes(intI)
            If strName.ToLower = aType.ToLower Then
                Return System.Enum.Parse(objType, strName)
            End If
        Next
        Return SqlDbType.Char
    End Function

    ''' <summary>
    ''' Looks up the table and field names of a config field and returns them through the ByRef
    ''' arguments. It returns True when found or when the ID is zero or less. A missing row returns
    ''' False by default after the reader is closed, and an exception returns False.
    ''' </summary>
    Friend Function GetFieldData(ByVal tConfigFieldID As Integer, Optional ByRef tTable As String = "", Optional ByRef tField As String = "") As Boolean
        Try
            If tConfigFieldID > 0 Then
                SetConnection()
                Dim strSQL As String = "SELECT ConfigTables.Name AS TBName, ConfigFields.Name AS FDName FROM ConfigFields INNER JOIN ConfigTables ON ConfigFields.ConfigTablesID = ConfigTables.IDConfigTables WHERE (ConfigFields.IDConfigFields = " & tConfigFieldID & ")"

                Dim SRDR As SqlDataReader = objConfig.GetSQLPassThroughSR(strSQL)
                If SRDR.Read Then
                    tTable = SRDR("TBName")
                    tField = SRDR("FDName")
                    SRDR.Close()
                    Return True
                End If
                SRDR.Close()
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "Compression, Attachments, and Other Exotic Functions"

    ''' <summary>
    ''' Encodes with the system default code page. If encoding throws, the one-element array from
    ''' the declaration is returned instead.
    ''' </summary>
    Public Function GetText(ByVal textString As String) As Byte()
        Dim results(0) As Byte
        Try
            results = System.Text.Encoding.Default.GetBytes(textString)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        Return results
    End Function

    ''' <summary>
    ''' Only an array argument is decoded; any other object gives an empty string.
    ''' </summary>
    Public Function ByteText(ByVal m_compressedData As Object) As String
        If TypeOf (m_compressedData) Is Array Then
            Return System.Text.Encoding.Default.GetString(m_compressedData)
        End If
        Return ""
    End Function

    Public Function ByteText(ByVal m_compressedData As Array) As String
        Return System.Text.Encoding.Default.GetString(m_compressedData)
    End Function

    ''' <summary>
    ''' A single byte is never decoded; this overload always returns an empty string.
    ''' </summary>
    Public Function ByteText(ByVal m_compressedData As [Byte]) As String
        Return ""
    End Function

    ''' <summary>
    ''' Decodes with the default code page, the same one GetText and CompressZLibText use. On an
    ''' exception it returns an empty string.
    ''' </summary>
    Public Function ByteText(ByVal m_compressedData As [Byte]()) As String
        Dim m_ReadString As String = String.Empty
        Try
            m_ReadString = System.Text.Encoding.Default.GetString(m_compressedData)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

        Return m_ReadString
    End Function

    ''' <summary>
    ''' Encodes the text with the default code page and compresses it into memory with the given
    ''' method and level, Deflated64 and Highest by default. On failure it returns the declared
    ''' one-element array rather than Nothing.
    ''' </summary>
    Public Function CompressZLibText(ByVal textString As String, Optional ByVal method As CompressionMethod = CompressionMethod.Deflated64, Optional ByVal format As CompressionLevel = CompressionLevel.Highest) As [Byte]()
        Dim results(0) As Byte

        Try
            Dim m_RawString As [Byte]() = System.Text.Encoding.Default.GetBytes(textString)

            Dim stream As MemoryStream = New MemoryStream
            Dim m_CompressedStream As ZLibCompressedStream = New ZLibCompressedStream(stream, method, format)
            m_CompressedStream.Write(m_RawString, 0, m_RawString.Length)

            ' The compressed stream is closed before ToArray so that its final output has reached
            ' the memory stream; ToArray still works on a closed MemoryStream.
            m_CompressedStream.Close()
            results = stream.ToArray()
            stream.Close()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

        Return results
    End Function

    ''' <summary>
    ''' A single byte is never decompressed; this overload always returns an empty string.
    ''' </summary>
    Public Function DecompressZLibText(ByVal m_compressedData As Byte) As String
        Return ""
    End Function

    ''' <summary>
    ''' Reverses CompressZLibText. It reads the decompressed bytes in chunks into a second memory
    ''' stream, then decodes them with the default code page. Any failure returns an empty string.
    ''' </summary>
    Public Function DecompressZLibText(ByVal m_compressedData As [Byte]()) As String
        Dim m_ReadString As String = String.Empty
        Try
            ' Creates a MemoryStream based on the compressed data
            Dim stream As MemoryStream = New MemoryStream(m_compressedData)

            ' Creates the ZLibCompressedStream that will uncompress data from the MemoryStream
            ' Creates a MemoryStream to hold the uncompressed data

            Dim m_UncompressedStream As ZLibCompressedStream = New ZLibCompressedStream(stream)
            Dim stream2 As MemoryStream = New MemoryStream
            ' VB array bounds are inclusive, so the buffer holds 32769 bytes, and each Read fills
            ' at most that many.
            Dim m_Buffer(32768) As [Byte]
            Dim m_Read As Integer = 0
            ' Reads uncompressed data into a buffer
            m_Read = m_UncompressedStream.Read(m_Buffer, 0, m_Buffer.Length)

            ' Writes the buffer to the MemoryStream
            While m_Read > 0
                stream2.Write(m_Buffer, 0, m_Read)
                m_Read = m_UncompressedStream.Read(m_Buffer, 0, m_Buffer.Length)
            End While

            ' Converts the MemoryStream to a string
            m_ReadString = System.Text.Encoding.Default.GetString(stream2.ToArray())

            ' Closes the opened streams
            m_UncompressedStream.Close()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

        Return m_ReadString
    End Function

#End Region

End Class
