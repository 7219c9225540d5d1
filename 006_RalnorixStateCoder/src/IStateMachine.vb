''' <summary>
''' Interface used by the worker threads to drive a state machine.
''' </summary>
Public Interface IStateMachine

  ''' <summary>
  ''' Worker threads read this array and replace it, shrinking it to Nothing as OneShot sources
  ''' fire.
  ''' </summary>
  Property ActiveMessageSources() As IMessageSource()

  ReadOnly Property InEndState() As Boolean

  Sub SendMessage(ByVal msg As Object, ByVal source As IMessageSource)

  Sub SendException(ByVal ex As Exception)

End Interface
