Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Xml
Imports beldaVan.Core.Support

''' <summary>
''' Collection of task definitions for one hub, keyed by the task id as a string. After either
''' Load, the key "-1" holds the blank default task and the loaded tasks follow it.
''' </summary>
Public Class Tasklist

    Inherits SysBaseCollection

#Region " Internal Declaration "
    Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
    Public Event HubError(ByVal sender As Object, ByRef e As IEventable)

    <System.ComponentModel.Browsable(False)> Public Parent As Factory.Hub.HubMaster
    <System.ComponentModel.Browsable(False)> Public xmlDoc As XmlDocument
    ''' <summary>
    ''' The Tasks element belongs to xmlDoc. Either Load sets it, and Save re-attaches it under
    ''' the hub node.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Private ndeTasklist As XmlElement

    Private _xmlFile As String

    ''' <summary>
    ''' Both flags are reset by each Load. _LoadTable is only ever set to True by the database
    ''' Load, ClearTasks sets it to False, and Save writes ndeTasklist back into the hub only
    ''' while it is True.
    ''' </summary>
    Private _IsLoad As Boolean = False
    Private _LoadTable As Boolean = False

    Private _ConnectionString As String
    Private _HubID As String
#End Region

#Region " Class Support "
    Public Sub New(ByRef aDoc As XmlDocument, ByVal aFile As String, ByVal aConnectionString As String, ByVal aHubID As String)
        MyBase.New()

        'store config document and file name
        xmlDoc = aDoc
        _xmlFile = aFile
        _HubID = aHubID
        _ConnectionString = aConnectionString
    End Sub

    <System.ComponentModel.Browsable(False)> _
    Public Property xmlFile() As String
        Get
            Return _xmlFile
        End Get
        Set(ByVal Value As String)
            _xmlFile = Value
        End Set
    End Property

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
    Public Property HubID() As String
        Get
            Return _HubID
        End Get
        Set(ByVal Value As String)
            _HubID = Value
        End Set
    End Property

    ''' <summary>
    ''' Removes the hub's Tasks element from the in-memory document. The collection is kept
    ''' unless ClearCollection is True. Returns False when no hub matches _HubID. Nothing
    ''' reaches disk until Save is called.
    ''' </summary>
    Public Function ClearTasks(Optional ByVal ClearCollection As Boolean = False) As Boolean
        'gets the node for the tasklist from the config file
        Dim nodeTasklist As XmlElement
        Dim ndeHub As XmlElement
        ' The hub id is placed inside a single-quoted XPath literal, so it must not contain an
        ' apostrophe.
        ndeHub = xmlDoc.SelectSingleNode("//root/Hubs/Hub[@id='" & _HubID & "']")
        If ndeHub Is Nothing Then
            RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "Unable to select the Hub within the configuration file"))
            Return False
        End If

        nodeTasklist = ndeHub.SelectSingleNode("Tasks")

        'remove the old tasks node
        If Not nodeTasklist Is Nothing Then
            ndeHub.RemoveChild(nodeTasklist)
        End If
        _LoadTable = False

        'only clear the collection when asked to, the default is to 'not' clear
        If ClearCollection Then
            ResetCollection()
        End If

        Return True
    End Function

    ''' <summary>
    ''' With ForceSave False, only the in-memory document is updated. Returns False only when
    ''' writing the file fails. A missing hub raises HubError, but the file is still saved and
    ''' the result is True.
    ''' </summary>
    Public Function Save(Optional ByVal ForceSave As Boolean = True) As Boolean
        Dim fResult As Boolean = True

        If _LoadTable Then
            'gets the node for the tasklist from the config file
            Dim nodeTasklist As XmlElement
            Dim ndeHub As XmlElement
            ndeHub = xmlDoc.SelectSingleNode("//root/Hubs/Hub[@id='" & _HubID & "']")
            If Not ndeHub Is Nothing Then
                nodeTasklist = ndeHub.SelectSingleNode("Tasks")
                If nodeTasklist Is Nothing Then
                    'first time save, create the task list element
                    ndeHub.AppendChild(ndeTasklist)
                Else
                    'remove the old tasks node then add a new updated node
                    ndeHub.RemoveChild(nodeTasklist)
                    ndeHub.AppendChild(ndeTasklist)
                End If
            Else
                RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "Unable to select the Hub within the configuration file"))
            End If
        End If

        'save the file
        Try
            If ForceSave Then
                xmlDoc.Save(_xmlFile)
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            RaiseEvent VerboseEvent(Me, New Hub.HubEventArgs(_HubID, EventArgType.Message, EventLogEntryType.Error, Err.Description & " in task definition for : " & _HubID))
            ' Err was filled by the caught exception, and Err.Description above refers to it.
            ' It is cleared so later Err checks do not see this failure.
            Err.Clear()
            fResult = False
        End Try
        Return fResult

    End Function
    ''' <summary>
    ''' Reload always takes the database path with ConfigID -1, with the hub located by XPath.
    ''' It never calls the XML overload.
    ''' </summary>
    Public Function Reload() As Boolean
        'reloads the tasks from either the configuration file or the database
        Return Load()
    End Function

    ''' <summary>
    ''' The database Load resets the collection to the blank task, finds the hub, makes sure a
    ''' Tasks element exists, then merges each row into that element. It returns True only when
    ''' the reader was read to the end. A failing row is reported and skipped and does not
    ''' change the result.
    ''' </summary>
    Public Function Load(Optional ByVal ConfigID As Integer = -1, Optional ByVal ndeHub As XmlElement = Nothing) As Boolean
        ' ndeHub
        ' If the element has been supplied there is no need to
        ' use the hubID to locate it, otherwise the function
        ' will execute an XPath search.

        _IsLoad = False
        ' This is set before any early return, so a later Save writes the Tasks element back
        ' even after this load has failed.
        _LoadTable = True

        'reset and default the tasks in this collection
        ResetCollection()
        ' The reset happens before the hub lookup, so a failed load leaves only the blank task
        ' in the collection.
        SetDefault()

        Try
            If ndeHub Is Nothing Then
                ndeHub = xmlDoc.SelectSingleNode("//root/Hubs/Hub[@id='" & _HubID & "']")
            End If

            If ndeHub Is Nothing Then
                RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "Unable to select the Hub within the configuration file"))
                Return False
            Else
                ndeTasklist = ndeHub.SelectSingleNode("Tasks")
                If ndeTasklist Is Nothing Then
                    ' The new element is appended at once, so the hub has a Tasks element even
                    ' when no rows come back.
                    ndeTasklist = xmlDoc.CreateElement("Tasks")
                    ndeHub.AppendChild(ndeTasklist)
                End If
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, Ex.Message, Ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(Ex.InnerException)))
            Return False
        End Try

        If ndeTasklist Is Nothing Then
            RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "Tasklist was unable to create node."))
            Return False
        End If

        Dim drTR As SqlDataReader = Nothing
        Try
            'load all tasks from the database based on the configuration id
            Dim TaskLoader As Data.ConfigDB
            TaskLoader = New beldaVan.Data.ConfigDB(_ConnectionString)
            drTR = TaskLoader.GetConfigTasksSR(ConfigID)
            'add each task
            If drTR.HasRows Then
                'for each task in the read set
                While drTR.Read
                    Try
                        'setup the base task data
                        Dim TaskData As XmlElement
                        Dim AssemblyData As XmlElement
                        Dim ClassData As XmlElement
                        Dim SettingsData As XmlElement
                        Dim aDef As Factory.Task.TaskDefinition
                        Dim aGuid As String
                        ' A Task element with the same id is reused and its attributes are
                        ' overwritten, so a row updates its XML entry instead of duplicating
                        ' it. Assembly and Class children are matched the same way by name.
                        ' Elements for tasks that are not in the read set stay in place.
                        TaskData = ndeTasklist.SelectSingleNode("Task[@id='" & drTR.Item("taskID") & "']")
                        If TaskData Is Nothing Then
                            TaskData = xmlDoc.CreateElement("Task")
                            ndeTasklist.AppendChild(TaskData)
                        End If
                        TaskData.SetAttribute("id", drTR.Item("taskID"))
                        TaskData.SetAttribute("title", drTR.Item("Title"))
                        TaskData.SetAttribute("enable", drTR.Item("enable"))
                        TaskData.SetAttribute("ignoredb", drTR.Item("IgnoreDB"))
                        TaskData.SetAttribute("timeinterval", drTR.Item("TimeInterval"))
                        TaskData.SetAttribute("configid", drTR.Item("ConfigID"))
                        TaskData.SetAttribute("linkid", drTR.Item("IDConfigTasks"))
                        ' A blank taskGUID gets a new GUID on every load. It is stored in the
                        ' XML attribute and passed to the definition.
                        If drTR.Item("taskGUID") = "" Then
                            Dim dG As Guid
                            dG = Guid.NewGuid()
                            aGuid = dG.ToString
                        Else
                            aGuid = drTR.Item("taskGUID")
                        End If
                        TaskData.SetAttribute("taskguid", aGuid)

                        'setup the assembly information
                        AssemblyData = TaskData.SelectSingleNode("Assembly[@name='" & drTR.Item("AssemblyName") & "']")
                        If AssemblyData Is Nothing Then
                            AssemblyData = xmlDoc.CreateElement("Assembly")
                            TaskData.AppendChild(AssemblyData)
                        End If
                        AssemblyData.SetAttribute("name", drTR.Item("AssemblyName"))
                        AssemblyData.SetAttribute("version", drTR.Item("taskVersion"))
                        AssemblyData.SetAttribute("culture", drTR.Item("Culture"))
                        AssemblyData.SetAttribute("publickeytoken", drTR.Item("PubKeyToken"))

                        'setup the class
                        ClassData = AssemblyData.SelectSingleNode("Class[@name='" & drTR.Item("ClassName") & "']")
                        If ClassData Is Nothing Then
                            ClassData = xmlDoc.CreateElement("Class")
                            AssemblyData.AppendChild(ClassData)
                        End If
                        ClassData.SetAttribute("name", drTR.Item("ClassName"))
                        ' The XML overload passes this attribute through ReturnClassType again
                        ' before calling SetInfo.
                        ClassData.SetAttribute("type", Factory.Task.TaskDefinition.ReturnClassType(drTR.Item("taskType")))

                        'setup the settings
                        SettingsData = ClassData.SelectSingleNode("Settings")
                        If SettingsData Is Nothing Then
                            SettingsData = xmlDoc.CreateElement("Settings")
                            ClassData.AppendChild(SettingsData)
                        End If

                        'create our new task definition
                        aDef = New Factory.Task.TaskDefinition
                        ' The handler is attached only for the SetInfo call, so verbose events
                        ' raised during SetInfo come out as this list's VerboseEvent. Events
                        ' raised by the definition after the handler is removed are not
                        ' forwarded.
                        aDef.ParentList = Me
                        ' assign the verbose event from the task to the Tasklist Verbose event.
                        AddHandler aDef.VerboseEvent, New Task.TaskDefinition.VerboseEventEventHandler(AddressOf SendTaskVerbose)
                        'set the factory's parameters within the taskdefinition object
                        If aDef.SetInfo(drTR.Item("taskID"), drTR.Item("Title"), drTR.Item("TimeInterval"), _
                            drTR.Item("AssemblyName"), drTR.Item("TaskVersion"), drTR.Item("Culture"), _
                            drTR.Item("PubKeyToken"), drTR.Item("TaskType"), drTR.Item("ClassName"), _
                            SettingsData, drTR.Item("Enable"), drTR.Item("IgnoreDB"), _
                            aGuid, drTR.Item("ConfigID"), drTR.Item("IDConfigTasks"), _
                            drTR.Item("ConfigFileID")) Then
                            'add the new definition to the collection
                            Add(aDef, CStr(drTR.Item("taskID")))
                        Else
                            RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "Failed to set task definition"))
                        End If
                        RemoveHandler aDef.VerboseEvent, New Task.TaskDefinition.VerboseEventEventHandler(AddressOf SendTaskVerbose)
                    Catch Ex As Exception
                        ExceptionManager.Publish(Ex)
                        RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, Ex.Message, Ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(Ex.InnerException)))
                        Err.Clear()
                    End Try
                End While
            End If
            'close the reader
            drTR.Close()

            ' Reached only after every row has been read and the reader has been closed.
            _IsLoad = True
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, Ex.Message, Ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(Ex.InnerException)))
        Finally
            If Not drTR Is Nothing AndAlso Not drTR.IsClosed Then
                drTR.Close()
            End If
        End Try
        Return _IsLoad
    End Function

    ''' <summary>
    ''' Adds the blank task under key "-1": enabled, ignoredb set, interval "0", and class
    ''' beldaVan.Factory.Task.BlankTask. Returns False when SetInfo fails, because a VB function
    ''' without a Return yields False. Exceptions are reported as HubError.
    ''' </summary>
    Public Function SetDefault() As Boolean
        Try
            Dim BlankTask As Factory.Task.TaskDefinition
            BlankTask = New Factory.Task.TaskDefinition
            BlankTask.ParentList = Me
            'add a task for a blank task
            Dim strAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
            ' Name and version come from the executing assembly, so the blank task always
            ' points at the assembly that holds this class.
            Dim strAssemblyName As System.Reflection.AssemblyName = strAssembly.GetName

            If BlankTask.SetInfo(-1, "Blank Task", "0", _
                strAssemblyName.Name, strAssemblyName.Version.ToString, "Default", _
                "", 0, "beldaVan.Factory.Task.BlankTask", _
                Nothing, True, True, "", 0, -1, -1) Then
                'add the task definition to the collection
                Add(BlankTask, CStr(-1))
                Return True
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "Failed to default task definition"))
            Err.Clear()
        End Try

    End Function

    ''' <summary>
    ''' The XML Load builds definitions only from the given Tasks element. It does not read the
    ''' database and does not set _LoadTable. Missing configid, linkid or taskguid attributes
    ''' are written back into the element, so a later Save keeps them. It always returns True,
    ''' and failed tasks only raise HubError.
    ''' </summary>
    Public Function Load(ByRef nodeTasks As XmlElement) As Boolean
        'get the task definitions from the configuration file and load the tasks
        _IsLoad = False
        ' Kept for Save, but Save only re-attaches it after a database load.
        ndeTasklist = nodeTasks

        Dim ndeTask, ndeAssembly, ndeClass, ndeSettings As XmlElement
        Dim aTask As Factory.Task.TaskDefinition
        Dim ClassType As String
        Dim Settings As String
        Dim aTaskGuid As String
        Dim ConfigID As Integer
        Dim Enabled As Boolean
        Dim IgnoreDB As Boolean
        Dim AsmName As String
        Dim AsmVersion As String
        Dim AsmCulture As String
        Dim AsmPublicToken As String
        Dim ClassName As String
        Dim id As Integer
        Dim ConfigTaskID As Integer
        Dim strTitle As String

        'reset the dereference
        AsmName = ""
        AsmCulture = ""
        AsmVersion = ""
        AsmPublicToken = ""
        ClassName = ""
        ClassType = ""
        strTitle = ""
        id = 0
        Settings = ""

        'clear the collection and set the default, preparing for new tasks definitions
        ResetCollection()
        SetDefault()

        'get all task nodes and create the task definitions
        For Each ndeTask In nodeTasks.SelectNodes("*")
            'reset the values taken from the previous task
            AsmName = ""
            AsmCulture = ""
            AsmVersion = ""
            AsmPublicToken = ""
            ClassName = ""
            ClassType = ""
            strTitle = ""
            Try
                'collect all the basics from the tasklist.xml tasks
                'the taskList has no relation to the associated configuration file id.
                'we go get the config file data and inject that here to overwrite any tasklist.xml information
                If ndeTask.HasAttribute("id") AndAlso IsNumeric(ndeTask.GetAttribute("id")) Then
                    'task requires a task id to be quick to reload fully dynamically
                    id = CInt(ndeTask.GetAttribute("id"))
                    'title is required, from the list or the class
                    If ndeTask.HasAttribute("title") Then
                        strTitle = ndeTask.GetAttribute("title")
                    Else
                        'missing the task title
                        RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "Task title is missing from the task id:" & id, ToString))
                    End If
                    'get the enabled, default is true
                    If ndeTask.HasAttribute("enable") AndAlso IsNumeric(ndeTask.GetAttribute("enable")) Then
                        ' Only numeric values are read. CBool turns "0" into False and any
                        ' other number into True, so "2" is True. A non-numeric value such as
                        ' "true" falls back to the default.
                        Enabled = CBool(ndeTask.GetAttribute("enable"))
                    Else
                        Enabled = True
                    End If
                    'get the ignore db, is overwritten from the config file typically, default is false
                    If ndeTask.HasAttribute("ignoredb") AndAlso IsNumeric(ndeTask.GetAttribute("ignoredb")) Then
                        IgnoreDB = CBool(ndeTask.GetAttribute("ignoredb"))
                    Else
                        IgnoreDB = False
                    End If
                    'get the time interval, cannot run without a time interval
                    If ndeTask.HasAttribute("timeinterval") Then
                        Settings = ndeTask.GetAttribute("timeinterval")
                    Else
                        'time interval is required, create a once a day task
                        Settings = "0,1,0,0"
                        RaiseEvent VerboseEvent(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Information, "Default time interval is set for task id:" & id, ToString))
                    End If
                    'config id is default is 0 to always use the task
                    If ndeTask.HasAttribute("configid") AndAlso IsNumeric(ndeTask.GetAttribute("configid")) Then
                        ConfigID = CInt(ndeTask.GetAttribute("configid"))
                    Else
                        ConfigID = 0
                        ' Written back so that a saved file carries the default explicitly.
                        ndeTask.SetAttribute("configid", CStr(ConfigID))
                    End If
                    'link id default is 0
                    If ndeTask.HasAttribute("linkid") AndAlso IsNumeric(ndeTask.GetAttribute("linkid")) Then
                        ConfigTaskID = CInt(ndeTask.GetAttribute("linkid"))
                    Else
                        ConfigTaskID = 0
                        ndeTask.SetAttribute("linkid", CStr(ConfigTaskID))
                    End If
                    If ndeTask.HasAttribute("taskguid") Then
                        aTaskGuid = ndeTask.GetAttribute("taskguid")
                    Else
                        'for generic scan, each task scanned receives a unique guid
                        Dim dG As Guid
                        dG = Guid.NewGuid()
                        aTaskGuid = dG.ToString
                        ' Written to the element so the task keeps the same GUID if this
                        ' document is saved and loaded again.
                        ndeTask.SetAttribute("taskguid", aTaskGuid)
                    End If

                    'get the assembly and class information, is always stored in the config file also
                    ndeAssembly = ndeTask.SelectSingleNode("Assembly")
                    If ndeAssembly Is Nothing Then
                        'missing the assembly information block
                        RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "No assembly information for task id:" & id, ToString))
                    End If
                    ndeClass = ndeAssembly.SelectSingleNode("Class")
                    If ndeClass Is Nothing Then
                        'missing the class information block
                        RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "No class information for task id:" & id, ToString))
                    End If
                    ndeSettings = ndeClass.SelectSingleNode("Settings")
                    ' Settings may stay Nothing and is passed to SetInfo unchanged. The blank
                    ' task also passes Nothing.
                    If ndeSettings Is Nothing Then
                        'missing the settings information block
                        'this may not be an error, used for discovery of updates
                        RaiseEvent VerboseEvent(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Information, "No setting data for task id:" & id, ToString))
                    End If

                    If ndeAssembly.HasAttribute("name") Then
                        AsmName = ndeAssembly.GetAttribute("name")
                    Else
                        'missing the assembly name attribute
                        RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "Assembly name attribute is missing from the task id:" & id, ToString))
                    End If

                    If ndeAssembly.HasAttribute("version") Then
                        AsmVersion = ndeAssembly.GetAttribute("version")
                    Else
                        'missing the assembly version attribute
                        RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "Assembly version attribute is missing from the task id:" & id, ToString))
                    End If
                    If ndeAssembly.HasAttribute("culture") Then
                        AsmCulture = ndeAssembly.GetAttribute("culture")
                    End If
                    If ndeAssembly.HasAttribute("publickeytoken") Then
                        AsmPublicToken = ndeAssembly.GetAttribute("publickeytoken")
                    End If

                    If ndeClass.HasAttribute("name") Then
                        ClassName = ndeClass.GetAttribute("name")
                    Else
                        'missing the class name attribute
                        RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "Class name attribute is missing from the task id:" & id, ToString))
                    End If
                    If ndeClass.HasAttribute("type") Then
                        ClassType = ndeClass.GetAttribute("type")
                    Else
                        'missing the class type attribute
                        RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Warning, "Class type attribute is missing from the task id:" & id, ToString))
                    End If

                    'create our new task definition
                    aTask = New Factory.Task.TaskDefinition
                    aTask.ParentList = Me
                    ' assign the verbose event from the task to the Tasklist Verbose event.
                    AddHandler aTask.VerboseEvent, New Task.TaskDefinition.VerboseEventEventHandler(AddressOf SendTaskVerbose)
                    'set the factory's parameters within the taskdefinition object, sets as defined in the tasklist.xml file
                    If aTask.SetInfo(id, strTitle, Settings, AsmName, AsmVersion, AsmCulture, AsmPublicToken, _
                        Factory.Task.TaskDefinition.ReturnClassType(ClassType), ClassName, ndeSettings, Enabled, IgnoreDB, _
                        aTaskGuid, ConfigID, ConfigTaskID) Then
                        'add the new definition to the collection
                        Add(aTask, CStr(id))
                    Else
                        RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "Failed to set task definition"))
                    End If
                    RemoveHandler aTask.VerboseEvent, New Task.TaskDefinition.VerboseEventEventHandler(AddressOf SendTaskVerbose)
                Else
                    'missing the id attribute
                    RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, "A task is missing the id attribute.", ToString))
                End If
            Catch Ex As Exception
                ExceptionManager.Publish(Ex)
                RaiseEvent HubError(Me, New DefineEventArgs(EventArgType.Message, EventLogEntryType.Error, Ex.Message, Ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(Ex.InnerException)))
                Err.Clear()
            End Try
        Next 'next task definition

        _IsLoad = True
        Return _IsLoad
    End Function

    ''' <summary>
    ''' The sender is passed on unchanged, so handlers see the TaskDefinition as sender, not
    ''' this list.
    ''' </summary>
    Private Sub SendTaskVerbose(ByVal sender As Object, ByRef e As IEventable)
        'allow the raise thru the taskselect to the taskmaster,ect
        RaiseEvent VerboseEvent(sender, e)
    End Sub

    Public Overrides Function ToString() As String
        Return ("beldaVan Tasklist Collection")
    End Function

    ''' <summary>
    ''' Lookup is by string key, so Tasks("-1") gives the blank task. An unknown key or any
    ''' error returns Nothing instead of raising.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Default Public ReadOnly Property Tasks(ByVal EnumValue As String) As Task.TaskDefinition
        Get
            Try
                If _Value.ContainsKey(EnumValue) Then
                    Return CType(_Items(_Value.Item(EnumValue)), Task.TaskDefinition)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property
#End Region

End Class
