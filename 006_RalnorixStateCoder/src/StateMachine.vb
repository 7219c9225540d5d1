Imports System.Windows.Forms
Imports System.Reflection

''' <summary>
''' Base class for application state machines. Call Start once after construction. The machine
''' registers with StateManager once, and again only after Reset.
''' </summary>
Public MustInherit Class StateMachine
  Inherits StateMachineBase
  Implements IStateMachine

  Public Sub New()
    Initialize(StateMachineFlags.None, Nothing)
  End Sub

  Public Sub New(ByVal flags As StateMachineFlags)
    Initialize(flags, Nothing)
  End Sub

  Public Sub New(ByVal flags As StateMachineFlags, ByVal States() As DynamicState)
    ' UBound of an empty array is -1, so an empty array is rejected the same as Nothing.
    If States Is Nothing OrElse UBound(States) < 0 Then
      Throw New StateException("IllegalParameterValue")
    End If
    Initialize(flags, States)
  End Sub

  ''' <summary>
  ''' Stays True until the machine is handed to StateManager. Start throws once it is False, and
  ''' Reset sets it back to True.
  ''' </summary>
  Private mustRegister As Boolean = True
  Private isEnteringState As Boolean

  ''' <summary>
  ''' Indicates to the state machine that execution can commence. 
  ''' This method must be called after construction is complete
  ''' Except for embedded state machines which run when the container
  ''' object is operational.
  ''' </summary>
  Public Overridable Sub Start()
    If mustRegister = False Then
      Throw New StateException("MachineAlreadyStarted")
    End If

    ' The message source check below runs after this call, so it sees whatever sources the call
    ' left in place.
    AttachToThread(startState)

    ' A machine needs either an active message source or hasMessageReady. Without one of them,
    ' nothing can ever deliver it a message.
    If wrActiveMessageSource Is Nothing Then
      If Not hasMessageReady Then
        Throw New StateException("MissingMessageSource")
      End If
    End If

  End Sub

  ''' <summary>
  ''' Calls the EnterState method of the current state
  ''' </summary>
  Protected NotOverridable Overrides Sub CallCurrentEnterState()
    Dim lastEnter As Boolean

    ' The flag is saved here and restored after EnterState, so nested enters keep the outer value.
    ' Registration below happens only at the outermost level.
    lastEnter = isEnteringState
    isEnteringState = True

    If StateMachineBase.SCTraceSwitch.OnEnterState Then
      Trace.WriteLine(New StateCoderTraceEvent(StateCoder.SCTraceSwitch.TraceOptions.EnterState, Me, Nothing, Nothing, Nothing), "StateCoder")
    End If

    ' An exception from EnterState is passed to SendException. A failure there is swallowed so
    ' that isEnteringState is still restored.
    Try
      currentState.EnterState()
    Catch ex As Exception

      Try
        SendException(ex)
      Catch
      End Try

    End Try

    isEnteringState = lastEnter

    ' The end state is recognised by comparing the current state's ToString with STR_EndState.
    If currentState.ToString = STR_EndState Then
      If Not hasMessageReady Then
        ' There is no way to wake up if we change to the end state
        ' while not processing messages
        AttachToThread(False)
        If (machineFlags And StateMachineFlags.RemoveWhenTerminate) <> 0 AndAlso Not wrActiveMessageSource Is Nothing Then
          For Each msi As IMessageSource In wrActiveMessageSource
            If TypeOf msi Is IDisposable Then CType(msi, IDisposable).Dispose()
          Next
        End If
        ActiveMessageSources = Nothing
        FinalState(False)
      End If

    Else
      ' Registers at most once, when the outermost enter completes on a machine without
      ' hasMessageReady.
      If mustRegister AndAlso Not isEnteringState AndAlso Not hasMessageReady Then
        ' This must have been a ResumeState from OnMessage or StateEnter
        StateManager.RegisterNewStateMachine(Me, machineFlags)
        mustRegister = False
      End If
    End If
  End Sub

  ''' <summary>
  ''' SendMessage is protected in the base class; here it also implements
  ''' the IStateMachine interface.
  ''' </summary>
  Protected Overrides Sub SendMessage(ByVal msg As Object, ByVal source As IMessageSource) Implements IStateMachine.SendMessage
    RunOnSourceThread(Sub(o) MyBase.SendMessage(msg, source))
  End Sub

  Protected Overrides Sub SendException(ByVal ex As Exception) Implements IStateMachine.SendException
    RunOnSourceThread(Sub(o) MyBase.SendException(ex))
  End Sub

  ''' <summary>
  ''' With ExecuteOnSourceThread or SynchronousEvents the states run on the thread that started
  ''' the machine, through its SynchronizationContext; otherwise on the calling worker thread.
  ''' </summary>
  Private Sub RunOnSourceThread(ByVal work As Threading.SendOrPostCallback)
    If sourceContext Is Nothing OrElse (machineFlags And (StateMachineFlags.ExecuteOnSourceThread Or StateMachineFlags.SynchronousEvents)) = 0 Then
      work(Nothing)
    Else
      sourceContext.Send(work, Nothing)
    End If
  End Sub

  Private sourceContext As Threading.SynchronizationContext

  ''' <summary>
  ''' Enters the named state on the calling thread. The first enter registers the machine with
  ''' StateManager, which puts it on a worker thread.
  ''' </summary>
  Private Overloads Sub AttachToThread(ByVal stateName As String)
    sourceContext = Threading.SynchronizationContext.Current
    SetState(stateName)
  End Sub

  ''' <summary>
  ''' False takes the machine off its worker thread.
  ''' </summary>
  Private Overloads Sub AttachToThread(ByVal attach As Boolean)
    If Not attach Then
      StateManager.AbortStateMachine(Me)
    End If
  End Sub

  Private ReadOnly Property startState() As String
    Get
      Return mStartupState
    End Get
  End Property

  Private ReadOnly Property currentState() As State
    Get
      Return mCurrentState
    End Get
  End Property

  Private ReadOnly Property STR_EndState() As String
    Get
      Return mEndState
    End Get
  End Property

  Private ReadOnly Property machineFlags() As StateMachineFlags
    Get
      Return mFlags
    End Get
  End Property

  ''' <summary>
  ''' True once the end state is reached: as a message source the machine is then ready, it may
  ''' be Reset and started again, and it takes no message sources until then.
  ''' </summary>
  Private ReadOnly Property hasMessageReady() As Boolean
    Get
      Return mInEndState
    End Get
  End Property

  Private ReadOnly Property IStateMachine_InEndState() As Boolean Implements IStateMachine.InEndState
    Get
      Return currentState.ToString = STR_EndState
    End Get
  End Property

  ''' <summary>
  ''' Remove the machine from the RegisteredStateMachine list
  ''' </summary>
  ''' 
  ''' <remarks>This operation is "unstoppable". If there is code in the 
  ''' current state, this code will continue to execute unless
  ''' there is some code inserted to check for cancellation.
  ''' </remarks>
  Public Overrides Sub AbortStateMachine()
    ' The machine is removed from its thread before the flag is set. Code already running in the
    ' current state keeps running.
    StateManager.AbortStateMachine(Me)
    abortRequested = True

  End Sub

  ''' <summary>
  ''' Indicates if the state machine can be started
  ''' </summary>
  ''' <value>True if the state machine is ready to be started</value>
  Public Overrides NotOverridable ReadOnly Property MessageReady() As Boolean
    Get
      Return hasMessageReady
    End Get
  End Property

  Private wrActiveMessageSource() As IMessageSource

  Private Property IStateMachine_ActiveMessageSources() As IMessageSource() Implements IStateMachine.ActiveMessageSources
    Get
      Return wrActiveMessageSource
    End Get
    Set(ByVal Value As IMessageSource())
      wrActiveMessageSource = Value
    End Set
  End Property

  Public Property ActiveMessageSources() As IMessageSource()
    Get
      Return wrActiveMessageSource
    End Get

    Set(ByVal Value() As IMessageSource)
      Dim msi As IMessageSource
      Dim ITmp As IDisposable

      ' Message sources and hasMessageReady are exclusive. A hasMessageReady machine may not be
      ' given a source list.
      If hasMessageReady AndAlso Not Value Is Nothing Then
        Throw New StateException("InvalidMessageSource")
      End If

      ' Old sources flagged AutoDispose are disposed before the new array replaces them, even when
      ' the new value is Nothing.
      If Not wrActiveMessageSource Is Nothing Then
        For Each msi In wrActiveMessageSource
          If Not msi Is Nothing AndAlso (msi.Flags And MessageSourceFlags.AutoDispose) <> 0 Then
            Try
              ITmp = CType(msi, IDisposable)
            Catch
            End Try
            ITmp.Dispose()
          End If
        Next
      End If

      wrActiveMessageSource = Value
    End Set

  End Property

  Public WriteOnly Property ActiveMessageSource() As IMessageSource
    Set(ByVal Value As IMessageSource)
      ' Always builds a one-element array. Passing Nothing gives an array holding Nothing, not a
      ' Nothing array.
      ActiveMessageSources = New IMessageSource() {Value}
    End Set

  End Property

  ''' <summary>
  ''' Raises the ExitStateMachine event
  ''' </summary>
  ''' <param name="sender">The class raising the event, as required by the ExitStateMachine event</param>
  ''' 
  ''' <remarks>Triggered by a jump into EndState.</remarks>
  ''' 
  ''' <seealso cref="StateMachineBase.ReachedEndStateEventHandler">StateMachineBase.ReachedEndStateEventHandler</seealso>
  ''' 
  Protected Overrides Sub RaiseEndStateEvent(ByVal sender As StateMachineBase)
    ' This code, which would normally call the event, has to try a much more convoluted route.

    Try
      Dim pty As Type
      pty = GetType(StateMachineBase)

      ' A derived class cannot raise an event declared in StateMachineBase, so the private
      ' delegate field behind ReachedEndState is read by reflection. The field is Nothing when no
      ' handler is attached.
      Dim pinfo As Object = pty.InvokeMember("ReachedEndStateEvent", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.GetField, Nothing, Me, Nothing)

      If pinfo Is Nothing Then

        ' Nobody is home - no code has done a Handles ReachedEndState or an = SubRoutine

      Else

        Dim theMulticastDelegate As System.MulticastDelegate = CType(pinfo, System.MulticastDelegate)
        Dim theDelegateArray() As [Delegate] = theMulticastDelegate.GetInvocationList()
        Dim myDelegate As [Delegate]
        ' Handlers whose target is a Control run on that control's thread through Invoke, which
        ' waits until they finish. Other handlers run on the calling thread.
        For Each myDelegate In theDelegateArray
          If Not myDelegate.Target Is Nothing AndAlso myDelegate.Target.GetType.IsSubclassOf(GetType(Control)) Then
            Dim ctrl As Control = CType(myDelegate.Target, Control)
            ctrl.Invoke(myDelegate, New Object() {sender})
          Else
            CType(myDelegate, StateMachineBase.ReachedEndStateEventHandler).Invoke(sender)
          End If
        Next
      End If

    Catch ex As Exception
      ' Don't do anything if the event raising causes an exception
      ' as the only thing to do is test for the activity. 
    End Try

  End Sub

  ''' <summary>
  ''' Resets the state machine. This is called automatically if there is no terminal state,
  ''' and all other states have completed execution.
  ''' </summary>
  ''' 
  ''' <remarks>
  ''' Stops all messaging, clears the current state of all variables.
  ''' </remarks>
  Public Overrides Sub Reset()
    ' You cannot reset while in a message loop
    ' Not a good idea to reset while in the End state.
    If Not hasMessageReady Then
      ' Only hasMessageReady machines may be reset. Machines fed by message sources throw here.
      Throw New StateException("EndStateReset")
    End If

    ' Pop all state machines off. This prevents this state machine
    ' from being called from StateManager.ThreadFunction until all of its 
    ' other states have run (e.g. while resetting)
    Do While StateManager.RemoveMachineFromStack(Me)
    Loop

    ' Re-arms registration before the base reset, so the machine registers again on the next Start
    ' or enter.
    mustRegister = True
    MyBase.Reset()
  End Sub


End Class
