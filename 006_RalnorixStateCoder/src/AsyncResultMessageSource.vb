Imports System.Threading


Public Class AsyncResultMessageSource
    Implements IMessageSource, IDisposable

    ''' <summary>The AsyncResultMessageSource class can be used as a component in larger
    ''' aggregations that include IAsyncResult. As an IAsyncResult is itself
    ''' a message source, the only additional information provided by an
    ''' AsyncResultMessageSource is the WaitExpiration property. Even if 
    ''' WaitExpiration is not set, the class would be included as a means
    ''' of dispatching an IAsyncResult by a CompoundMessageSource.
    ''' There is no security impact of using this class. The security requirements
    ''' of the IAsyncResult object are maintained by this class.
    ''' </summary>
    '''  
    ''' <threadsafety>The AsyncResultMessageSource is as threadsafe as IAsyncResult</threadsafety>
    ''' <remarks>In most implementations the IAsyncResult needs to be disposed before
    ''' a new usage is posted.</remarks>


    Public Sub New(ByVal Async As IAsyncResult)
        ' Async as IAsync
        If Async Is Nothing Then Throw New StateException("InvalidParameterValue")

        MyAsyncResult = Async
        SyncLock AsyncList.SyncRoot
            AsyncList.Add(Me)
        End SyncLock
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
        Try
            SyncLock AsyncList.SyncRoot
                AsyncList.Remove(Me)
            End SyncLock
        Catch
            ' Do nothing always
        End Try
    End Sub

    Public Overridable Function RetrieveMessage() As Object Implements IMessageSource.RetrieveMessage
        ' Return the async result...
        Return MyAsyncResult
    End Function

    Public ReadOnly Property MessageReady() As Boolean Implements IMessageSource.MessageReady
        Get
            If MyAsyncResult.CompletedSynchronously Or MyAsyncResult.IsCompleted Then Return True
        End Get
    End Property

    Public ReadOnly Property MessageReadySignal() As System.Threading.WaitHandle Implements IMessageSource.MessageReadySignal
        Get
            If MyAsyncResult.CompletedSynchronously Then Return AlwaysSignaledWaitHandle.Handle
            Return MyAsyncResult.AsyncWaitHandle
        End Get
    End Property

    Private Shared AsyncList As New ArrayList

    Public Shared Function GetAsyncCallbackFunction() As System.AsyncCallback
        ' This is the function that is used with new in order to use AsyncCallback with this
        ' client class.
        Return New System.AsyncCallback(AddressOf DispatchAsyncCallback)
    End Function

    Private Shared Sub DispatchAsyncCallback(ByVal ar As System.IAsyncResult)
        ' This is the static function where we have the async callback. This then forwards the
        ' information to the specific object instance.
        Dim source As AsyncResultMessageSource
        Dim mo As Object
        SyncLock AsyncList.SyncRoot
            For Each mo In AsyncList
                source = DirectCast(mo, AsyncResultMessageSource)
                If source.MyAsyncResult Is ar Then
                    source.AsyncCallbackFunction(ar)
                    Exit Sub
                End If
            Next
        End SyncLock
    End Sub

    Public Overridable Sub AsyncCallbackFunction(ByVal ar As System.IAsyncResult)
        ' The overridable function is invoked when async operations complete. Because
        ' WaitImplementation works closely with the async result, no more functionality
        ' is required.
    End Sub

    Private MyWaitExpiration As Date
    Private MyAsyncResult As System.IAsyncResult

    Public Overridable Property WaitExpiration() As Date Implements IMessageSource.WaitExpiration
        Get
            Return MyWaitExpiration
        End Get
        Set(ByVal Value As Date)
            MyWaitExpiration = Value
        End Set
    End Property

    Public Overridable ReadOnly Property Flags() As MessageSourceFlags Implements IMessageSource.Flags
        Get
            'For a BinaryResult there is no more information to be had after the result is available.
            Return MessageSourceFlags.OneShot Or MessageSourceFlags.AutoDispose
        End Get
    End Property

End Class
