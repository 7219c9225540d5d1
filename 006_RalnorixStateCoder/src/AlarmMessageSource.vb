Public NotInheritable Class AlarmMessageSource
    Inherits GenericMessageSourceBase

    ''' <summary>An AlarmMessageSource is a timer that signals periodically.
    ''' Once signaled a second AlarmMessage almost always occurs so that the
    ''' class becomes polled.</summary>
    ''' <threadsafety>Any and all thread access possible</threadsafety>
    ''' No security impact.

    Private Alarm As System.Threading.Timer
    Private AlarmWasSignaled As Boolean
    Private ReadOnly AlarmLock As New Object()

    Public Sub New(ByVal AlarmTimer As TimeSpan, ByVal IntervalTimer As TimeSpan)
        MyBase.New()

        ' Note that the WaitHandle for Alarm is not supported 
        Alarm = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf AlarmCallback), _
            Me, AlarmTimer, IntervalTimer)
    End Sub

    Public Sub New(ByVal AlarmTimer As TimeSpan, ByVal IntervalTimer As TimeSpan, ByVal flags As MessageSourceFlags)
        Me.New(AlarmTimer, IntervalTimer)
        SourceFlags = flags
    End Sub

    Public Sub Change(ByVal AlarmTimer As TimeSpan, ByVal IntervalTimer As TimeSpan)
        ' Change the settings of the alarm
        Alarm.Change(AlarmTimer, IntervalTimer)
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        If Alarm IsNot Nothing Then
            Alarm.Dispose()
            Alarm = Nothing
        End If
    End Sub

    Private Sub AlarmCallback(ByVal State As Object)
        ' Set the message to signaled
        SyncLock AlarmLock
            AlarmWasSignaled = True
            SetExistingWaitHandle(True)
        End SyncLock
    End Sub

    Public Overrides Function RetrieveMessage() As Object
        ' Returns true when the alarm had occurred.
        Dim FlagState As Boolean

        SyncLock AlarmLock
            FlagState = AlarmWasSignaled
            AlarmWasSignaled = False
            SetExistingWaitHandle(False)
        End SyncLock

        Return FlagState
    End Function


    Public Overrides ReadOnly Property MessageReady() As Boolean
        Get
            'The message is ready if the alarm occured
            Return AlarmWasSignaled
        End Get
    End Property
End Class
