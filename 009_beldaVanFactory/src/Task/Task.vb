Namespace Task
    ''' <summary>
    ''' Base of the plug-in tasks. A task class marked with TaskInfoAttribute inherits it, takes
    ''' its task ID in the constructor and overrides Execute.
    ''' </summary>
    Public MustInherit Class Task
        Inherits ITaskable

        Public Sub New(ByVal TaskID As Integer)
            MyBase.New(TaskID)
        End Sub

        ''' <summary>
        ''' Sets the task's default interval in hours.
        ''' </summary>
        Protected Sub SetTime(ByVal Hours As Integer)
            SetTimeInterval(New TimeSpan(Hours, 0, 0))
        End Sub
    End Class

    ''' <summary>
    ''' The built-in task "-1": it does no work, and stands for a task whose class is missing.
    ''' </summary>
    Public NotInheritable Class BlankTask
        Inherits Task

        Public Sub New(ByVal TaskID As Integer)
            MyBase.New(TaskID)
        End Sub

        Public Overrides Function Execute() As ITaskable.TaskResult
            RaiseStartTask()
            Return RaiseEndTask()
        End Function
    End Class

    ''' <summary>
    ''' Event data of a task: the task's ID, and the portal it runs in when known.
    ''' </summary>
    Public Class TaskEventArgs
        Inherits Portal.PortalEventArgs

        Private _TaskID As Integer

        Public Sub New(ByVal tTaskID As Integer, ByVal tTaskType As Core.EventArgType, ByVal tResponse As EventLogEntryType, ByVal tMessage As String, ByVal tStackTrace As String)
            MyBase.New(tTaskType, tResponse, tMessage, tStackTrace)
            _TaskID = tTaskID
        End Sub

        Public Sub New(ByVal tPortalID As Integer, ByVal tTaskID As Integer, ByVal tTaskType As Core.EventArgType, ByVal tResponse As EventLogEntryType, ByVal tMessage As String, ByVal tStackTrace As String)
            MyBase.New(tPortalID, tTaskType, tResponse, tMessage, tStackTrace)
            _TaskID = tTaskID
        End Sub

        Public Property TaskID() As Integer
            Get
                Return _TaskID
            End Get
            Set(ByVal Value As Integer)
                _TaskID = Value
            End Set
        End Property
    End Class
End Namespace
