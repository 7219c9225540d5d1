' Models one portal inside a hub: it holds the portal's settings, keeps the TaskMaster objects
' attached to it in the inherited keyed collection, and re-raises progress, error and verbose
' messages as its own events. There are two ways to build a portal. The Load overload with a
' DefaultPortal flag reads only the portal's XML element. The Load overload that takes a portal ID
' is database-backed and goes on to ReloadTasks, which pulls task links from ConfigDB. Every task
' is built from a definition in the Parent hub's Tasklist and set up with the hub's connection
' string and settings, so Parent must be set before any task is created. xmlDefine, the portal's
' element in the shared XmlDocument, is the common state: loads read it, CreateTask and
' ReloadTasks add Task and Settings children to it, and Save writes attributes back, prunes stale
' Task elements and writes the document to the file.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core
Imports beldaVan.Factory.Task
Imports System.Xml
Imports System.Data.SqlClient
Imports beldaVan.Data
Imports System.ComponentModel

Namespace Portal

    <Ralnorix.StateCoder.ContainsStateAttribute("beldaVan.Factory.Portal.Finished"), Ralnorix.StateCoder.ContainsStateAttribute("beldaVan.Factory.Portal.Portal")> _
    Public Class PortalMaster
        Inherits CommonMaster
        Implements IMasterable

        Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        Public Event TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        Public Event StartPipe(ByVal sender As Object)
        ''' <summary>
        ''' CancelOperation is ByRef so a handler can ask for the operation to stop; the caller sees
        ''' that only through SendPortalError and SendTaskVerbose, because the other raising sites
        ''' pass a literal False.
        ''' </summary>
        Public Event PortalError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
        Public Event VerboseEvent(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
        Public Event EndPipe(ByVal sender As Object)
        <BrowsableAttribute(False)> Public TaskCollection As PortalTasks
        <BrowsableAttribute(False)> Public Node As Xceed.SmartUI.Controls.TreeView.Node 'portal node on the configuration form
        <BrowsableAttribute(False)> Public TaskNode As Xceed.SmartUI.Controls.TreeView.Node
        <BrowsableAttribute(False)> Public RoleNode As Xceed.SmartUI.Controls.TreeView.Node
        <BrowsableAttribute(False)> Public PortalNode As Xceed.SmartUI.Controls.OptionList.CheckBoxNode
        ''' <summary>
        ''' Hub that supplies the task definitions (Tasklist), connection string, default portal
        ''' settings, hub settings, xml file and document used whenever a task is created here.
        ''' </summary>
        <BrowsableAttribute(False)> Public Parent As beldaVan.Factory.Hub.HubMaster
        ''' <summary>
        ''' Tested against -1 in ToString, the database Load, Delete and Save, and against -2 in
        ''' Save, where the value returned by AddPortal replaces it.
        ''' </summary>
        Private _PortalID As Integer
        ''' <summary>
        ''' When True, Save writes the portal to the database and ReloadTasks stops warning about
        ''' tasks already present; it is set by the database Load and by CreateTask, and only
        ''' otherwise by Friend code.
        ''' </summary>
        Friend _SaveDB As Boolean = False
        Private _Title As String = ""
        Private _MainURL As String = ""
        Private _PortalAlias As String = ""
        Private _PortalName As String = ""
        Private _PortalGUID As String = ""
        Private _Description As String = ""
        Private _Default As Boolean
        Private _AutoLogin As Boolean
        Private _LanguageID As Integer
        Private _IsProtect As Boolean
        Private _Major As Integer = 0
        Private _Minor As Integer = 0
        Private _Revision As Integer = 0
        Private _Enable As Boolean
        ''' <summary>
        ''' The portal's Settings element, created under xmlDefine by either Load when it is
        ''' missing, and handed to each new task as its PortalSettings.
        ''' </summary>
        Private _xmlSetting As XmlElement
        Private _WebDirectory As String = ""
        ''' <summary>
        ''' Starts as Ready; SendStartPipe moves it to NotReady, and SetState or the PipeState
        ''' setter change it without raising any event.
        ''' </summary>
        Private _PipeState As PipeMasterState = PipeMasterState.Ready

        Public Overrides Function ToString() As String
            ' A portal with ID 5 titled "Main" shows as "Main (5)", while ID -1 shows the bare
            ' title.
            If _PortalID = -1 Then
                Return _Title
            Else
                Return _Title & " (" & _PortalID & ")"
            End If
        End Function

        ''' <summary>
        ''' Declared WithEvents so the four handlers below stay attached to whatever list is
        ''' assigned through the Configuration property.
        ''' </summary>
        WithEvents _Configuration As beldaVan.Factory.Configuration.ConfigurationList
        <BrowsableAttribute(False)> Public Property Configuration() As beldaVan.Factory.Configuration.ConfigurationList
            Get
                Return _Configuration
            End Get
            Set(ByVal Value As beldaVan.Factory.Configuration.ConfigurationList)
                _Configuration = Value
            End Set
        End Property
        Private Sub _Configuration_TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles _Configuration.TotalProgressEvent
            RaiseEvent TotalProgressEvent(sender, aMessage, Record, Total)
        End Sub
        ''' <summary>
        ''' Configuration errors and verbose messages are forwarded with CancelOperation fixed at
        ''' False, so a handler's request to cancel is discarded here.
        ''' </summary>
        Private Sub _Configuration_ConfigError(ByVal sender As Object, ByVal e As IEventable) Handles _Configuration.ConfigError
            RaiseEvent PortalError(sender, e, False)
        End Sub
        Private Sub _Configuration_VerboseEvent(ByVal sender As Object, ByRef e As Core.IEventable) Handles _Configuration.VerboseEvent
            RaiseEvent VerboseEvent(sender, e, False)
        End Sub
        Private Sub _Configuration_ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles _Configuration.ProgressEvent
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub
        Public ReadOnly Property ID() As Integer Implements IMasterable.ID
            Get
                Return _PortalID
            End Get
        End Property
        <System.ComponentModel.CategoryAttribute("Configuration")> <System.ComponentModel.DescriptionAttribute("The title for the portal")> Public Property Title() As String Implements IMasterable.Title
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                _Title = Value
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Configuration")> <System.ComponentModel.DescriptionAttribute("The main web address for the portal")> Public Property MainURL() As String
            Get
                Return _MainURL
            End Get
            Set(ByVal Value As String)
                _MainURL = Value
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Configuration")> <System.ComponentModel.DescriptionAttribute("The alais for the portal - obsolete parameter")> Public Property PortalAlias() As String
            Get
                Return _PortalAlias
            End Get
            Set(ByVal Value As String)
                _PortalAlias = Value
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Configuration")> <System.ComponentModel.DescriptionAttribute("The name for portal")> Public Property PortalName() As String
            Get
                Return _PortalName
            End Get
            Set(ByVal Value As String)
                _PortalName = Value
            End Set
        End Property
        <BrowsableAttribute(False)> Public Property PortalGUID() As String
            Get
                Return _PortalGUID
            End Get
            Set(ByVal Value As String)
                _PortalGUID = Value
            End Set
        End Property
        <BrowsableAttribute(False)> Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                _Description = Value
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Configuration")> <System.ComponentModel.DescriptionAttribute("Whether this is the default portal for the hub")> Public Property DefaultPortal() As Boolean
            Get
                Return _Default
            End Get
            Set(ByVal Value As Boolean)
                _Default = Value
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Configuration")> <System.ComponentModel.DescriptionAttribute("Whether this is the portal displays an auto-login module")> Public Property AutoLogin() As Boolean
            Get
                Return _AutoLogin
            End Get
            Set(ByVal Value As Boolean)
                _AutoLogin = Value
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Configuration")> <System.ComponentModel.DescriptionAttribute("Specifies which language to use")> Public Property LanguageID() As Integer
            Get
                Return _LanguageID
            End Get
            Set(ByVal Value As Integer)
                _LanguageID = Value
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Configuration")> <System.ComponentModel.DescriptionAttribute("Whether the portal requires to a login for access")> Public Property IsProtect() As Boolean
            Get
                Return _IsProtect
            End Get
            Set(ByVal Value As Boolean)
                _IsProtect = Value
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Configuration")> <System.ComponentModel.DescriptionAttribute("The major value for portal")> Public Property Major() As Integer Implements IMasterable.Major
            Get
                Return _Major
            End Get
            Set(ByVal Value As Integer)
                _Major = Value
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Configuration")> <System.ComponentModel.DescriptionAttribute("The minor value for portal")> Public Property Minor() As Integer Implements IMasterable.Minor
            Get
                Return _Minor
            End Get
            Set(ByVal Value As Integer)
                _Minor = Value
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Configuration")> <System.ComponentModel.DescriptionAttribute("The revision value for portal")> Public Property Revision() As Integer Implements IMasterable.Revision
            Get
                Return _Revision
            End Get
            Set(ByVal Value As Integer)
                _Revision = Value
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Behavior")> <System.ComponentModel.DescriptionAttribute("Whether the portal is enabled")> Public Property Enable() As Boolean
            Get
                Return _Enable
            End Get
            Set(ByVal Value As Boolean)
                _Enable = Value
            End Set
        End Property
        <BrowsableAttribute(False)> Public Property Settings() As XmlElement
            Get
                Return _xmlSetting
            End Get
            Set(ByVal Value As XmlElement)
                _xmlSetting = Value
            End Set
        End Property
        ''' <summary>
        ''' The getter always ends the path with a backslash while the stored value stays as set:
        ''' "C:\web" reads back as "C:\web\", and an empty directory reads back as "\". Save and
        ''' Load write the raw stored value, not this form.
        ''' </summary>
        <System.ComponentModel.CategoryAttribute("Configuration")> <System.ComponentModel.DescriptionAttribute("The directory for the portal")> Public Property WebDirectory() As String
            Get
                If (_WebDirectory.EndsWith("\")) Then
                    Return _WebDirectory
                Else
                    Return _WebDirectory & "\"
                End If
            End Get
            Set(ByVal Value As String)
                _WebDirectory = Value
            End Set
        End Property
        <System.ComponentModel.CategoryAttribute("Status")> <System.ComponentModel.DescriptionAttribute("The state of the pipeline during execution")> Public Property PipeState() As PipeMasterState Implements IMasterable.PipeState
            Get
                Return _PipeState
            End Get
            Set(ByVal Value As PipeMasterState)
                _PipeState = Value
            End Set
        End Property

#Region " ***** Verbose Event ***** "
        ''' <summary>
        ''' Marks the pipeline NotReady before StartPipe is raised, so handlers already see the new
        ''' state.
        ''' </summary>
        Friend Sub SendStartPipe(ByVal sender As Object)
            _PipeState = PipeMasterState.NotReady
            RaiseEvent StartPipe(sender)
        End Sub
        ''' <summary>
        ''' e must be a PortalEventArgs, or the CType cast throws InvalidCastException. Its PortalID
        ''' is overwritten with this portal's ID, and CancelOperation is forced to True afterwards
        ''' whenever the base class's _ForceExit is set, whatever the handlers chose.
        ''' </summary>
        Friend Sub SendTaskVerbose(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
            CType(e, PortalEventArgs).PortalID = _PortalID
            RaiseEvent VerboseEvent(sender, e, CancelOperation)
            If MyBase._ForceExit = True Then CancelOperation = True
        End Sub
        Friend Sub SendEndPipe(ByVal sender As Object)
            RaiseEvent EndPipe(sender)
        End Sub
        Friend Sub SendPortalError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
            CType(e, PortalEventArgs).PortalID = _PortalID
            RaiseEvent PortalError(sender, e, CancelOperation)
            If MyBase._ForceExit = True Then CancelOperation = True
        End Sub
#End Region

        ''' <summary>
        ''' Loads the portal from its XML element. With DefaultPortal False it first reads the id,
        ''' enable and webdirectory attributes and the Settings child; with True those are skipped
        ''' and only the Task children are processed. Returns False when the id is missing or not
        ''' numeric, or when any task throws; a task that is skipped with only a warning leaves the
        ''' result True.
        ''' </summary>
        Public Overloads Function Load(ByRef ndePipe As XmlElement, Optional ByVal DefaultPortal As Boolean = False) As Boolean

            Dim nodeTask As XmlElement
            Dim bolStatus As Boolean = True

            If Not (DefaultPortal) Then
                If ndePipe.HasAttribute("id") AndAlso IsNumeric(ndePipe.GetAttribute("id")) Then
                    _PortalID = CInt(ndePipe.GetAttribute("id"))
                Else
                    RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Information, "No ID value in the node", ""), False)
                    Return False
                End If
                ' xmlDefine becomes the element that Save, ReloadTasks and CreateTask later read
                ' and change.
                Me.xmlDefine = ndePipe
                If (ndePipe.HasAttribute("enable")) Then
                    _Enable = CType(ndePipe.GetAttribute("enable"), Boolean)
                Else
                    _Enable = False
                End If
                If (ndePipe.HasAttribute("webdirectory")) Then
                    _WebDirectory = ndePipe.GetAttribute("webdirectory")
                Else
                    _WebDirectory = ""
                End If
                ' A missing directory only raises a warning; loading continues with the path as
                ' given.
                If Not (IO.Directory.Exists(_WebDirectory)) Then RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Web directory, " & _WebDirectory & " for the portal does not exist: " & _PortalID, ""), False)
                ' Settings is created and appended when absent, so tasks built below receive a
                ' non-null PortalSettings element.
                _xmlSetting = CType(ndePipe.SelectSingleNode("Settings"), XmlElement)
                If Not _xmlSetting Is Nothing Then
                Else
                    _xmlSetting = xmlDoc.CreateElement("Settings")
                    ndePipe.AppendChild(_xmlSetting)
                End If
            End If

            ' Each task is handled in its own Try, so one bad Task element is published and
            ' reported but does not stop the rest from loading.
            For Each nodeTask In ndePipe.SelectNodes("Tasks/Task")
                Try
                    If nodeTask.HasAttribute("id") AndAlso IsNumeric(nodeTask.GetAttribute("id")) Then
                        ' A task is only built when the hub's Tasklist has a definition for its
                        ' id; otherwise a warning is raised and the element is skipped.
                        If Parent.Tasklist.IsExist(nodeTask.GetAttribute("id")) Then
                            If IsExist(CType(nodeTask.GetAttribute("id"), Integer), True) Then
                                ' For the default portal this duplicate is ignored without any
                                ' message.
                                If Not (DefaultPortal) Then RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task already exists in portal: " & _PortalID, ""), False)
                            Else
                                ' Only definitions whose Status is defSuccess can create task
                                ' instances; others produce a warning and the element is skipped.
                                If Parent.Tasklist(nodeTask.GetAttribute("id")).Status = TaskDefStatus.defSuccess Then
                                    With Parent.Tasklist(nodeTask.GetAttribute("id"))
                                        Dim Task As ITaskable = .CreateTask("")
                                        Dim newTask As TaskMaster
                                        Try
                                            Task.PortalID = Me.ID
                                            Task.ConnectionString = Parent.ConnectionString
                                            Task.PortalDefault = Parent.DefaultPortal.Settings
                                            Task.PortalSettings = _xmlSetting
                                            Task.HubSettings = Parent.Settings
                                            Task.IgnoreDB = Parent.Tasklist(nodeTask.GetAttribute("id")).IgnoreDB

                                            ' Prep gets the Task element; a False result only
                                            ' warns and leaves bolStatus unchanged, unlike an
                                            ' exception, which sets it False.
                                            If CBool(Task.Prep(nodeTask, False)) Then
                                                newTask = New TaskMaster(Task, xmlDoc)
                                                newTask.xmlFile = Parent.xmlFile
                                                newTask.ConnectionString = Parent.ConnectionString
                                                newTask.xmlDoc = Parent.xmlDoc
                                                newTask.Portal = Me
                                                newTask.Parent = Me
                                                ' Only Task elements that have child nodes are
                                                ' passed to TaskMaster.Load; a bare <Task id="7"/>
                                                ' is added without that step.
                                                If nodeTask.ChildNodes.Count <> 0 Then newTask.Load(nodeTask, False)
                                                ' AddTask fails when the id is already in the
                                                ' collection, which is reported as a warning and not
                                                ' counted as a failure.
                                                If Not AddTask(newTask) Then RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & nodeTask.GetAttribute("id") & ") could not be added to portal: " & _PortalID, ""), False)
                                            Else
                                                RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & nodeTask.GetAttribute("id") & ") could not be loaded in portal: " & _PortalID, ""), False)
                                            End If
                                        Catch ex As Exception
                                            ExceptionManager.Publish(ex)
                                            RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Warning, EventLogEntryType.Warning, "Task (" & nodeTask.GetAttribute("id") & ") could not be loaded in portal: " & _PortalID & " error " & ex.Message, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
                                            bolStatus = False
                                        End Try
                                    End With
                                Else
                                    RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task definition is not successfull for task: " & nodeTask.GetAttribute("id"), ""), False)
                                End If
                            End If
                        Else
                            RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task is missing definition for task: " & nodeTask.GetAttribute("id"), ""), False)
                        End If
                    Else
                        If nodeTask.HasAttribute("id") AndAlso IsNumeric(nodeTask.GetAttribute("id")) Then
                            RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Information, "Task " & nodeTask.GetAttribute("id") & " already exists at this current level in portal: " & _PortalID, ""), False)
                        Else
                            RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task is missing id or not valid id in portal: " & _PortalID, ""), False)
                        End If
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Warning, EventLogEntryType.Error, Err.Description & " in " & _PortalID, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
                    bolStatus = False
                End Try
            Next
            Return bolStatus
        End Function

        ''' <summary>
        ''' Rebuilds the portal through the database Load overload. When ReadDB is True the portal's
        ''' row is read first through PortalDB, and the fields are overwritten from it before the
        ''' XML is reloaded.
        ''' </summary>
        Public Function Refresh(Optional ByVal ReadDB As Boolean = False) As Boolean
            If ReadDB = True Then
                Dim ptDB As New beldaVan.Data.PortalDB(_ConnectionString)
                Dim sr As SqlDataReader = ptDB.GetSinglePortal(_PortalID)
                Try
                ' No row, or a null reader, leaves every field as it was and still goes on to
                ' reload below.
                If Not sr Is Nothing AndAlso sr.Read = True Then
                    _Default = CType(sr.Item("DefaultPortal"), Boolean)
                    _IsProtect = CType(sr.Item("IsProtect"), Boolean)
                    ' Database columns are not named like the properties: AlwaysShowEditButton
                    ' feeds AutoLogin, PortalShort feeds PortalName, PortalName feeds Title and
                    ' Release feeds Enable.
                    _AutoLogin = CType(sr.Item("AlwaysShowEditButton"), Boolean)
                    _MainURL = CType(sr.Item("MainURL"), String)
                    _PortalAlias = CType(sr.Item("PortalAlias"), String)
                    _Description = CType(sr.Item("Description"), String)
                    _PortalName = CType(sr.Item("PortalShort"), String)
                    _PortalGUID = CType(sr.Item("ptGUID"), String)
                    _Title = CType(sr.Item("PortalName"), String)
                    _Enable = CType(sr.Item("Release"), Boolean)
                    Try
                        ' A LanguageID that cannot be converted, such as a DBNull value, becomes
                        ' -1 instead of failing the refresh.
                        _LanguageID = CType(sr.Item("LanguageID"), Integer)
                    Catch ex As Exception
                        _LanguageID = -1
                    End Try
                End If
                Finally
                    ' The reader is closed in Finally so the connection behind it is released even
                    ' when a column conversion throws.
                    If Not (sr Is Nothing) Then sr.Close()
                End Try
            End If
            ' An empty web directory makes Load keep the webdirectory attribute already in
            ' xmlDefine. Tasks already in the collection are kept, because ReloadTasks only adds
            ' links that are not yet present.
            Return Me.Load(xmlDefine, _PortalID, "")
        End Function
        ''' <summary>
        ''' Database-backed load: it stores the ID, switches on database saving, refreshes the web
        ''' directory and Settings element, then rebuilds task links with ReloadTasks. Returns False
        ''' when ndeConfig is Nothing or ReloadTasks reports a failure.
        ''' </summary>
        Public Overloads Function Load(ByRef ndeConfig As XmlElement, ByVal aPortalID As Integer, Optional ByVal aWebDirectory As String = "") As Boolean
            Dim bolStatus As Boolean = True
            Dim ConfigDB As New beldaVan.Data.ConfigDB(_ConnectionString)

            _PortalID = aPortalID
            ' Set before ReloadTasks runs, which means duplicate-task warnings there are
            ' suppressed on this path.
            _SaveDB = True

            Me.xmlDefine = ndeConfig
            ' The null check comes after the ID and _SaveDB are already assigned, so those stay
            ' changed even when this returns False.
            If xmlDefine Is Nothing Then
                RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "XML Element is nothing: " & _PortalID, ""), False)
                Return False
            End If
            ' For ID -1 the web directory is neither read nor written back to the XML.
            If Not (aPortalID = -1) Then
                ' An explicit aWebDirectory wins over the attribute, and the chosen value is
                ' written back so the XML and the field agree; with "" and no attribute the field
                ' keeps its earlier value.
                If aWebDirectory.Length <> 0 Then
                    _WebDirectory = aWebDirectory
                Else
                    If (xmlDefine.HasAttribute("webdirectory")) Then _WebDirectory = xmlDefine.GetAttribute("webdirectory")
                End If
                If Not (IO.Directory.Exists(_WebDirectory)) Then RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Web directory, " & _WebDirectory & " for the portal does not exist: " & _PortalID, ""), False)
                xmlDefine.SetAttribute("webdirectory", _WebDirectory)
            End If
            Try
                ' An enable value that is not a valid Boolean string is swallowed, leaving _Enable
                ' unchanged.
                If (xmlDefine.HasAttribute("enable")) Then _Enable = CType(xmlDefine.GetAttribute("enable"), Boolean)
            Catch ex As Exception
            End Try

            _xmlSetting = CType(ndeConfig.SelectSingleNode("Settings"), XmlElement)
            If Not _xmlSetting Is Nothing Then
            Else
                _xmlSetting = xmlDoc.CreateElement("Settings")
                xmlDefine.AppendChild(_xmlSetting)
            End If
            If Not (Me.ReloadTasks()) Then bolStatus = False
            Return bolStatus
        End Function
        ''' <summary>
        ''' Rebuilds tasks from the database links for this portal and makes sure each linked task
        ''' has a Task element with a Settings child under xmlDefine. Returns False when a task
        ''' throws or the reader fails; warnings alone keep it True.
        ''' </summary>
        Public Function ReloadTasks() As Boolean
            'xmlDefine must be defined before the call

            Dim bolStatus As Boolean = True
            Try
                ' The Tasks container is created when absent so that the per-task elements added
                ' below have a parent.
                Dim nodeTasks As XmlElement = CType(xmlDefine.SelectSingleNode("Tasks"), XmlElement)
                If Not nodeTasks Is Nothing Then
                Else
                    nodeTasks = xmlDoc.CreateElement("Tasks")
                    xmlDefine.AppendChild(nodeTasks)
                End If

                Dim cDB As New ConfigDB(_ConnectionString)
                ' Each row is expected to carry TaskID and IDConfigTaskLink columns, both read
                ' below.
                Dim sdr As SqlDataReader = cDB.GetConfigTaskLinkSR(_PortalID, 0, True)
                If Not (sdr.HasRows = False) Then
                    Do While sdr.Read
                        Try
                            If Parent.Tasklist.IsExist(CStr(sdr.Item("TaskID"))) Then
                                ' Tasks already in the collection are skipped, which keeps
                                ' existing TaskMaster objects intact when Refresh calls this
                                ' again.
                                If IsExist(CStr(sdr.Item("TaskID"))) Then
                                    If _SaveDB = False Then RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task already exists in portal: " & _PortalID, ""), False)
                                Else
                                    If Parent.Tasklist(CStr(sdr.Item("TaskID"))).Status = TaskDefStatus.defSuccess Then
                                        With Parent.Tasklist(CStr(sdr.Item("TaskID")))
                                            Dim Task As ITaskable = .CreateTask("")
                                            Dim newTask As TaskMaster
                                            Try
                                                Task.PortalID = Me.ID
                                                Task.ConnectionString = Parent.ConnectionString
                                                Task.PortalDefault = Parent.DefaultPortal.Settings
                                                Task.PortalSettings = _xmlSetting
                                                Task.HubSettings = Parent.Settings
                                                Task.IgnoreDB = Parent.Tasklist(CStr(sdr.Item("TaskID"))).IgnoreDB
                                                ' Finds the Task element by an XPath on the id
                                                ' attribute, e.g. Task[@id='12'], and creates it
                                                ' when absent so the XML mirrors every database
                                                ' link.
                                                Dim nodeElement As XmlElement = CType(nodeTasks.SelectSingleNode(CStr("Task[@id='" & sdr.Item("TaskID") & "']")), XmlElement)
                                                If Not nodeElement Is Nothing Then
                                                Else
                                                    nodeElement = xmlDoc.CreateElement("Task")
                                                    nodeElement.SetAttribute("id", CStr(sdr.Item("TaskID")))
                                                    nodeTasks.AppendChild(nodeElement)
                                                End If
                                                ' A Settings child is created for the task element
                                                ' here, because Prep receives the element and may
                                                ' expect one to be present.
                                                Dim element As XmlElement = CType(nodeElement.SelectSingleNode("Settings"), XmlElement)
                                                If Not element Is Nothing Then
                                                Else
                                                    element = xmlDoc.CreateElement("Settings")
                                                    nodeElement.AppendChild(element)
                                                End If

                                                If CBool(Task.Prep(nodeElement, False)) Then
                                                    newTask = New TaskMaster(Task, xmlDoc)
                                                    newTask.xmlFile = Parent.xmlFile
                                                    newTask.xmlDoc = Parent.xmlDoc
                                                    newTask.ConnectionString = Parent.ConnectionString
                                                    newTask.Portal = Me
                                                    newTask.Parent = Me
                                                    ' The task is loaded with the IDConfigTaskLink value
                                                    ' of the row, so it is tied to its database link and
                                                    ' not only to its XML element.
                                                    newTask.Load(nodeElement, sdr.Item("IDConfigTaskLink"))
                                                    ' A failed AddTask is only a warning and does not
                                                    ' count against bolStatus.
                                                    If Not AddTask(newTask) Then RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & sdr.Item("TaskID") & ") could not be added to portal: " & _PortalID, ""), False)
                                                Else
                                                    RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & sdr.Item("TaskID") & ") could not be loaded in portal: " & _PortalID, ""), False)
                                                End If
                                            Catch ex As Exception
                                                ExceptionManager.Publish(ex)
                                                RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Warning, EventLogEntryType.Warning, "Task (" & sdr.Item("TaskID") & ") could not be loaded in portal: " & _PortalID & " error " & ex.Message, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
                                                bolStatus = False
                                            End Try
                                        End With
                                    Else
                                        RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task definition is not successfull for task: " & sdr.Item("TaskID"), ""), False)
                                    End If
                                End If
                            Else
                                RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task is missing definition for task: " & sdr.Item("TaskID"), ""), False)
                            End If
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                            RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Warning, EventLogEntryType.Error, Err.Description & " in " & _PortalID, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
                            bolStatus = False
                        End Try
                    Loop
                End If
                sdr.Close()
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Warning, EventLogEntryType.Error, Err.Description & " in " & _PortalID, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
                bolStatus = False
            End Try
            Return bolStatus
        End Function
        Public Function Delete() As Boolean
            Dim bolFlag As Boolean = True
            Try
                Dim ptDB As New beldaVan.Data.PortalDB(_ConnectionString)
                ' ID -1 cannot be deleted and makes the function return False without touching the
                ' database.
                If Not _PortalID = -1 Then
                    ptDB.DeletePortal(_PortalID)
                    ' Removes the portal's node from the configuration tree only after the
                    ' database delete returned without throwing.
                    If Not (Node Is Nothing) Then Node.ParentItem.Items.Remove(Node)
                Else
                    bolFlag = False
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ' An exception from the database or tree is published and reported, and the result
                ' becomes False.
                RaiseEvent VerboseEvent(Me, New TaskEventArgs(Me.ID, EventArgType.Warning, EventLogEntryType.Error, Err.Description & " in " & ID, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
                bolFlag = False
            End Try
            Return bolFlag
        End Function
        ''' <summary>
        ''' Attaches a new task to this portal from the hub definition aTaskID, creating its XML
        ''' element and persisting everything with Save(True). Returns False on a duplicate, a
        ''' missing or invalid definition, a failed Prep or AddTask, or an exception; the last three
        ''' reach the end of the function and return the default False.
        ''' </summary>
        Public Function CreateTask(ByVal aTaskID As Integer, ByVal aEnable As Boolean, Optional ByVal aTimeInterval As String = "", Optional ByVal aTitle As String = "") As Boolean
            Dim bolStatus As Boolean = True
            ' Duplicates are checked by task ID over the collection, and reported through
            ' PortalError, not VerboseEvent.
            For Each TaskItem As TaskMaster In Me
                If TaskItem.ID = aTaskID Then
                    RaiseEvent PortalError(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Error, "Task already exists in portal: " & _PortalID, ""), False)
                    Return False
                End If
            Next

            ' Set before the definition checks, so a later Save writes to the database even if
            ' this call fails.
            _SaveDB = True
            If Parent.Tasklist.IsExist(aTaskID.ToString()) Then
                If Parent.Tasklist(CStr(aTaskID)).Status = TaskDefStatus.defSuccess Then
                    With Parent.Tasklist(CStr(aTaskID))
                        Dim Task As ITaskable = .CreateTask("")
                        Dim newTask As TaskMaster
                        Try
                            Task.PortalID = _PortalID
                            Task.ConnectionString = _ConnectionString
                            Task.PortalDefault = Parent.DefaultPortal.Settings
                            Task.Enable = aEnable
                            ' Empty title or time interval strings leave the values that
                            ' CreateTask produced on the definition.
                            If (aTitle.Length <> 0) Then Task.Title = aTitle
                            If (aTimeInterval.Length <> 0) Then Task.SetTimeInterval(aTimeInterval)
                            Task.PortalSettings = _xmlSetting
                            Task.HubSettings = Parent.Settings

                            ' Builds the Tasks container, the Task[@id] element and its Settings
                            ' child when missing, the same way ReloadTasks does, so the new task
                            ' has somewhere to persist.
                            Dim eleTasks As XmlElement = CType(xmlDefine.SelectSingleNode("Tasks"), XmlElement)
                            If Not eleTasks Is Nothing Then
                            Else
                                eleTasks = xmlDoc.CreateElement("Tasks")
                                xmlDefine.AppendChild(eleTasks)
                            End If

                            Dim nodeElement As XmlElement = CType(eleTasks.SelectSingleNode("Task[@id='" & aTaskID & "']"), XmlElement)
                            If Not nodeElement Is Nothing Then
                            Else
                                nodeElement = xmlDoc.CreateElement("Task")
                                nodeElement.SetAttribute("id", CStr(aTaskID))
                                eleTasks.AppendChild(nodeElement)
                            End If
                            Dim element As XmlElement = CType(nodeElement.SelectSingleNode("Settings"), XmlElement)
                            If Not element Is Nothing Then
                            Else
                                element = xmlDoc.CreateElement("Settings")
                                nodeElement.AppendChild(element)
                            End If

                            ' Here the Prep result is compared to True directly, while both loads
                            ' wrap it in CBool.
                            If Task.Prep(nodeElement, False) = True Then
                                'load the tasks now
                                newTask = New TaskMaster(Task, xmlDoc)
                                newTask.Parent = Me
                                newTask.Portal = Me
                                ' xmlDefine is set directly instead of calling TaskMaster.Load,
                                ' and _SaveDB marks the task for database saving.
                                newTask.xmlDefine = nodeElement
                                newTask.ConnectionString = Parent.ConnectionString
                                newTask._SaveDB = True
                                newTask.xmlFile = _xmlFile
                                newTask.xmlDoc = xmlDoc
                                If Not AddTask(newTask) Then
                                    RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & aTaskID & ") could not be added to task: " & aTaskID, ""), False)
                                Else
                                    ' The whole portal is saved, including every task and the xml
                                    ' file, and that result becomes the return value.
                                    Return Save(True) 'System takes a hit here for some reason!!!
                                End If
                            Else
                                RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & aTaskID & ") could not be loaded in task: " & aTaskID, ""), False)
                            End If
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                            RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Warning, EventLogEntryType.Warning, "Task (" & aTaskID & ") could not be loaded in task: " & aTaskID & " error " & ex.Message, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
                            Err.Clear()
                        End Try
                    End With
                Else
                    ' The definition exists but its Status is not defSuccess.
                    RaiseEvent PortalError(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Error, "Task must exist in tak list and be valid", ""), False)
                    Return False
                End If
            Else
                RaiseEvent PortalError(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Error, "Task does not exist in tasklist" & aTaskID, ""), False)
                Return False
            End If
        End Function
        ''' <summary>
        ''' Writes this portal to its XML element and, when _SaveDB is set, to the database; then
        ''' saves every task, prunes stale Task elements and, when ForceSave is True, writes the
        ''' document to _xmlFile. Any failing step sets the result False but later steps still run.
        ''' </summary>
        Public Function Save(Optional ByVal ForceSave As Boolean = True) As Boolean
            Dim bolStatus As Boolean = True

            ' The id attribute is written before the database step, so an ID assigned there by
            ' AddPortal reaches the XML only on a later Save.
            xmlDefine.SetAttribute("id", _PortalID)
            xmlDefine.SetAttribute("enable", _Enable)
            ' The raw _WebDirectory is written, not the WebDirectory property with its trailing
            ' backslash.
            If Not _PortalID = -1 Then xmlDefine.SetAttribute("webdirectory", _WebDirectory)
            If _SaveDB = True Then
                Try
                    Dim ptDB As beldaVan.Data.PortalDB
                    ' A GUID is generated on first save so the database row always receives one.
                    If _PortalGUID.Length = 0 Then _PortalGUID = Guid.NewGuid.ToString
                    ptDB = New beldaVan.Data.PortalDB(_ConnectionString)
                    ' ID -2 skips the lookup and inserts a new row; the ID returned by AddPortal
                    ' replaces it.
                    If _PortalID = -2 Then
                        ' CType(True, Integer) is -1 in VB, so Math.Abs turns an enabled portal
                        ' into 1 and a disabled one into 0.
                        _PortalID = ptDB.AddPortal(_PortalAlias, _Title, _AutoLogin, _MainURL, _PortalName, _Default, _Description, "", Math.Abs(CType(_Enable, Integer)), CType(_IsProtect, Integer), "", -1, -1, 0, 0, _LanguageID, 0, _PortalGUID)
                    Else
                        Dim sqlDR As SqlDataReader = ptDB.GetSinglePortal(_PortalID)
                        Try
                        If sqlDR.Read() Then
                            ' A non-empty GUID stored in the database replaces the local one, so
                            ' the row's identity is kept.
                            If Not (sqlDR.Item("ptGUID") = "") Then _PortalGUID = CStr(sqlDR.Item("ptGUID"))
                            ' Values this class does not hold (Terms, AuthorizedViewRoles, skin
                            ' and face settings) are read from the existing row and passed back
                            ' unchanged, so an update does not clear them.
                            ptDB.UpdatePortal(_PortalID, _PortalAlias, _Title, _AutoLogin, _MainURL, _PortalName, _Default, _Description, CType(sqlDR.Item("Terms"), String), Math.Abs(CType(_Enable, Integer)), CType(_IsProtect, Integer), CType(sqlDR.Item("AuthorizedViewRoles"), String), CType(sqlDR.Item("SkinsID"), Integer), CType(sqlDR.Item("FacesID"), Integer), CType(sqlDR.Item("IsSkinable"), Integer), CType(sqlDR.Item("IsFacable"), Integer), _LanguageID, CType(sqlDR.Item("FaceGroupsID"), Integer), _PortalGUID)
                        Else
                            ' No row for this ID inserts a new portal, and the returned ID
                            ' replaces the old one.
                            _PortalID = ptDB.AddPortal(_PortalAlias, _Title, _AutoLogin, _MainURL, _PortalName, _Default, _Description, "", Math.Abs(CType(_Enable, Integer)), CType(_IsProtect, Integer), "", -1, -1, 0, 0, _LanguageID, 0, _PortalGUID)
                        End If
                        Finally
                            If Not (sqlDR Is Nothing) Then sqlDR.Close()
                        End Try
                    End If
                    ' The configuration save result replaces bolStatus, so it decides the outcome
                    ' of the database step.
                    bolStatus = _Configuration.Save
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Error, Err.Description & " in portal: " & _PortalID, ""), False)
                    bolStatus = False
                End Try
            End If
            ' Tasks are saved even when the database step failed, each with the same ForceSave
            ' value.
            For Each objTask As TaskMaster In Me
                If Not objTask.Save(ForceSave) Then bolStatus = False
            Next
            ' Task elements whose id is not in the collection are collected first and removed
            ' afterwards, so the node list is not changed while it is being enumerated.
            Dim staleTasks As New System.Collections.ArrayList
            For Each child As XmlElement In xmlDefine.SelectNodes("Tasks/Task")
                If Not IsExist(child.GetAttribute("id")) Then staleTasks.Add(child)
            Next
            For Each child As XmlElement In staleTasks
                child.ParentNode.RemoveChild(child)
            Next
            Try
                ' With ForceSave False the changes stay only in the in-memory XmlDocument.
                If ForceSave Then xmlDoc.Save(_xmlFile)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Error, Err.Description & " in portal: " & _PortalID, ""), False)
                Err.Clear()
                bolStatus = False
            End Try
            Return bolStatus
        End Function
        ''' <summary>
        ''' Returns the tasks to Ready for another run. A task still NotReady is left alone and
        ''' makes the result False, and each task's own ResetState is called as well. An empty or
        ''' null collection returns True, and an exception is published, leaving the default False.
        ''' </summary>
        Public Function ResetState() As Boolean
            Dim bolStatus As Boolean = True
            Try
                If Items Is Nothing OrElse Items.Count = 0 Then Return True
                For Each newTask As TaskMaster In Me
                    If newTask.TaskState <> TaskMasterState.NotReady Then
                        newTask.TaskState = TaskMasterState.Ready
                        newTask.ForceExit = False
                    Else
                        bolStatus = False
                    End If
                    If newTask.ResetState = False Then bolStatus = False
                Next
                Return bolStatus
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Err.Clear()
            End Try
        End Function

        ''' <summary>
        ''' Private wrapper, so the base Start is reached only from inside this class.
        ''' </summary>
        Private Sub Start()
            MyBase.Start()
        End Sub
        ''' <summary>
        ''' Changes the pipeline state without raising StartPipe or any other event.
        ''' </summary>
        Friend Sub SetState(ByVal theState As PipeMasterState)
            _PipeState = theState
        End Sub

        ''' <summary>
        ''' Creates the configuration list and the PortalTasks object, sets this portal as the
        ''' parent of both, and keeps the shared document; loading is left to Load, Refresh or
        ''' LoadConfiguration.
        ''' </summary>
        Public Sub New(ByVal PortalID As Integer, ByVal aConnection As String, ByRef aXMLdoc As XmlDocument)
            MyBase.New(CType(7, Ralnorix.StateCoder.StateMachineFlags))
            _PortalID = PortalID
            _ConnectionString = aConnection
            _Configuration = New beldaVan.Factory.Configuration.ConfigurationList(_ConnectionString, -1)
            _Configuration.Parent = Me
            TaskCollection = New PortalTasks
            TaskCollection.Parent = Me
            xmlDoc = aXMLdoc
        End Sub
        ''' <summary>
        ''' Same as the other constructor but also presets the web directory, which the database
        ''' Load keeps only when its attribute and argument give no other value.
        ''' </summary>
        Public Sub New(ByVal PortalID As Integer, ByVal aConnection As String, ByVal aWebDirectory As String, ByRef aXMLdoc As XmlDocument)
            MyBase.New(CType(7, Ralnorix.StateCoder.StateMachineFlags))
            _PortalID = PortalID
            _WebDirectory = aWebDirectory
            _ConnectionString = aConnection
            _Configuration = New beldaVan.Factory.Configuration.ConfigurationList(_ConnectionString, -1)
            _Configuration.Parent = Me
            TaskCollection = New PortalTasks
            TaskCollection.Parent = Me
            xmlDoc = aXMLdoc
        End Sub

        ''' <summary>
        ''' Loads the configuration list from the database for the current portal ID, so a load or
        ''' save that changes the ID should come first.
        ''' </summary>
        Public Function LoadConfiguration() As Boolean
            Return _Configuration.Load(_ConnectionString, _PortalID, False)
        End Function

#Region " ***** Task Addition Methods ****** "
        ''' <summary>
        ''' Nothing and duplicate IDs are rejected with False; otherwise the task is stored under
        ''' its ID as a string, e.g. ID 12 under "12", which is the key Tasks("12") and RemoveTask
        ''' use.
        ''' </summary>
        Public Function AddTask(ByVal aTask As TaskMaster) As Boolean
            If Not (aTask Is Nothing) Then
                If Not (Me.IsExist(aTask.Task.ID, True)) Then
                    Return Me.Add(aTask, CType(aTask.Task.ID, String))
                Else
                    Return False 'already exists!
                End If
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Returns True when the loop finishes; an exception is published and the default False is
        ''' returned.
        ''' </summary>
        Public Function ClearTask() As Boolean
            Dim iTask As Integer
            Dim bolStatus As Boolean = True
            Try
                For iTask = 0 To Me.Count - 1
                    Me.Items.Remove(iTask)
                Next
                Return bolStatus
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Err.Clear()
            End Try
        End Function
        ''' <summary>
        ''' Removes one task by ID, or with -1 goes through every task. For each one it first
        ''' removes the task's own children, then deletes it; failures are reported and make the
        ''' result False. For a single ID the collection entry is removed only after a successful
        ''' delete, and an ID not in the collection returns True.
        ''' </summary>
        Public Function RemoveTask(ByVal TaskID As Integer) As Boolean
            Dim bolStatus As Boolean = True
            Try
                If TaskID = -1 Then
                    For Each newTask As TaskMaster In Me
                        If newTask.RemoveTask(-1) = True Then
                            If Not (newTask.Delete()) Then
                                RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Error, "Failed to delete task", ""), False)
                                bolStatus = False
                            End If
                        Else
                            RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Error, "Failed to remove task children", ""), False)
                            bolStatus = False
                        End If
                    Next
                Else
                    If IsExist(TaskID.ToString) = True Then
                        Dim newTask As TaskMaster = CType(Me(TaskID.ToString), TaskMaster)
                        If (newTask.RemoveTask(-1)) = True Then
                            If Not (newTask.Delete()) Then
                                RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Error, "Failed to delete task", ""), False)
                                bolStatus = False
                            Else
                                ' The result here comes from the collection Remove, replacing the
                                ' True set at the start.
                                bolStatus = Remove(TaskID.ToString)
                            End If
                        Else
                            RaiseEvent VerboseEvent(Me, New PortalEventArgs(_PortalID, EventArgType.Message, EventLogEntryType.Error, "Failed to remove task children", ""), False)
                            bolStatus = False
                        End If
                    End If
                End If
                Return bolStatus
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Err.Clear()
            End Try
        End Function
        ''' <summary>
        ''' Looks a task up by its string key; a missing key or any exception gives Nothing instead
        ''' of throwing.
        ''' </summary>
        <System.ComponentModel.BrowsableAttribute(False)> _
       Default Public Overloads ReadOnly Property Tasks( _
        ByVal EnumValue As String _
    ) As TaskMaster
            Get
                Try
                    ' The key is checked in _Value while the object is read from _Items, so both
                    ' must hold the same keys.
                    If (_Value.ContainsKey(EnumValue) = True) Then
                        Return CType(_Items(CObj(EnumValue)), TaskMaster)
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

End Namespace
