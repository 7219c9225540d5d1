Imports System.Threading
Imports System.IO

''' <summary>
''' Wraps a stream so a state machine can wait on one asynchronous read or write at a time.
''' Completion arrives as a message holding the exception, or Nothing on success.
''' </summary>
Public Class StreamMessageSource
  Inherits MarshalByRefObject
  Implements IMessageSource, IDisposable

  Private wrappedStream As Stream
  ''' <summary>
  ''' Nothing means no operation is pending. It is set back to Nothing once the operation completes, and a second
  ''' Begin call throws while it is set.
  ''' </summary>
  Private asyncResult As IAsyncResult
  Private recentException As Exception
  Private privateBytesRead As Integer
  Private ReadOnly syncRoot As New Object()

  Public Sub New(ByVal WrapsStream As Stream)
    Me.wrappedStream = WrapsStream
  End Sub

  ''' <summary>
  ''' Callback that receives the data
  ''' </summary>
  Private Sub ReceiveCallback(ByVal ar As IAsyncResult)
    Try
      recentException = Nothing
      privateBytesRead = wrappedStream.EndRead(ar)
    Catch ex As Exception
      recentException = ex
    End Try

    SyncLock syncRoot
      If asyncResult Is ar Then
        asyncResult = Nothing
      End If
    End SyncLock
  End Sub

  ''' <summary>
  ''' Special callback for sending data
  ''' </summary>
  Private Sub SendCallback(ByVal ar As IAsyncResult)
    Try
      recentException = Nothing
      wrappedStream.EndWrite(ar)
    Catch ex As Exception
      recentException = ex
    End Try

    SyncLock syncRoot
      If asyncResult Is ar Then
        asyncResult = Nothing
      End If
    End SyncLock
  End Sub

  ReadOnly Property BytesRead() As Integer
    Get
      Return privateBytesRead
    End Get
  End Property



  Public ReadOnly Property InternalStream() As Stream
    Get
      Return wrappedStream
    End Get
  End Property


  ''' <summary>
  ''' Fire off an asynchronous read of the stream
  ''' </summary>
  Public Sub BeginRead(ByVal Buffer() As Byte, ByVal Offset As Integer, ByVal Count As Integer)
    If wrappedStream Is Nothing Then
      Throw New StateException("WrappedObjectMissing")
    End If

    If Not asyncResult Is Nothing Then
      Throw New StateException("AsyncInProgress")
    End If

    SyncLock syncRoot
      asyncResult = wrappedStream.BeginRead(Buffer, Offset, Count, AddressOf ReceiveCallback, Nothing)

      ' The stream has already run the callback when the read completes synchronously.
      If asyncResult.CompletedSynchronously Then
        asyncResult = Nothing
      End If
    End SyncLock

  End Sub

  ''' <summary>
  ''' Starts a send of the data, but treats all exceptions
  ''' as messages rather than sending them to the event log
  ''' </summary>
  Public Sub BeginWrite(ByVal Buffer() As Byte, ByVal Offset As Integer, ByVal Count As Integer)

    If wrappedStream Is Nothing Then
      Throw New StateException("WrappedObjectMissing")
    End If

    If Not asyncResult Is Nothing Then
      Throw New StateException("AsyncInProgress")
    End If

    SyncLock syncRoot
      asyncResult = wrappedStream.BeginWrite(Buffer, Offset, Count, AddressOf SendCallback, Nothing)

      ' The stream has already run the callback when the write completes synchronously.
      If asyncResult.CompletedSynchronously Then
        asyncResult = Nothing
      End If
    End SyncLock

  End Sub

  ReadOnly Property MessageReady() As Boolean Implements IMessageSource.MessageReady
    Get
      ' With no operation pending, the source counts as ready, so the machine gets a message
      ' straight away.
      If asyncResult Is Nothing Then
        Return True
      Else
        Return asyncResult.IsCompleted
      End If
    End Get
  End Property

  ReadOnly Property MessageReadySignal() As System.Threading.WaitHandle Implements IMessageSource.MessageReadySignal
    Get
      If asyncResult Is Nothing Then
        ' The shared signalled handle makes a wait return at once while no operation is pending.
        Return AlwaysSignaledWaitHandle.Handle
      Else
        ' Once an operation starts, the operation's own handle is waited on.
        Return asyncResult.AsyncWaitHandle
      End If

    End Get
  End Property

  ''' <summary>
  ''' With None, the worker thread neither removes nor disposes this source.
  ''' </summary>
  ReadOnly Property Flags() As MessageSourceFlags Implements IMessageSource.Flags
    Get
      'Not one shot and does not auto dispose
      Return MessageSourceFlags.None
    End Get
  End Property

  Property WaitExpiration() As Date Implements IMessageSource.WaitExpiration
    Get
      'Should never be called
    End Get
    Set(ByVal Value As Date)
      'Totally ignored, but we still must implement it because of the interface

    End Set
  End Property

  ''' <summary>
  ''' Returns the exception from the last EndRead or EndWrite, or Nothing on success. The byte count
  ''' is in BytesRead.
  ''' </summary>
  Function RetrieveMessage() As Object Implements IMessageSource.RetrieveMessage
    Return recentException

  End Function

  ''' <summary>
  ''' Disposing also closes the wrapped stream, so the caller must not go on using it.
  ''' </summary>
  Sub Dispose() Implements System.IDisposable.Dispose
    If Not wrappedStream Is Nothing Then
      wrappedStream.Close()
    End If

    System.GC.SuppressFinalize(Me)

  End Sub


End Class
