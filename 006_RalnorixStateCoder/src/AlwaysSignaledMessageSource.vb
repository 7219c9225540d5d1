Public NotInheritable Class AlwaysSignaledMessageSource
    Implements IMessageSource

    '''<summary>The AlwaysSignaledMessageSource class can be used as a component in larger
    ''' aggregations where at some level a message of any sort is desired. The message
    ''' source is always signaled and returns a null for RetrieveMessage.
    ''' There is no security impact of using this class.</summary>
    ''' 
    ' <threadsafety>Multiple thread access has no impact on this type of message source</threadsafety>
    ' <remarks>This class is stateless and technically speaking the notion of a wait handle
    ''' doesn't apply since it is always in a signalled state. A single copy of AlwaysSignaledMessageSource
    ''' can be shared by multiple threads, and should be in order to reduce overhead.
    ''' The security requirements for the AlwaysSignaledWaitHandle class should be noted.
    ''' </remarks>

    Private MyWaitObject As New AlwaysSignaledWaitHandle

    Public ReadOnly Property Flags() As MessageSourceFlags Implements IMessageSource.Flags
        Get
            ' Message source flags indicate that nothing will happen after we've been signalled
            Return MessageSourceFlags.None
        End Get
    End Property

    Public ReadOnly Property MessageReady() As Boolean Implements IMessageSource.MessageReady
        Get
            'Always true
            Return True
        End Get
    End Property

    Public ReadOnly Property MessageReadySignal() As System.Threading.WaitHandle Implements IMessageSource.MessageReadySignal
        Get
            'Always signalled - no trivial check necessary
            Return AlwaysSignaledWaitHandle.Handle
        End Get
    End Property

    Public Function RetrieveMessage() As Object Implements IMessageSource.RetrieveMessage
        'No kind of message will ever come from this message source
        Return Nothing
    End Function

    Public Property WaitExpiration() As Date Implements IMessageSource.WaitExpiration
        Get
            'The DateTime.Min and Nothing for a date/time are identical so this will reset our
            'value to DateTime.Min in a neutral fashion.
            Return Nothing
        End Get
        Set(ByVal Value As Date)
            'Setting time does nothing
        End Set
    End Property

End Class
