' Holds the Configuration objects of one portal as a name-keyed collection and moves their data
' between the database, the disk and an XML pack. Load and AddConfiguration read configuration
' rows through ConfigDB, load each Configuration, work out its directory through the Parent chain
' up to the PortalMaster and add it under its Name. Save, the two CreateConfiguration overloads
' and RemoveConfiguration write single rows back. Clone and Pack walk the tables of the loaded
' configurations: CopyTable or PackTable inserts rows and records, per table name in _hasTables, a
' map from each source key to its new key, and Clone then hands those maps to SyncTables, which
' rewrites foreign keys with help from ReadPortal and ReadDefinition. Pack also writes page and
' setting listings into _xmlPack, limited to configurations flagged in _hasPacks, while events
' from RoleList and from each Configuration are re-raised through the private Send subs as this
' list's own events.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports beldaVan.Data
Imports System.Web
Imports System.IO

Namespace Configuration
#Region " Configuration "

    ''' <summary>
    ''' Items are added under their Name, which is also the key that Remove and the default indexer
    ''' use; the indexer turns a name into a position through the inherited _Value map and then
    ''' reads _Items. Clone and Pack keep their working state (portal IDs, key maps, XML document,
    ''' ConfigDB objects) in fields of the instance rather than in locals, so a second run started
    ''' on the same instance before the first ends would overwrite that state.
    ''' </summary>
    Public Class ConfigurationList
        Inherits SysBaseCollection

        ''' <summary>
        ''' Record-level progress inside one step, such as rows copied by CopyTable or records
        ''' rewritten by SyncTables; the same event from RoleList and from each Configuration is
        ''' forwarded here with the child kept as sender.
        ''' </summary>
        Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        ''' <summary>
        ''' Errors from this class, from RoleList and from each loaded Configuration all arrive
        ''' here. Most failures are reported through this event together with a False result instead
        ''' of being thrown, so a caller that ignores the event only sees the False.
        ''' </summary>
        Public Event ConfigError(ByVal sender As Object, ByVal e As IEventable)
        ''' <summary>
        ''' e is ByRef, so a handler of this event may replace the event object and the variable
        ''' passed to RaiseEvent is changed with it.
        ''' </summary>
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
        ''' <summary>
        ''' Table-level progress for Clone and Pack: Record and Total of 0 and 0 mark the start and
        ''' the end of a run, a counter over the table total marks each main table, and -1 and -1
        ''' mark a sub-table reached by recursion.
        ''' </summary>
        Public Event TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)

        Private curRecord As Integer
        Private curTotal As Integer
        ''' <summary>
        ''' Prefixed to the sub-table progress messages that CopyTable and PackTable send through
        ''' TotalProgressEvent.
        ''' </summary>
        Private curMain As String

#Region " Properties "

        ''' <summary>
        ''' Tree node holding the UI nodes of the configurations; RemoveConfiguration removes the
        ''' configuration's own Node from this node's Items, so it has to be set before that call.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Node As Xceed.SmartUI.Controls.TreeView.Node
        ''' <summary>
        ''' Owning PortalMaster. Each Configuration gets this list as its Parent, so
        ''' aConfig.Parent.Parent is this PortalMaster, whose WebDirectory serves portal
        ''' configurations, and aConfig.Parent.Parent.Parent is the object above it, whose
        ''' HubDirectory holds master templates.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Parent As beldaVan.Factory.Portal.PortalMaster
        ''' <summary>
        ''' Set to True only at the end of a Load that got through the configuration query, even
        ''' when some individual configurations in it failed to load.
        ''' </summary>
        Private _IsLoaded As Boolean = False
        ''' <summary>
        ''' SendConfigVerbose, SendConfigError and SendProgress are the handlers attached to
        ''' RoleList and to each Configuration; they re-raise the child's event with the child still
        ''' as sender. Every RemoveHandler in the class names the same AddressOf targets, so it
        ''' detaches exactly these handlers.
        ''' </summary>
        Private Sub SendConfigVerbose(ByVal sender As Object, ByRef e As IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub
        Private Sub SendConfigError(ByVal sender As Object, ByVal e As IEventable)
            RaiseEvent ConfigError(sender, e)
        End Sub
        Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub
        ''' <summary>
        ''' Friend rather than Private, so other types in the assembly can push table-level progress
        ''' through this list's TotalProgressEvent.
        ''' </summary>
        Friend Sub SendTotalProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent TotalProgressEvent(sender, aMessage, Record, Total)
        End Sub
        ''' <summary>
        ''' Passed to Configuration.Load for each item added by Load or AddConfiguration. Load
        ''' overwrites it with its mDeepLoad argument on every call, so Reload turns it back to
        ''' False.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DeepLoad() As Boolean
            Get
                Return _DeepLoad
            End Get
            Set(ByVal Value As Boolean)
                _DeepLoad = Value
            End Set
        End Property
        ''' <summary>
        ''' Portal whose configurations Load reads. The constructor defaults it to -1, the PortalID
        ''' value that Load and AddConfiguration treat as a master configuration when choosing a
        ''' directory, and Load leaves it unchanged when passed -2.
        ''' </summary>
        Private _PortalID As Integer
        <System.ComponentModel.Browsable(False)> _
        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                _PortalID = Value
            End Set
        End Property
        Private _DeepLoad As Boolean = False
        ''' <summary>
        ''' Each database method checks this for length 0 first and raises 'Connection string not
        ''' set' through ConfigError instead of connecting.
        ''' </summary>
        Private _ConnectionString As String
        <System.ComponentModel.Browsable(False)> _
        Public Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property
        ''' <summary>
        ''' Roles of the portal. The constructor creates one so Save can run before any Load; Load
        ''' replaces it with a fresh RoleList and attaches the forwarding handlers again, so a
        ''' reference read from RoleList before that Load no longer points at the list's roles.
        ''' </summary>
        Private WithEvents _RoleList As RoleList

        <System.ComponentModel.Browsable(False)> _
        Public Property RoleList() As RoleList
            Get
                Return _RoleList
            End Get
            Set(ByVal Value As RoleList)
                _RoleList = Value
            End Set
        End Property

        ''' <summary>
        ''' Looks up a configuration by its Name, the key used by Add. An unknown name, or any
        ''' exception during the lookup, gives Nothing rather than an error.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Default Public ReadOnly Property Configurations(ByVal EnumValue As String) As Configuration
            Get
                Try
                    If _Value.ContainsKey(EnumValue) Then
                        Return _Items(_Value(EnumValue))
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Compares the two lists by qpGUID only. Entries of aConfigList are stored with marker 1;
        ''' each entry of Me either removes its match or is stored with marker 2. With Identical any
        ''' leftover fails; otherwise only a leftover 1, a GUID of aConfigList missing from Me,
        ''' fails. Example: aConfigList {A,B} and Me {A,B,C} leave {C:2}, so Identical gives False
        ''' and Identical:=False gives True; Me {A,C} leaves {B:1,C:2}, False either way. A qpGUID
        ''' repeated within aConfigList makes Hashtable.Add throw.
        ''' </summary>
        Public Function IsMatch(ByRef aConfigList As ConfigurationList, Optional ByVal Identical As Boolean = True) As Boolean
            Dim mAll As New System.Collections.Hashtable, aMatch As Boolean = True
            Dim aConfig As Configuration, mEntry As String
            For Each aConfig In aConfigList
                mAll.Add(aConfig.qpGUID, 1)
            Next
            For Each aConfig In Me
                If mAll.ContainsKey(aConfig.qpGUID) Then
                    mAll.Remove(aConfig.qpGUID)
                Else
                    mAll.Add(aConfig.qpGUID, 2)
                End If
            Next
            If Identical Then
                If mAll.Count > 0 Then Return False Else Return True
            Else
                If mAll.Count > 0 Then
                    For Each mEntry In mAll.Values
                        If mEntry = 1 Then Return False
                    Next
                    Return True
                Else
                    Return True
                End If
            End If
        End Function

        ''' <summary>
        ''' Only stores the settings and builds the RoleList; no configurations are read until Load
        ''' is called.
        ''' </summary>
        Public Sub New(ByVal mConnection As String, Optional ByVal aPortalID As Integer = -1)
            _ConnectionString = mConnection
            _PortalID = aPortalID
            _RoleList = New RoleList(_ConnectionString)
            _RoleList.Parent = Me
            AddHandler _RoleList.RoleListError, AddressOf SendConfigError
            AddHandler _RoleList.VerboseEvent, AddressOf SendConfigVerbose
            AddHandler _RoleList.ProgressEvent, AddressOf SendProgress
        End Sub

        ''' <summary>
        ''' Saves each configuration and then the roles without stopping at a failure, so one bad
        ''' item does not prevent the rest from being written; the result is False if any of them
        ''' failed.
        ''' </summary>
        Public Function Save() As Boolean
            Dim aConfig As Configuration, tValue As Boolean = True
            For Each aConfig In Me
                If Not SaveConfiguration(aConfig.ID) Then tValue = False
            Next
            If Not _RoleList.Save Then tValue = False

            Return tValue
        End Function

        ''' <summary>
        ''' Writes one configuration by ID. The item has to be in this list already, found through
        ''' ConfigurationExist; its database row is then updated if GetSingleConfig returns it, or
        ''' inserted if not. If the ID is not in the list, ConfigError is raised and the method
        ''' returns False.
        ''' </summary>
        Public Function SaveConfiguration(ByVal ConfigID As Integer) As Boolean
            Dim aConfig As Configuration, aDB As ConfigDB, aReader As SqlClient.SqlDataReader

            If _ConnectionString.Length = 0 Then
                RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("SaveConfiguration", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If

            If ConfigurationExist(ConfigID, aConfig) Then

                aDB = New ConfigDB(_ConnectionString)
                aReader = aDB.GetSingleConfig(aConfig.ID)
                Try
                    ' A readable row means the configuration already exists in the database, so it
                    ' is updated in place; the reader is closed in Finally even when the update or
                    ' insert throws.
                    If aReader.Read Then
                        aDB.UpdateConfig(aConfig.ID, aConfig.Title, aConfig.Name, aConfig.PortalID, Math.Abs(CInt(aConfig.Release)), aConfig.Description, aConfig.MasterID, aConfig.qpGUID, aConfig.Major, aConfig.Minor, aConfig.Revision)
                    Else
                        ' The new database ID replaces aConfig.ID; the collection key is the Name,
                        ' so the item stays reachable under the same key.
                        aConfig.ID = aDB.AddConfig(aConfig.Title, aConfig.Name, aConfig.PortalID, Math.Abs(CInt(aConfig.Release)), aConfig.Description, aConfig.MasterID, aConfig.qpGUID, aConfig.Major, aConfig.Minor, aConfig.Revision)
                    End If
                Finally
                    aReader.Close()
                End Try
                Return True
            Else
                RaiseEvent ConfigError(Me, _
                    New DbaseEventArgs("SaveConfiguration", EventArgType.Message, EventLogEntryType.Error, "Configuration does not exist", ""))
            End If
        End Function
        ''' <summary>
        ''' Removes one configuration from four places in order: its roles from RoleList when
        ''' tRemoveRoles is set, its database row, its node under Node, and finally its entry in
        ''' this collection, whose Remove result becomes the method's result. There is no Try block,
        ''' so an exception part way leaves the earlier steps done and reaches the caller. An ID not
        ''' in the list raises ConfigError and returns False.
        ''' </summary>
        Public Function RemoveConfiguration(ByVal ConfigID As Integer, Optional ByVal tRemoveRoles As Boolean = True) As Boolean
            Dim aConfig As Configuration, aDB As ConfigDB

            If _ConnectionString.Length = 0 Then
                RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("RemoveTask", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If

            If ConfigurationExist(ConfigID, aConfig) Then
                aDB = New ConfigDB(_ConnectionString)
                If tRemoveRoles Then
                    Dim aRole As ConfigRoles
                    For Each aRole In aConfig.Roles
                        _RoleList.RemoveByCode(aRole.RolesCode)
                    Next
                End If

                'Call DB Class function to remove it
                aDB.DeleteConfig(aConfig.ID)
                CType(Node, Xceed.SmartUI.SmartItem).Items.Remove(aConfig.Node)
                Return Remove(aConfig.Name)
            Else
                RaiseEvent ConfigError(Me, _
                    New DbaseEventArgs("RemoveConfiguration", EventArgType.Message, EventLogEntryType.Error, "Task does not exist", ""))
            End If
        End Function

        ''' <summary>
        ''' Creates a new configuration from the values already set on aConfig: it is inserted for
        ''' the current portal with release 1 and master ID 0, then read back and added through
        ''' AddConfiguration. Any exception is published and makes the result False.
        ''' </summary>
        Public Function CreateConfiguration(ByRef aConfig As Configuration) As Boolean
            Dim aDB As ConfigDB, aReader As SqlClient.SqlDataReader, aID As Integer, tPortalID As Integer
            Dim tValue As Boolean = True

            If _ConnectionString.Length = 0 Then
                RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("CreateConfiguration", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If

            Try
                'Add master configuration record

                aDB = New ConfigDB(_ConnectionString)
                aConfig.PortalID = _PortalID
                aConfig.ID = aDB.AddConfig(aConfig.Title, aConfig.Name, _PortalID, 1, aConfig.Description, 0, aConfig.qpGUID, aConfig.Major, aConfig.Minor, aConfig.Revision)
                ' AddConfiguration assigns a new Configuration to its ByRef parameter, so after
                ' this call the caller's variable refers to the freshly loaded instance, not to
                ' the object that was passed in.
                tValue = AddConfiguration(aConfig.ID, aConfig)

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                tValue = False
            End Try

            Return tValue
        End Function
        ''' <summary>
        ''' Creates this portal's own copy of a master configuration: the master row is copied with
        ''' release 0 and MasterID set to ConfigMasterID, followed by its pages, its settings and
        ''' the module definitions tied to it, and the new row is then loaded through
        ''' AddConfiguration. ConfigMasterID 0 is refused with a ConfigError. aConfig, when given,
        ''' receives the loaded instance.
        ''' </summary>
        Public Function CreateConfiguration(ByVal ConfigMasterID As Integer, Optional ByRef aConfig As Configuration = Nothing) As Boolean
            Dim aDB As ConfigDB, aID As Integer
            Dim tValue As Boolean = True, tabReader As System.Data.DataView, mDR As System.Data.DataRowView, tReader As System.Data.SqlClient.SqlDataReader
            Dim mDS As System.Data.DataSet

            If _ConnectionString.Length = 0 Then
                RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("CreateConfiguration", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If

            If ConfigMasterID = 0 Then
                RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("CreateConfiguration", EventArgType.Message, EventLogEntryType.Error, "This is designed to create from a master configuration.  Please set the MasterConfigID to a valid ID", ""))
                Return False
            End If

            Try
                'Add master configuration record

                aDB = New ConfigDB(_ConnectionString)

                'Get the master configuration values
                tReader = aDB.GetSingleConfig(ConfigMasterID)

                If tReader.Read Then
                    ' The copied row keeps the master's Title, Name, Description, qpGUID and
                    ' version numbers, read from cMajor, cMinor and cRev, so the portal copy
                    ' shares its qpGUID with the master.
                    aID = aDB.AddConfig(tReader("Title"), tReader("Name"), _PortalID, 0, tReader("Description"), ConfigMasterID, tReader("qpGUID"), tReader("cMajor"), tReader("cMinor"), tReader("cRev"))

#Region " Pages "
                    'Get all the pages from the master listing and copy them to the portal listing
                    mDS = aDB.GetConfigPagesDS(ConfigMasterID)
                    ' Each page row of the master is re-inserted under aID with its column values
                    ' unchanged, including tabid, elid and ModuleDefID.
                    tabReader = New System.Data.DataView(mDS.Tables(0))

                    Dim counter As Integer = 0
                    For Each mDR In tabReader
                        counter += 1
                        RaiseEvent ProgressEvent(counter, "Creating config pages", tabReader.Count, 0)
                        aDB.AddConfigPages(aID, mDR("Title"), mDR("Name"), mDR("Description"), mDR("tabIndex"), mDR("tabid"), mDR("elid"), mDR("ModuleDefID"), mDR("Release"), mDR("IsValid"))
                    Next
#End Region

#Region " Settings "
                    'Get all the settings from the master listing and copy them to the portal listing
                    mDS = aDB.GetConfigSettingsDS(ConfigMasterID)
                    ' Settings are copied the same way, keeping each setting's value and its
                    ' section columns exactly as they are in the master.
                    tabReader = New System.Data.DataView(mDS.Tables(0))

                    counter = 0
                    For Each mDR In tabReader
                        counter += 1
                        RaiseEvent ProgressEvent(counter, "Creating config settings", tabReader.Count, 0)
                        aDB.AddConfigSettings(aID, mDR("Title"), mDR("Name"), mDR("Description"), mDR("cType"), mDR("aValue"), mDR("Release"), mDR("Required"), mDR("IsNew"), mDR("SectionID"), mDR("SectionType"), mDR("SectionPortalID"))
                    Next
#End Region

#Region " Modules "
                    'Based upon the master configuration add any module definitions that are necessary
                    'Default releases still allow for any deletion of the module as this will be done on
                    'the client side.
                    Dim mData As New beldaVan.Data.ModulesDB(_ConnectionString)
                    ' Module definitions linked to the master are added to this portal, tied to
                    ' the new configuration ID aID and carrying over each definition's mdGUID.
                    mDS = mData.GetModuleDefByConfigDS(ConfigMasterID, True)
                    tabReader = New System.Data.DataView(mDS.Tables(0))
                    counter = 0
                    For Each mDR In tabReader
                        counter += 1
                        RaiseEvent ProgressEvent(counter, "Creating module definitions", tabReader.Count, 0)
                        mData.AddModuleDef(_PortalID, mDR("FriendlyName"), mDR("DesktopSrc"), mDR("EditSrc"), mDR("MobileSrc"), mDR("Release"), Now, mDR("OrderBy"), mDR("TitleField"), mDR("PortalField"), mDR("IDField"), aID, mDR("Description"), mDR("IDModuleDef"), mDR("WhereField"), mDR("FromField"), False, 0, 0, -1, mDR("mdGUID"), mDR("RequirePack"), mDR("ConfigTablesID"), mDR("defType"), mDR("ReleaseVal"))
                    Next
#End Region

                    ' Reached only when the master row was read; the new configuration is then
                    ' loaded and added under its Name.
                    tValue = AddConfiguration(aID, aConfig)
                End If

                'Close the reader
                tReader.Close()

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                tValue = False

            Finally
                ' Closes the reader on the exception path as well; on success it was already
                ' closed above.
                If Not tReader Is Nothing Then tReader.Close()
                tReader = Nothing
                mDR = Nothing
            End Try

            Return tValue
        End Function

        ''' <summary>
        ''' Loads configuration IDConfig into a new Configuration, gives it a directory and adds it
        ''' under its Name. Handlers are attached before Load so errors raised while loading are
        ''' forwarded, and detached again on each failure path so a discarded object stops raising
        ''' through this list. The ByRef aConfig receives the new object, including when loading
        ''' fails.
        ''' </summary>
        Public Function AddConfiguration(ByVal IDConfig As Integer, Optional ByRef aConfig As Configuration = Nothing) As Boolean
            Dim aReader As SqlClient.SqlDataReader, tReader As SqlClient.SqlDataReader
            Dim bResult As Boolean = True


            If _ConnectionString.Length = 0 Then
                RaiseEvent ConfigError(Me, _
               New DbaseEventArgs("AddConfiguration", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If

            Try
                aConfig = New Configuration(_ConnectionString)
                AddHandler aConfig.ConfigError, AddressOf SendConfigError
                AddHandler aConfig.VerboseEvent, AddressOf SendConfigVerbose
                AddHandler aConfig.ProgressEvent, AddressOf SendProgress


                ' Parent has to be set before the directory is worked out, because the directory
                ' comes from this list's PortalMaster reached through aConfig.Parent.
                aConfig.Parent = Me

                If aConfig.Load(IDConfig, _DeepLoad) Then

                    ' PortalID -1 marks a master configuration, whose directory is the
                    ' HubDirectory two levels above this list joined with its qpGUID, e.g.
                    ' HubDirectory 'H\' and qpGUID 'G' give 'H\G'. Any other portal uses the
                    ' PortalMaster's WebDirectory. Load repeats this logic, so both places have to
                    ' change together.
                    If aConfig.PortalID = -1 Then
                        'If we are creating a master list set the directory for the master templates
                        aConfig.Directory = aConfig.Parent.Parent.Parent.HubDirectory & aConfig.qpGUID
                    Else
                        'Check whether a bin directory is needed
                        If aConfig.Parent.Parent.WebDirectory.Length <> 0 AndAlso Not Directory.Exists(aConfig.Parent.Parent.WebDirectory & "\bin") Then
                            Directory.CreateDirectory(aConfig.Parent.Parent.WebDirectory & "bin")
                        End If
                        aConfig.Directory = aConfig.Parent.Parent.WebDirectory
                    End If


                    'Make sure the application directory exists
                    If Not Directory.Exists(aConfig.Directory) Then
                        ' The chosen directory is created when missing, so a configuration added
                        ' here has a folder on disk as soon as it is in the list.
                        Directory.CreateDirectory(aConfig.Directory)
                    End If

                    ' A False from Add leaves the loaded configuration outside the list, with its
                    ' handlers removed, and makes the method return False.
                    If Not Add(aConfig, aConfig.Name) Then
                        RaiseEvent ConfigError(Me, _
                    New DbaseEventArgs("AddConfiguration", EventArgType.Message, EventLogEntryType.Error, "Unable to add configuration", ""))
                        RemoveHandler aConfig.ConfigError, AddressOf SendConfigError
                        RemoveHandler aConfig.VerboseEvent, AddressOf SendConfigVerbose
                        RemoveHandler aConfig.ProgressEvent, AddressOf SendProgress
                        bResult = False
                    End If
                Else
                    RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("AddConfiguration", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration", ""))
                    RemoveHandler aConfig.ConfigError, AddressOf SendConfigError
                    RemoveHandler aConfig.VerboseEvent, AddressOf SendConfigVerbose
                    RemoveHandler aConfig.ProgressEvent, AddressOf SendProgress
                    bResult = False
                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("AddConfiguration", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration list", ex.Message & ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                RemoveHandler aConfig.ConfigError, AddressOf SendConfigError
                RemoveHandler aConfig.VerboseEvent, AddressOf SendConfigVerbose
                RemoveHandler aConfig.ProgressEvent, AddressOf SendProgress

                bResult = False
            Finally
                aReader = Nothing
                tReader = Nothing
            End Try
            Return bResult
        End Function

        ''' <summary>
        ''' Linear search by ID. In VB, comparing an Integer with Nothing compares it with 0, so ID
        ''' 0 never matches. On a miss retConfig is set to Nothing and the result is False.
        ''' </summary>
        Public Function ConfigurationExist(ByVal ConfigID As Integer, Optional ByRef retConfig As Configuration = Nothing) As Boolean
            Dim aConfig As Configuration

            For Each aConfig In Me
                If aConfig.ID = ConfigID And ConfigID <> Nothing Then
                    retConfig = aConfig
                    Return True
                End If
            Next
            retConfig = Nothing
        End Function
        ''' <summary>
        ''' Searches by Name when isName is True, otherwise by qpGUID, and returns the first match.
        ''' An empty search string never matches, so an item with an empty Name or qpGUID cannot be
        ''' found this way.
        ''' </summary>
        Public Function ConfigurationExist(ByVal qpGUIDorName As String, ByVal isName As Boolean, Optional ByRef retConfig As Configuration = Nothing) As Boolean
            Dim aConfig As Configuration

            For Each aConfig In Me
                If isName Then
                    If aConfig.Name = qpGUIDorName And qpGUIDorName <> String.Empty Then
                        retConfig = aConfig
                        Return True
                    End If
                Else
                    If aConfig.qpGUID = qpGUIDorName And qpGUIDorName <> String.Empty Then
                        retConfig = aConfig
                        Return True
                    End If
                End If
            Next
            retConfig = Nothing
        End Function
        ''' <summary>
        ''' Passes the keep-current values for connection and portal, so the same portal is read
        ''' again, but DeepLoad is reset to False.
        ''' </summary>
        Public Function Reload() As Boolean
            Return Load("", -2, False)
        End Function

        ''' <summary>
        ''' Rebuilds the list for a portal: applies any new connection or portal, reloads the
        ''' RoleList, resets the collection, then loads each configuration row returned by
        ''' GetConfigDS. A RoleList that fails to load is reported but does not stop the rest. The
        ''' result is True once the query succeeds, even if some items were skipped; only a failure
        ''' outside the per-item loop gives False.
        ''' </summary>
        Public Function Load(Optional ByVal mConnection As String = "", Optional ByVal aPortalID As Integer = -2, Optional ByVal mDeepLoad As Boolean = False) As Boolean
            Dim bResult As Boolean
            Dim ConfigDB As ConfigDB, i As Integer, mDS As System.Data.DataSet
            Dim aConfig As Configuration

            ' An empty mConnection and the -2 portal keep the stored values; mDeepLoad has no such
            ' sentinel and replaces DeepLoad every time.
            If mConnection <> "" Then _ConnectionString = mConnection
            If aPortalID <> -2 Then _PortalID = aPortalID
            _DeepLoad = mDeepLoad

            If _ConnectionString.Length = 0 Then
                RaiseEvent ConfigError(Me, _
                   New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))

                Return False
            End If

            _RoleList = New RoleList(_ConnectionString)
            _RoleList.Parent = Me
            AddHandler _RoleList.RoleListError, AddressOf SendConfigError
            AddHandler _RoleList.VerboseEvent, AddressOf SendConfigVerbose
            AddHandler _RoleList.ProgressEvent, AddressOf SendProgress

            If Not _RoleList.Load(_PortalID) Then
                RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Roles failed to load", ""))
            End If

            ' Runs after the roles and before the query, so whatever it does to the previous items
            ' happens even when the query below fails.
            ResetCollection()

            Try

                ConfigDB = New ConfigDB(_ConnectionString)

                mDS = ConfigDB.GetConfigDS(_PortalID, True)
                If mDS.Tables(0).Rows.Count > 0 Then
                    For i = 0 To mDS.Tables(0).Rows.Count - 1
                        ' Per-item Try: a configuration that throws is reported and its handlers
                        ' detached, and the loop moves on to the next row instead of abandoning
                        ' the load.
                        Try
                            aConfig = New Configuration(_ConnectionString)
                            AddHandler aConfig.ConfigError, AddressOf SendConfigError
                            AddHandler aConfig.VerboseEvent, AddressOf SendConfigVerbose
                            AddHandler aConfig.ProgressEvent, AddressOf SendProgress
                            aConfig.Parent = Me
                            ' Same directory rules as AddConfiguration; unlike there, the
                            ' configuration's directory is not created here when it is missing.
                            If aConfig.Load(mDS.Tables(0).Rows(i)("IDConfig"), _DeepLoad) Then
                                If aConfig.PortalID = -1 Then
                                    'If we are creating a master list set the directory for the master templates
                                    aConfig.Directory = aConfig.Parent.Parent.Parent.HubDirectory & aConfig.qpGUID
                                Else
                                    'Check whether a bin directory is needed
                                    If aConfig.Parent.Parent.WebDirectory.Length <> 0 AndAlso Not Directory.Exists(aConfig.Parent.Parent.WebDirectory & "\bin") Then
                                        Directory.CreateDirectory(aConfig.Parent.Parent.WebDirectory & "bin")
                                    End If
                                    aConfig.Directory = aConfig.Parent.Parent.WebDirectory
                                End If

                                If Not Add(aConfig, aConfig.Name) Then
                                    RaiseEvent ConfigError(Me, _
                                New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add configuration", ""))
                                    RemoveHandler aConfig.ConfigError, AddressOf SendConfigError
                                    RemoveHandler aConfig.VerboseEvent, AddressOf SendConfigVerbose
                                    RemoveHandler aConfig.ProgressEvent, AddressOf SendProgress
                                End If
                            Else
                                RaiseEvent ConfigError(Me, _
                          New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration", ""))
                                RemoveHandler aConfig.ConfigError, AddressOf SendConfigError
                                RemoveHandler aConfig.VerboseEvent, AddressOf SendConfigVerbose
                                RemoveHandler aConfig.ProgressEvent, AddressOf SendProgress
                            End If
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                            RaiseEvent ConfigError(Me, _
                                New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration list", ex.Message & ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                            RemoveHandler aConfig.ConfigError, AddressOf SendConfigError
                            RemoveHandler aConfig.VerboseEvent, AddressOf SendConfigVerbose
                            RemoveHandler aConfig.ProgressEvent, AddressOf SendProgress
                            Err.Clear()
                        End Try
                    Next
                End If
                mDS = Nothing
                ' Marks the list loaded and successful even when some rows above were reported as
                ' errors.
                _IsLoaded = True
                bResult = True

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration list", ex.Message & ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
            End Try
            Return bResult
        End Function

        Public Overrides Function ToString() As String
            Return "beldaVan Tasklist Collection"
        End Function

#Region " Clone/Copy "

        ''' <summary>
        ''' Source and target portals of a Clone; Pack sets CopyPortalID as well. ReadPortal,
        ''' ReadDefinition, CopyTable, PackTable and SyncTables read them from these fields instead
        ''' of taking them as parameters.
        ''' </summary>
        Private _CopyPortalID, _ClonePortalID As Integer
        <System.ComponentModel.Browsable(False)> _
        Public Property CopyPortalID() As Integer
            Get
                Return _CopyPortalID
            End Get
            Set(ByVal Value As Integer)
                _CopyPortalID = Value
            End Set
        End Property
        <System.ComponentModel.Browsable(False)> _
        Public Property ClonePortalID() As Integer
            Get
                Return _ClonePortalID
            End Get
            Set(ByVal Value As Integer)
                _ClonePortalID = Value
            End Set
        End Property
        Private _RemoveExisting As Boolean = False
        <System.ComponentModel.Browsable(False)> _
        Public Property RemoveExisting() As Boolean
            Get
                Return _RemoveExisting
            End Get
            Set(ByVal Value As Boolean)
                _RemoveExisting = Value
            End Set
        End Property
        ''' <summary>
        ''' Decides both which tables Clone copies and whether CopyTable follows reference fields
        ''' into the tables they point at.
        ''' </summary>
        Private _IsDeepClone As Boolean = False
        <System.ComponentModel.Browsable(False)> _
        Public Property IsDeepClone() As Boolean
            Get
                Return _IsDeepClone
            End Get
            Set(ByVal Value As Boolean)
                _IsDeepClone = Value
            End Set
        End Property
        ''' <summary>
        ''' Per-run map from table name to a Hashtable of source primary key to new primary key.
        ''' Clone and Pack replace it at the start of a run; CopyTable and PackTable add one entry
        ''' per table they visit, which also stops them visiting a table twice, and SyncTables reads
        ''' it to translate foreign keys.
        ''' </summary>
        Private _hasTables As System.Collections.Hashtable
        <System.ComponentModel.Browsable(False)> _
        Public Property hasTables() As System.Collections.Hashtable
            Get
                Return _hasTables
            End Get
            Set(ByVal Value As System.Collections.Hashtable)
                _hasTables = Value
            End Set
        End Property
        ''' <summary>
        ''' objConfig is created at the start of Clone and Pack and set to Nothing in their Finally,
        ''' so the helpers that use it work only while one of those runs is active. _PortalField is
        ''' the ID of the config field for Portal.IDPortal, refreshed by Clone; a field whose
        ''' ConfigFieldsID equals it, with CloneType 0, is treated as the table's portal column.
        ''' </summary>
        Private objConfig As ConfigDB, _PortalField As Integer = -1
        ''' <summary>
        ''' Copies the data of the loaded configurations' tables from CopyFromPortal to
        ''' CloneToPortal in two passes: CopyTable inserts rows and builds key maps for each
        ''' selected table, then SyncTables rewrites foreign keys and portal columns of the copies.
        ''' The second pass runs only when each CopyTable call succeeded.
        ''' </summary>
        Public Function Clone(ByVal CopyFromPortal As Integer, ByVal CloneToPortal As Integer, Optional ByVal DeepClone As Boolean = True, Optional ByVal RemoveExist As Boolean = False) As Boolean
            Dim aConfig As Configuration, aTable As Table, bResult As Boolean = True
            Dim counter As Integer = 0, tableTotal As Integer = 0

            Try
                'Pass an initializing total progress event
                SendTotalProgress(Me, "Initializing Clone", 0, 0)

                _hasTables = New System.Collections.Hashtable

                _CopyPortalID = CopyFromPortal
                _ClonePortalID = CloneToPortal
                _IsDeepClone = DeepClone
                _RemoveExisting = RemoveExist
                objConfig = New ConfigDB(_ConnectionString)
                ' Looked up once per run and used by CopyTable, ReadPortal and ReadDefinition to
                ' recognise portal columns that are not literally named PortalID.
                _PortalField = objConfig.GetConfigTablesFieldID("Portal", "IDPortal")

                ' The total is counted first so TotalProgressEvent can report each table as
                ' counter of tableTotal.
                For Each aConfig In Me
                    tableTotal += aConfig.Tables.Count
                Next

                For Each aConfig In Me
                    For Each aTable In aConfig.Tables
                        counter += 1
                        SendTotalProgress(Me, "Cloning Table: " & aTable.Title & " (reading and copying data)", counter, tableTotal)
                        ' And binds tighter than Or, so this reads (deep And Clone > 1) Or (Not
                        ' deep And (Clone = 1 Or Clone = 3)). Example: Clone 3 is copied in both
                        ' modes, Clone 2 only in a deep clone, Clone 1 only in a shallow one, and
                        ' Clone 0 in neither. SyncTables repeats this test to decide which tables
                        ' to rewrite.
                        If _IsDeepClone And aTable.Clone > 1 Or Not _IsDeepClone And (aTable.Clone = 1 Or aTable.Clone = 3) Then
                            ' A table already reached through recursion from an earlier table is
                            ' skipped inside CopyTable and counts as success.
                            If Not CopyTable(aTable) Then
                                bResult = False
                            End If
                        End If
                    Next
                Next

                If bResult Then
                    ' This is the only place that sets a return value. When any CopyTable failed,
                    ' or an exception was raised, Clone keeps its default False. SyncTables returns
                    ' False when an exception stops it.
                    Clone = SyncTables()
                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("Clone", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
            Finally
                objConfig = Nothing
                'Pass a clear total event
                SendTotalProgress(Me, "Clone Finished", 0, 0)
            End Try
        End Function

        ''' <summary>
        ''' Finds which portal the record referenced through a bridge field belongs to. The field
        ''' aBridgeFieldID is located with its table, that table's key and the table it refers to
        ''' (bTable); the bridge value of record currentID is read. If bTable has a portal column
        ''' and the value is among bTable's new keys, the clone portal is returned; otherwise that
        ''' bTable row's portal column is read. -1 means no portal was found or bTable is not portal
        ''' delimited; an unknown field gives the copy portal.
        ''' </summary>
        Private Function ReadPortal(ByVal aBridgeFieldID As Integer, ByVal currentID As Integer) As Integer
            Dim aSQL As String = "", aField As Field, aTable As Table, bTable As Table, validRecord As Boolean = False, tPortalID As Integer = 0
            Dim aPortalField As String = "", bridgeField As String = "", keyField As String = ""
            Dim aTableReader As SqlClient.SqlDataReader, mHash As System.Collections.Hashtable
            Dim aRecordReader As SqlClient.SqlDataReader

            Try
                'Set the Table to aTable, loop through the fields and set the appropriate bridgeField then call the function
                aTable = ReturnTable(aBridgeFieldID)
                If Not aTable Is Nothing Then
                    For Each aField In aTable
                        If aField.Primary > 0 Then keyField = aField.Name
                        If aField.Name.ToLower = "portalid" And aField.Primary = 0 Then validRecord = True
                        If aField.ID = aBridgeFieldID Then
                            bridgeField = aField.Name
                            bTable = ReturnTable(aField.ConfigFieldsID)
                        End If
                    Next

                    ' Example: bridge field CatID in table Items with key ItemID and currentID 12
                    ' gives SELECT CatID FROM Items WHERE ItemID=12.
                    aSQL = "SELECT " & bridgeField & " FROM " & aTable.Name & " WHERE " & keyField & _
                    "=" & currentID

                    aTableReader = objConfig.GetSQLPassThroughSR(aSQL, Nothing)

                    'Get the recreated previous record
                    If aTableReader.Read Then
                        If Not bTable Is Nothing Then
                            'Build a return SQL query that can be used to 
                            validRecord = False
                            keyField = ""
                            For Each aField In bTable
                                If aField.Primary > 0 Then keyField = aField.Name
                                If (aField.Name.ToLower = "portalid" And aField.Primary = 0) Or _
                                    (aField.ConfigFieldsID = _PortalField And aField.CloneType = 0) Then
                                    validRecord = True
                                    aPortalField = aField.Name
                                End If
                            Next
                            'If the current portalid field is in the SQL string, the table is portal delimited
                            If validRecord Then
                                ' The values of a key map are new keys, so a referenced key found
                                ' among them is a row already cloned into the target portal. If
                                ' bTable has no entry in hasTables, mHash is Nothing, the lookup
                                ' throws, and the catch reports it and returns -1.
                                mHash = hasTables.Item(bTable.Name)
                                If mHash.ContainsValue(aTableReader(bridgeField)) Then
                                    Return _ClonePortalID
                                Else
                                    aSQL = "SELECT " & aPortalField & " FROM " & bTable.Name & " WHERE " & keyField & _
                                    "=" & aTableReader(bridgeField)
                                    aRecordReader = objConfig.GetSQLPassThroughSR(aSQL, Nothing)
                                    If aRecordReader.Read Then
                                        Return aRecordReader(aPortalField)
                                    Else
                                        'If no portal is found then return -1
                                        Return -1
                                    End If
                                End If
                                'Because this reference is not portal delimited it is not cloned (return -1)
                            Else
                                Return -1
                            End If

                        Else
                            Return -1
                        End If

                    Else
                        Return -1
                    End If
                Else
                    'Set the PortalID to the Current Copy Portal
                    Return _CopyPortalID
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("ReadPortal", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                Return -1
            Finally
                If Not aRecordReader Is Nothing Then aRecordReader.Close()
                If Not aTableReader Is Nothing Then aTableReader.Close()
            End Try
        End Function
        ''' <summary>
        ''' Finds, in the table that owns field aBridgeFieldID, the row in the clone portal that has
        ''' the same bridge value as row currentID, and returns its key. Example: row 40 has bridge
        ''' value 7; if a row 55 with value 7 and the clone portal ID exists, 55 is returned, else
        ''' 40. Any lookup that finds nothing, and any exception, returns currentID unchanged.
        ''' </summary>
        Private Function ReadDefinition(ByVal aBridgeFieldID As Integer, ByVal currentID As Integer) As Integer
            Dim aSQL As String = "", aField As Field, aTable As Table, validRecord As Boolean = False
            Dim aPortalField As String = "", bridgeField As String = "", keyField As String = ""
            Dim aTableReader As SqlClient.SqlDataReader, aRecordReader As SqlClient.SqlDataReader

            Try
                'Set the Table to aTable, loop through the fields and set the appropriate bridgeField then call the function
                aTable = ReturnTable(aBridgeFieldID)
                If Not aTable Is Nothing Then
                    For Each aField In aTable
                        If aField.Primary > 0 Then keyField = aField.Name
                        If (aField.Name.ToLower = "portalid" And aField.Primary = 0) Or _
                            (aField.ConfigFieldsID = _PortalField And aField.CloneType = 0) Then
                            validRecord = True
                            aPortalField = aField.Name
                        End If
                        If aField.ID = aBridgeFieldID Then
                            bridgeField = aField.Name
                        End If
                    Next

                    aSQL = "SELECT " & bridgeField & " FROM " & aTable.Name & " WHERE " & keyField & _
                    "=" & currentID
                    aTableReader = objConfig.GetSQLPassThroughSR(aSQL, Nothing)

                    'Get the recreated previous record
                    If aTableReader.Read Then
                        aSQL = "SELECT " & keyField & " FROM " & aTable.Name & " WHERE " & bridgeField & _
                            "=" & aTableReader(bridgeField) & " AND " & aPortalField & "=" & _ClonePortalID
                        aRecordReader = objConfig.GetSQLPassThroughSR(aSQL, Nothing)
                        If aRecordReader.Read Then
                            Return aRecordReader(keyField)
                        Else
                            Return currentID
                        End If
                    Else
                        Return currentID
                    End If
                Else
                    Return currentID
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("ReadDefinition", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                Return currentID
            Finally
                If Not aRecordReader Is Nothing Then aRecordReader.Close()
                If Not aTableReader Is Nothing Then aTableReader.Close()
            End Try
        End Function
        ''' <summary>
        ''' Second pass of Clone. For each table in _hasTables that passes the same selection test
        ''' as Clone, every record listed in its key map is read, each reference field is translated
        ''' according to its CloneType, PortalID is set to the clone portal when the table has that
        ''' column, and the row is rewritten with a single UPDATE.
        ''' </summary>
        Private Function SyncTables() As Boolean
            Dim aTable, bTable As Table, aSQL, bSQL, updateSQL, bridgeField As String, aField As Field, SyncFields As Boolean, keyField As String
            Dim aInterface As Boolean
            Dim syncReader As SqlClient.SqlDataReader, holdField As Object
            Dim i, tpos, a As Integer
            Dim syncTable, relTable As System.Collections.Hashtable

            Try
                ' Keys are table names; Hashtable order is unspecified, so tables are synced in no
                ' fixed order.
                For Each keyField In _hasTables.Keys
                    aTable = ReturnTable(keyField) 'This index is based on the TableName not the TableID

                    syncTable = _hasTables.Item(keyField)
                    'Only Sync tables that were actually copied
                    a = 0

                    ' Tables that CopyTable only mapped, with Clone 0, fail this test, so their
                    ' rows are not rewritten; their identity maps are still used to translate
                    ' references into them.
                    If Not aTable Is Nothing AndAlso (_IsDeepClone And aTable.Clone > 1 Or Not _IsDeepClone And (aTable.Clone = 1 Or aTable.Clone = 3)) Then
                        SendTotalProgress(Me, "Syncing Table: " & aTable.Title, i, _hasTables.Keys.Count)
                        'Loop through all the fields again and append appropriate ForeignKey Sync Fields
                        'This is coded to allow highly compounded relational mapping analisys in the future
                        'Currently this information is not being used

                        SyncFields = False
                        aSQL = ""
                        bridgeField = ""
                        aInterface = False

                        For Each aField In aTable
                            ' Here bridgeField holds the table's primary key column, which
                            ' identifies each copied row in the WHERE clauses below.
                            If aField.Primary > 0 Then bridgeField = aField.Name
                            If aField.Name.ToLower = "portalid" Then aInterface = True

                            ' Only reference fields, those with ConfigFieldsID above 0, are
                            ' selected; a table with none of them, or with no primary key, has
                            ' nothing to sync and is passed over.
                            If aField.ConfigFieldsID > 0 Then
                                aSQL &= aField.Name & ", "
                                SyncFields = True
                            End If
                        Next

                        If bridgeField.Length > 0 And SyncFields Then
                            'Now loop through all records of the current table and 
                            aSQL = aSQL.Remove(aSQL.Length - 2, 2)

                            ' The map's values are the keys of the rows as they now stand: new IDs
                            ' for rows CopyTable inserted, the same IDs for rows it only mapped.
                            For Each holdField In syncTable.Values
                                bSQL = "SELECT " & aSQL & " FROM " & aTable.Name & _
                                " WHERE " & bridgeField & "=" & holdField

                                syncReader = objConfig.GetSQLPassThroughSR(bSQL, Nothing)

                                If syncReader.Read Then
                                    updateSQL = ""
                                    For Each aField In aTable
                                        ' PortalID is left out here because it is set from
                                        ' _ClonePortalID after this loop.
                                        If aField.ConfigFieldsID > 0 And Not aField.Name.ToLower = "portalid" Then
                                            bTable = ReturnTable(aField.ConfigFieldsID)
                                            ' relTable is the key map of the referenced table;
                                            ' when that table was never visited there is no map
                                            ' and the field keeps its copied value.
                                            relTable = _hasTables.Item(bTable.Name)
                                            If Not relTable Is Nothing Then
                                                'Get the correct FieldType that was stored in the FieldBase object when
                                                'the function CopyTable() was called eariler in the cloning process
                                                Select Case aField.CloneType
                                                    ' CloneType 5 and 6 leave the field unchanged.
                                                    ' CloneType 4 asks ReadPortal for a portal ID and
                                                    ' writes it unless the answer is -1.
                                                    Case 5, 6
                                                    Case 4
                                                        tpos = ReadPortal(aField.ConfigFieldsID, holdField)
                                                        If tpos > -1 Then
                                                            updateSQL &= "[" & aField.Name & "]=" & _
                                                            tpos & ", "
                                                        End If
                                                    ' The old key is first mapped to its new key, then
                                                    ' ReadDefinition may swap that for an existing row
                                                    ' in the clone portal with the same bridge value.
                                                    Case 3 'Read keys in DEFINITION RELATIONSHIPS
                                                        If relTable.ContainsKey(syncReader(aField.Name)) Then
                                                            updateSQL &= "[" & aField.Name & "]=" & ReadDefinition(aField.ConfigFieldsID, relTable(syncReader(aField.Name))) & ", "
                                                        End If

                                                    ' Example: the copied row still holds CatID 12 and
                                                    ' the map for the Cat table is {12:40}, so
                                                    ' '[CatID]=40, ' is appended. A value not found in
                                                    ' the map is left as it is.
                                                    Case Else 'Read keys in MAPPED RELATIONSHIPS
                                                        If relTable.ContainsKey(syncReader(aField.Name)) Then
                                                            updateSQL &= "[" & aField.Name & "]=" & relTable(syncReader(aField.Name)) & ", "
                                                        End If
                                                End Select
                                            End If
                                        End If
                                    Next
                                    'If it is PortalID delimited change the PortalID to the clone PortalID
                                    If aInterface Then
                                        ' Any column named PortalID, key or not, set aInterface
                                        ' above; the rewrite happens only for tables that reach
                                        ' this block.
                                        updateSQL &= "PortalID=" & _ClonePortalID & ", "
                                    End If

                                    ' A non-zero Length converts to True, so the UPDATE runs only
                                    ' when something was appended, after its final ', ' is
                                    ' removed.
                                    If updateSQL.Length Then
                                        updateSQL = updateSQL.Remove(updateSQL.Length - 2, 2)
                                        If Not objConfig.GetSQLPassThroughNoQuery("UPDATE " & aTable.Name & " SET " & _
                                        updateSQL & " WHERE " & bridgeField & "=" & holdField, Nothing) Then
                                            Debug.Write("Error")
                                        End If
                                    End If
                                Else
                                    Debug.Write("Error")
                                End If

                                ' a counts the processed records of this table for ProgressEvent
                                ' and was reset to 0 before this table's checks.
                                a += 1
                                SendProgress(Me, "", a, syncTable.Keys.Count)
                                syncReader.Close()
                            Next
                        End If
                    End If
                    ' i counts every table key, including ones skipped by the test above, and is
                    ' the position shown in TotalProgressEvent.
                    i += 1
                Next

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent ConfigError(Me, _
                    New DbaseEventArgs("SyncTables", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                Return False
            End Try
            ' True unless an exception stopped the sync. Other failures inside are only reported
            ' through ConfigError.
            Return True
        End Function
        ''' <summary>
        ''' Finds a table by name, case-insensitively, across all configurations and returns the
        ''' first match, or Nothing when none matches.
        ''' </summary>
        Private Overloads Function ReturnTable(ByVal TableName As String) As Table
            Dim aConfig As Configuration, aTable As Table, aField As Field
            Try
                For Each aConfig In Me
                    For Each aTable In aConfig.Tables
                        If aTable.Name.ToLower = TableName.ToLower Then
                            Return aTable 'Return the table where the name matches and exit
                        End If
                    Next
                Next

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent ConfigError(Me, _
                    New DbaseEventArgs("ReturnTable", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
            End Try
        End Function
        ''' <summary>
        ''' Returns the table that owns the field whose ID is ConfigFieldsID, or Nothing. Callers
        ''' pass a field's ConfigFieldsID here to get the table that field points at.
        ''' </summary>
        Private Overloads Function ReturnTable(ByVal ConfigFieldsID As Integer) As Table
            Dim aConfig As Configuration, aTable As Table, aField As Field

            'Loop through all the configurations, tables and locate the table with the fieldID requested
            '   the ConfigFieldsID (taken from ConfigUtil.xml file) is the configuration DB TableID
            Try
                For Each aConfig In Me
                    For Each aTable In aConfig.Tables
                        For Each aField In aTable
                            If aField.ID = ConfigFieldsID Then
                                Return aTable
                            End If
                        Next
                    Next
                Next

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent ConfigError(Me, _
                New DbaseEventArgs("ReturnTable", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
            End Try
        End Function
        Private Function InsertRecord(ByVal aTable As Table, ByVal valuesField As String, ByVal aRow As System.Data.DataRow) As Object
            Dim aField As Field, cSQL As String = "", n As Integer = 0
            Dim aConn As New SqlClient.SqlConnection(_ConnectionString)
            Dim aCmd As SqlClient.SqlCommand = aConn.CreateCommand()
            For Each aField In aTable
                If aField.Primary = 0 And aField.DataType <> SqlDbType.NText And aField.DataType <> SqlDbType.Text Then
                    cSQL &= "@p" & n & ", "
                    If aField.DataType = SqlDbType.Bit Then
                        aCmd.Parameters.Add(New SqlClient.SqlParameter("@p" & n, CObj(Math.Abs(CInt(aRow.Item(aField.Name))))))
                    Else
                        aCmd.Parameters.Add(New SqlClient.SqlParameter("@p" & n, CObj(aRow.Item(aField.Name))))
                    End If
                    n += 1
                End If
            Next
            ' Callers call this only when valuesField is non-empty, so cSQL has at least one
            ' placeholder whose trailing ', ' is removed.
            aCmd.CommandText = "INSERT INTO " & aTable.Name & " (" & valuesField & ") VALUES (" & cSQL.Remove(cSQL.Length - 2, 2) & "); SELECT @@Identity"
            Try
                ' A connection is opened and closed for every inserted row; Finally closes it even
                ' when the insert throws.
                aConn.Open()
                Return aCmd.ExecuteScalar()
            Finally
                aConn.Close()
            End Try
        End Function
        ''' <summary>
        ''' First pass of Clone for one table. A table with Clone above 0 has its rows for the copy
        ''' portal, or all rows if it has no portal column, re-inserted, its Text and NText columns
        ''' written afterwards, and each source key mapped to its new key; a table with Clone 0 is
        ''' not copied, only its existing keys are mapped to themselves. The map is stored in
        ''' _hasTables, and a deep clone then recurses into the tables this one references.
        ''' </summary>
        Private Function CopyTable(ByRef aTable As Table) As Boolean
            Dim aSQL, cSQL As String, aField As Field
            Dim aReader As SqlClient.SqlDataReader, bReader As SqlClient.SqlDataReader, bTable As Table
            Dim aPortalField As String = "", valuesField As String = "", primaryField As String = "", hasPortalField As Boolean = False
            Dim UTF As System.Text.UTF8Encoding
            Dim bResult As Boolean = True

            Try
                'Create a syncTable for this table if it does not exist 
                If Not _hasTables.ContainsKey(aTable.Name) Then
                    Dim syncTable As New System.Collections.Hashtable

                    'Loop through all the fields of the current table and build 2 string arrays,
                    '   one store the current primary key values for all records
                    '   one stores the associated field names needed to copy the record
                    '   if we are dealing with a PortalID table set the PortalID flag
                    For Each aField In aTable
                        If aField.Primary > 0 Then primaryField = aField.Name
                        ' A portal column is either a non-key column named portalid or a field
                        ' referencing the portal key with CloneType 0; the last such field found
                        ' wins.
                        If (aField.Name.ToLower = "portalid" And aField.Primary = 0) Or _
                        (aField.ConfigFieldsID = _PortalField And aField.CloneType = 0) Then
                            hasPortalField = True
                            aPortalField = aField.Name
                        End If
                    Next

                    ' Without a primary key nothing is read, but an empty map is still stored
                    ' below so the table is not visited again.
                    If primaryField.Length > 0 Then 'Can't copy a table that doesn't have it's Primary Key set
                        If aTable.Clone > 0 Then ' Only copy if the table is copy indicated, NEVER CLONE SKIP!
                            'Read the data from the table to be copied
                            If hasPortalField Then aSQL = "SELECT * FROM " & aTable.Name & " WHERE " & aPortalField & "=" & _CopyPortalID Else aSQL = "SELECT * FROM " & aTable.Name

                            ' Builds the INSERT column list with the same filter InsertRecord uses
                            ' for its parameters.
                            For Each aField In aTable
                                If aField.Primary = 0 And aField.DataType <> SqlDbType.NText And aField.DataType <> SqlDbType.Text Then valuesField &= "[" & aField.Name & "], "
                            Next
                            If valuesField.Length Then
                                valuesField = valuesField.Remove(valuesField.Length - 2, 2)

                                Dim dsData As System.Data.DataSet
                                Dim i As Integer
                                dsData = objConfig.GetSQLPassThroughDS(aSQL, Nothing)

                                If dsData.Tables(0).Rows.Count > 0 Then
                                    Dim newID As Object
                                    For i = 0 To dsData.Tables(0).Rows.Count - 1
                                        newID = InsertRecord(aTable, valuesField, dsData.Tables(0).Rows(i))

                                        ' ExecuteScalar gives Nothing only when there is no
                                        ' result; such a row is neither mapped nor has its text
                                        ' columns written.
                                        If Not newID Is Nothing Then
                                            'We need to keep the syncTable table to key the ConfigUtil.xml table to the portal list
                                            syncTable.Add(CInt(dsData.Tables(0).Rows(i).Item(primaryField)), CInt(newID))

                                            'We are now going back to insert back some of the NTEXT fields
                                            For Each aField In aTable
                                                ' Text and NText columns were left out of the INSERT
                                                ' and are written one by one with single quotes
                                                ' doubled, e.g. O'Neil becomes O''Neil inside the
                                                ' literal.
                                                If aField.DataType = SqlDbType.NText Or aField.DataType = SqlDbType.Text Then
                                                    If Not objConfig.GetSQLPassThroughNoQuery("UPDATE " & aTable.Name & " SET " & aField.Name & _
                                                        "='" & Replace(dsData.Tables(0).Rows(i).Item(aField.Name), "'", "''") & "' WHERE " & primaryField & "=" & CInt(newID), Nothing) Then
                                                        Debug.Write("here")
                                                    End If
                                                End If
                                            Next
                                        End If
                                        ' i is zero-based, so the last report for 5 rows is 4 of
                                        ' 5.
                                        SendProgress(Me, "", i, dsData.Tables(0).Rows.Count)
                                    Next
                                End If
                            End If
                        Else 'Used only to key tables together where synchronization necessary
                            If hasPortalField Then
                                ' One batch with two result sets: the first gives the row count
                                ' used as the progress total, then NextResult moves to the keys
                                ' themselves.
                                aSQL = "SELECT Count(" & primaryField & ") AS Count FROM " & aTable.Name & " WHERE " & aPortalField & "=" & _CopyPortalID & "; SELECT " & primaryField & " FROM " & aTable.Name & " WHERE " & aPortalField & "=" & _CopyPortalID
                            Else
                                aSQL = "SELECT Count(" & primaryField & ") AS Count FROM " & aTable.Name & "; SELECT " & primaryField & " FROM " & aTable.Name
                            End If

                            Dim total, counter As Integer

                            bReader = objConfig.GetSQLPassThroughSR(aSQL, Nothing)
                            If bReader.Read() Then
                                total = bReader("Count")
                                'This should move the DataReader to the second result set which is the primary keys
                                bReader.NextResult()
                                If bReader.HasRows Then
                                    Do While bReader.Read
                                        ' Identity entries let SyncTables translate references to
                                        ' rows that were not copied: key 7 maps to 7.
                                        syncTable.Add(CInt(bReader(primaryField)), CInt(bReader(primaryField)))
                                        counter += 1
                                        SendProgress(Me, "", counter, total)
                                    Loop
                                End If
                            End If
                            bReader.Close()
                        End If
                    End If

                    'If Not syncTable is empty it means that at least one record will require a sync update
                    'Add the syncTable to a hashtable with the TableName as the index
                    _hasTables.Add(aTable.Name, syncTable)

                    ' This table's entry was added just before, so a reference leading back to it
                    ' stops at the check above instead of looping. Only a deep clone follows
                    ' reference fields; a failing sub-table makes this table's result False, but
                    ' the remaining fields are still followed.
                    If _IsDeepClone Then
                        'Loop through all the sub fields of the current table and recursivly call the CopyTable() function
                        For Each aField In aTable
                            If aField.ConfigFieldsID > 0 Then
                                bTable = ReturnTable(aField.ConfigFieldsID)
                                If Not bTable Is Nothing Then
                                    SendTotalProgress(Me, curMain & " - Sub Table: " & aTable.Title, -1, -1)
                                    If Not CopyTable(bTable) Then
                                        bResult = False
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent ConfigError(Me, _
                    New DbaseEventArgs("CopyTable", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                bResult = False
            End Try
            Return bResult
        End Function

#End Region

#Region " Pack "

        ''' <summary>
        ''' The pack document. SetPacks replaces it on every Pack; PackNode creates a 'root' element
        ''' on first use, and StorePages, StoreSettings and ScanPages each look for their section
        ''' under it before adding one.
        ''' </summary>
        Private _xmlPack As System.Xml.XmlDocument
        ''' <summary>
        ''' SetPacks falls back to the system temp path when this is empty or points at a missing
        ''' folder.
        ''' </summary>
        Private _PackDirectory As String
        ''' <summary>
        ''' _pageListings holds element IDs, each with value False, of pages found by StorePages and
        ''' ScanPages; _modListings holds mdGUIDs, each with value 0, of module definitions read
        ''' from the masters of packed configurations. SetPacks rebuilds both.
        ''' </summary>
        Private _pageListings As System.Collections.Hashtable, _modListings As System.Collections.Hashtable
        ''' <summary>
        ''' Maps qpGUID to a flag telling whether that configuration is packed. Pack replaces it
        ''' with ConfigPacks when given, otherwise the previous table stays, and SetPacks adds a
        ''' False entry for each configuration not yet in it.
        ''' </summary>
        Private _hasPacks As System.Collections.Hashtable
        ''' <summary>
        ''' Element access used by ScanPages; created at the start of Pack.
        ''' </summary>
        Private objElement As ElementsDB

        <System.ComponentModel.Browsable(False)> _
        Public Property xmlPack() As System.Xml.XmlDocument
            Get
                Return _xmlPack
            End Get
            Set(ByVal Value As System.Xml.XmlDocument)
                _xmlPack = Value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property PackDirectory() As String
            Get
                Return _PackDirectory
            End Get
            Set(ByVal Value As String)
                _PackDirectory = Value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property pageListings() As System.Collections.Hashtable
            Get
                Return _pageListings
            End Get
            Set(ByVal Value As System.Collections.Hashtable)
                _pageListings = Value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property modListings() As System.Collections.Hashtable
            Get
                Return _modListings
            End Get
            Set(ByVal Value As System.Collections.Hashtable)
                _modListings = Value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property hasPacks() As System.Collections.Hashtable
            Get
                Return _hasPacks
            End Get
            Set(ByVal Value As System.Collections.Hashtable)
                _hasPacks = Value
            End Set
        End Property

        ''' <summary>
        ''' Appends a new element named aName under the document root, creating the root first when
        ''' the document is still empty.
        ''' </summary>
        Private Function PackNode(ByVal aName As String) As System.Xml.XmlElement
            Dim aRoot As System.Xml.XmlElement = _xmlPack.DocumentElement
            If aRoot Is Nothing Then
                aRoot = _xmlPack.CreateElement("root")
                _xmlPack.AppendChild(aRoot)
            End If
            Return CType(aRoot.AppendChild(_xmlPack.CreateElement(aName)), System.Xml.XmlElement)
        End Function

        ''' <summary>
        ''' Adds one Page element per page row of the configuration under the single Pages node.
        ''' tabindex and tabid are written as -1, each elid is recorded in _pageListings, and a page
        ''' with a module definition gets that definition's mdGUID, or '0' with a ConfigError when
        ''' the definition is not found. Pages of several configurations accumulate under the same
        ''' node across calls.
        ''' </summary>
        Private Function StorePages(ByRef aConfig As Configuration) As Boolean
            Dim Pages As System.Xml.XmlElement, aReader As SqlClient.SqlDataReader, Setting As System.Xml.XmlElement
            Try

                Pages = _xmlPack.SelectSingleNode("//root/Pages")
                If Pages Is Nothing Then Pages = PackNode("Pages")


                aReader = objConfig.GetConfigPagesSR(aConfig.ID)
                If aReader.HasRows Then
                    Do While aReader.Read
                        Setting = _xmlPack.CreateElement("Page")
                        Setting.SetAttribute("title", aReader("Title"))
                        Setting.SetAttribute("name", aReader("name"))
                        Setting.SetAttribute("description", aReader("description"))
                        Setting.SetAttribute("tabindex", -1)
                        Setting.SetAttribute("tabid", -1)
                        If Not _pageListings.ContainsKey(CInt(aReader("elid"))) Then _pageListings.Add(CInt(aReader("elid")), False)
                        Setting.SetAttribute("elid", aReader("elid"))
                        ' moduledefid -1 takes the no-module path with mdguid '0'; any other value
                        ' is looked up for its mdGUID.
                        If aReader("moduledefid") <> -1 Then
                            'If the page has a module then store the page
                            Dim mData As New ModulesDB(_ConnectionString), aWrapper As SqlClient.SqlDataReader
                            aWrapper = mData.GetSingleModuleDef(aReader("moduledefid"))
                            If aWrapper.Read Then
                                Setting.SetAttribute("mdguid", aWrapper("mdGUID"))
                            Else
                                SendConfigError(Me, _
                                New DbaseEventArgs("Pack", EventArgType.Message, EventLogEntryType.Error, "Module definition not found in " & aReader("name"), ""))
                                Setting.SetAttribute("mdguid", "0")
                            End If
                            aWrapper.Close()
                        Else
                            Setting.SetAttribute("mdguid", "0")
                        End If
                        Setting.SetAttribute("date", aReader("lastupdated"))
                        Pages.AppendChild(Setting)
                    Loop
                End If
                aReader.Close()

                Return True

            Catch ex As Exception
                SendConfigError(Me, _
                    New DbaseEventArgs("Pack", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                ExceptionManager.Publish(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Adds one Setting element per setting row under the single Settings node. Each element
        ''' carries the configuration's qpGUID, so settings from several configurations in one
        ''' document can be told apart.
        ''' </summary>
        Private Function StoreSettings(ByRef aConfig As Configuration) As Boolean
            Dim Settings As System.Xml.XmlElement, aReader As SqlClient.SqlDataReader, Setting As System.Xml.XmlElement

            Try

                Settings = _xmlPack.SelectSingleNode("//root/Settings")
                If Settings Is Nothing Then Settings = PackNode("Settings")

                aReader = objConfig.GetConfigSettingsSR(aConfig.ID)
                If aReader.HasRows Then
                    Do While aReader.Read
                        Setting = _xmlPack.CreateElement("Setting")
                        Setting.SetAttribute("title", aReader("title"))
                        Setting.SetAttribute("name", aReader("name"))
                        Setting.SetAttribute("qpguid", aConfig.qpGUID)
                        Setting.SetAttribute("description", aReader("description"))
                        Setting.SetAttribute("ctype", aReader("ctype"))
                        Setting.SetAttribute("avalue", aReader("avalue"))
                        Setting.SetAttribute("required", aReader("required"))
                        Setting.SetAttribute("sectionid", aReader("sectionid"))
                        Setting.SetAttribute("sectiontype", aReader("sectiontype"))
                        Setting.SetAttribute("sectionportalid", aReader("sectionportalid"))
                        Setting.SetAttribute("date", aReader("lastupdated"))
                        Settings.AppendChild(Setting)
                    Loop
                End If
                aReader.Close()

                Return True

            Catch ex As Exception
                SendConfigError(Me, _
                    New DbaseEventArgs("Pack", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                ExceptionManager.Publish(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Collects, without duplicates, the mdGUIDs of module definitions tied to the
        ''' configuration's master (MasterID), not to the configuration itself.
        ''' </summary>
        Private Function ReadModuleDefs(ByRef aConfig As Configuration) As Boolean
            Dim mData As ModulesDB, aReader As SqlClient.SqlDataReader

            Try

                mData = New ModulesDB(_ConnectionString)

                aReader = mData.GetModuleDefByConfigSR(aConfig.MasterID, True)
                If aReader.HasRows Then
                    Do While aReader.Read
                        If Not _modListings.ContainsKey(CStr(aReader("mdGUID"))) Then _modListings.Add(CStr(aReader("mdGUID")), 0)
                    Loop
                End If
                aReader.Close()
                Return True

            Catch ex As Exception
                SendConfigError(Me, _
                    New DbaseEventArgs("Pack", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                ExceptionManager.Publish(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Adds to _pageListings each element of the copy portal that has no modules, or has at
        ''' least one module whose mdGUID is in _modListings; the inner loop stops at the first
        ''' match. It therefore depends on SetPacks having filled _modListings first.
        ''' </summary>
        Private Function ScanPages() As Boolean
            'Scans all pages for modules based on _modListings and then adds these pages to the listing
            Dim aReader As SqlClient.SqlDataReader, bReader As SqlClient.SqlDataReader, mData As ModulesDB
            Try

                Dim aPages As System.Xml.XmlElement
                aPages = _xmlPack.SelectSingleNode("//root/Elements")
                If aPages Is Nothing Then aPages = PackNode("Elements")

                aReader = objElement.GetElementsSR(-1, _CopyPortalID, True, False)
                If aReader.HasRows Then
                    mData = New ModulesDB(_ConnectionString)
                    Do While aReader.Read
                        bReader = mData.GetModulesByElementIDSR(aReader("idelements"), -1)
                        If bReader.HasRows Then
                            Do While bReader.Read
                                If _modListings.ContainsKey(CStr(bReader("mdGUID"))) Then
                                    If Not _pageListings.ContainsKey(CInt(aReader("idelements"))) Then
                                        _pageListings.Add(CInt(aReader("idelements")), False)
                                    End If
                                    Exit Do
                                End If
                            Loop
                        Else
                            If Not _pageListings.ContainsKey(CInt(aReader("idelements"))) Then
                                _pageListings.Add(CInt(aReader("idelements")), False)
                            End If
                        End If
                        bReader.Close()
                    Loop

                End If
                aReader.Close()

                Return True

            Catch ex As Exception
                SendConfigError(Me, _
                    New DbaseEventArgs("Pack", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                ExceptionManager.Publish(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Prepares a Pack run: defaults the pack directory, starts a new XML document and new page
        ''' and module listings, and keeps _hasPacks. A configuration missing from _hasPacks is
        ''' added as False and so is not packed; one already flagged True has its master's module
        ''' definitions read into _modListings.
        ''' </summary>
        Private Sub SetPacks()
            If _PackDirectory Is Nothing OrElse _PackDirectory.Length = 0 OrElse Not Directory.Exists(_PackDirectory) Then
                _PackDirectory = System.IO.Path.GetTempPath
            End If

            _xmlPack = New System.Xml.XmlDocument
            If _hasPacks Is Nothing Then _hasPacks = New System.Collections.Hashtable
            'Set the ModuleDefs listing (root of content table)
            _modListings = New System.Collections.Hashtable
            _pageListings = New System.Collections.Hashtable
            For Each aConfig As Configuration In Me
                If Not _hasPacks.ContainsKey(aConfig.qpGUID) Then
                    _hasPacks.Add(aConfig.qpGUID, False)
                Else
                    If _hasPacks(aConfig.qpGUID) Then
                        'Read the module definitions
                        ReadModuleDefs(aConfig)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Packs the flagged configurations of portal CopyFromPortal. Order matters: SetPacks
        ''' resets state and reads module definitions, StorePages and StoreSettings fill the XML,
        ''' ScanPages runs once all module GUIDs and pages are known, and PackTable then copies
        ''' tables with Clone above 1. Only PackTable results and exceptions affect the Boolean
        ''' result; the listing steps report their own failures through ConfigError.
        ''' </summary>
        Public Function Pack(ByVal CopyFromPortal As Integer, Optional ByVal ConfigPacks As System.Collections.Hashtable = Nothing) As Boolean
            Dim aConfig As Configuration, aTable As Table, bResult As Boolean = True
            Dim counter As Integer = 0, tableTotal As Integer = 0

            Try
                'Pass an initializing total progress event
                SendTotalProgress(Me, "Initializing Pack", 0, 0)

                _CopyPortalID = CopyFromPortal
                ' Without ConfigPacks the previous _hasPacks is reused; on a list that never had
                ' one, SetPacks marks every configuration False and no configuration's pages,
                ' settings or tables are packed.
                If Not ConfigPacks Is Nothing Then _hasPacks = ConfigPacks
                SetPacks()
                _hasTables = New System.Collections.Hashtable

                objConfig = New ConfigDB(_ConnectionString)
                objElement = New ElementsDB(_ConnectionString)

                SendTotalProgress(Me, "Reading Configurations", 0, 0)

                For Each aConfig In Me
                    ' A Hashtable returns Nothing for an absent key, which the If treats as False;
                    ' SetPacks has already added an entry for each qpGUID in the list.
                    If _hasPacks(aConfig.qpGUID) Then
                        StorePages(aConfig)
                        StoreSettings(aConfig)
                        tableTotal += aConfig.Tables.Count
                    End If
                Next

                'Scan pages only after all the pages from all the modules are accounted for
                ScanPages()

                For Each aConfig In Me
                    If _hasPacks(aConfig.qpGUID) Then
                        For Each aTable In aConfig.Tables
                            counter += 1
                            SendTotalProgress(Me, "Packing Table: " & aTable.Title & " (reading and copying data)", counter, tableTotal)
                            'Only copy "Pack" or "Clone" tables 
                            If aTable.Clone > 1 Then
                                If Not PackTable(aTable) Then bResult = False
                            End If
                        Next
                    End If
                Next


            Catch ex As Exception
                SendConfigError(Me, _
                    New DbaseEventArgs("Pack", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                ExceptionManager.Publish(ex)
                bResult = False
            Finally
                objConfig = Nothing
                'Pass a clear total event
                SendTotalProgress(Me, "Pack Finished", 0, 0)
            End Try

            Return bResult
        End Function

        ''' <summary>
        ''' Works like CopyTable but stays within configurations flagged in _hasPacks. Reference
        ''' fields into other tables get SkipField set and are not followed. Pack starts _hasTables
        ''' afresh, and tables already in it are skipped.
        ''' </summary>
        Private Function PackTable(ByRef aTable As Table) As Boolean
            ' Unlike CopyTable, only a column literally named portalid marks a portal-delimited
            ' table here, and the SkipField flags set below stay on the Field objects after the
            ' run.
            Dim aSQL, cSQL As String, aField As Field, syncTable As System.Collections.Hashtable
            Dim aReader As SqlClient.SqlDataReader, bReader As SqlClient.SqlDataReader, bTable As Table
            Dim valuesField As String = "", primaryField As String = "", hasPortalField As Boolean = False
            Dim bResult As Boolean = True

            Try
                'Create a syncTable for this table if it does not exist 
                If Not _hasTables.ContainsKey(aTable.Name) Then
                    syncTable = New System.Collections.Hashtable

                    'Loop through all the fields of the current table and build 2 string arrays,
                    '   one store the current primary key values for all records
                    '   one stores the associated field names needed to copy the record
                    '   if we are dealing with a PortalID table set the PortalID flag

                    For Each aField In aTable
                        ' Reference fields into tables of configurations not flagged in _hasPacks
                        ' get SkipField True; a reference whose table cannot be found keeps its
                        ' previous SkipField value.
                        If aField.ConfigFieldsID > 0 Then
                            'Set Yes I want to get this field since it is a config field ID
                            bTable = ReturnTable(aField.ConfigFieldsID)
                            If Not bTable Is Nothing Then
                                If _hasPacks(bTable.Parent.Parent.qpGUID) Then
                                    'This field is a realtionship that exists in the listing of tables to be packed
                                    aField.SkipField = False
                                Else
                                    'Skip this field because it's not a part of the packing information
                                    aField.SkipField = True
                                End If
                            End If
                        End If
                    Next

                    'Run a copy to get the original PortalID, primary field and a flag if the current table is portal delimited

                    For Each aField In aTable
                        If aField.Primary > 0 Then primaryField = aField.Name

                        If aField.Name.ToLower = "portalid" And aField.Primary = 0 Then hasPortalField = True
                    Next

                    If primaryField.Length > 0 Then 'Can't copy a table that doesn't have it's Primary Key set
                        If aTable.Clone > 0 Then ' Only copy if the table is copy indicated, NEVER CLONE SKIP!
                            'Read the data from the table to be copied
                            If hasPortalField Then
                                ' Filters on the literal PortalID column with _CopyPortalID, since
                                ' _PortalField is not consulted in PackTable.
                                aSQL = "SELECT * FROM " & aTable.Name & " WHERE PortalID=" & _CopyPortalID
                            Else
                                aSQL = "SELECT * FROM " & aTable.Name
                            End If

                            For Each aField In aTable
                                If aField.Primary = 0 And aField.DataType <> SqlDbType.NText And aField.DataType <> SqlDbType.Text Then valuesField &= "[" & aField.Name & "], "
                            Next
                            If valuesField.Length Then
                                valuesField = valuesField.Remove(valuesField.Length - 2, 2)

                                Dim dsData As System.Data.DataSet
                                Dim i As Integer
                                dsData = objConfig.GetSQLPassThroughDS(aSQL, Nothing)

                                If dsData.Tables(0).Rows.Count > 0 Then
                                    Dim newID As Object
                                    For i = 0 To dsData.Tables(0).Rows.Count - 1
                                        newID = InsertRecord(aTable, valuesField, dsData.Tables(0).Rows(i))

                                        If Not newID Is Nothing Then
                                            'We need to keep the syncTable table to key the ConfigUtil.xml table to the portal list
                                            syncTable.Add(CInt(dsData.Tables(0).Rows(i).Item(primaryField)), CInt(newID))

                                            'We are now going back to insert back some of the NTEXT fields
                                            For Each aField In aTable
                                                If aField.DataType = SqlDbType.NText Or aField.DataType = SqlDbType.Text Then
                                                    If Not objConfig.GetSQLPassThroughNoQuery("UPDATE " & aTable.Name & " SET " & _
                                                        aField.Name & "='" & Replace(dsData.Tables(0).Rows(i).Item(aField.Name), "'", "''") & _
                                                        "' WHERE " & primaryField & "=" & CInt(newID), Nothing) Then
                                                        Debug.Write("here")
                                                    End If
                                                End If
                                            Next
                                        End If
                                        SendProgress(Me, "", i, dsData.Tables(0).Rows.Count)
                                    Next
                                End If
                            End If
                        Else 'Used only to key tables together where synchronization necessary
                            If hasPortalField Then
                                aSQL = "SELECT Count(" & primaryField & ") AS Count FROM " & aTable.Name & _
                                " WHERE PortalID=" & _CopyPortalID & "; SELECT " & primaryField & " FROM " & _
                                aTable.Name & " WHERE PortalID=" & _CopyPortalID
                            Else
                                aSQL = "SELECT Count(" & primaryField & ") AS Count FROM " & aTable.Name & _
                                "; SELECT " & primaryField & " FROM " & aTable.Name
                            End If

                            Dim total, counter As Integer

                            bReader = objConfig.GetSQLPassThroughSR(aSQL, Nothing)
                            If bReader.Read() Then
                                total = bReader("Count")
                                'This should move the DataReader to the second result set which is the primary keys
                                bReader.NextResult()
                                If bReader.HasRows Then
                                    Do While bReader.Read
                                        syncTable.Add(CInt(bReader(primaryField)), CInt(bReader(primaryField)))
                                        counter += 1
                                        SendProgress(Me, "", counter, total)
                                    Loop
                                End If
                            End If
                            bReader.Close()
                        End If
                    End If

                    'If Not syncTable is empty it means that at least one record will require a sync update
                    'Add the syncTable to a hashtable with the TableName as the index
                    _hasTables.Add(aTable.Name, syncTable)

                    'Loop through all the sub fields of the current table and recursivly call the PackTable() function
                    For Each aField In aTable
                        ' Recursion follows a reference field only when the referenced table
                        ' belongs to a packed configuration, matching the SkipField flags set at
                        ' the start; a failing sub-table makes this table's result False.
                        If aField.ConfigFieldsID > 0 Then
                            bTable = ReturnTable(aField.ConfigFieldsID)
                            If Not bTable Is Nothing Then
                                If _hasPacks(bTable.Parent.Parent.qpGUID) Then
                                    SendTotalProgress(Me, curMain & " - Sub Table: " & aTable.Title, -1, -1)
                                    If Not PackTable(bTable) Then
                                        bResult = False
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If

            Catch ex As Exception
                SendConfigError(Me, _
                    New DbaseEventArgs("Pack", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                ExceptionManager.Publish(ex)
                bResult = False
            End Try
            Return bResult
        End Function

#End Region

    End Class

#End Region

End Namespace
