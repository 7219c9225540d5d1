' Keeps the tasks of one configuration in memory and mirrors every change into the database
' through ConfigDB. Load must run first: it clears the list, fixes the owning configuration ID
' that later inserts and updates use, and can fill the list from stored rows. AddTask inserts a
' row, reads it back and adds the task under its TaskID text as key, while RemoveTask deletes the
' row and then the entry. Save and SaveTask write existing entries back, inserting a row when none
' is found. Each task held in the list has its error and verbose events forwarded through this
' list's own events.
Imports System.Web
Imports System.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.ComponentModel
Imports beldaVan.Data
Imports beldaVan.Core.Support
Imports beldaVan.Factory.Task

Namespace Configuration
    ''' <summary>
    ''' Methods here report failure by returning False and raising TaskListError rather than by
    ''' throwing; only Load catches exceptions itself.
    ''' </summary>
    Public Class TaskList
        Inherits SysBaseCollection
        ''' <summary>
        ''' Raised again for each verbose event of a task in the list, with the task kept as sender;
        ''' e stays ByRef so the event's handlers receive the same reference.
        ''' </summary>
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As Core.IEventable)
        ''' <summary>
        ''' Raised both for this list's own failures, with Me as sender, and for errors forwarded
        ''' from tasks, with the task as sender.
        ''' </summary>
        Public Event TaskListError(ByVal sender As Object, ByVal e As Core.IEventable)
        Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        ''' <summary>
        ''' Database key of the owning configuration, set by Load or ConfigID and passed as the
        ''' owner to every AddConfigTasks and UpdateConfigTasks call; it stays 0 until one of them
        ''' sets it.
        ''' </summary>
        Private _ID As Integer
        <Browsable(False)> Public Parent As Configuration
        <Browsable(False)> Friend Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal Value As Boolean)
                _CanEdit = Value
            End Set
        End Property
        <Browsable(False)> Friend Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property
        <Browsable(False)> Public Property ConfigID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property
        ''' <summary>
        ''' Searches by the task's database ID, not by the TaskID key. It deletes the row first and
        ''' only then removes the entry stored under TaskID text, so the row is gone before the list
        ''' changes. An ID of 0 never matches, so it raises "Task does not exist".
        ''' </summary>
        Public Function RemoveTask(ByVal id As Integer) As Boolean
            Dim aTaskDef As Task.TaskDefinition
            ' Every database method checks this first, so nothing is attempted with an empty
            ' connection string.
            If _ConnectionString.Length = 0 Then
                RaiseEvent TaskListError(Me, New DbaseEventArgs("RemoveTask", Core.EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            If TaskExist(id, aTaskDef) Then
                Dim db As New Data.ConfigDB(_ConnectionString)
                db.DeleteConfigTasks(aTaskDef.ID)
                Me.Remove(aTaskDef.TaskID.ToString())
                Return True
            Else
                RaiseEvent TaskListError(Me, New DbaseEventArgs("RemoveTask", Core.EventArgType.Message, EventLogEntryType.Error, "Task does not exist", ""))
                Return False
            End If
        End Function
        ''' <summary>
        ''' Same flow as the ID overload, but Name is compared with each task's TaskID text, e.g.
        ''' "12" finds the task whose TaskID is 12; an empty Name never matches.
        ''' </summary>
        Public Function RemoveTask(ByVal Name As String) As Boolean
            Dim aTaskDef As Task.TaskDefinition
            If _ConnectionString.Length = 0 Then
                RaiseEvent TaskListError(Me, New DbaseEventArgs("RemoveTask", Core.EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            If TaskExist(Name, aTaskDef) Then
                Dim db As New Data.ConfigDB(_ConnectionString)
                db.DeleteConfigTasks(aTaskDef.ID)
                Me.Remove(aTaskDef.TaskID.ToString())
                Return True
            Else
                RaiseEvent TaskListError(Me, New DbaseEventArgs("RemoveTask", Core.EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
                Return False
            End If
        End Function
        ''' <summary>
        ''' Builds a new definition with only TaskID set and stores it. When a task with the same
        ''' TaskID text is already held, nothing is written and the function ends with its default
        ''' False without raising an event.
        ''' </summary>
        Public Function AddTask(ByVal TaskID As Integer) As Boolean
            Dim aResult As Boolean
            Dim aTaskDef As New Task.TaskDefinition
            If _ConnectionString.Length = 0 Then
                RaiseEvent TaskListError(Me, New DbaseEventArgs("AddTask", Core.EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            If Not Me.TaskExist(TaskID.ToString) Then
                Dim dbTables As New Data.ConfigDB(_ConnectionString)
                ' Parent and the event handlers are attached before the insert so that events
                ' raised while the task loads are already forwarded.
                aTaskDef.Parent = Me
                AddHandler aTaskDef.TaskError, AddressOf Me.SendTaskListError
                AddHandler aTaskDef.VerboseEvent, AddressOf Me.SendTaskListVerbose
                aTaskDef.TaskID = TaskID
                ' The insert returns the new row's key, which becomes the task's ID; every later
                ' lookup by ID depends on this value.
                aTaskDef.ID = dbTables.AddConfigTasks(_ID, aTaskDef.Title, _
                                                        aTaskDef.TaskID, _
                                                        aTaskDef.Interval, _
                                                        aTaskDef.TaskGUID, _
                                                        aTaskDef.Description, _
                                                        aTaskDef.AssemblyName, _
                                                        aTaskDef.Version, _
                                                        aTaskDef.Culture, _
                                                        aTaskDef.PublicKeyToken, _
                                                        aTaskDef.ClassName, _
                                                        aTaskDef.ClassType, _
                                                        aTaskDef.IgnoreDB, _
                                                        aTaskDef.Enable, _
                                                        aTaskDef.ConfigFileID)
                ' Reads the row back and reloads the task from it, so the object held in the list
                ' has the values as stored rather than only the ones sent.
                Dim tasks As SqlClient.SqlDataReader = dbTables.GetSingleConfigTasks(aTaskDef.ID)
                If tasks.Read() Then
                    If aTaskDef.Load(tasks) Then
                        aResult = Me.Add(aTaskDef, aTaskDef.TaskID.ToString)
                        ' On each failure path the handlers are detached so a task that is not in
                        ' the list forwards nothing through it.
                        If Not aResult Then
                            RaiseEvent TaskListError(Me, New DbaseEventArgs("AddTask", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to add task", ""))
                            RemoveHandler aTaskDef.TaskError, AddressOf Me.SendTaskListError
                            RemoveHandler aTaskDef.VerboseEvent, AddressOf Me.SendTaskListVerbose
                        Else
                            ' The reader is closed here because Return skips the Close below;
                            ' every other path reaches that Close.
                            tasks.Close()
                            Return True
                        End If
                    Else
                        RaiseEvent TaskListError(Me, New DbaseEventArgs("AddTask", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load task", ""))
                        RemoveHandler aTaskDef.TaskError, AddressOf Me.SendTaskListError
                        RemoveHandler aTaskDef.VerboseEvent, AddressOf Me.SendTaskListVerbose
                    End If
                Else
                    RaiseEvent TaskListError(Me, New DbaseEventArgs("AddTask", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load task from database", ""))
                    RemoveHandler aTaskDef.TaskError, AddressOf Me.SendTaskListError
                    RemoveHandler aTaskDef.VerboseEvent, AddressOf Me.SendTaskListVerbose
                End If
                tasks.Close()
            End If
        End Function
        ''' <summary>
        ''' Stores a caller-built definition. Unlike the TaskID overload, the duplicate check uses
        ''' aTask.ID, so a task whose ID is 0 always passes it. ByRef lets the caller see the new ID
        ''' and the reloaded values on the same object.
        ''' </summary>
        Public Function AddTask(ByRef aTask As Task.TaskDefinition) As Boolean
            Dim aResult As Boolean
            If _ConnectionString.Length = 0 Then
                RaiseEvent TaskListError(Me, New DbaseEventArgs("AddTask", Core.EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            If Not Me.TaskExist(aTask.ID) Then
                Dim dbTables As New Data.ConfigDB(_ConnectionString)
                aTask.Parent = Me
                AddHandler aTask.TaskError, AddressOf Me.SendTaskListError
                AddHandler aTask.VerboseEvent, AddressOf Me.SendTaskListVerbose
                ' The ID returned by the insert replaces the one the caller set, and the read-back
                ' below uses it.
                aTask.ID = dbTables.AddConfigTasks(_ID, aTask.Title, _
                                                        aTask.TaskID, _
                                                        aTask.Interval, _
                                                        aTask.TaskGUID, _
                                                        aTask.Description, _
                                                        aTask.AssemblyName, _
                                                        aTask.Version, _
                                                        aTask.Culture, _
                                                        aTask.PublicKeyToken, _
                                                        aTask.ClassName, _
                                                        aTask.ClassType, _
                                                        aTask.IgnoreDB, _
                                                        aTask.Enable, _
                                                        aTask.ConfigFileID)
                Dim tasks As SqlClient.SqlDataReader = dbTables.GetSingleConfigTasks(aTask.ID)
                If tasks.Read() Then
                    If aTask.Load(tasks) Then
                        aResult = Me.Add(aTask, aTask.TaskID.ToString)
                        If Not aResult Then
                            RaiseEvent TaskListError(Me, New DbaseEventArgs("AddTask", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to add task", ""))
                            RemoveHandler aTask.TaskError, AddressOf Me.SendTaskListError
                            RemoveHandler aTask.VerboseEvent, AddressOf Me.SendTaskListVerbose
                        Else
                            tasks.Close()
                            Return True
                        End If
                    Else
                        RaiseEvent TaskListError(Me, New DbaseEventArgs("AddTask", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load task", ""))
                        RemoveHandler aTask.TaskError, AddressOf Me.SendTaskListError
                        RemoveHandler aTask.VerboseEvent, AddressOf Me.SendTaskListVerbose
                    End If
                Else
                    RaiseEvent TaskListError(Me, New DbaseEventArgs("AddTask", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load task from database", ""))
                    RemoveHandler aTask.TaskError, AddressOf Me.SendTaskListError
                    RemoveHandler aTask.VerboseEvent, AddressOf Me.SendTaskListVerbose
                End If
                tasks.Close()
            End If
        End Function
        ''' <summary>
        ''' Scans the list in order and returns the first task whose database ID matches. If none
        ''' matches, retTask is cleared and the function ends with its default False, so callers can
        ''' test the result without checking retTask.
        ''' </summary>
        Public Overloads Function TaskExist(ByVal ID As Integer, Optional ByRef retTask As Task.TaskDefinition = Nothing) As Boolean
            For Each aField As Task.TaskDefinition In Me
                ' The ID <> 0 test keeps 0 from matching a task that has not been stored yet.
                If aField.ID = ID And ID <> 0 Then
                    retTask = aField
                    Return True
                End If
            Next
            retTask = Nothing
        End Function
        ''' <summary>
        ''' Writes every task back and keeps going after a failure. For example, with three tasks
        ''' whose second has ID 0, SaveTask fails for it, the first and third are still written, and
        ''' Save returns False.
        ''' </summary>
        Public Function Save() As Boolean
            Dim aTask As Task.TaskDefinition
            Dim aResult As Boolean = True

            For Each aTask In Me
                If Not Me.SaveTask(aTask.ID) Then
                    aResult = False
                End If
            Next
            Return aResult
        End Function
        ''' <summary>
        ''' Looks a task up by its TaskID written as text, which is also its key in the list; an
        ''' empty Name never matches.
        ''' </summary>
        Public Overloads Function TaskExist(ByVal Name As String, Optional ByRef retTask As Task.TaskDefinition = Nothing) As Boolean
            For Each aField As Task.TaskDefinition In Me
                If aField.TaskID.ToString = Name And Name.Length <> 0 Then
                    retTask = aField
                    Return True
                End If
            Next
            retTask = Nothing
        End Function
        ''' <summary>
        ''' Writes one held task by database ID. It reads the row first: if the row is found it
        ''' updates it, otherwise it inserts a new row and stores the returned key in the task's ID.
        ''' Both paths pass ClassType through TaskDefinition.ReturnClassType and always return True;
        ''' only a missing connection string or an unknown ID gives False.
        ''' </summary>
        Public Function SaveTask(ByVal ID As Integer) As Boolean
            Dim aTask As Task.TaskDefinition
            If _ConnectionString.Length = 0 Then
                RaiseEvent TaskListError(Me, New DbaseEventArgs("SaveTask", Core.EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            If Me.TaskExist(ID, aTask) Then
                Dim dbTables As New Data.ConfigDB(_ConnectionString)
                Dim tasks As SqlClient.SqlDataReader = dbTables.GetSingleConfigTasks(aTask.ID)
                ' The reader is only used to test whether the row exists; its values are not
                ' loaded into the task.
                If tasks.Read() Then
                    dbTables.UpdateConfigTasks(aTask.ID, _ID, aTask.Title, _
                                                            aTask.TaskID, _
                                                            aTask.Interval, _
                                                            aTask.TaskGUID, _
                                                            aTask.Description, _
                                                            aTask.AssemblyName, _
                                                            aTask.Version, _
                                                            aTask.Culture, _
                                                            aTask.PublicKeyToken, _
                                                            aTask.ClassName, _
                                                            Task.TaskDefinition.ReturnClassType(aTask.ClassType), _
                                                            aTask.IgnoreDB, _
                                                            aTask.Enable, _
                                                            aTask.ConfigFileID)
                Else
                    aTask.ID = dbTables.AddConfigTasks(_ID, aTask.Title, _
                                                        aTask.TaskID, _
                                                        aTask.Interval, _
                                                        aTask.TaskGUID, _
                                                        aTask.Description, _
                                                        aTask.AssemblyName, _
                                                        aTask.Version, _
                                                        aTask.Culture, _
                                                        aTask.PublicKeyToken, _
                                                        aTask.ClassName, _
                                                        Task.TaskDefinition.ReturnClassType(aTask.ClassType), _
                                                        aTask.IgnoreDB, _
                                                        aTask.Enable, _
                                                        aTask.ConfigFileID)
                End If
                tasks.Close()
                Return True
            Else
                RaiseEvent TaskListError(Me, New DbaseEventArgs("SaveTask", Core.EventArgType.Message, EventLogEntryType.Error, "Field does not exist", ""))
                Return False
            End If
        End Function
        ''' <summary>
        ''' Resets the list and takes ConfigID as the owner before anything else, so a call with
        ''' FillObject False yields an empty list bound to that configuration, ready for AddTask.
        ''' With FillObject True each row of the first table becomes a task; a row that fails to
        ''' load or to be added raises an error and the loop moves on to the next row.
        ''' </summary>
        Public Function Load(ByVal ConfigID As Integer, Optional ByVal FillObject As Boolean = False) As Boolean
            If _ConnectionString.Length = 0 Then
                RaiseEvent TaskListError(Me, New DbaseEventArgs("Load", Core.EventArgType.Message, EventLogEntryType.Error, "Connection string not set", ""))
                Return False
            End If
            ResetCollection()
            _ID = ConfigID
            If Not FillObject Then
                Return True
            End If
            Try
                Dim dbTables As New Data.ConfigDB(_ConnectionString)
                Dim aDS As DataSet = dbTables.GetConfigTasksDS(ConfigID)
                ' With no rows the list stays empty and the call still returns True.
                If aDS.Tables(0).Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To aDS.Tables(0).Rows.Count - 1
                        Dim aTask As New Task.TaskDefinition
                        aTask.Parent = Me
                        AddHandler aTask.TaskError, AddressOf Me.SendTaskListError
                        AddHandler aTask.VerboseEvent, AddressOf Me.SendTaskListVerbose
                        ' Handlers are attached before Load so any event the task raises while
                        ' reading its row is already forwarded.
                        If aTask.Load(aDS.Tables(0).Rows(i)) Then
                            If Not Me.Add(aTask, aTask.TaskID.ToString) Then
                                RaiseEvent TaskListError(Me, New DbaseEventArgs("Load", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to add table", ""))
                                RemoveHandler aTask.TaskError, AddressOf Me.SendTaskListError
                                RemoveHandler aTask.VerboseEvent, AddressOf Me.SendTaskListVerbose
                            End If
                        Else
                            RaiseEvent TaskListError(Me, New DbaseEventArgs("Load", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load table", ""))
                            RemoveHandler aTask.TaskError, AddressOf Me.SendTaskListError
                            RemoveHandler aTask.VerboseEvent, AddressOf Me.SendTaskListVerbose
                        End If
                    Next
                End If
                aDS = Nothing
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent TaskListError(Me, New DbaseEventArgs("Load", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load table list", ex.Message & ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)))
                Err.Clear()
            End Try
        End Function
        ''' <summary>
        ''' Handler attached to each task's VerboseEvent; it passes the task as sender so listeners
        ''' can tell which task spoke.
        ''' </summary>
        Private Sub SendTaskListVerbose(ByVal sender As Object, ByRef e As Core.IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub
        ''' <summary>
        ''' Handler attached to each task's TaskError, bubbling the error out through TaskListError
        ''' unchanged.
        ''' </summary>
        Private Sub SendTaskListError(ByVal sender As Object, ByVal e As Core.IEventable)
            RaiseEvent TaskListError(sender, e)
        End Sub
        ''' <summary>
        ''' Raises ProgressEvent with the sender, message and record position passed in.
        ''' </summary>
        Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub
        ''' <summary>
        ''' Default indexer: EnumValue is looked up in _Value, and the value found there selects the
        ''' entry in _Items. An absent key or any exception gives Nothing instead of an error.
        ''' </summary>
        <Browsable(False)> Default ReadOnly Property Tasks(ByVal EnumValue As Integer) As Factory.Task.TaskDefinition
            Get
                Try
                    If _Value.ContainsKey(EnumValue) Then
                        Return CType(Me._Items(_Value.Item(EnumValue)), Factory.Task.TaskDefinition)
                    End If
                    Return Nothing
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Shows the current number of tasks, e.g. "beldaVan Task Collection - Task Count:3".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "beldaVan Task Collection - Task Count:" & Me.Count
        End Function
        ''' <summary>
        ''' Only the connection string is set here; ConfigID stays 0 until Load or the ConfigID
        ''' setter runs.
        ''' </summary>
        Public Sub New(ByVal aConnection As String)
            _ConnectionString = aConnection
        End Sub
        ''' <summary>
        ''' Backing field for CanEdit; no method shown here reads it.
        ''' </summary>
        Private _CanEdit As Boolean
        Private _ConnectionString As String
    End Class

End Namespace
