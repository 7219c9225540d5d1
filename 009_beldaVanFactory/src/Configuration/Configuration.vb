' Holds one configuration record from a SQL Server database and its eleven child lists (tasks,
' tables, stored procedures, module definitions, settings, sections, pages, files, menus, roles
' and dependencies), all created from one connection string. The constructor routes each child
' list's error, progress and verbose events into this object's own three events, so a caller
' subscribes in one place. Load reads the header row and then loads the child lists in a fixed
' order. Save writes the header and then saves the children. Sync copies header fields and three
' child lists from a master configuration and then saves them. A PortalID of -1 marks a master,
' which processes all eleven lists on Load and Save; any other value processes a subset of seven.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core
Imports beldaVan.Core.Support

Namespace Configuration
''' <summary>
''' Title, Description, Release and Directory can be written at any time, while identity and version
''' fields change through their setters only when CanEdit is True.
''' </summary>
Public Class Configuration

    ''' <summary>
    ''' Public field with no reads or writes in this class; Browsable(False) keeps it out of a
    ''' property grid.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Node As Xceed.SmartUI.Controls.OptionList.CheckBoxNode
    ''' <summary>
    ''' Owning list, set from outside; nothing in this class reads it, and the child lists get Me as
    ''' their Parent instead.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Parent As ConfigurationList
    ''' <summary>
    ''' Save, Load, Sync and CountPages raise this for their own failures, alongside their return
    ''' value; errors from child lists are relayed through it too.
    ''' </summary>
    Public Event ConfigError(ByVal sender As Object, ByVal e As beldaVan.Core.IEventable)
    ''' <summary>
    ''' The argument is ByRef so a handler can replace the event object, and the replacement passes
    ''' back through SendConfigVerbose's own ByRef parameter.
    ''' </summary>
    Public Event VerboseEvent(ByVal sender As Object, ByRef e As beldaVan.Core.IEventable)
    ''' <summary>
    ''' Record counts finished steps toward Total: Load and Save send 0 to 11 for a master and 0 to
    ''' 7 otherwise, and Sync sends 0 to 3.
    ''' </summary>
    Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)

    ''' <summary>
    ''' Relays a child list's verbose message as is; sender stays the child list, not this
    ''' configuration.
    ''' </summary>
    Private Sub SendConfigVerbose(ByVal sender As Object, ByRef e As beldaVan.Core.IEventable)
        RaiseEvent VerboseEvent(sender, e)
    End Sub

    ''' <summary>
    ''' Relays a child list's error with the child as sender, so a handler sees both child errors
    ''' and this class's own ConfigError through one event.
    ''' </summary>
    Private Sub SendConfigError(ByVal sender As Object, ByVal e As beldaVan.Core.IEventable)
        RaiseEvent ConfigError(sender, e)
    End Sub

    ''' <summary>
    ''' Child progress is passed through unchanged, so a listener gets the child's own Record and
    ''' Total mixed in with this class's step counts.
    ''' </summary>
    Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
    End Sub

    ''' <summary>
    ''' Every list is created at construction, so the getters return a list before any Load.
    ''' Handlers are attached with AddHandler to these particular instances, so a list assigned
    ''' later through a property setter has no relays and no Parent set here.
    ''' </summary>
    Public Sub New(ByVal aConnection As String)
        ' Save, Load and Sync refuse to run when this is empty; child lists keep the copy they are
        ' given below even if ConnectionString is changed later.
        _ConnectionString = aConnection
        ' Each block below follows the same pattern: create with the connection string, set
        ' Parent, then bind error, progress and verbose. Only the error event's name differs per
        ' list type.
        _TaskList = New TaskList(aConnection)
        _TaskList.Parent = Me
        AddHandler _TaskList.TaskListError, AddressOf SendConfigError
        AddHandler _TaskList.ProgressEvent, AddressOf SendProgress
        AddHandler _TaskList.VerboseEvent, AddressOf SendConfigVerbose

        _TableList = New TableList(aConnection)
        _TableList.Parent = Me
        AddHandler _TableList.TableListError, AddressOf SendConfigError
        AddHandler _TableList.ProgressEvent, AddressOf SendProgress
        AddHandler _TableList.VerboseEvent, AddressOf SendConfigVerbose

        _SPList = New SPList(aConnection)
        _SPList.Parent = Me
        AddHandler _SPList.SPListError, AddressOf SendConfigError
        AddHandler _SPList.ProgressEvent, AddressOf SendProgress
        AddHandler _SPList.VerboseEvent, AddressOf SendConfigVerbose

        _ModuleDefList = New ModuleDefList(aConnection)
        _ModuleDefList.Parent = Me
        AddHandler _ModuleDefList.ModuleDefListError, AddressOf SendConfigError
        AddHandler _ModuleDefList.ProgressEvent, AddressOf SendProgress
        AddHandler _ModuleDefList.VerboseEvent, AddressOf SendConfigVerbose

        _SettingList = New SettingList(aConnection)
        _SettingList.Parent = Me
        AddHandler _SettingList.SettingListError, AddressOf SendConfigError
        AddHandler _SettingList.ProgressEvent, AddressOf SendProgress
        AddHandler _SettingList.VerboseEvent, AddressOf SendConfigVerbose

        _SectionList = New SectionList(aConnection)
        _SectionList.Parent = Me
        AddHandler _SectionList.SectionListError, AddressOf SendConfigError
        AddHandler _SectionList.ProgressEvent, AddressOf SendProgress
        AddHandler _SectionList.VerboseEvent, AddressOf SendConfigVerbose

        _PageList = New PageList(aConnection)
        _PageList.Parent = Me
        AddHandler _PageList.PageListError, AddressOf SendConfigError
        AddHandler _PageList.ProgressEvent, AddressOf SendProgress
        AddHandler _PageList.VerboseEvent, AddressOf SendConfigVerbose

        _FileList = New FileList(aConnection)
        _FileList.Parent = Me
        AddHandler _FileList.FileListError, AddressOf SendConfigError
        AddHandler _FileList.ProgressEvent, AddressOf SendProgress
        AddHandler _FileList.VerboseEvent, AddressOf SendConfigVerbose

        _MenuList = New MenuList(aConnection)
        _MenuList.Parent = Me
        AddHandler _MenuList.MenuListError, AddressOf SendConfigError
        AddHandler _MenuList.ProgressEvent, AddressOf SendProgress
        AddHandler _MenuList.VerboseEvent, AddressOf SendConfigVerbose

        _RoleList = New ConfigRolesList(aConnection)
        _RoleList.Parent = Me
        AddHandler _RoleList.ConfigRolesListError, AddressOf SendConfigError
        AddHandler _RoleList.ProgressEvent, AddressOf SendProgress
        AddHandler _RoleList.VerboseEvent, AddressOf SendConfigVerbose

        _DependList = New DependList(aConnection)
        _DependList.Parent = Me
        AddHandler _DependList.DependListError, AddressOf SendConfigError
        AddHandler _DependList.ProgressEvent, AddressOf SendProgress
        AddHandler _DependList.VerboseEvent, AddressOf SendConfigVerbose

    End Sub

#Region "Public methods"

    ''' <summary>
    ''' Returns True only if the header update completes without an exception and every child save
    ''' that is attempted returns True. A failing child does not stop the ones after it; it raises
    ''' ConfigError and clears the result.
    ''' </summary>
    Public Function Save(Optional ByVal DeepSave As Boolean = True, Optional ByVal OnlyConfig As Boolean = False) As Boolean
        ' The result starts as True, and each failure below clears it without leaving the method,
        ' so later lists are still attempted.
        Save = True
        Try
            ' Inside the Try, so a Nothing connection string throws here and is reported by the
            ' Catch as a False result.
            If _ConnectionString.Length = 0 Then
                RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            ' _ID stays 0 until Load sets it or the ID setter does with CanEdit, so an object that
            ' was never loaded or given an ID is refused.
            If _ID < 1 Then
                RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Invalid configuration - not added correctly to system.", ""))
                Return False
            End If
            Dim DB As New Data.ConfigDB(_ConnectionString)
            ' _Release is Boolean and CInt(True) is -1 in VB, so Math.Abs writes True as 1; False
            ' stays 0.
            DB.UpdateConfig(_ID, _Title, _Name, _PortalID, Math.Abs(CInt(_Release)), _Desc, _MasterID, _qpGUID, _Major, _Minor, _Rev)
            ' Clearing these reopens the Major and Minor setters, which each accept only one
            ' change between saves.
            _hasMajor = False
            _hasMinor = False
            ' DeepSave=False and OnlyConfig=True have the same effect: only the header row is
            ' written.
            If Not OnlyConfig Then
                If DeepSave Then
                    ' A master (PortalID -1) also saves tables, stored procedures, files and
                    ' dependencies, for eleven lists in all.
                    If _PortalID = -1 Then
                        ' Progress is sent before each step, so Record counts the steps already
                        ' done: 0 of 11 before tasks, 11 of 11 after dependencies.
                        RaiseEvent ProgressEvent(Me, "Saving taks for " & _Title & "...", 0, 11)
                        If Not _TaskList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Tasks failed to save", ""))
                            Save = False
                        End If
                        RaiseEvent ProgressEvent(Me, "Saving tables for " & _Title & "...", 1, 11)
                        If Not _TableList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Tables failed to save", ""))
                            Save = False
                        End If
                        RaiseEvent ProgressEvent(Me, "Saving stored procedures for " & _Title & "...", 2, 11)
                        If Not _SPList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Stored Procedures failed to save", ""))
                            Save = False
                        End If
                        RaiseEvent ProgressEvent(Me, "Saving module definitions for " & _Title & "...", 3, 11)
                        If Not _ModuleDefList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Module Definitions failed to save", ""))
                            Save = False
                        End If

                        RaiseEvent ProgressEvent(Me, "Saving files for " & _Title & "...", 4, 11)
                        If Not _FileList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Files failed to save", ""))
                            Save = False
                        End If

                        RaiseEvent ProgressEvent(Me, "Saving settings for " & _Title & "...", 5, 11)
                        If Not _SettingList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Settings failed to save", ""))
                            Save = False
                        End If

                        RaiseEvent ProgressEvent(Me, "Saving pages for " & _Title & "...", 6, 11)
                        If Not _PageList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Pages failed to save", ""))
                            Save = False
                        End If
                        RaiseEvent ProgressEvent(Me, "Saving sections for " & _Title & "...", 7, 11)
                        If Not _SectionList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Sections failed to save", ""))
                            Save = False
                        End If

                        RaiseEvent ProgressEvent(Me, "Saving menus for " & _Title & "...", 8, 11)
                        If Not _MenuList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Menu failed to save", ""))
                            Save = False
                        End If
                        RaiseEvent ProgressEvent(Me, "Saving roles for " & _Title & "...", 9, 11)
                        If Not _RoleList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Roles failed to save", ""))
                            Save = False
                        End If
                        RaiseEvent ProgressEvent(Me, "Saving dependencies for " & _Title & "...", 10, 11)
                        If Not _DependList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Depends failed to save", ""))
                            Save = False
                        End If
                        RaiseEvent ProgressEvent(Me, "Finishing saving for " & _Title & "...", 11, 11)
                    Else
                        ' Non-master configurations save seven lists; tables, stored procedures,
                        ' files and dependencies are not written on this path, even if they were
                        ' changed in memory.
                        RaiseEvent ProgressEvent(Me, "Saving taks for " & _Title & "...", 0, 7)
                        If Not _TaskList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Tasks failed to save", ""))
                            Save = False
                        End If
                        RaiseEvent ProgressEvent(Me, "Saving module definitions for " & _Title & "...", 1, 7)
                        If Not _ModuleDefList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Module Definitions failed to save", ""))
                            Save = False
                        End If

                        RaiseEvent ProgressEvent(Me, "Saving settings for " & _Title & "...", 2, 7)
                        If Not _SettingList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Settings failed to save", ""))
                            Save = False
                        End If

                        RaiseEvent ProgressEvent(Me, "Saving pages for " & _Title & "...", 3, 7)
                        If Not _PageList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Pages failed to save", ""))
                            Save = False
                        End If
                        RaiseEvent ProgressEvent(Me, "Saving sections for " & _Title & "...", 4, 7)
                        If Not _SectionList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Sections failed to save", ""))
                            Save = False
                        End If

                        RaiseEvent ProgressEvent(Me, "Saving menus for " & _Title & "...", 5, 7)
                        If Not _MenuList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Menu failed to save", ""))
                            Save = False
                        End If
                        RaiseEvent ProgressEvent(Me, "Saving roles for " & _Title & "...", 6, 7)
                        If Not _RoleList.Save Then
                            RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Roles failed to save", ""))
                            Save = False
                        End If
                        RaiseEvent ProgressEvent(Me, "Finishing saving for " & _Title & "...", 7, 7)
                    End If
                End If
            End If
        Catch ex As Exception
            ' The exception is published through the Exception Management Application Block, then
            ' reported with its message, stack trace and inner exception text as detail.
            ExceptionManager.Publish(ex)
            RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration", ex.Message & ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
            ' Any exception, including one from the header update, makes the whole save report
            ' False even if some lists were already written.
            Save = False
        End Try
    End Function

    ''' <summary>
    ''' Re-reads the row for the current _ID at the depth recorded by the last successful Load or
    ''' the DeepLoad setter; with _ID still 0 it passes 0 to Load.
    ''' </summary>
    Public Function Reload() As Boolean
        Return (Load(_ID, _DeepLoad))
    End Function

    ''' <summary>
    ''' Reads the header row for aConfigID and then loads the child lists. FillObject reaches only
    ''' stored procedures, module definitions, sections, settings and pages. Tasks, tables, files
    ''' and menus always load with True, and roles and dependencies take the ID alone.
    ''' </summary>
    Public Function Load(ByVal aConfigID As Integer, Optional ByVal FillObject As Boolean = False) As Boolean
        Load = True
        ' This check sits outside the Try, so a Nothing connection string throws to the caller
        ' instead of being reported through ConfigError.
        If _ConnectionString.Length = 0 Then
            RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If
        Try
            Dim DB As New Data.ConfigDB(_ConnectionString)
            ' The reader stays open while all the child loads below run, and it is closed only
            ' after them.
            Dim read As SqlDataReader = DB.GetSingleConfig(aConfigID)
            ' _ID is assigned before the row is checked, so an ID with no row still replaces the
            ' current one, and Reload and Save then use it.
            _ID = aConfigID
            If read.Read Then
                ' CStr, CInt and CBool throw on a DBNull column, and the Catch turns that into
                ' ConfigError and False, so these columns must hold values.
                _Title = CStr(read("Title"))
                _Name = CStr(read("Name"))
                _PortalID = CInt(read("PortalID"))
                _Release = CBool(read("Release"))
                _Desc = CStr(read("Description"))
                _MasterID = CInt(read("MasterConfigID"))
                _qpGUID = CStr(read("qpGUID"))
                _Major = CInt(read("cMajor"))
                _Minor = CInt(read("cMinor"))
                _Rev = CInt(read("cRev"))

                ' Recorded only when the row exists; Reload repeats this depth.
                _DeepLoad = FillObject
                ' A master loads all eleven lists in the order below, which differs from Save's
                ' order (files before settings and sections here).
                If _PortalID = -1 Then
                    RaiseEvent ProgressEvent(Me, "Loading tasks for " & _Title & "...", 0, 11)
                    If Not _TaskList.Load(_ID, True) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Tasks failed to load", ""))
                        Load = False
                    End If
                    RaiseEvent ProgressEvent(Me, "Loading tables for " & _Title & "...", 1, 11)
                    If Not _TableList.Load(_ID, True, "") Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Tables failed to load", ""))
                        Load = False
                    End If
                    RaiseEvent ProgressEvent(Me, "Loading stored procedures for " & _Title & "...", 2, 11)
                    If Not _SPList.Load(_ID, _DeepLoad, "") Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Stored Procedures failed to load", ""))
                        Load = False
                    End If
                    RaiseEvent ProgressEvent(Me, "Loading module definitions for " & _Title & "...", 3, 11)
                    ' Module definitions are the only list given _PortalID, and they receive
                    ' FillObject directly, not _DeepLoad.
                    If Not _ModuleDefList.Load(_ID, _PortalID, FillObject, "") Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Module Definitions failed to load", ""))
                        Load = False
                    End If
                    RaiseEvent ProgressEvent(Me, "Loading files for " & _Title & "...", 4, 11)
                    If Not _FileList.Load(_ID, True, "") Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Files failed to load", ""))
                        Load = False
                    End If

                    RaiseEvent ProgressEvent(Me, "Loading sections for " & _Title & "...", 5, 11)
                    If Not _SectionList.Load(_ID, _DeepLoad) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Sections failed to load", ""))
                        Load = False
                    End If
                    RaiseEvent ProgressEvent(Me, "Loading settings for " & _Title & "...", 6, 11)
                    If Not _SettingList.Load(_ID, _DeepLoad) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Settings failed to load", ""))
                        Load = False
                    End If
                    RaiseEvent ProgressEvent(Me, "Loading pages for " & _Title & "...", 7, 11)
                    If Not _PageList.Load(_ID, _DeepLoad) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Pages failed to load", ""))
                        Load = False
                    End If

                    RaiseEvent ProgressEvent(Me, "Loading menus for " & _Title & "...", 8, 11)
                    If Not _MenuList.Load(_ID, True) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Menus failed to load", ""))
                        Load = False
                    End If
                    RaiseEvent ProgressEvent(Me, "Loading roles for " & _Title & "...", 9, 11)
                    If Not _RoleList.Load(_ID) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Roles failed to load", ""))
                        Load = False
                    End If
                    RaiseEvent ProgressEvent(Me, "Loading dependencies for " & _Title & "...", 10, 11)
                    If Not _DependList.Load(_ID) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Depends failed to load", ""))
                        Load = False
                    End If
                    RaiseEvent ProgressEvent(Me, "Finishing loading for " & _Title & "...", 11, 11)
                Else
                    ' Non-master configurations load seven lists. Tables, stored procedures, files
                    ' and dependencies are not touched, so they keep whatever they held before
                    ' this call.
                    RaiseEvent ProgressEvent(Me, "Loading tasks for " & _Title & "...", 0, 7)
                    If Not _TaskList.Load(_ID, True) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Tasks failed to load", ""))
                        Load = False
                    End If

                    RaiseEvent ProgressEvent(Me, "Loading module definitions for " & _Title & "...", 1, 7)
                    If Not _ModuleDefList.Load(_ID, _PortalID, FillObject, "") Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Module Definitions failed to load", ""))
                        Load = False
                    End If

                    RaiseEvent ProgressEvent(Me, "Loading sections for " & _Title & "...", 2, 7)
                    If Not _SectionList.Load(_ID, _DeepLoad) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Sections failed to load", ""))
                        Load = False
                    End If
                    RaiseEvent ProgressEvent(Me, "Loading settings for " & _Title & "...", 3, 7)
                    If Not _SettingList.Load(_ID, _DeepLoad) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Settings failed to load", ""))
                        Load = False
                    End If

                    RaiseEvent ProgressEvent(Me, "Loading pages for " & _Title & "...", 4, 7)
                    If Not _PageList.Load(_ID, _DeepLoad) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Pages failed to load", ""))
                        Load = False
                    End If

                    RaiseEvent ProgressEvent(Me, "Loading menus for " & _Title & "...", 5, 7)
                    If Not _MenuList.Load(_ID, True) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Menus failed to load", ""))
                        Load = False
                    End If
                    RaiseEvent ProgressEvent(Me, "Loading roles for " & _Title & "...", 6, 7)
                    If Not _RoleList.Load(_ID) Then
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Roles failed to load", ""))
                        Load = False
                    End If
                    RaiseEvent ProgressEvent(Me, "Finishing loading for " & _Title & "...", 7, 7)
                End If
            Else
                ' The header fields other than _ID keep their previous values when no row is
                ' found.
                RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Configuarion was not found in the database", ""))
            End If
            read.Close()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            RaiseEvent ConfigError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration", ex.Message & ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
            ' An exception in any step abandons the remaining lists, so some lists may hold new
            ' data and others old.
            Load = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the name as loaded or set, so a fresh object shows as an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _Name
    End Function

    ''' <summary>
    ''' sync this object with a master from the dbase
    ''' </summary>
    ''' <param name="MasterID"></param>
    ''' <returns>boolean</returns>
    Public Function Sync(ByVal MasterID As Integer) As Boolean
        ' The guards run in order: connection string, then master check, then IDs. Each one raises
        ' ConfigError and returns False before any database call.
        If _ConnectionString.Length = 0 Then
            RaiseEvent ConfigError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
            Return False
        End If
        ' PortalID -1 is the master marker used by Load and Save, and a master cannot be synced
        ' from another configuration.
        If _PortalID = -1 Then
            RaiseEvent ConfigError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "You can not sync a master configuration.", ""))
            Return False
        End If
        ' This refuses an unsaved object or a zero MasterID; a negative MasterID passes and is
        ' sent to the database.
        If _ID < 1 Or MasterID = 0 Then
            RaiseEvent ConfigError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Invalid configuration - not added correctly to system.", ""))
            Return False
        End If

        Sync = True
        Try
            Dim DB As New Data.ConfigDB(_ConnectionString)
            ' Only the fields assigned below are copied from the master row. _ID, _PortalID,
            ' _MasterID and _Release stay as they are, so this object keeps its own identity.
            Dim read As SqlDataReader = DB.GetSingleConfig(MasterID)
            If read.Read Then
                _Title = CStr(read("Title"))
                _Name = CStr(read("Name"))
                _Desc = CStr(read("Description"))
                _qpGUID = CStr(read("qpGUID"))
                ' The version is copied from the master as is; the Major and Minor once-only flags
                ' are not involved because the fields are set directly.
                _Major = CInt(read("cMajor"))
                _Minor = CInt(read("cMinor"))
                _Rev = CInt(read("cRev"))

                RaiseEvent ProgressEvent(Me, "Syncing module definitions for " & _Title & "...", 0, 3)
                ' Module definitions, settings and pages are synced in that order. A failure
                ' clears Sync, but the next sync is still attempted.
                If Not _ModuleDefList.Sync(MasterID, "") Then
                    RaiseEvent ConfigError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Module Definitions failed to sync", ""))
                    Sync = False
                End If

                RaiseEvent ProgressEvent(Me, "Syncing settings for " & _Title & "...", 1, 3)
                If Not _SettingList.Sync(MasterID) Then
                    RaiseEvent ConfigError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Settings failed to sync", ""))
                    Sync = False
                End If

                RaiseEvent ProgressEvent(Me, "Syncing pages for " & _Title & "...", 2, 3)
                If Not _PageList.Sync(MasterID) Then
                    RaiseEvent ConfigError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Pages failed to sync", ""))
                    Sync = False
                End If
                RaiseEvent ProgressEvent(Me, "Syncing finishing for " & _Title & "...", 3, 3)
                ' The three lists are saved only when all three syncs succeeded. After a partial
                ' sync, no Save is called here, though the in-memory header already holds the
                ' master's values.
                If Sync Then
                    If Not _ModuleDefList.Save Then
                        Sync = False
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Save", EventArgType.Message, EventLogEntryType.Error, "Module Definitions failed to save", ""))
                    End If

                    If Not _SettingList.Save Then
                        Sync = False
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Settings failed to save", ""))
                    End If

                    If Not _PageList.Save Then
                        Sync = False
                        RaiseEvent ConfigError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Pages failed to save", ""))
                    End If

                    ' Save(False, False) writes only the header row and resets the Major and Minor
                    ' flags; Sync's return value is taken from this header save.
                    Sync = Save(False, False)
                End If
            Else
                ' A missing master row returns False and leaves every field of this object
                ' unchanged.
                Sync = False
                RaiseEvent ConfigError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Configuarion was not found in the database", ""))
            End If
            read.Close()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            RaiseEvent ConfigError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Unable to load configuration", ex.Message & ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
        End Try
    End Function

    ''' <summary>
    ''' First compares the configuration's own qpGUID and returns True without setting retDepend. It
    ''' then scans the dependency list by Name when isName is True, or by qpGUID otherwise. If
    ''' nothing matches, retDepend is set to Nothing and the function returns its default of False.
    ''' </summary>
    Public Function DependencyExist(ByVal qpGUIDorName As String, ByVal isName As Boolean, Optional ByRef retDepend As Depend = Nothing) As Boolean
        If _qpGUID = qpGUIDorName Then
            Return True
        Else
            ' Load fills the dependency list only for a master configuration, so on other
            ' configurations this scan sees only what a caller added.
            For Each item As Depend In _DependList
                If isName Then
                    ' VB's And evaluates both sides, so a Nothing search string throws on .Length
                    ' once the list has an entry; the length test keeps an empty search from
                    ' matching entries.
                    If item.Name = qpGUIDorName And qpGUIDorName.Length <> 0 Then
                        retDepend = item
                        Return True
                    End If
                Else
                    If item.qpGUID = qpGUIDorName And qpGUIDorName.Length <> 0 Then
                        retDepend = item
                        Return True
                    End If
                End If
            Next
            retDepend = Nothing
        End If
    End Function

    ''' <summary>
    ''' Counts elements for this _ID through ElementsDB, and RequirePack is passed through as is.
    ''' Returns -1 after an exception, so callers must treat -1 as failure, not a count.
    ''' </summary>
    Public Function CountPages(Optional ByVal RequirePack As Integer = 0) As Integer
        Try
            Dim DB As New Data.ElementsDB(_ConnectionString)
            Return DB.CountElementsByConfig(_ID, RequirePack)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            RaiseEvent ConfigError(Me, New DbaseEventArgs("CountPages", EventArgType.Message, EventLogEntryType.Error, "Unable to count pages", ex.Message & ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' An empty table list triggers Reload before the search. Load fills tables only for a master,
    ''' so on other configurations every call finds the list empty and reloads again. An ID of 0
    ''' never matches, and a miss returns False.
    ''' </summary>
    Public Function TableExist(ByVal ID As Integer, Optional ByRef retTable As Table = Nothing) As Boolean
        If Tables.Count = 0 Then Reload()
        For Each item As Table In Tables
            If item.ID = ID And ID <> 0 Then
                retTable = item
                Return True
            End If
        Next
        retTable = Nothing
    End Function

    ''' <summary>
    ''' Same reload and scan as the ID overload, matching by name; an empty name never matches, and
    ''' VB's And also calls Name.Length, so Name must not be Nothing.
    ''' </summary>
    Public Function TableExist(ByVal Name As String, Optional ByRef retTable As Table = Nothing) As Boolean
        If Tables.Count = 0 Then Reload()
        For Each item As Table In Tables
            If item.Name = Name And Name.Length <> 0 Then
                retTable = item
                Return True
            End If
        Next
        retTable = Nothing
    End Function

#End Region

#Region "Public Properties"
    <System.ComponentModel.Browsable(False)> _
    Public Property Directory() As String
        Get
            ' Reads back lower-cased with one trailing backslash: a stored "C:\Sites\App" returns
            ' "c:\sites\app\". The stored value keeps its case, and with no value set _Directory
            ' is Nothing and this getter throws.
            If _Directory.EndsWith("\") Then Return _Directory.ToLower Else Return _Directory.ToLower & "\"
        End Get
        Set(ByVal Value As String)
            _Directory = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared WithEvents but handled through the constructor's AddHandler calls only, so a list
    ''' assigned through the setter below raises nothing through this object.
    ''' </summary>
    Private WithEvents _RoleList As ConfigRolesList
    <System.ComponentModel.Browsable(False)> _
    Public Property Roles() As ConfigRolesList
        Get
            Return _RoleList
        End Get
        Set(ByVal Value As ConfigRolesList)
            _RoleList = Value
        End Set
    End Property

    Private WithEvents _DependList As DependList
    <System.ComponentModel.Browsable(False)> _
    Public Property Depends() As DependList
        Get
            Return _DependList
        End Get
        Set(ByVal Value As DependList)
            _DependList = Value
        End Set
    End Property

    Private WithEvents _MenuList As MenuList
    <System.ComponentModel.Browsable(False)> _
    Public Property Menus() As MenuList
        Get
            Return _MenuList
        End Get
        Set(ByVal Value As MenuList)
            _MenuList = Value
        End Set
    End Property

    Private WithEvents _FileList As FileList
    <System.ComponentModel.Browsable(False)> _
    Public Property Files() As FileList
        Get
            Return _FileList
        End Get
        Set(ByVal Value As FileList)
            _FileList = Value
        End Set
    End Property

    Private WithEvents _SectionList As SectionList
    <System.ComponentModel.Browsable(False)> _
    Public Property Sections() As SectionList
        Get
            Return _SectionList
        End Get
        Set(ByVal Value As SectionList)
            _SectionList = Value
        End Set
    End Property
    Private WithEvents _SettingList As SettingList
    <System.ComponentModel.Browsable(False)> _
    Public Property Settings() As SettingList
        Get
            Return _SettingList
        End Get
        Set(ByVal Value As SettingList)
            _SettingList = Value
        End Set
    End Property

    Private WithEvents _PageList As PageList
    <System.ComponentModel.Browsable(False)> _
    Public Property Pages() As PageList
        Get
            Return _PageList
        End Get
        Set(ByVal Value As PageList)
            _PageList = Value
        End Set
    End Property

    Private WithEvents _TaskList As TaskList
    <System.ComponentModel.Browsable(False)> _
    Public Property Tasks() As TaskList
        Get
            Return _TaskList
        End Get
        Set(ByVal Value As TaskList)
            _TaskList = Value
        End Set
    End Property

    Private WithEvents _TableList As TableList
    <System.ComponentModel.Browsable(False)> _
    Public Property Tables() As TableList
        Get
            Return _TableList
        End Get
        Set(ByVal Value As TableList)
            _TableList = Value
        End Set
    End Property

    Private WithEvents _SPList As SPList
    <System.ComponentModel.Browsable(False)> _
    Public Property StoredProcedures() As SPList
        Get
            Return _SPList
        End Get
        Set(ByVal Value As SPList)
            _SPList = Value
        End Set
    End Property

    Private WithEvents _ModuleDefList As ModuleDefList
    <System.ComponentModel.Browsable(False)> _
    Public Property ModuleDefs() As ModuleDefList
        Get
            Return _ModuleDefList
        End Get
        Set(ByVal Value As ModuleDefList)
            _ModuleDefList = Value
        End Set
    End Property

    ''' <summary>
    ''' The depth Reload passes to Load; Load overwrites it whenever the header row is found.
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
    ''' False by default. While False, the ID, MasterID, Name, qpGUID, PortalID, Major, Minor and
    ''' Revision setters and SetVersion ignore writes without any error; Load and Sync assign the
    ''' fields directly and are not affected.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property CanEdit() As Boolean
        Get
            Return _CanEdit
        End Get
        Set(ByVal Value As Boolean)
            _CanEdit = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing this affects only this object's own ConfigDB and ElementsDB calls; the child lists
    ''' keep the string from the constructor.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal Value As String)
            _ConnectionString = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            ' Without CanEdit the write is ignored, and Save keeps refusing while _ID is below 1.
            If _CanEdit Then _ID = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property MasterID() As Integer
        Get
            Return _MasterID
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then _MasterID = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Configuration"), System.ComponentModel.DescriptionAttribute("The name of the configuration")> _
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            ' ToString returns this value.
            If _CanEdit Then _Name = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Configuration"), System.ComponentModel.DescriptionAttribute("The title of the configuration")> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            ' Not guarded by CanEdit; it appears in every progress message and is overwritten by
            ' Load and Sync.
            _Title = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Description() As String
        Get
            Return _Desc
        End Get
        Set(ByVal Value As String)
            _Desc = Value
        End Set
    End Property

    Public Function SetNewGUID() As Boolean

        ' Ignores CanEdit. It assigns a new GUID only when none is held, and returns False without
        ' changes when one already exists.
        If _qpGUID.Length = 0 Then
            _qpGUID = Guid.NewGuid.ToString
            Return True
        Else
            Return False
        End If
    End Function

    <System.ComponentModel.CategoryAttribute("Version"), System.ComponentModel.DescriptionAttribute("The unique id of the configuration")> _
    Public Property qpGUID() As String
        Get
            Return _qpGUID
        End Get
        Set(ByVal Value As String)
            ' DependencyExist compares against this value before it scans the dependency list.
            If _CanEdit Then _qpGUID = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Configuration"), System.ComponentModel.DescriptionAttribute("The portal to which it belongs too")> _
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            ' -1 makes this a master for Load and Save and blocks Sync; the field defaults to 0,
            ' so a new object is not a master.
            If _CanEdit Then _PortalID = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Version"), System.ComponentModel.DescriptionAttribute("The major version of the configuration")> _
    Public Property Major() As Integer
        Get
            Return _Major
        End Get
        Set(ByVal Value As Integer)
            ' Accepts only one write between saves, and that write also sets Minor to 0 and locks
            ' Minor. Example: at 2.5.3, setting Major to 3 gives 3.0.3; a following Minor=4 is
            ' ignored until Save clears the flags.
            If _CanEdit Then
                If Not _hasMajor Then
                    _hasMajor = True
                    _hasMinor = True
                    _Major = Value
                    _Minor = 0
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets all three parts at once, bypassing the once-only flags and leaving them unchanged, but
    ''' it still respects CanEdit.
    ''' </summary>
    Public Function SetVersion(ByVal tMajor As Integer, ByVal tMinor As Integer, ByVal tRevision As Integer) As Boolean
        If _CanEdit Then
            _Major = tMajor
            _Minor = tMinor
            _Rev = tRevision
            Return True
        Else
            Return False
        End If
    End Function

    <System.ComponentModel.CategoryAttribute("Version"), System.ComponentModel.DescriptionAttribute("The minor version of the configuration")> _
    Public Property Minor() As Integer
        Get
            Return _Minor
        End Get
        Set(ByVal Value As Integer)
            If _CanEdit Then
                ' Only the first write between saves counts: setting Minor to 6 and then 7 leaves
                ' 6. After a Major change, Minor stays locked at 0.
                If Not _hasMinor Then
                    _hasMinor = True
                    _Minor = Value
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Version"), System.ComponentModel.DescriptionAttribute("The revision of the configuration")> _
    Public Property Revision() As Integer
        Get
            Return _Rev
        End Get
        Set(ByVal Value As Integer)
            ' Not limited to one write; only CanEdit guards it.
            If _CanEdit Then _Rev = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Behavior"), System.ComponentModel.DescriptionAttribute("Whether to release the configuration")> _
    Public Property Release() As Boolean
        Get
            Return _Release
        End Get
        Set(ByVal Value As Boolean)
            ' Not guarded by CanEdit; Save writes it as 1 or 0 and Load reads it back as a
            ' Boolean.
            _Release = Value
        End Set
    End Property

    ''' <summary>
    ''' No initializer, so this is Nothing until the Directory setter runs.
    ''' </summary>
    Private _Directory As String
    Private _DeepLoad As Boolean
    Private _CanEdit As Boolean
    Private _ConnectionString As String
    ''' <summary>
    ''' 0 means the object was never loaded or given an ID; Save and Sync refuse an ID below 1.
    ''' </summary>
    Private _ID As Integer = 0
    Private _MasterID As Integer = 0
    Private _Name As String = ""
    Private _Title As String = ""
    Private _Desc As String = ""
    Private _qpGUID As String = ""
    Private _PortalID As Integer = 0
    Private _Major As Integer = 0
    ''' <summary>
    ''' Set together with _hasMinor by the first Major write; Save clears both.
    ''' </summary>
    Private _hasMajor As Boolean = False
    Private _Minor As Integer = 0
    Private _hasMinor As Boolean = False
    Private _Rev As Integer = 0
    Private _Release As Boolean = False
#End Region

End Class
End Namespace
