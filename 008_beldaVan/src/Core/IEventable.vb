Namespace Core

    ''' <summary>
    ''' The kind of a progress event.
    ''' </summary>
    Public Enum EventArgType
        StartEvent
        Message
        EndEvent
        Status
        Warning
        [Error]
        ErrorEvent
        Exception
    End Enum

    ''' <summary>
    ''' Progress event data: the kind of event, its event log severity, its text and stack trace.
    ''' </summary>
    Public Interface IEventable
        Property TaskType() As EventArgType
        Property Response() As System.Diagnostics.EventLogEntryType
        Property aMessage() As String
        Property StackTrace() As String
    End Interface

End Namespace
