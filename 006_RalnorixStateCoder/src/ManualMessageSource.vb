Public NotInheritable Class ManualMessageSource
    Inherits GenericMessageSourceBase

    '''<summary>This message source allows the programmer to send messages
    ''' to the wait code. Often it's used with a message source that just
    ''' repeats some action (a fake messagesource) when there is no other
    ''' communication needed. The fake message source and manual message source
    ''' can be together in a single aggregate.</summary>
    '''
    ''' <threadsafety>Any and all thread access is possible. Operation is
    ''' fully threadsafe.</threadsafety>
    '''
    ''' <remarks>Prior to version 7, the ManulMessageSource used a global
    ''' message queue as the backing store. This lead to certain race
    ''' conditions and implementation restrictions. MSB7 uses instance
    ''' based message queues to avoid these problems.</remarks>

    ''' SecPrecaution: No security impact from user of this class

    Public Sub New()
        MyBase.New()
        MyMessageQueue = System.Collections.Queue.Synchronized(New System.Collections.Queue)
    End Sub

    Public Overrides ReadOnly Property MessageReady() As Boolean
        Get
            Return (MyMessageQueue.Count > 0)
        End Get
    End Property

    Public Overrides Function RetrieveMessage() As Object
        SyncLock MyMessageQueue.SyncRoot
            If MyMessageQueue.Count > 0 Then Return MyMessageQueue.Dequeue()
        End SyncLock
        Return Nothing
    End Function

    Public Sub SendMessage(ByVal obj As Object)
        ' Send a message to the message queue
        If obj Is Nothing Then Throw New StateException("IllegalParameterValue")
        MyMessageQueue.Enqueue(obj)

        'Allow compound events to be signaled.
        SetExistingWaitHandle(True)
    End Sub

    Private MyMessageQueue As System.Collections.Queue
End Class
