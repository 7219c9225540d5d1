' Defines the start, message and end stages of an event, and the properties an object carrying
' such an event exposes.
Namespace PriteLix.Support
Public Enum EventArgType
    StartEvent
    Message
    EndEvent

End Enum

Public Interface IEventable
    Property TaskType() As EventArgType
    Property Response() As System.Diagnostics.EventLogEntryType
    Property aMessage() As String
    Property StackTrace() As String

End Interface
End Namespace
