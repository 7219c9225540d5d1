' Wraps one runnable task object in a tree of child task masters, each keyed in the collection by
' its task id, and keeps that tree in step with the XML configuration document and the database
' link table. A master is built with its task and document, then has Portal, Parent, connection
' string and XML fields set before Load fills its children. Children are built either from Task
' elements in the XML or from link rows in the database, and only when the portal's task list
' holds a definition that loaded successfully. Save and ResetState run down the same tree
' recursively. The Send methods let running code raise this master's events and move its state
' between Ready, NotReady and ExitNow.
Imports System.Xml
Imports System.Collections
Imports System.ComponentModel
Imports System.Threading
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports Xceed.SmartUI
Imports Xceed.SmartUI.Controls
Imports Xceed.SmartUI.Controls.OptionList
Imports beldaVan.Core.Support
Imports beldaVan.Data
Imports beldaVan.Factory.Portal

Namespace Task
    ''' <summary>
    ''' Each attribute names a state type that this class declares it contains; the state-machine
    ''' base is given these alongside the flags passed in the constructor.
    ''' </summary>
    <Ralnorix.StateCoder.ContainsStateAttribute("beldaVan.Factory.Task.InProcess"), _
     Ralnorix.StateCoder.ContainsStateAttribute("beldaVan.Factory.Task.ChildProcess"), _
     Ralnorix.StateCoder.ContainsStateAttribute("beldaVan.Factory.Task.Finished")> _
    Public NotInheritable Class TaskMaster
        Inherits CommonMaster
        Implements IMasterable

        Event EndTask(ByVal sender As Object, ByVal result As TaskMasterStatus) 'this task and all child tasks complete
        ''' <summary>
        ''' Handlers may set CancelOperation, but this class's own methods raise the event with a
        ''' literal False, so only calls that come through SendTaskVerbose can carry a cancel back
        ''' to the caller.
        ''' </summary>
        Event VerboseEvent(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
        Event StartTask(ByVal sender As Object) 'this task starting
        Event TaskError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)

        ''' <summary>
        ''' Tree node shown for this task; Delete removes it from its parent item's list when it is
        ''' set.
        ''' </summary>
        <Browsable(False)> Public Node As CheckBoxNode
        ''' <summary>
        ''' Source of the portal ID, the portal and hub settings and the task list used to check
        ''' every child before it is created.
        ''' </summary>
        <Browsable(False)> Public Portal As PortalMaster
        ''' <summary>
        ''' Either another TaskMaster or a different master; Save checks the type to decide which
        ''' parent link id to store, and Load casts it to read the connection string and XML file
        ''' for new children.
        ''' </summary>
        <Browsable(False)> Public Parent As IMasterable
        ''' <summary>
        ''' Save writes database link rows only when this is True; DB Load and CreateTask turn it
        ''' on, while the XML Load leaves it as it is.
        ''' </summary>
        Friend _SaveDB As Boolean = False
        ''' <summary>
        ''' Database link row id for this task; 0 means no row exists yet, and Save then inserts one
        ''' and keeps the new id.
        ''' </summary>
        Private _IDConfigTaskLink As Integer
        ''' <summary>
        ''' When True, Save skips writing attributes, database rows and children and only saves the
        ''' file.
        ''' </summary>
        Private _DefaultTask As Boolean
        Private _AutoSave As Boolean

        <Browsable(False)> Public Property IDConfigTaskLink() As Integer
            Get
                Return _IDConfigTaskLink
            End Get
            Set(ByVal Value As Integer)
                _IDConfigTaskLink = Value
            End Set
        End Property

        <Category("Behavior"), Description(" ")> Public Property DefaultTask() As Boolean
            Get
                Return _DefaultTask
            End Get
            Set(ByVal Value As Boolean)
                _DefaultTask = Value
            End Set
        End Property
        <Category("Behavior"), Description("Whether to save state after each pass")> Public Property AutoSave() As Boolean
            Get
                Return _AutoSave
            End Get
            Set(ByVal Value As Boolean)
                _AutoSave = Value
            End Set
        End Property
        ''' <summary>
        ''' Enable, Title, TimeInterval, Force, ID and LastExecution pass through to the wrapped
        ''' task and fall back to fixed values when no task is set.
        ''' </summary>
        <Category("Behavior"), Description("Whether the task is able to execute")> Public Property Enable() As Boolean
            Get
                If _Task Is Nothing Then
                    Return False
                Else
                    Return _Task.Enable
                End If
            End Get
            Set(ByVal Value As Boolean)
                If Not _Task Is Nothing Then _Task.Enable = Value
            End Set
        End Property
        <Category("Configuration"), Description("The title of the task")> Public Property Title() As String Implements IMasterable.Title
            Get
                If _Task Is Nothing Then
                    Return CType(False, String)
                Else
                    Return _Task.Title
                End If
            End Get
            Set(ByVal Value As String)
                If Not _Task Is Nothing Then _Task.Title = Value
            End Set
        End Property
        ''' <summary>
        ''' With no task the interval reads as one hour, and setting it does nothing.
        ''' </summary>
        <Category("Configuration"), Description("The time interval in which to execute the task")> Public Property TimeInterval() As TimeSpan
            Get
                If _Task Is Nothing Then
                    Return New TimeSpan(1, 0, 0)
                Else
                    Return _Task.TimeInterval
                End If
            End Get
            Set(ByVal Value As TimeSpan)
                If Not _Task Is Nothing Then _Task.SetTimeInterval(Value)
            End Set
        End Property
        <Category("Configuration"), Description("Whether the task will execute child tasks regardless of outcome")> Public Property Force() As Boolean
            Get
                If _Task Is Nothing Then
                    Return False
                Else
                    Return _Task.Force
                End If
            End Get
            Set(ByVal Value As Boolean)
                If Not _Task Is Nothing Then _Task.Force = Value
            End Set
        End Property
        ''' <summary>
        ''' Returns -1 when no task is set, the same value RemoveTask takes to mean all children.
        ''' </summary>
        Public ReadOnly Property ID() As Integer Implements IMasterable.ID
            Get
                If _Task Is Nothing Then
                    Return -1
                Else
                    Return _Task.ID
                End If

            End Get
        End Property
        <Category("Status"), Description("The last execution of the task")> Public ReadOnly Property LastExecution() As DateTime
            Get
                If _Task Is Nothing Then
                    Return CType("1/1/1970", DateTime)
                Else
                    Return _Task.LastExecution
                End If

            End Get
        End Property
        ''' <summary>
        ''' Created empty in the constructor and replaced with a new empty table on every Reset.
        ''' </summary>
        <Browsable(False)> Public Property ChildState() As Hashtable
            Get
                Return _ChildState
            End Get
            Set(ByVal Value As Hashtable)
                _ChildState = Value
            End Set
        End Property
        <Category("Status"), Description("The status of the task")> Public Property TaskStatus() As TaskMasterStatus
            Get
                Return _TaskStatus
            End Get
            Set(ByVal Value As TaskMasterStatus)
                _TaskStatus = Value
            End Set
        End Property
        <Category("Status"), Description("The state of a tasks execution")> Public Property TaskState() As TaskMasterState
            Get
                Return _TaskState
            End Get
            Set(ByVal Value As TaskMasterState)
                _TaskState = Value
            End Set
        End Property
        ''' <summary>
        ''' The wrapped task can be swapped only while the master is Ready; in any other state the
        ''' assignment is silently ignored.
        ''' </summary>
        <Browsable(False)> Public Property Task() As ITaskable
            Get
                Return _Task
            End Get
            Set(ByVal Value As ITaskable)
                If _TaskState = TaskMasterState.Ready Then _Task = Value
            End Set
        End Property
        ''' <summary>
        ''' Looks up a child by its id string; a missing key or any exception gives Nothing instead
        ''' of an error.
        ''' </summary>
        <Browsable(False)> Default Public Overloads ReadOnly Property Tasks(ByVal EnumValue As String) As TaskMaster
            Get
                Try
                    If _Value.ContainsKey(EnumValue) Then
                        Return _Items.Item(EnumValue)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property

        ' A task as a parent master: version and pipe state are kept but not used.
        Private Property Major() As Integer Implements IMasterable.Major
        Private Property Minor() As Integer Implements IMasterable.Minor
        Private Property Revision() As Integer Implements IMasterable.Revision
        Private Property PipeState() As PipeMasterState Implements IMasterable.PipeState

        Private _ChildState As Hashtable
        Private _TaskStatus As TaskMasterStatus = TaskMasterStatus.Unknown
        Private _TaskState As TaskMasterState = TaskMasterState.Ready
        Private _Task As ITaskable

        ''' <summary>
        ''' Deletes this task's link row and its tree node, and returns False when there is no row
        ''' to delete or the delete throws.
        ''' </summary>
        Public Function Delete() As Boolean
            Dim ret As Boolean = True
            Try
                'remove from database
                If _IDConfigTaskLink Then
                    Dim objDatabase As New ConfigDB(_ConnectionString)
                    'delete portal entry has cascading on configtasklink
                    objDatabase.DeleteConfigTaskLink(_IDConfigTaskLink)

                    'remove from nodes
                    If Not Me.Node Is Nothing Then
                        ' The node is removed only after the database delete has returned, so a
                        ' failed delete leaves the tree as it was.
                        Me.Node.ParentItem.Items.Remove(Me.Node)
                    End If

                Else
                    ret = False
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, Err.Description & " in " & Me.ID, ex.StackTrace & ControlChars.CrLf & Utilities.ReturnInnerException(ex.InnerException)), False)
                ret = False
            End Try

            Return ret

        End Function
        ''' <summary>
        ''' Removes one child, or every child when TaskID is -1, deepest first: a child's own
        ''' children go before its database row, and the row goes before its entry in this
        ''' collection. Each failed step raises a VerboseEvent and sets the result to False.
        ''' </summary>
        Public Function RemoveTask(ByVal TaskID As Integer) As Boolean
            Dim ret As Boolean = True
            Try
                If TaskID = -1 Then
                    ' With -1, each child is first asked to clear all of its own children by
                    ' passing -1 on down.
                    For Each itm As TaskMaster In Me
                        If itm.RemoveTask(TaskID) Then
                            If Not itm.Delete Then
                                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, "Error deleting child task: " & TaskID, ""), False)
                                ret = False
                            Else
                                If Not Me.Remove(itm.ID, True) Then
                                    RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, "Error removing child task: " & TaskID, ""), False)
                                    ret = False
                                End If
                            End If
                        Else
                            RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, "Error removing child tasks for task: " & TaskID, ""), False)
                            ret = False
                        End If
                    Next
                Else
                    ' A specific id that is not a child here is not an error, and the result stays
                    ' True.
                    If Me.IsExist(TaskID.ToString) Then
                        Dim itm As TaskMaster = Me.Tasks(TaskID.ToString)

                        If itm.RemoveTask(-1) Then
                            If Not itm.Delete Then
                                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, "Error deleting child task: " & TaskID, ""), False)
                                ret = False
                            Else
                                If Not Me.Remove(TaskID, True) Then
                                    RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, "Error removing child task: " & TaskID, ""), False)
                                    ret = False
                                End If
                            End If
                        Else
                            RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, "Error removing child tasks for task: " & TaskID, ""), False)
                            ret = False
                        End If
                    End If
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, Err.Description & " in " & Me.ID, ex.StackTrace & ControlChars.CrLf & Utilities.ReturnInnerException(ex.InnerException)), False)
                ret = False
            End Try
            Return ret
        End Function
        ''' <summary>
        ''' Builds child tasks from the Task elements under ndeParent without reading the database.
        ''' With DefaultPortal True, xmlDefine is kept as it is and duplicate warnings are muted.
        ''' Returns False when the element's id is missing or differs from the task's, or when a
        ''' child throws.
        ''' </summary>
        Public Overloads Function Load(ByRef ndeParent As System.Xml.XmlElement, Optional ByVal DefaultPortal As Boolean = False) As Boolean 'only one task but no saving of sub-settings
            Dim ndeChild As System.Xml.XmlElement
            Dim ret As Boolean = True

            _DefaultTask = DefaultPortal

            ' For the default portal the current definition element is kept, so later Saves go on
            ' writing to it.
            If Not DefaultPortal Then xmlDefine = ndeParent

            'check node is not missing
            If ndeParent.HasAttribute("id") AndAlso IsNumeric(ndeParent.GetAttribute("id")) Then
                If CInt(ndeParent.GetAttribute("id")) <> _Task.ID Then
                    RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task element is not matching the id in the node: " & ndeParent.GetAttribute("id"), ""), False)
                    Return False
                End If
            Else
                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task element is missing id field: " & ID, ""), False)
                Return False
            End If
            ' A missing or non-numeric linkid resets the link to 0, so the next Save with _SaveDB
            ' on inserts a new row.
            If ndeParent.HasAttribute("linkid") AndAlso IsNumeric(ndeParent.GetAttribute("linkid")) Then
                _IDConfigTaskLink = CType(ndeParent.GetAttribute("linkid"), Integer)
            Else
                _IDConfigTaskLink = 0
            End If

            'for each task in file
            For Each ndeChild In ndeParent.ChildNodes
                Try
                    ' Only elements named task, in any letter case, are treated as children; other
                    ' elements are passed over.
                    If ndeChild.Name.ToLower = "task" Then
                        'check for id and that the tasklist is valid and everything has been loaded
                        If ndeChild.HasAttribute("id") AndAlso IsNumeric(ndeChild.GetAttribute("id")) Then
                            'check portals tasklist for task
                            If Me.Portal.Parent.Tasklist.IsExist(ndeChild.GetAttribute("id")) Then
                                'check task is not already there
                                'Parsing all tasks within task allows duplicates so deal with it
                                If IsExist(CType(ndeChild.GetAttribute("id"), Integer), True) Then
                                    ' A duplicate id is skipped, not replaced, so the first
                                    ' element with a given id wins.
                                    If Not DefaultPortal Then RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task already exists in task: " & ID, ""), False)
                                    'don't error, this just equals the next level down calling the first time
                                Else
                                    'check task definition
                                    If Me.Portal.Parent.Tasklist(ndeChild.GetAttribute("id")).Status = TaskDefStatus.defSuccess Then
                                        'create task has to run first to get tasktype for id so class can be instantiated
                                        Dim taskDef As TaskDefinition = Me.Portal.Parent.Tasklist(ndeChild.GetAttribute("id"))
                                        ' The definition builds the concrete task object; its
                                        ' settings must be filled in before Prep reads the
                                        ' element.
                                        Dim objTask As ITaskable = taskDef.CreateTask("")
                                        'prep (load definition options)
                                        Try
                                            ' Connection string and settings come from the portal
                                            ' and from Parent, so every child shares the portal's
                                            ' database and setting sources.
                                            objTask.PortalID = Portal.ID
                                            objTask.ConnectionString = CType(Parent, CommonMaster).ConnectionString
                                            objTask.PortalDefault = Portal.Parent.DefaultPortal.Settings
                                            objTask.PortalSettings = Portal.Settings
                                            objTask.HubSettings = Portal.Parent.Settings
                                            'add ignoredb so that application or reg links can bypass
                                            objTask.IgnoreDB = Me.Portal.Parent.Tasklist(ndeChild.GetAttribute("id")).IgnoreDB
                                            ' Prep reads the element's options; when it fails, the
                                            ' child is dropped with a warning and the result stays
                                            ' True.
                                            If objTask.Prep(ndeChild, False) Then
                                                ' The child shares this master's XML file and
                                                ' document, and its Parent is set to this master's
                                                ' own Parent, not to this master.
                                                Dim taskNew As New TaskMaster(objTask, xmlDoc) 'create the child task
                                                taskNew.xmlFile = CType(Parent, CommonMaster).xmlFile
                                                taskNew.xmlDoc = CType(Parent, CommonMaster).xmlDoc
                                                taskNew.ConnectionString = objTask.ConnectionString
                                                taskNew.Portal = Me.Portal
                                                taskNew.Parent = Parent
                                                ' Recurses only when the child element has child
                                                ' nodes, so nested Task elements become
                                                ' grandchildren.
                                                If ndeChild.ChildNodes.Count Then taskNew.Load(ndeChild)
                                                'just add, if not already there will have been a warning
                                                If Not AddTask(taskNew) Then RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & ndeChild.GetAttribute("id") & ") could not be added to task: " & ID, ""), False)
                                            Else
                                                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & ndeChild.GetAttribute("id") & ") could not be loaded in task: " & ID, ""), False)
                                            End If
                                        Catch ex As Exception
                                            ExceptionManager.Publish(ex)
                                            RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & ndeChild.GetAttribute("id") & ") could not be loaded in task: " & ID & " error " & ex.Message, ex.StackTrace & ControlChars.CrLf & Utilities.ReturnInnerException(ex.InnerException)), False)
                                            ret = False
                                        End Try
                                    Else
                                        'bad task check alert beldavan
                                        RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task definition is not successfull for task: " & ndeChild.GetAttribute("id"), ""), False)
                                    End If
                                End If
                            Else
                                'portal doesn't have access to task
                                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task is missing definition for task: " & ndeChild.GetAttribute("id"), ""), False)
                            End If
                        Else
                            If ndeChild.HasAttribute("id") AndAlso IsNumeric(ndeChild.GetAttribute("id")) Then
                                'task already exists
                                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Information, "Task " & ndeChild.GetAttribute("id") & " already exists at this current level in task: " & ID, ""), False)
                            Else
                                'task id not found
                                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task is missing id or not valid id in task: " & ID, ""), False)
                            End If

                        End If
                    End If
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, Err.Description & " in " & Me.ID, ex.StackTrace & ControlChars.CrLf & Utilities.ReturnInnerException(ex.InnerException)), False)
                    ret = False
                End Try
            Next

            Return ret
        End Function

        ''' <summary>
        ''' Runs the database overload again with the stored element and link id, rebuilding
        ''' children from the rows; tasks already present only raise a warning.
        ''' </summary>
        Public Function Reload() As Boolean
            Return Load(xmlDefine, _IDConfigTaskLink)
        End Function

        ''' <summary>
        ''' Builds child tasks from the database link rows under IDConfigTaskLink, matching each row
        ''' to its Task element in ndeParent. Missing Task or Settings elements are created so the
        ''' XML can hold them on the next Save.
        ''' </summary>
        Public Overloads Function Load(ByRef ndeParent As System.Xml.XmlElement, ByVal IDConfigTaskLink As Integer) As Boolean 'only one task but no saving of sub-settings
            Dim ndeChild, ndeSettings As XmlElement
            Dim ret As Boolean = True
            ' Turning this on means that a later Save keeps the database rows in step for this
            ' master.
            _SaveDB = True

            'so it doesn't run twice for portal and other tasks 
            _IDConfigTaskLink = IDConfigTaskLink

            Dim objDataReader As SqlClient.SqlDataReader
            Dim objDatabase As ConfigDB

            xmlDefine = ndeParent

            'check node is not missing
            If ndeParent.HasAttribute("id") AndAlso IsNumeric(ndeParent.GetAttribute("id")) Then
                If CInt(ndeParent.GetAttribute("id")) <> _Task.ID Then
                    RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task element is not matching the id in the node: " & ndeParent.GetAttribute("id"), ""), False)
                    Return False
                End If
            Else
                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task element is missing id field: " & ID, ""), False)
                Return False
            End If

            'open db
            objDatabase = New ConfigDB(_ConnectionString)
            'get all the tasks from db linked to this config node
            objDataReader = objDatabase.GetConfigTaskLinkSR(Portal.ID, IDConfigTaskLink, True)
            If objDataReader.HasRows Then
                Do While objDataReader.Read
                    Try
                        'only if exist in portals task list
                        If Me.Portal.Parent.Tasklist.IsExist(CStr(objDataReader.Item("TaskID"))) Then
                            'check task is not already there
                            If IsExist(CStr(objDataReader.Item("TaskID"))) Then
                                'so don't alert on reload
                                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task already exists in portal: " & ID, ""), False)
                            Else
                                'check task definition
                                If Me.Portal.Parent.Tasklist(CStr(objDataReader.Item("TaskID"))).Status = TaskDefStatus.defSuccess Then
                                    'create task has to run first to get tasktype for id so class can be instantiated
                                    Dim taskDef As TaskDefinition = Me.Portal.Parent.Tasklist(CStr(objDataReader.Item("TaskID")))
                                    Dim objTask As ITaskable = taskDef.CreateTask("")
                                    Try
                                        objTask.PortalID = Portal.ID
                                        objTask.ConnectionString = CType(Parent, CommonMaster).ConnectionString
                                        objTask.PortalDefault = Portal.Parent.DefaultPortal.Settings
                                        objTask.PortalSettings = Portal.Settings
                                        objTask.HubSettings = Portal.Parent.Settings
                                        objTask.IgnoreDB = Me.Portal.Parent.Tasklist(CStr(objDataReader.Item("TaskID"))).IgnoreDB
                                        'like appconfigdefinitions these xml fragements have to find the attribute specific node and use it
                                        ndeChild = CType(ndeParent.SelectSingleNode("Task[@id='" & objDataReader.Item("TaskID") & "']"), XmlElement)
                                        ' A row with no matching element gets a new empty Task
                                        ' element appended here, so database rows win over a file
                                        ' that has lost entries.
                                        If ndeChild Is Nothing Then
                                            'recreate node if it was deleted from file
                                            ndeChild = xmlDoc.CreateElement("Task")
                                            ndeChild.SetAttribute("id", CStr(objDataReader.Item("TaskID")))
                                            ndeParent.AppendChild(ndeChild)
                                        End If
                                        'and can find local settings
                                        ndeSettings = CType(ndeChild.SelectSingleNode("Settings"), XmlElement)
                                        If ndeSettings Is Nothing Then
                                            'recreate node if it was deleted from file
                                            ndeSettings = xmlDoc.CreateElement("Settings")
                                            ndeChild.AppendChild(ndeSettings)
                                        End If
                                        If objTask.Prep(ndeChild, False) Then
                                            Dim taskNew As New TaskMaster(objTask, xmlDoc) 'create the child task
                                            taskNew.xmlFile = CType(Parent, CommonMaster).xmlFile
                                            taskNew.xmlDoc = CType(Parent, CommonMaster).xmlDoc
                                            taskNew.ConnectionString = objTask.ConnectionString
                                            taskNew.Portal = Me.Portal
                                            ' Unlike the XML Load, the child's Parent here is this
                                            ' master, so Save stores this master's link id as the
                                            ' child's parent link.
                                            taskNew.Parent = Me
                                            'load
                                            taskNew.Load(ndeChild, objDataReader.Item("IDConfigTaskLink"))
                                            'just add, if not already there will have been a warning
                                            If Not AddTask(taskNew) Then RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & ndeChild.GetAttribute("id") & ") could not be added to task: " & ID, ""), False)
                                        Else
                                            RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & ndeChild.GetAttribute("id") & ") could not be loaded in task: " & ID, ""), False)
                                        End If
                                    Catch ex As Exception
                                        ExceptionManager.Publish(ex)
                                        RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & ndeChild.GetAttribute("id") & ") could not be loaded in task: " & ID & " error " & ex.Message, ex.StackTrace & ControlChars.CrLf & Utilities.ReturnInnerException(ex.InnerException)), False)
                                        ret = False
                                    End Try
                                Else
                                    RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task definition is not successfull for task: " & objDataReader.Item("TaskID"), ""), False)
                                End If
                            End If
                        Else
                            'bad task check alert beldavan
                            RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task is missing definition for task: " & objDataReader.Item("TaskID"), ""), False)
                        End If

                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                        RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, Err.Description & " in " & Me.ID, ex.StackTrace & ControlChars.CrLf & Utilities.ReturnInnerException(ex.InnerException)), False)
                        ret = False
                    End Try
                Loop
            End If
            'tidy
            objDataReader.Close()

            Return ret

        End Function
        ''' <summary>
        ''' Adds one new child task by id and saves the whole master so the new link row and XML
        ''' element are written at once. Returns the result of that Save, or False when the id is
        ''' already a child, the definition is missing or failed, or Prep or AddTask fails.
        ''' </summary>
        Public Function CreateTask(ByVal aTaskID As Integer, ByVal aEnable As Boolean, Optional ByVal aTimeInterval As String = "", Optional ByVal aTitle As String = "") As Boolean
            Dim ret As Boolean = True
            Dim objTask As ITaskable
            Dim ndeChild, ndeSettings As XmlElement

            ' Only the direct children are searched for a duplicate id, not deeper levels.
            For Each objTaskMaster As TaskMaster In Me
                If objTaskMaster.ID = aTaskID Then
                    RaiseEvent TaskError(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, "Task already exists in task: " & ID, ""), False)
                    Return False
                End If
            Next

            _SaveDB = True

            'check portals task list because the config file has already been checked
            If Me.Portal.Parent.Tasklist.IsExist(aTaskID.ToString) Then
                ' The definition must also have loaded successfully, not only be present in the
                ' list.
                If Me.Portal.Parent.Tasklist(aTaskID).Status = TaskDefStatus.defSuccess Then

                    Dim taskDef As TaskDefinition = Me.Portal.Parent.Tasklist(aTaskID)
                    objTask = taskDef.CreateTask("")
                    Try
                        objTask.PortalID = Portal.ID
                        objTask.ConnectionString = _ConnectionString
                        objTask.PortalDefault = Portal.Parent.DefaultPortal.Settings
                        objTask.Enable = aEnable
                        ' An empty title or interval keeps the values the definition gave the new
                        ' task.
                        If aTitle.Length Then
                            objTask.Title = aTitle
                        End If
                        If aTimeInterval.Length Then
                            objTask.SetTimeInterval(aTimeInterval)
                        End If
                        objTask.PortalSettings = Portal.Settings
                        objTask.HubSettings = Portal.Parent.Settings
                        'like appconfigdefinitions these xml fragements have to find the attribute specific node and use it
                        ndeChild = CType(xmlDefine.SelectSingleNode("Task[@id='" & aTaskID & "']"), XmlElement)
                        If ndeChild Is Nothing Then
                            'recreate node if it was deleted from file
                            ndeChild = xmlDoc.CreateElement("Task")
                            ndeChild.SetAttribute("id", CStr(aTaskID))
                            xmlDefine.AppendChild(ndeChild)
                        End If
                        'and can find local settings
                        ndeSettings = CType(ndeChild.SelectSingleNode("Settings"), XmlElement)
                        If ndeSettings Is Nothing Then
                            'recreate node if it was deleted from file
                            ndeSettings = xmlDoc.CreateElement("Settings")
                            ndeChild.AppendChild(ndeSettings)
                        End If
                        'prep (load definition options)
                        If objTask.Prep(ndeChild, False) Then
                            ' The child gets _SaveDB on and its own element as xmlDefine, so the
                            ' Save below gives it a database link row and writes its attributes.
                            Dim taskNew As New TaskMaster(objTask, xmlDoc) 'create the child task

                            taskNew.Parent = Me
                            taskNew.Portal = Me.Portal
                            taskNew._SaveDB = True
                            taskNew.ConnectionString = Me.ConnectionString
                            taskNew.xmlFile = Me._xmlFile
                            taskNew.xmlDefine = ndeChild
                            taskNew.xmlDoc = xmlDoc

                            If Not AddTask(taskNew) Then
                                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & aTaskID & ") could not be added to task: " & ID, ""), False)
                            Else
                                ' Save runs from this master down, so the new child's link row is
                                ' inserted with this master's link id as its parent.
                                Return Me.Save 'so the task is saved
                            End If
                        Else
                            RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & aTaskID & ") could not be loaded in task: " & ID, ""), False)
                        End If
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                        RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Warning, "Task (" & aTaskID & ") could not be loaded in task: " & ID & " error " & ex.Message, ex.StackTrace & ControlChars.CrLf & Utilities.ReturnInnerException(ex.InnerException)), False)
                        Err.Clear()
                    End Try
                Else
                    RaiseEvent TaskError(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, "Task must exist in tak list and be valid", ""), False)
                    Return False
                End If
            Else
                RaiseEvent TaskError(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, "Task does not exist in tasklist" & aTaskID, ""), False)
                Return False
            End If

            ' Reached only after a warning or a caught exception, so every path that does not end
            ' in Save returns False.
            Return False
        End Function
        ''' <summary>
        ''' Saves the wrapped task, writes this master's attributes and link row, then saves
        ''' children and prunes orphaned Task elements. ForceSave is passed down, so with the
        ''' default True each child also writes the file before this master does.
        ''' </summary>
        Public Function Save(Optional ByVal ForceSave As Boolean = True) As Boolean
            Dim ret As Boolean = True
            Dim objTaskMaster As TaskMaster
            Dim ndeRemove As XmlElement
            Dim objDatabase As ConfigDB
            Dim objDataReader As SqlClient.SqlDataReader

            'if there exists a task it gets called directly
            If Not _Task Is Nothing Then
                If Not _Task.Save Then
                    RaiseEvent TaskError(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, "Task was unable to save custom requirements" & ID, ""), False)
                    ret = False
                End If
            End If

            Try

                ' The default task writes none of its own attributes or rows and does not save its
                ' children.
                If Not _DefaultTask Then
                    xmlDefine.SetAttribute("id", CStr(ID))
                    ' VB turns True into -1, so Math.Abs stores it as 1 and False as 0.
                    xmlDefine.SetAttribute("enable", CStr(Math.Abs(CType(Enable, Integer))))
                    xmlDefine.SetAttribute("force", CStr(Math.Abs(CType(Force, Integer))))
                    ' Title and interval are written only when they differ from the definition's
                    ' values, so unchanged defaults keep coming from the task list.
                    If Not Me.Portal.Parent.Tasklist(CStr(ID)).Title = Title Then xmlDefine.SetAttribute("title", Title)
                    If Me._Task.ReturnTimeSpan(Me.Portal.Parent.Tasklist(CStr(ID)).Interval) <> Me._Task.TimeInterval Then xmlDefine.SetAttribute("timeinterval", _Task.ReturnTimeInterval(TimeInterval))
                    xmlDefine.SetAttribute("lastexecution", LastExecution.ToString)
                    If _SaveDB Then
                        Try
                            objDatabase = New ConfigDB(_ConnectionString)
                            'Portal page link is lowest because every task either gets the IDportalPage from the portal task
                            'or a child task which is also a portal task and has a IDportalPage
                            If _IDConfigTaskLink = 0 Then
                                If TypeOf Me.Parent Is TaskMaster Then
                                    _IDConfigTaskLink = objDatabase.AddConfigTaskLink(Me.Portal.ID, CType(Me.Parent, TaskMaster).IDConfigTaskLink, Me.Portal.Parent.Tasklist(CStr(ID)).ID, Title, Math.Abs(CType(Force, Integer)), LastExecution, Math.Abs(CType(Enable, Integer)), Me.Task.ReturnTimeInterval(TimeInterval))
                                Else
                                    _IDConfigTaskLink = objDatabase.AddConfigTaskLink(Me.Portal.ID, 0, Me.Portal.Parent.Tasklist(CStr(ID)).ID, Title, Math.Abs(CType(Force, Integer)), LastExecution, Math.Abs(CType(Enable, Integer)), Me.Task.ReturnTimeInterval(TimeInterval))
                                End If
                            Else
                                'it might be deleted underneath or have changed, if changed need to adjust all id references
                                objDataReader = objDatabase.GetSingleConfigTaskLink(_IDConfigTaskLink)
                                If objDataReader.Read Then
                                    If TypeOf Me.Parent Is TaskMaster Then
                                        If Not objDatabase.UpdateConfigTaskLink(_IDConfigTaskLink, Me.Portal.ID, CType(Me.Parent, TaskMaster).IDConfigTaskLink, Me.Portal.Parent.Tasklist(CStr(ID)).ID, Title, Math.Abs(CType(Force, Integer)), LastExecution, Math.Abs(CType(Enable, Integer)), Me.Task.ReturnTimeInterval(TimeInterval)) Then ret = False
                                    Else
                                        If Not objDatabase.UpdateConfigTaskLink(_IDConfigTaskLink, Me.Portal.ID, 0, Me.Portal.Parent.Tasklist(CStr(ID)).ID, Title, Math.Abs(CType(Force, Integer)), LastExecution, Math.Abs(CType(Enable, Integer)), Me.Task.ReturnTimeInterval(TimeInterval)) Then ret = False
                                    End If
                                Else
                                    If TypeOf Me.Parent Is TaskMaster Then
                                        _IDConfigTaskLink = objDatabase.AddConfigTaskLink(Me.Portal.ID, CType(Me.Parent, TaskMaster).IDConfigTaskLink, Me.Portal.Parent.Tasklist(CStr(ID)).ID, Title, Math.Abs(CType(Force, Integer)), LastExecution, Math.Abs(CType(Enable, Integer)), Me.Task.ReturnTimeInterval(TimeInterval))
                                    Else
                                        _IDConfigTaskLink = objDatabase.AddConfigTaskLink(Me.Portal.ID, 0, Me.Portal.Parent.Tasklist(CStr(ID)).ID, Title, Math.Abs(CType(Force, Integer)), LastExecution, Math.Abs(CType(Enable, Integer)), Me.Task.ReturnTimeInterval(TimeInterval))
                                    End If
                                End If
                                'tidy
                                objDataReader.Close()
                            End If
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                            RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, Err.Description & " in task: " & ID, ""), False)
                            If Not objDataReader Is Nothing Then objDataReader.Close()
                            ret = False
                        End Try
                    End If

                    ' Written after the database step so a newly inserted id reaches the file; a
                    ' master with _SaveDB off writes back whatever id it loaded.
                    xmlDefine.SetAttribute("linkid", CStr(_IDConfigTaskLink))

                    ' Children are saved only after this master's link id is settled, because each
                    ' child's insert or update reads it as its parent link.
                    For Each objTaskMaster In Me
                        If Not objTaskMaster.Save(ForceSave) Then ret = False
                    Next

                    'test for removal of xmldefinition portal entry from xmlDoc.
                    Dim lstRemove As New ArrayList
                    For Each ndeRemove In xmlDefine.SelectNodes("Task")
                        If Not IsExist(ndeRemove.GetAttribute("id")) Then lstRemove.Add(ndeRemove)
                    Next
                    For Each ndeRemove In lstRemove
                        xmlDefine.RemoveChild(ndeRemove)
                    Next
                End If

                'save if has not been called from above - otherwise only save after declared to be completely saved
                If ForceSave Then xmlDoc.Save(_xmlFile)

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent VerboseEvent(Me, New TaskEventArgs(ID, EventArgType.Message, EventLogEntryType.Error, Err.Description & " in task: " & ID, ""), False)
                Err.Clear()
                ret = False
            End Try

            Return ret
        End Function
        ''' <summary>
        ''' Sets every child task at every depth back to Ready with ForceExit cleared. A child still
        ''' marked NotReady is left alone and makes the result False, while its own children are
        ''' still reset. Returns True with no children, and False after an exception.
        ''' </summary>
        Public Function ResetState() As Boolean
            'states must be 'stopped from abnormal shutdown
            Dim ret As Boolean = True
            Try
                If Items Is Nothing OrElse Items.Count = 0 Then
                    ret = True
                Else
                    'set machine processing for all tasks and child tasks to ready
                    For Each objTaskMaster As TaskMaster In Me
                        If Not objTaskMaster.TaskState = TaskMasterState.NotReady Then
                            objTaskMaster.TaskState = TaskMasterState.Ready
                            objTaskMaster.ForceExit = False
                        Else
                            ret = False
                        End If
                        If Not objTaskMaster.ResetState Then
                            ret = False
                        End If
                    Next
                End If
                Return ret
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Err.Clear()
            End Try
        End Function
        ''' <summary>
        ''' Adds a child keyed by its task id string; Nothing or an id already present returns False
        ''' without any event.
        ''' </summary>
        Public Function AddTask(ByVal aTask As TaskMaster) As Boolean
            If aTask Is Nothing Then
                Return False
            Else
                If Not Me.IsExist(aTask.Task.ID, True) Then
                    Add(aTask, CStr(aTask.Task.ID))
                    Return True
                Else
                    'do not alert re same id being added
                End If
            End If
        End Function
        ''' <summary>
        ''' The collection state starts empty; Portal, Parent, connection string and XML file must
        ''' be set by the caller before Load or Save.
        ''' </summary>
        Public Sub New(ByVal aTask As ITaskable, ByVal aXMLdoc As System.Xml.XmlDocument)
            MyBase.New(CType(7, Ralnorix.StateCoder.StateMachineFlags))
            _Task = aTask
            xmlDoc = aXMLdoc
            _ChildState = New Hashtable
        End Sub
        ''' <summary>
        ''' Clears the child state, resets the base, and sets the task back to Ready unless it is
        ''' marked dbMissing or NotFound, then resets all children.
        ''' </summary>
        Public Overrides Sub Reset()
            _ChildState = New Hashtable
            MyBase.Reset()
            If Not _Task.Status = ITaskable.TaskStatus.dbMissing And Not _Task.Status = ITaskable.TaskStatus.NotFound Then _Task.SetStatus(ITaskable.TaskStatus.Ready)
            ResetState()
        End Sub
        ''' <summary>
        ''' Exceptions from the base start are published and swallowed, so the status may stay
        ''' Starting.
        ''' </summary>
        Public Overrides Sub Start()
            Try
                _TaskStatus = TaskMasterStatus.Starting
                MyBase.Start()
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Err.Clear()
            End Try
        End Sub

        ''' <summary>
        ''' Marking the task NotReady makes ResetState leave it alone and report False until
        ''' SendEndTask runs.
        ''' </summary>
        Friend Sub SendStartTask(ByVal sender As Object)
            _TaskStatus = TaskMasterStatus.Starting
            _TaskState = TaskMasterState.NotReady
            RaiseEvent StartTask(sender)
        End Sub

        ''' <summary>
        ''' When ForceExit is set the caller always gets a cancel, whatever the handlers chose.
        ''' </summary>
        Friend Sub SendTaskVerbose(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
            RaiseEvent VerboseEvent(sender, e, CancelOperation)
            If _ForceExit Then CancelOperation = True
        End Sub

        ''' <summary>
        ''' A task that is missing from the database or not found is reported as Success. The event
        ''' is raised before the state changes, so handlers still see NotReady. ExitNow follows a
        ''' forced exit or a missing task; otherwise the state returns to Ready.
        ''' </summary>
        Friend Sub SendEndTask(ByVal sender As Object)
            If _Task.Status = ITaskable.TaskStatus.dbMissing Or _Task.Status = ITaskable.TaskStatus.NotFound Then _TaskStatus = TaskMasterStatus.Success
            RaiseEvent EndTask(sender, _TaskStatus)
            If _ForceExit Or (_Task.Status = ITaskable.TaskStatus.dbMissing Or _Task.Status = ITaskable.TaskStatus.NotFound) Then
                _TaskState = TaskMasterState.ExitNow
            Else
                _TaskState = TaskMasterState.Ready
            End If
        End Sub

        ''' <summary>
        ''' Passes the caller's cancel flag straight through, so handlers can cancel an error raised
        ''' this way.
        ''' </summary>
        Friend Sub SendTaskError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
            RaiseEvent TaskError(sender, e, CancelOperation)
        End Sub

    End Class
End Namespace
