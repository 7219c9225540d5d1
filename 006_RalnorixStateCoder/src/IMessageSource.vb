Imports System.Threading

''' <summary>
''' Values are single bits and combine with Or. OneShot Or AutoDispose = 3.
''' </summary>
<Flags()> _
Public Enum MessageSourceFlags
  None = 0
  ' If the message source is OneShot, it will be closed down
  ' the first time a message is returned
  OneShot = 1
  ' if the message source is autodispose and also OneShot,
  ' it will also auto dispose itself
  AutoDispose = 2
  ' the same as OneShot, under the name 011's machines use
  StopOnFirstMessage = OneShot
  ' Flags the callers pass that the engine only accepts: a source without OneShot stays
  ' installed anyway.
  Permanent = 4
  IdleDelayOrInterval = 8
  Simple = 16
  InstallDefaultWhenFinished = 32
End Enum

''' <summary>
''' Sources of messages for the state machine are derived from this interface. 
''' </summary>
''' <remarks>
''' IMessageSource is used for sources that block from which a single message is
''' required, while IMessageParser is used with non-blocking sources where multiple
''' messages can be available
''' </remarks>
Public Interface IMessageSource

  ReadOnly Property MessageReady() As Boolean

  ''' <summary>
  ''' Worker threads wait on this handle when no source is ready. Returning Nothing or throwing gets
  ''' the owning machine removed from its thread.
  ''' </summary>
  ReadOnly Property MessageReadySignal() As WaitHandle

  ReadOnly Property Flags() As MessageSourceFlags

  ''' <summary>
  ''' DateTime.MinValue means no timeout. Once the value is earlier than Now, the worker thread
  ''' sends a StateTimeoutException on each pass.
  ''' </summary>
  Property WaitExpiration() As Date

  ''' <summary>
  ''' Call to retrieve the message. RetrieveMessage will only be called when
  ''' MessageReady is True or MessageReadySignal is signaled.
  ''' </summary>
  ''' <returns>Object representing the message. Cast appropriately</returns>
  Function RetrieveMessage() As Object


End Interface
