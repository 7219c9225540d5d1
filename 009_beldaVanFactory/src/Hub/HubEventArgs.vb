' Event data for hub messages: the event kind, a log severity, message text, a stack trace and the
' hub's ID. Because it implements IEventable, Hub passes it through the same error and verbose
' calls it uses for portal events.
Namespace Hub
    Public Class HubEventArgs
        Inherits EventArgs
        Implements IEventable
        ''' <summary>
        ''' Has no initializer, so the parameterless constructor leaves it at the enum's zero value.
        ''' </summary>
        Private _TaskType As EventArgType
        ''' <summary>
        ''' Severity stays Information when the parameterless constructor is used.
        ''' </summary>
        Private _Response As System.Diagnostics.EventLogEntryType = System.Diagnostics.EventLogEntryType.Information
        Private _aMessage As String = ""
        Private _StackTrace As String = ""
        ''' <summary>
        ''' Only the five-argument constructor or the HubID setter fill this; otherwise it stays
        ''' empty.
        ''' </summary>
        Private _HubID As String = ""
        Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Hub builds its error events this way, passing the machine ID, the exception message, and
        ''' the stack trace joined to the inner-exception text.
        ''' </summary>
        Sub New(ByVal tHubID As String, ByVal tTaskType As EventArgType, ByVal tResponse As System.Diagnostics.EventLogEntryType, ByVal tMessage As String, ByVal tStackTrace As String)
            MyBase.New()
            _HubID = tHubID
            _TaskType = tTaskType
            _Response = tResponse
            _aMessage = tMessage
            _StackTrace = tStackTrace
        End Sub
        Sub New(ByVal tTaskType As EventArgType, ByVal tResponse As System.Diagnostics.EventLogEntryType, ByVal tMessage As String, ByVal tStackTrace As String)
            MyBase.New()
            _TaskType = tTaskType
            _Response = tResponse
            _aMessage = tMessage
            _StackTrace = tStackTrace
        End Sub
        Public Property TaskType() As EventArgType Implements IEventable.TaskType
            Get
                Return _TaskType
            End Get
            Set(ByVal Value As EventArgType)
                _TaskType = Value
            End Set
        End Property

        Public Property Response() As System.Diagnostics.EventLogEntryType Implements IEventable.Response
            Get
                Return _Response
            End Get
            Set(ByVal Value As System.Diagnostics.EventLogEntryType)
                _Response = Value
            End Set
        End Property
        ''' <summary>
        ''' The message text, read as aMessage through IEventable.
        ''' </summary>
        Public Property aMessage() As String Implements IEventable.aMessage
            Get
                Return _aMessage
            End Get
            Set(ByVal Value As String)
                _aMessage = Value
            End Set
        End Property
        Public Property StackTrace() As String Implements IEventable.StackTrace
            Get
                Return _StackTrace
            End Get
            Set(ByVal Value As String)
                _StackTrace = Value
            End Set
        End Property
        ''' <summary>
        ''' HubID is not part of IEventable, so code that holds the object only as IEventable cannot
        ''' read it.
        ''' </summary>
        Public Property HubID() As String
            Get
                Return _HubID
            End Get
            Set(ByVal Value As String)
                _HubID = Value
            End Set
        End Property
    End Class
End Namespace
