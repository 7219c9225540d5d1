' Event arguments that hand an event type, an EventLogEntryType, a message and a stack trace to
' HubEventArgs and add a task ID string. The task ID stays an empty string unless the first
' constructor or the setter supplies one.
Imports beldaVan.Factory.Hub

Public Class DefineEventArgs
   Inherits HubEventArgs

#Region " Constructors "
    Public Sub New()
    End Sub

    Public Sub New(ByVal tTaskID As String, ByVal tTaskType As EventArgType, ByVal tResponse As EventLogEntryType, ByVal tMessage As String, ByVal tStackTrace As String)
        MyBase.New(tTaskType, tResponse, tMessage, tStackTrace)

        _TaskID = tTaskID
    End Sub

    ''' <summary>
    ''' Leaves TaskID empty, and when the stack trace is omitted it passes an empty string to the
    ''' base.
    ''' </summary>
    Public Sub New(ByVal tTaskType As EventArgType, ByVal tResponse As EventLogEntryType, ByVal tMessage As String, Optional ByVal tStackTrace As String = "")
        MyBase.New(tTaskType, tResponse, tMessage, tStackTrace)

    End Sub
#End Region

#Region " Declarations "
    Private _TaskID As String = ""
#End Region

#Region " Properties "
    Public Property TaskID() As String
        Get
            Return _TaskID
        End Get
        Set(ByVal Value As String)
            _TaskID = Value
        End Set
    End Property
#End Region
End Class
