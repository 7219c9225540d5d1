Partial Public MustInherit Class GenericMessageSourceBase
    Implements IMessageSource, IDisposable

    ''' <summary>In the rare case that an external code source doesn't fit 
    ''' the application model imposed by any other version of StateCoder
    ''' then this class can be of use. Note that the object returned is allocated
    ''' with New so must be discarded using the ReturnMessage call. The type of
    ''' the original object (mo) is the same after the roundtrip.
    ''' </summary>
    ''' <remarks>The SetExistingWaitHandle method and the available 
    '''WaitHandle class properties have been provided so that all coding
    ''' paths needed for IMessageSource operation had been tested in the
    ''' Community Edition</remarks>
    Public MustOverride Function RetrieveMessage() As Object Implements IMessageSource.RetrieveMessage

    Protected Sub SetExistingWaitHandle(ByVal signaled As Boolean)

        'Do nothing if there isn't a WaitHandle yet
        If Me.MyWaitObject Is Nothing Then Exit Sub
        ' Make sure that the WaitHandle is currectly based
        If signaled Then
            MyWaitObject.Set()
        Else
            MyWaitObject.Reset()
        End If

    End Sub

    Private MyWaitObject As System.Threading.ManualResetEvent
    Private MyWaitExpiration As DateTime

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)

        If Not MyWaitObject Is Nothing Then
            'If section needed as MyWaitObject can be set to nothing in certain condition.
            MyWaitObject.Close()
        End If
    End Sub

    Public ReadOnly Property MessageReadySignal() As System.Threading.WaitHandle Implements IMessageSource.MessageReadySignal
        Get
            'If our wait object doesn't exist, we have to take care of that separately.
            'For the possibility of having a null WaitHandle.

            'Initialize wait object
            If MyWaitObject Is Nothing Then

                ' Return stock signaled handle for certain cases
                If MessageReady Then
                    Return AlwaysSignaledWaitHandle.Handle
                End If

                MyWaitObject = New System.Threading.ManualResetEvent(MessageReady)
            Else
                SetExistingWaitHandle(MessageReady)
            End If

            Return MyWaitObject
        End Get
    End Property

    Public Overridable Property WaitExpiration() As Date Implements IMessageSource.WaitExpiration
        Get
            Return MyWaitExpiration
        End Get
        Set(ByVal Value As Date)
            MyWaitExpiration = Value
        End Set
    End Property

    Public ReadOnly Property Flags() As MessageSourceFlags Implements IMessageSource.Flags
        Get
            Return SourceFlags
        End Get
    End Property

    Private MySourceFlags As MessageSourceFlags = MessageSourceFlags.None

    Public Overridable Property SourceFlags() As MessageSourceFlags
        Get
            Return Me.MySourceFlags
        End Get
        Set(ByVal Value As MessageSourceFlags)
            Me.MySourceFlags = Value
        End Set
    End Property

    ' The MessageReady property is implemented in the derived class
    Public MustOverride ReadOnly Property MessageReady() As Boolean Implements IMessageSource.MessageReady

    Public Sub New()

    End Sub
End Class
