' Holds the settings and shared state of a quick pack run: the connection, the directories and
' option flags, one XML element per pack section, and the file tables gathered along the way. Work
' done elsewhere reports through four events, which the Friend Send helpers raise so that other
' types in the assembly can signal status, progress, errors and information. ScanDependency loads
' the dependency set of a config, then walks its tables, stored procedures, sections, module
' definitions and pages, and records each reference to a config outside that set. SetConnection
' must run before objConfig is used; the fill routines call it themselves. VerifyStartup checks
' the settings a run needs before any work starts.
Imports System.Xml
Imports System.Data.SqlClient
Imports System.IO
Imports PriteLix.Support
Imports beldaVan.Core
Imports beldaVan.Data
Imports beldaVan.Factory
Imports Xceed.Zip
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Xceed.Compression.Formats
Imports Xceed.FileSystem
Partial Public Class BaseClass

#Region " Events "

    ''' <summary>
    ''' ProgressEvent passes Cancel by reference, so a handler can ask the caller to stop, but only
    ''' when the caller passes a variable rather than a literal.
    ''' </summary>
    Public Event SetStatusStep As SetStatusStepEventHandler
    Public Event msgError As msgErrorEventHandler
    Public Event ProgressEvent As ProgressEventEventHandler
    Public Event msgInfo As msgInfoEventHandler

    ''' <summary>
    ''' Visual Basic only lets the declaring class raise its events, so these Friend wrappers are
    ''' how other types in the assembly report through this object.
    ''' </summary>
    Friend Sub SendMsgError(ByVal sender As Object, ByVal e As QuickPackEventArgs)
        RaiseEvent msgError(sender, e)
    End Sub

    Friend Sub SendMsgInfo(ByVal sender As Object, ByVal e As QuickPackEventArgs)
        RaiseEvent msgInfo(sender, e)
    End Sub

    Friend Sub SendStatusStep(ByVal index As Integer, ByVal OverrideTitle As String)
        RaiseEvent SetStatusStep(index, OverrideTitle)
    End Sub

    ''' <summary>
    ''' Cancel is passed on by reference; a caller that passes a literal, as ScanDependency does,
    ''' never sees a change a handler makes.
    ''' </summary>
    Friend Sub SendProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        RaiseEvent ProgressEvent(Record, aMessage, Total, Cancel)
    End Sub

#End Region

#Region " Variable Declarations "
    Friend Property Author() As String = ""

    Protected WithEvents aConfigFile As beldaVan.Data.ConfigFile
    ''' <summary>
    ''' Maps each config id in the dependency set of the config being scanned to its title; filled
    ''' by FillConfigDepends and read by every check in ScanDependency.
    ''' </summary>
    Protected _ConfigHash As System.Collections.Hashtable
    ''' <summary>
    ''' Maps every IDConfigTables row to the ConfigID that owns it; filled by FillDependencyTables
    ''' so the section and module checks can find a table's owner.
    ''' </summary>
    Protected _TableHash As System.Collections.Hashtable
    Protected _FileCollection As System.Collections.Hashtable

    Protected objUtils As DBConvertNulls
    Protected objConfig As ConfigDB

    Protected _SPNames As System.Collections.Hashtable
    Protected _SPValues As Collection

    Protected _xmlDoc As XmlDocument
    Protected fileCount As Integer
    Protected skipCount As Integer

    Private _IgnoreNullIfDefault As Boolean
    ''' <summary>
    ''' Elements of the pack's XML document, one per section, exposed through the matching
    ''' properties below.
    ''' </summary>
    Protected ndeConfigs As XmlElement
    Protected ndeConfig As XmlElement
    Protected ndeSections As XmlElement
    Protected ndePages As XmlElement
    Protected ndeSettings As XmlElement
    Protected ndeTasks As XmlElement
    Protected ndeTaskLinks As XmlElement
    Protected ndeMenu As XmlElement
    Protected ndeRoles As XmlElement
    Protected ndeTables As XmlElement
    Protected ndeSPs As XmlElement
    Protected ndeDependency As XmlElement
    Protected ndeModuleDefs As XmlElement
    Protected ndeFiles As XmlElement

    Protected ConfigurationList As beldaVan.Factory.Configuration.ConfigurationList

    Protected _InstalledConfigs As ConfigItems
    Protected _Conflict As Boolean = False 'used as override for questions
    Protected _ForceInstall As Boolean = False
    Protected _InstallDirectory As String = ""
    Protected _WebDirectory As String = ""
    Protected _QuickPack As String = ""
    ''' <summary>
    ''' Default used until a caller sets CommandTimeout.
    ''' </summary>
    Protected _CommandTimeout As Integer = 30
    Protected _DatabaseName As String = ""
    Protected _ConnectionString As String = ""
    Protected _ForceTables As Boolean = False
    Protected _Password As String = ""
    ''' <summary>
    ''' Created with the object so the read-only properties below never return Nothing.
    ''' </summary>
    Protected _DuplicateFiles As New Collections.Hashtable
    Protected _MissingFiles As New Collections.Hashtable
    Friend _PackFiles As New Collections.Hashtable 'Collection of files to be placed in pack - RELATIVEPATH,FULLPATH
    Protected _ConfigID As Integer
    Protected _PortalID As Integer = -1
    Protected _DeleteSupportFiles As Boolean = False
    Protected _ClearInitialDirectory As Boolean = False
    ''' <summary>
    ''' Read through PackInfo, which creates it on first use.
    ''' </summary>
    Protected _PackInfo As ConfigItem

#End Region

    ''' <summary>
    ''' Registers the license keys for the Xceed zip, file system and compression libraries when the
    ''' object is created, ahead of any archive work.
    ''' </summary>
    Public Sub New()
        Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"
        Xceed.FileSystem.Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"
        Xceed.Compression.Formats.Licenser.LicenseKey = "YOUR-XCEED-COMPRESSION-LICENSE-KEY"
    End Sub

#Region " Properties "

    Public Property IgnoreNullIfDefault() As Boolean
        Get
            Return _IgnoreNullIfDefault
        End Get
        Set(ByVal Value As Boolean)
            _IgnoreNullIfDefault = Value
        End Set
    End Property

    Public Property SPValues() As Microsoft.VisualBasic.Collection
        Get
            Return _SPValues
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            _SPValues = Value
        End Set
    End Property

    Public Property SPNames() As Hashtable
        Get
            Return _SPNames
        End Get
        Set(ByVal Value As Hashtable)
            _SPNames = Value
        End Set
    End Property

    Public Property Config() As XmlElement
        Get
            Return Me.ndeConfig
        End Get
        Set(ByVal Value As XmlElement)
            Me.ndeConfig = Value
        End Set
    End Property

    Public Property Sections() As XmlElement
        Get
            Return Me.ndeSections
        End Get
        Set(ByVal Value As XmlElement)
            Me.ndeSections = Value
        End Set
    End Property

    Public Property Pages() As XmlElement
        Get
            Return Me.ndePages
        End Get
        Set(ByVal Value As XmlElement)
            Me.ndePages = Value
        End Set
    End Property

    Public Property Settings() As XmlElement
        Get
            Return Me.ndeSettings
        End Get
        Set(ByVal Value As XmlElement)
            Me.ndeSettings = Value
        End Set
    End Property

    Public Property Tables() As XmlElement
        Get
            Return Me.ndeTables
        End Get
        Set(ByVal Value As XmlElement)
            Me.ndeTables = Value
        End Set
    End Property

    Public Property SPs() As XmlElement
        Get
            Return Me.ndeSPs
        End Get
        Set(ByVal Value As XmlElement)
            Me.ndeSPs = Value
        End Set
    End Property

    Public Property Dependency() As XmlElement
        Get
            Return Me.ndeDependency
        End Get
        Set(ByVal Value As XmlElement)
            Me.ndeDependency = Value
        End Set
    End Property

    Public Property ModuleDefs() As XmlElement
        Get
            Return Me.ndeModuleDefs
        End Get
        Set(ByVal Value As XmlElement)
            Me.ndeModuleDefs = Value
        End Set
    End Property

    Public Property Files() As XmlElement
        Get
            Return Me.ndeFiles
        End Get
        Set(ByVal Value As XmlElement)
            Me.ndeFiles = Value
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

    Public Property ForceInstall() As Boolean
        Get
            Return _ForceInstall
        End Get
        Set(ByVal Value As Boolean)
            _ForceInstall = Value
        End Set
    End Property

    Public Property InstallDirectory() As String
        Get
            Return _InstallDirectory
        End Get
        Set(ByVal Value As String)
            _InstallDirectory = Value
            ' Appends a trailing backslash so paths can be joined by plain concatenation: C:\Temp
            ' becomes C:\Temp\, while an empty value stays empty so VerifyStartup still reports it
            ' as blank.
            If _InstallDirectory.Length <> 0 AndAlso Not _InstallDirectory.EndsWith("\") Then
                _InstallDirectory &= "\"
            End If
        End Set
    End Property

    Public Property WebDirectory() As String
        Get
            Return _WebDirectory
        End Get
        Set(ByVal Value As String)
            _WebDirectory = Value
            ' Same rule as InstallDirectory: a non-empty value always ends with a backslash.
            If _WebDirectory.Length <> 0 AndAlso Not _WebDirectory.EndsWith("\") Then
                _WebDirectory &= "\"
            End If
        End Set
    End Property

    Public Property QuickPack() As String
        Get
            Return _QuickPack
        End Get
        Set(ByVal Value As String)
            _QuickPack = Value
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

    Public Property ForceTables() As Boolean
        Get
            Return _ForceTables
        End Get
        Set(ByVal Value As Boolean)
            _ForceTables = Value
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

    Public ReadOnly Property DuplicateFiles() As Collections.Hashtable
        Get
            Return _DuplicateFiles
        End Get
    End Property

    Public ReadOnly Property MissingFiles() As Collections.Hashtable
        Get
            Return _MissingFiles
        End Get
    End Property

    Public ReadOnly Property PackFiles() As Collections.Hashtable
        Get
            Return _PackFiles
        End Get
    End Property

    Public Property ConfigID() As Integer
        Get
            Return _ConfigID
        End Get
        Set(ByVal Value As Integer)
            _ConfigID = Value
        End Set
    End Property

    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value
        End Set
    End Property

    Public Property DeleteSupportFiles() As Boolean
        Get
            Return _DeleteSupportFiles
        End Get
        Set(ByVal Value As Boolean)
            _DeleteSupportFiles = Value
        End Set
    End Property

    Public Property ClearInitialDirectory() As Boolean
        Get
            Return _ClearInitialDirectory
        End Get
        Set(ByVal Value As Boolean)
            _ClearInitialDirectory = Value
        End Set
    End Property

    Public Property PackInfo() As ConfigItem
        Get
            ' Creates a default item named Blank on first read, and sets Parent to this object on
            ' every read, so an item assigned through the setter is also linked here once it is
            ' read.
            If _PackInfo Is Nothing Then
                _PackInfo = New ConfigItem("Blank")
            End If
            _PackInfo.Parent = Me
            Return _PackInfo
        End Get
        Set(ByVal Value As ConfigItem)
            _PackInfo = Value
        End Set
    End Property

    Private _ChangeMajor As Boolean
    Public Property ChangeMajor() As Boolean
        Get
            Return _ChangeMajor
        End Get
        Set(ByVal Value As Boolean)
            _ChangeMajor = Value
        End Set
    End Property

    Private _ChangeMinor As Boolean
    Public Property ChangeMinor() As Boolean
        Get
            Return _ChangeMinor
        End Get
        Set(ByVal Value As Boolean)
            _ChangeMinor = Value
        End Set
    End Property

#End Region

#Region " Dependency Check "

    ''' <summary>
    ''' Rebuilds _TableHash from the rows returned when -1 is passed; a duplicate IDConfigTables
    ''' makes Hashtable.Add throw, which is published and leaves the table partly filled.
    ''' </summary>
    Friend Sub FillDependencyTables()
        Dim Data As SqlDataReader

        Try
            SetConnection()

            'Build a reference has to quickly access the config id from the table id referernce
            _TableHash = New collections.hashtable

            Data = objConfig.GetConfigTablesSR(-1)

            If Not Data Is Nothing AndAlso Data.HasRows Then
                While Data.Read
                    _TableHash.Add(CType(Data("IDConfigTables"), Integer), CType(Data("ConfigID"), Integer))
                End While
            End If

            ' The reader is closed after the loop so the connection is freed for the next query.
            If Not Data Is Nothing Then
                Data.Close()
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        Finally
            Data = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds _ConfigHash from the dependency rows of ConfigID, then makes sure ConfigID itself
    ''' is present; a duplicate IDConfig throws, is published, and leaves the table partly filled.
    ''' </summary>
    Friend Sub FillConfigDepends(ByVal ConfigID As Integer)
        Dim Data As SqlDataReader

        Try
            SetConnection()

            _ConfigHash = New collections.hashtable

            Data = objConfig.GetConfigDependSR(ConfigID)

            If Not Data Is Nothing AndAlso Data.HasRows Then
                While Data.Read
                    _ConfigHash.Add(CType(Data("IDConfig"), Integer), CType(Data("Title"), String))
                End While
            End If

            ' The scanned config's own items must never count as remote, so its id is added when
            ' the query omits it: for config 7 with no row for 7, key 7 gets the title Current
            ' Config.
            If Not _ConfigHash.ContainsKey(ConfigID) Then
                _ConfigHash.Add(ConfigID, "Current Config")
            End If

            If Not Data Is Nothing Then
                Data.Close()
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        Finally
            Data = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns False only when an exception is thrown; collisions leave the result True, so callers
    ''' must check collisionHash.Count. Each message is keyed by the table's count before the add,
    ''' giving keys 0, 1, 2 in the order the collisions were found.
    ''' </summary>
    Public Function ScanDependency(ByVal IDConfig As Integer, ByRef collisionHash As System.Collections.Hashtable) As Boolean
        Dim blnResult As Boolean = True
        Dim tempDataSet As DataSet
        Dim tempDataView As DataView
        Dim cnt As Integer = 0
        Dim modModuleDefDB As ModulesDB
        Dim drwModuleDefs As DataRowView
        Dim drwPages As DataRowView
        Dim drwSections As DataRowView
        Dim drwStoredProcedures As DataRowView
        Dim drwTables As DataRowView
        Dim ColumnDataReader As SqlDataReader
        Dim FieldList As String
        Dim TableList As String
        Dim ModuleDefDataReader As SqlDataReader
        Try
            ' Must run first: it sets up objConfig through SetConnection and fills _ConfigHash,
            ' which every check below reads.
            Me.FillConfigDepends(IDConfig)

            ' The caller's table is replaced, not added to, so results from an earlier scan never
            ' carry over.
            collisionHash = New System.Collections.Hashtable

            'SCAN TABLES
            tempDataSet = objConfig.GetConfigTablesDS(IDConfig)

            tempDataView = New DataView(tempDataSet.Tables(0))

            cnt = 0

            For Each drwTables In tempDataView
                cnt += 1
                ' Progress reports the 1-based position against the row count, for example 3 of
                ' 10.
                Me.SendProgress(cnt, "Analysizing tables", tempDataView.Count, False)

                'Check the fields of the table
                ColumnDataReader = objConfig.GetConfigFieldsSR(CType(drwTables("IDConfigTables"), Integer))

                FieldList = ""
                If ColumnDataReader.HasRows Then
                    While ColumnDataReader.Read
                        ' Fields with a ConfigFieldsID of zero or less are skipped; for the rest,
                        ' the GetFieldData result is looked up as a config id, and each field
                        ' whose id falls outside the set is listed by name.
                        If CType(ColumnDataReader("ConfigFieldsID"), Integer) > 0 Then
                            If Not _ConfigHash.ContainsKey(Me.GetFieldData(CType(ColumnDataReader("ConfigFieldsID"), Integer))) Then
                                FieldList &= ColumnDataReader("name") & ", "
                            End If
                        End If
                    End While
                End If
                If FieldList.Length > 0 Then
                    FieldList = FieldList.TrimEnd(CType(",", Char))
                    collisionHash.Add(collisionHash.Count, "Table : " & drwTables("title") & " has a remote field reference on field: " & FieldList)
                End If

                If Not ColumnDataReader Is Nothing Then
                    ColumnDataReader.Close()
                End If
            Next 'Table

            'SCAN STORED PROCEDURES
            tempDataSet = objConfig.GetConfigSPDS(IDConfig)

            tempDataView = New DataView(tempDataSet.Tables(0))

            cnt = 0

            For Each drwStoredProcedures In tempDataView
                cnt += 1
                Me.SendProgress(cnt, "Analysizing stored procedures", tempDataView.Count, False)

                ColumnDataReader = objConfig.GetConfigSPLinkTableSR(CType(drwStoredProcedures("IDConfigSP"), Integer), False)

                TableList = ""
                If ColumnDataReader.HasRows Then
                    While ColumnDataReader.Read
                        ' Each linked table row carries its owning ConfigID; the names of tables
                        ' owned outside the dependency set are collected.
                        If Not _ConfigHash.ContainsKey(CType(ColumnDataReader("ConfigID"), Integer)) Then
                            TableList &= ColumnDataReader("name") & ", "
                        End If
                    End While
                End If
                If TableList.Length > 0 Then
                    TableList = TableList.TrimEnd(CType(",", Char))
                    collisionHash.Add(collisionHash.Count, "SP : " & drwStoredProcedures("title") & " has a table reference to: " & TableList)
                End If

                If Not ColumnDataReader Is Nothing Then
                    ColumnDataReader.Close()
                End If
            Next 'SP

            ' Built here, after the table and stored procedure scans, because the section and
            ' module checks below map a table id to its owning config through _TableHash.
            Me.FillDependencyTables()

            'SCAN SECTIONS
            tempDataSet = objConfig.GetConfigSectionsDS(IDConfig)

            tempDataView = New DataView(tempDataSet.Tables(0))

            cnt = 0
            For Each drwSections In tempDataView
                cnt += 1
                Me.SendProgress(cnt, "Analysizing sections", tempDataView.Count, False)

                ' A section whose table id is unknown to _TableHash is skipped. Otherwise its
                ' owning config is checked: if table 12 is owned by config 3, the section is a
                ' collision when 3 is not in _ConfigHash.
                If Not _TableHash.ContainsKey(CType(drwSections("configtablesid"), Integer)) Then
                    Continue For
                Else
                    If Not _ConfigHash.ContainsKey(_TableHash(CType(drwSections("configtablesid"), Integer))) Then
                        collisionHash.Add(collisionHash.Count, "Section : " & drwSections("Title") & " has a remote table reference")
                    End If
                End If

            Next 'SECTION

            'SCAN MODULE DEFINITIONS
            modModuleDefDB = New ModulesDB(_ConnectionString)
            tempDataSet = modModuleDefDB.GetModuleDefByConfigDS(IDConfig, True)

            tempDataView = New DataView(tempDataSet.Tables(0))

            cnt = 0
            For Each drwModuleDefs In tempDataView
                cnt += 1
                Me.SendProgress(cnt, "Analysizing modules", tempDataView.Count, False)

                ' Same test as for sections: unknown table ids are skipped, and a known table
                ' owned outside the set is a collision.
                If Not _TableHash.ContainsKey(CType(drwModuleDefs("configtablesid"), Integer)) Then
                    Continue For
                Else
                    If Not _ConfigHash.ContainsKey(_TableHash(CType(drwModuleDefs("configtablesid"), Integer))) Then
                        collisionHash.Add(collisionHash.Count, "Module Definition : " & drwModuleDefs("FriendlyName") & " has a remote table reference")
                    End If
                End If

            Next 'MODULEDEFINITION - ModuleDefinitions

            'SCAN PAGES
            tempDataSet = objConfig.GetConfigPagesDS(IDConfig)

            tempDataView = New DataView(tempDataSet.Tables(0))

            cnt = 0
            For Each drwPages In tempDataView
                cnt += 1
                Me.SendProgress(cnt, "Analysizing pages", tempDataView.Count, False)

                ' Pages with moduledefid -1 are skipped; for each other page the module definition
                ' is read, and its owning config is checked against the set.
                If drwPages("moduledefid") <> -1 Then
                    ModuleDefDataReader = modModuleDefDB.GetSingleModuleDef(drwPages("moduledefid"))
                    If ModuleDefDataReader.Read Then
                        If Not _ConfigHash.ContainsKey(CType(ModuleDefDataReader("ConfigID"), Integer)) Then
                            collisionHash.Add(collisionHash.Count, "Config Page : " & drwPages("name") & " has a module definition reference to: " & ModuleDefDataReader("FriendlyName"))
                        End If
                    End If

                    ' Closed for each page so that only one module definition reader is open at a
                    ' time.
                    If Not ModuleDefDataReader Is Nothing Then
                        ModuleDefDataReader.Close()
                    End If
                End If

            Next 'PAGE

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            blnResult = False
        End Try

        Return blnResult
    End Function

#End Region

#Region " Other Functions "

    ''' <summary>
    ''' Checks the settings in a fixed order, raises msgError for the first failure only, and
    ''' returns False. With operationPack True, the quick pack file need not exist and the web
    ''' directory is not checked, but the connection string, quick pack name and temporary directory
    ''' still are.
    ''' </summary>
    Public Function VerifyStartup(Optional ByVal operationPack As Boolean = False) As Boolean
        If Me._ConnectionString.Length = 0 Then
            RaiseEvent msgError(Me, New QuickPackEventArgs("Connection String is blank"))
            Return False
        ElseIf Me._QuickPack.Length = 0 Then
            RaiseEvent msgError(Me, New QuickPackEventArgs("Quickpack is blank"))
            Return False
        ElseIf Not operationPack AndAlso Not System.IO.File.Exists(Me._QuickPack) Then
            RaiseEvent msgError(Me, New QuickPackEventArgs("Quickpack is not found"))
            Return False
        ElseIf Not operationPack AndAlso Me._WebDirectory.Length = 0 Then
            RaiseEvent msgError(Me, New QuickPackEventArgs("Destination web directory is blank"))
            Return False
        ElseIf Not operationPack AndAlso Not System.IO.Directory.Exists(Me._WebDirectory) Then
            RaiseEvent msgError(Me, New QuickPackEventArgs("Destination web directory is not found"))
            Return False
        ElseIf Me._InstallDirectory.Length = 0 Then
            RaiseEvent msgError(Me, New QuickPackEventArgs("Temporary directory is blank"))
            Return False
        ElseIf Not System.IO.Directory.Exists(Me._InstallDirectory) Then
            RaiseEvent msgError(Me, New QuickPackEventArgs("Temporary directory is not found"))
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Creates objConfig only once; a later change to ConnectionString does not replace an existing
    ''' instance.
    ''' </summary>
    Friend Sub SetConnection()
        If Me.objConfig Is Nothing Then
            objConfig = New ConfigDB(Me._ConnectionString)
        End If
    End Sub

#End Region

End Class
