Imports System.Text

''' <summary>
''' Base machine: a table of named states, exactly one start and one end state, and an end
''' signal other threads can wait on.
''' </summary>
Public MustInherit Class StateMachineBase
    Implements IMessageSource
    Implements IDisposable


    Public Event ReachedEndState(ByVal sender As Object)

    Friend mStates As Collections.Hashtable
    'StartupState
    Friend mStartupState As String
    'EndState
    Friend mEndState As String
    'Indicates current state of the state machine
    Friend mCurrentState As State
    Friend mInEndState As Boolean
    Friend mTransitionMonitor As StateTransition
    Friend mFlags As StateMachineFlags
    Friend mWaitExpiration As DateTime 'expiration time for wait
    Friend Shared mTraceSwitch As SCTraceSwitch = New SCTraceSwitch
    Friend mLastException As Exception
    Friend mAborted As Boolean

    Private mName As String
    Private Shared lastBadException As Exception

    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            mName = value
        End Set
    End Property

    Public ReadOnly Property EndStateName() As String
        Get
            Return mEndState
        End Get
    End Property

    ''' <summary>
    ''' Missing names throw StateException "InvalidState" rather than returning Nothing.
    ''' </summary>
    Protected Friend Overridable Function GetState(ByVal StateName As String) As State
        Dim s As State

        s = DirectCast(mStates.Item(StateName), State)
        If s Is Nothing Then
            Throw New StateException("InvalidState")
        End If

        Return s
    End Function

    Protected Overridable Sub RaiseEndStateEvent(ByVal sender As StateMachineBase)
        'End state reached
        RaiseEvent ReachedEndState(sender)
    End Sub

    ''' <summary>
    ''' Runs the licence check before anything is loaded; on failure construction stops with a
    ''' StateException. States then come from the array if given, otherwise from attributes.
    ''' </summary>
    Protected Sub Initialize(ByVal flags As StateMachineFlags, ByVal States() As State)
        'ensure license check on object creation
        Try
            If Not b.er() Then
                If b.eq() Then
                    Throw New StateException("DemoExpired")
                Else
                    Throw New StateException("LicenseViolation", lastBadException)
                End If
            End If
        Catch ex As Exception
            lastBadException = ex
            Throw New StateException("LicenseViolation", lastBadException)
        End Try


        mFlags = flags

        If Not States Is Nothing Then
            'explicitly defined states
            Initialize(States)
        Else
            'Read state definitions from attributes
            Initialize()
        End If

        If mStartupState Is Nothing Then
            Throw New StateException("BadInitialState")
        End If
        If mEndState Is Nothing Then
            Throw New StateException("BadEndState")
        End If

        ' Start and end must be distinct, so a one-state array, whose first and last element
        ' coincide, is rejected here.
        If mStartupState = mEndState Then
            'initialize and end state must be different
            Throw New StateException("InitialAndEndMatch")
        End If
    End Sub

    Public WriteOnly Property StateTransitionMonitor() As StateTransition
        Set(ByVal Value As StateTransition)
            mTransitionMonitor = Value
        End Set
    End Property


    ''' <summary>
    ''' Only legal once the end state is reached; the current state becomes Nothing.
    ''' </summary>
    Public Overridable Sub Reset()
        If mInEndState = False Then
            Throw New StateException("EndStateReset")
        End If

        mInEndState = False

        ' Traced before mCurrentState is cleared, because the trace event reads the current
        ' state's name.
        If mTraceSwitch.OnReset Then
            Trace.WriteLine(New StateCoderTraceEvent(SCTraceSwitch.TraceOptions.Reset, Me, Nothing, Nothing, Nothing), "StateCoder")
        End If

        mCurrentState = Nothing
        mAborted = False
    End Sub

    ''' <summary>
    ''' By default ReachedEndState is raised before the end signal is set; with
    ''' RaiseEndStateEventAfterSignal it comes after. bSignalled ensures it is raised exactly
    ''' once either way.
    ''' </summary>
    Friend Overloads Sub FinalState(ByVal bUserReady As Boolean)
        mCurrentState = GetState(mEndState)
        mInEndState = True 'end state

        'Note that the event can fire BEFORE the EndStateSignal,
        'even though the latter state makes it "safe" to destroy the object,
        'because it allows the user to destroy the object safer (i.e. while still processing
        'the FinalState/sink event) while no other thread is waiting on the object going final.

        Dim bSignalled As Boolean
        If (mFlags And StateMachineFlags.RaiseEndStateEventAfterSignal) = 0 Then
            RaiseEndStateEvent(Me)
            bSignalled = True
        End If

        'now set signal or event that state machine has ended
        Dim l As StringBuilder = mSignalLock
        SyncLock l
            If Not mEndSignal Is Nothing Then
                mEndSignal.Set()
            End If
        End SyncLock

        'Make sure it fires once
        If bSignalled = False Then
            RaiseEndStateEvent(Me)
        End If

        If mTraceSwitch.OnFinalState Then
            Trace.WriteLine(New StateCoderTraceEvent(SCTraceSwitch.TraceOptions.FinalState, Me, Nothing, Nothing, Nothing), "StateCoder")
        End If

    End Sub


    Protected Overridable Sub CallCurrentEnterState()

        If mTraceSwitch.OnEnterState Then
            Trace.WriteLine(New StateCoderTraceEvent(SCTraceSwitch.TraceOptions.EnterState, Me, Nothing, Nothing, Nothing), "StateCoder")
        End If

        Try
            mCurrentState.EnterState()
        Catch SendEx As Exception
            ' Exceptions from EnterState go to the current state's ExceptionReceived instead
            ' of propagating to the caller.
            SendException(SendEx)
        End Try

        ' EnterState may itself have changed state, so the end check uses the state current
        ' after the call; mInEndState stops FinalState running twice.
        If mCurrentState.ToString() = mEndState Then
            If mInEndState = False Then
                FinalState(False) 'Reached an end state from a call
            End If
        End If

    End Sub


    ''' <summary>
    ''' From the end state, a request for the end state is a no-op and any other target throws.
    ''' Order: switch state, trace, notify monitor, then run EnterState synchronously on the
    ''' calling thread.
    ''' </summary>
    Friend Overloads Sub SetState(ByVal NextState As String)

        If Not mCurrentState Is Nothing Then
            If mCurrentState.ToString() = mEndState Then
                'a final state (end state) cannot transition.
                If NextState = mEndState Then
                    Return
                Else
                    Throw (New StateException("InvalidState"))
                End If
            End If
        End If

        Try
            mCurrentState = GetState(NextState)
        Catch SetStateError As Exception
            'Probably a "Goto unknown state". This is a state machine
            '(user) design error, and is therefore (usually) an unhandled exception
            'which will report back to the developing threads, and not the state machine
            'thread itself.
            Throw SetStateError
        End Try

        ' Traced after the switch so the event records the new state.
        If mTraceSwitch.OnStateTransition OrElse (mFlags And StateMachineFlags.TraceState) <> 0 Then
            Trace.WriteLine(New StateCoderTraceEvent(SCTraceSwitch.TraceOptions.StateTransition, Me, Nothing, Nothing, Nothing), "StateCoder")
        End If

        If Not mTransitionMonitor Is Nothing Then
            mTransitionMonitor.Invoke(NextState)
        End If

        'Previously was always using BeginInvoke (asynchronous), but now if a state
        'is set by the user of the state machine, the current thread must be paused in the
        'meantime. However, the Event handler could itself set a state machine and thus
        'recurse, so the "set state from user" vs. "set state from handler or thread" must
        'be controlled.

        CallCurrentEnterState()

    End Sub


    Protected Overridable Sub SendMessage(ByVal msg As Object, ByVal source As IMessageSource)

        If mTraceSwitch.OnMessageReceived Then
            Trace.WriteLine(New StateCoderTraceEvent(SCTraceSwitch.TraceOptions.MessageReceived, Me, msg, source, Nothing), "StateCoder")
        End If

        Dim pending As String
        mInMessage = True
        Try
            mCurrentState.MessageReceived(msg, source)
        Finally
            mInMessage = False
            pending = mPendingState
            mPendingState = Nothing
        End Try

        ' TransitionOnMessage: the transition asked for by the handler runs once it has returned.
        If Not pending Is Nothing Then
            SetState(pending)
        End If
    End Sub

    Private mInMessage As Boolean
    Private mPendingState As String

    ''' <summary>
    ''' Called by State.NextState. With TransitionOnMessage, a transition asked for while a
    ''' message is handled waits until MessageReceived returns; otherwise it runs at once.
    ''' </summary>
    Friend Sub SetNextState(ByVal NextState As String)
        If mInMessage AndAlso (mFlags And StateMachineFlags.TransitionOnMessage) <> 0 Then
            GetState(NextState) 'an unknown name still fails here, in the caller's NextState
            mPendingState = NextState
        Else
            SetState(NextState)
        End If
    End Sub

    ''' <summary>
    ''' The state an exception that no state handles moves the machine to: its end state.
    ''' </summary>
    Friend ReadOnly Property UnhandledState() As String
        Get
            Return mEndState
        End Get
    End Property

    ''' <summary>
    ''' Set once an abort has been asked for; State.NextState then ignores transitions.
    ''' Reset clears it.
    ''' </summary>
    Friend Property abortRequested() As Boolean
        Get
            Return mAborted
        End Get
        Set(ByVal value As Boolean)
            mAborted = value
        End Set
    End Property

    Friend ReadOnly Property myabort() As Boolean
        Get
            Return mAborted
        End Get
    End Property

    ''' <summary>
    ''' The shared StateCoder trace switch, under both names the engine's classes use.
    ''' </summary>
    Friend Shared ReadOnly Property TraceSwitch() As SCTraceSwitch
        Get
            Return mTraceSwitch
        End Get
    End Property

    Friend Shared ReadOnly Property SCTraceSwitch() As SCTraceSwitch
        Get
            Return mTraceSwitch
        End Get
    End Property

    Public Overridable Property LastException() As Exception
        Get
            Return mLastException
        End Get
        Set(ByVal Value As Exception)
            mLastException = Value
        End Set
    End Property

    ''' <summary>
    ''' An abort with ForceEndStateOnAbort set moves the machine to the end state after the
    ''' current state has seen the exception.
    ''' </summary>
    Protected Overridable Sub SendException(ByVal ex As Exception)
        If mTraceSwitch.OnExceptionReceived Then
            Trace.WriteLine(New StateCoderTraceEvent(SCTraceSwitch.TraceOptions.ExceptionReceived, Me, Nothing, Nothing, ex), "StateCoder")
        End If

        If Not mCurrentState Is Nothing Then
            mCurrentState.ExceptionReceived(ex)
        End If
        If TypeOf ex Is StateAbortException Then
            If (mFlags And StateMachineFlags.ForceEndStateOnAbort) <> 0 Then
                SetState(mEndState)
                mAborted = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing once in the end state. mAborted is set even when the flags don't force the
    ''' end state.
    ''' </summary>
    Public Overridable Sub AbortStateMachine()
        If mInEndState = True Then
            Return
        End If

        SendException(New StateAbortException)
        mAborted = True

    End Sub

    Public Overridable Sub Dispose() Implements System.IDisposable.Dispose

        SyncLock mSignalLock
            If Not mEndSignal Is Nothing Then
                mEndSignal.Close()
                mEndSignal = Nothing
            End If
        End SyncLock

        GC.SuppressFinalize(Me)
    End Sub

    'Default Signal handling. State machines with states that source messages may
    'support this interface to receive notification of messages

    Public Overridable Function RetrieveMessage() As Object Implements IMessageSource.RetrieveMessage
        Return Nothing
    End Function

    Private mEndSignal As Threading.ManualResetEvent

    ''' <summary>
    ''' Created lazily; its initial state matches mInEndState, so a caller asking after the end
    ''' sees it already set. Re-registering undoes the SuppressFinalize from an earlier Dispose.
    ''' </summary>
    Public ReadOnly Property MessageReadySignal() As Threading.WaitHandle Implements IMessageSource.MessageReadySignal
        Get
            SyncLock mSignalLock
                If mEndSignal Is Nothing Then
                    mEndSignal = New Threading.ManualResetEvent(mInEndState)
                    GC.ReRegisterForFinalize(Me)
                End If
            End SyncLock
            Return mEndSignal
        End Get
    End Property

    ''' <summary>
    ''' As a message source, the machine reports ready once it has ended.
    ''' </summary>
    Public Overridable ReadOnly Property MessageReady() As Boolean Implements IMessageSource.MessageReady
        Get
            Return mInEndState
        End Get
    End Property

    Public Overridable Property WaitExpiration() As DateTime Implements IMessageSource.WaitExpiration
        Get
            Return mWaitExpiration
        End Get
        Set(ByVal Value As DateTime)
            mWaitExpiration = Value
        End Set
    End Property

    ''' <summary>
    ''' A machine ends once, so as a message source it is one-shot.
    ''' </summary>
    Public Overridable ReadOnly Property Flags() As MessageSourceFlags Implements IMessageSource.Flags
        Get
            Return MessageSourceFlags.OneShot
        End Get
    End Property

    Public ReadOnly Property MessageSourceOptions() As MessageSourceFlags
        Get
            Return Flags
        End Get
    End Property

    ''' <summary>
    ''' Shared across all machines, so signal creation and setting are serialized process-wide.
    ''' </summary>
    Private Shared mSignalLock As StringBuilder
    Shared Sub New()
        mSignalLock = New StringBuilder("$X")
    End Sub

    '-----------------------------------------------------

    Private Sub Initialize(ByVal States() As State)
        mStates = New Collections.Hashtable

        ' First element is the start state and last is the end state; names come from ToString
        ' and must be unique.
        mStartupState = States(0).ToString
        mEndState = States(UBound(States)).ToString

        For Each s As State In States
            s.SetMachine(Me)

            Dim stateName As String = s.ToString()

            If mStates.ContainsKey(stateName) Then
                Throw New StateException("DuplicateStateName")
            End If

            mStates.Add(stateName, s)
        Next
    End Sub

    Private Sub Initialize()
        Dim tp As Type = Me.GetType
        mStates = New Collections.Hashtable

        mStartupState = Nothing
        mEndState = Nothing

        Dim ats() As Object = tp.GetCustomAttributes(True)

        For Each at As Attribute In ats
            If TypeOf at Is ContainsStateAttribute Then
                Dim tcsa As ContainsStateAttribute = DirectCast(at, ContainsStateAttribute)

                Dim i As Integer = 0
                ' The value of i after loading decides the role: 1 start, 2 end, anything else
                ' an ordinary state. A second start or end throws. Names come from the state's
                ' type name.
                Dim s As State = tcsa.LoadStateObject(i, Me)
                Dim stateName As String = s.GetType().Name

                If mStates.ContainsKey(stateName) Then
                    Throw New StateException("DuplicateStateName")
                End If

                Select Case i
                    Case 1
                        If mStartupState <> "" Then
                            Throw New StateException("BadInitialState")
                        End If
                        mStartupState = stateName
                    Case 2
                        If mEndState <> "" Then
                            Throw New StateException("BadEndState")
                        End If
                        mEndState = stateName
                End Select

                mStates.Add(stateName, s)
            End If
        Next

    End Sub

    Protected Sub New()

    End Sub

    Public Overrides Function ToString() As String
        If Name Is Nothing Then
            Return Me.GetType.Name
        Else
            Return Me.GetType.Name & " (" + mName + ")"
        End If
    End Function

    ''' <summary>
    ''' The switch is shared, so this changes tracing for every machine.
    ''' </summary>
    Protected Shared Sub SetTraceLevel(ByVal options As SCTraceSwitch.TraceOptions)
        mTraceSwitch.Level = options
    End Sub
End Class

Public MustInherit Class UnmanagedStateMachine
    Inherits StateMachineBase

    Sub New()
        'Called "Read state Def's from attributes by default
        Me.Initialize(StateMachineFlags.None, Nothing)
    End Sub

    Sub New(ByVal flags As StateMachineFlags)
        'Called "Read state Def's from attributes by default
        Me.Initialize(flags, Nothing)
    End Sub

    ''' <summary>
    ''' Nothing or an empty array is rejected before Initialize indexes States(0).
    ''' </summary>
    Sub New(ByVal flags As StateMachineFlags, ByVal States() As DynamicState)
        If (States Is Nothing OrElse UBound(States) < 0) Then
            Throw New StateException("IllegalParameterValue")
        End If

        Me.Initialize(flags, States)
    End Sub

    ' For .NET state machines, the machine is put into its initial state on the first
    'call to SendMessage

    ''' <summary>
    ''' A message to a machine with no current state (the first, or one after a reset) puts
    ''' it into its startup state, running its EnterState, before delivery. Shadows hides rather than overrides, so calls through a
    ''' StateMachineBase reference skip this.
    ''' </summary>
    Public Shadows Sub SendMessage(ByVal msg As Object, ByVal source As IMessageSource)
        If mCurrentState Is Nothing Then
            Me.SetState(mStartupState)
        End If
        MyBase.SendMessage(msg, source)
    End Sub

    ''' <summary>
    ''' Exposes the protected base method publicly.
    ''' </summary>
    Public Shadows Sub SendException(ByVal ex As Exception)
        MyBase.SendException(ex)
    End Sub

    Public NotOverridable Overrides ReadOnly Property MessageReady() As Boolean
        Get
            Return mInEndState
        End Get
    End Property

End Class
