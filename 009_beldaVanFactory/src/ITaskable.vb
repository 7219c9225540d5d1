Imports System.Xml
Imports Microsoft.ApplicationBlocks.ExceptionManagement

''' <summary>
''' What the task machines run: a task's schedule, its settings from the hub file, its state and
''' its events. Plug-in tasks inherit it through Task.Task and override Execute.
''' Time intervals are written "days,hours,minutes,seconds"; a shorter list drops leading fields
''' ("2,30" is 2 hours 30 minutes, "1" is one hour).
''' </summary>
Public MustInherit Class ITaskable

    Public Enum TaskResult
        taskError
        taskSuccess
        taskSuccessWithError
        taskSuccessWithWarning
    End Enum

    Public Enum TaskStatus
        Ready
        NotFound
        dbMissing
    End Enum

    Public Event StartTask()
    Public Event Message(ByVal Response As System.Diagnostics.EventLogEntryType, ByVal aMessage As String, ByRef CancelTask As Boolean)
    Public Event EndTask(ByVal Result As TaskResult)

    Private _ID As Integer
    Private _Title As String = ""
    Private _Enable As Boolean
    Private _Force As Boolean
    Private _IgnoreDB As Boolean
    Private _PortalID As Integer
    Private _ConnectionString As String = ""
    Private _PortalDefault As XmlElement
    Private _PortalSettings As XmlElement
    Private _HubSettings As XmlElement
    Private _Settings As XmlElement
    Private _TimeInterval As TimeSpan = TimeSpan.Zero
    Private _LastExecution As DateTime = #1/1/1970#
    Private _Status As TaskStatus = TaskStatus.Ready
    Private _ExitTask As Boolean
    Private _Failed As Boolean
    Private _HasError As Boolean
    Private _HasWarning As Boolean

    Protected Sub New(ByVal aID As Integer)
        _ID = aID
    End Sub

    Public MustOverride Function Execute() As TaskResult

#Region " Properties "
    Public ReadOnly Property ID() As Integer
        Get
            Return _ID
        End Get
    End Property
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
        End Set
    End Property
    Public Property Enable() As Boolean
        Get
            Return _Enable
        End Get
        Set(ByVal Value As Boolean)
            _Enable = Value
        End Set
    End Property
    Public Property Force() As Boolean
        Get
            Return _Force
        End Get
        Set(ByVal Value As Boolean)
            _Force = Value
        End Set
    End Property
    Public Property IgnoreDB() As Boolean
        Get
            Return _IgnoreDB
        End Get
        Set(ByVal Value As Boolean)
            _IgnoreDB = Value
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
    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal Value As String)
            _ConnectionString = Value
        End Set
    End Property
    Public Property PortalDefault() As XmlElement
        Get
            Return _PortalDefault
        End Get
        Set(ByVal Value As XmlElement)
            _PortalDefault = Value
        End Set
    End Property
    Public Property PortalSettings() As XmlElement
        Get
            Return _PortalSettings
        End Get
        Set(ByVal Value As XmlElement)
            _PortalSettings = Value
        End Set
    End Property
    Public Property HubSettings() As XmlElement
        Get
            Return _HubSettings
        End Get
        Set(ByVal Value As XmlElement)
            _HubSettings = Value
        End Set
    End Property
    ''' <summary>
    ''' The task's own Settings element in the hub file, set by Prep.
    ''' </summary>
    Public ReadOnly Property Settings() As XmlElement
        Get
            Return _Settings
        End Get
    End Property
    Public ReadOnly Property TimeInterval() As TimeSpan
        Get
            Return _TimeInterval
        End Get
    End Property
    Public ReadOnly Property LastExecution() As DateTime
        Get
            Return _LastExecution
        End Get
    End Property
    Public ReadOnly Property Status() As TaskStatus
        Get
            Return _Status
        End Get
    End Property
    ''' <summary>
    ''' Set when a listener cancels a message: the task should stop its work.
    ''' </summary>
    Public ReadOnly Property ExitTask() As Boolean
        Get
            Return _ExitTask
        End Get
    End Property
#End Region

#Region " Schedule "
    Public Sub SetStatus(ByVal aStatus As TaskStatus)
        _Status = aStatus
    End Sub

    Public Sub SetTimeInterval(ByVal aInterval As TimeSpan)
        _TimeInterval = aInterval
    End Sub

    Public Sub SetTimeInterval(ByVal aInterval As String)
        _TimeInterval = ReturnTimeSpan(aInterval)
    End Sub

    Public Function ReturnTimeSpan(ByVal aInterval As String) As TimeSpan
        Dim parts() As String = aInterval.Split(","c)
        Dim values(3) As Integer
        Dim i As Integer
        ' The fields are right-aligned into days, hours, minutes, seconds; one field is hours.
        If parts.Length = 1 Then
            values(1) = CInt(Val(parts(0)))
        Else
            For i = 0 To Math.Min(parts.Length, 4) - 1
                values(4 - Math.Min(parts.Length, 4) + i) = CInt(Val(parts(parts.Length - Math.Min(parts.Length, 4) + i)))
            Next
        End If
        Return New TimeSpan(values(0), values(1), values(2), values(3))
    End Function

    Public Function ReturnTimeInterval(ByVal aInterval As TimeSpan) As String
        Return aInterval.Days & "," & aInterval.Hours & "," & aInterval.Minutes & "," & aInterval.Seconds
    End Function

    ''' <summary>
    ''' True when the task is due at aDate: its interval has passed since the last execution.
    ''' </summary>
    Public Function Validate(ByVal aDate As DateTime) As Boolean
        Return aDate >= _LastExecution.Add(_TimeInterval)
    End Function
#End Region

#Region " Settings "
    ''' <summary>
    ''' Reads the task's element in the hub file (the attributes TaskMaster.Save writes, and its
    ''' Settings child), then lets the task load its own settings. A task that needs the database
    ''' and has no connection string is marked dbMissing.
    ''' </summary>
    Public Function Prep(ByVal ndeTask As XmlElement, ByVal KeepDefinition As Boolean) As Boolean
        Try
            If Not KeepDefinition Then
                If ndeTask.HasAttribute("enable") AndAlso IsNumeric(ndeTask.GetAttribute("enable")) Then _Enable = CBool(ndeTask.GetAttribute("enable"))
                If ndeTask.HasAttribute("force") AndAlso IsNumeric(ndeTask.GetAttribute("force")) Then _Force = CBool(ndeTask.GetAttribute("force"))
                If ndeTask.HasAttribute("title") Then _Title = ndeTask.GetAttribute("title")
                If ndeTask.HasAttribute("timeinterval") Then SetTimeInterval(ndeTask.GetAttribute("timeinterval"))
                If ndeTask.HasAttribute("lastexecution") AndAlso IsDate(ndeTask.GetAttribute("lastexecution")) Then _LastExecution = CDate(ndeTask.GetAttribute("lastexecution"))
            End If
            _Settings = CType(ndeTask.SelectSingleNode("Settings"), XmlElement)
            If Not _IgnoreDB AndAlso (_ConnectionString Is Nothing OrElse _ConnectionString.Length = 0) Then _Status = TaskStatus.dbMissing
            Return Load()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the task's own settings from Settings. The base task has none.
    ''' </summary>
    Public Overridable Function Load() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Saves the task's own settings. The base task has none.
    ''' </summary>
    Public Overridable Function Save() As Boolean
        Return True
    End Function

    Public Overridable Function Configure() As Task.TaskProperty
        Dim aForm As New Task.TaskProperty
        aForm.PropertyValues.TaskID = _ID
        aForm.PropertyValues.Title = _Title
        aForm.PropertyValues.Settings = _Settings
        Return aForm
    End Function
#End Region

#Region " Task events "
    ''' <summary>
    ''' Marks the run, tells the machine the task has begun and says whether the task may work.
    ''' </summary>
    Protected Function RaiseStartTask() As Boolean
        _ExitTask = False
        _Failed = False
        _HasError = False
        _HasWarning = False
        _LastExecution = Now
        RaiseEvent StartTask()
        Return _Status = TaskStatus.Ready And Not _ExitTask
    End Function

    ''' <summary>
    ''' Sends a message; a listener may cancel the task, which sets ExitTask.
    ''' </summary>
    Protected Sub RaiseMessage(ByVal Response As System.Diagnostics.EventLogEntryType, ByVal aMessage As String)
        If Response = EventLogEntryType.Error Or Response = EventLogEntryType.FailureAudit Then _HasError = True
        If Response = EventLogEntryType.Warning Then _HasWarning = True
        RaiseEvent Message(Response, aMessage, _ExitTask)
    End Sub

    ''' <summary>
    ''' Publishes an exception the task caught; the run then ends as failed.
    ''' </summary>
    Protected Sub PublishError(ByVal ex As Exception)
        ExceptionManager.Publish(ex)
        _Failed = True
        RaiseMessage(EventLogEntryType.Error, ex.Message)
    End Sub

    ''' <summary>
    ''' Ends the run: failed when an error was published or the task could not start, otherwise
    ''' successful, with errors or warnings if any were sent.
    ''' </summary>
    Protected Function RaiseEndTask() As TaskResult
        Dim aResult As TaskResult
        If _Failed Or _Status <> TaskStatus.Ready Then
            aResult = TaskResult.taskError
        ElseIf _HasError Then
            aResult = TaskResult.taskSuccessWithError
        ElseIf _HasWarning Then
            aResult = TaskResult.taskSuccessWithWarning
        Else
            aResult = TaskResult.taskSuccess
        End If
        RaiseEvent EndTask(aResult)
        Return aResult
    End Function
#End Region

End Class
