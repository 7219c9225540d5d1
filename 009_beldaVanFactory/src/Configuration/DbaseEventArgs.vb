' Event argument that adds the name of the reporting function to the inherited hub event fields.
' Site raises it through its SiteError event.
Imports beldaVan.Factory.Hub
Namespace Configuration
Public Class DbaseEventArgs
    Inherits HubEventArgs


    Private _Function As String = ""
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The details text goes into the inherited StackTrace member. By default the event is an
    ''' Error-level message with empty text.
    ''' </summary>
    Public Sub New(ByVal tFunction As String, Optional ByVal tEventType As EventArgType = EventArgType.Message, Optional ByVal tResponse As EventLogEntryType = EventLogEntryType.Error, Optional ByVal tMessage As String = "", Optional ByVal tDetails As String = "")
        MyBase.New()
        _Function = tFunction
        TaskType = tEventType
        Response = tResponse
        aMessage = tMessage
        StackTrace = tDetails

    End Sub


    Public Property theFunction() As String
        Get
            Return _Function
        End Get
        Set(ByVal Value As String)
            _Function = Value
        End Set
    End Property

End Class
End Namespace
