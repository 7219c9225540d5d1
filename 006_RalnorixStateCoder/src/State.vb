''' <summary>
''' The derived State class is where you implement your state machine.
''' States can handle input from more than one event. Each event is
''' represented by one instance of this class.
''' </summary>
''' <remarks>You can derive the generic State or the DynamicState classes,
''' depending which is more convenient for your architecture.</remarks>
Public MustInherit Class State

    ''' <summary>
    ''' Keep track of the state machine in use.
    ''' </summary>
    Private mymachine As StateMachineBase

    ''' <summary>
    ''' Used while processing the unhandled exception event.
    ''' </summary>
    Private inunhandled As Boolean

    ''' <summary>
    ''' Gets the current state machine. May be specialized in the
    ''' derived state class using the Shadows keyword. This enables
    ''' strongly typed access to specialized properties on the
    ''' state machine class.
    ''' </summary>
    ''' <value>The machine in use.</value>
    Protected Overridable ReadOnly Property Machine() As StateMachineBase
        Get
            Return mymachine
        End Get
    End Property

    ''' <summary>
    ''' Internal method to set the state's state machine. This method
    ''' may only be called once by the state machine when adding the state.
    ''' </summary>
    ''' <param name="TheMachine">The state machine that owns the state.</param>
    ''' <remarks>This method should not be exposed to the class user.</remarks>
    Friend Sub SetMachine(ByVal TheMachine As StateMachineBase)

        ' A state built with New(Machine) already has a machine, so a later SetMachine call on
        ' it throws MachineSetTwice.
        If mymachine Is Nothing Then
            mymachine = TheMachine
        Else
            Throw New StateException("MachineSetTwice")
        End If

    End Sub

    ''' <summary>
    ''' Change the state machine to another state. Returns immediately and
    ''' should be called as the very last step from the MessageReceived
    ''' event. 
    ''' </summary>
    ''' <param name="TheNextState">The name of the state to
    ''' change to.</param>
    ''' <remarks>Nextstate should never be called within the class constructor or
    ''' within the Add state machine method.</remarks>
    Protected Sub NextState(ByVal TheNextState As String)
        ' Once the machine's abort flag is set, transitions are ignored.
        If Machine.myabort Then Exit Sub

        Try
            mymachine.SetNextState(TheNextState)
        Catch ex As StateException
            ' Guards against recursion. A StateException raised while ExceptionReceived is
            ' already running, for example from its own NextState, aborts the machine instead
            ' of re-entering.
            If inunhandled Then
                mymachine.AbortStateMachine()
            Else
                inunhandled = True
                ' Tracing happens before ExceptionReceived, so the trace records the exception
                ' even if the handler changes state.
                If StateMachineBase.TraceSwitch.OnExceptionReceived Then
                    Trace.WriteLine(New StateCoderTraceEvent(SCTraceSwitch.TraceOptions.ExceptionReceived, mymachine, Nothing, Nothing, ex), "StateCoder")
                End If
                Try
                    ExceptionReceived(ex)
                Finally
                    inunhandled = False
                End Try
            End If
        Catch ex As Exception
            ' Other exceptions are ignored.
        End Try
    End Sub

    ''' <summary>
    ''' This sub is called by the state machine base once only when the
    ''' state is first entered. If you call nextstate within this sub, you
    ''' won't get this event again, even if the next state is the same as
    ''' the current one.
    ''' </summary>
    ''' <remarks>Use as a convenient place to initialize the state if
    ''' exit event handlers are not required.</remarks>
    Public Overridable Sub EnterState()
    End Sub

    ''' <summary>
    ''' If a message is available within the selected message source for 
    ''' this message, MessageReceived is called to allow the message 
    ''' parameters to be extracted and set the machine state. Use the 
    ''' RetrieveMessage call to get the message data. MessageSource
    ''' can be compared with the message sources used when the state
    ''' was added to distinguish e.g. sockets from serial ports or
    ''' a timer.
    ''' </summary>
    ''' <remarks>State machines may be asked to 
    ''' process other messages retrieved from a message source 
    ''' while handling a message. Only a message retrieved from the main state
    ''' machine by the RetrieveMessage call is presented to this class.
    ''' Do not set the state from this event if the state is not
    ''' handling a message from the same message source.
    ''' </remarks>
    Public Overridable Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)
    End Sub

    ''' <summary>
    ''' Is called by the state machine whenever an unhandled exception
    ''' is raised by an action or the State subsequently calls NextState
    ''' while inside this event. If NextState is not called within this event
    ''' or an unhandled exception is raised within this event, the state machine
    ''' raises an unhandled exception condition.
    ''' </summary>
    ''' <param name="ex">The current exception generated by the state machine.</param>
    ''' <remarks>Set NextState from within this subroutine to dispose of the
    ''' state machine.
    ''' Avoid entering non-planned states within this subroutine, rather the
    ''' next state should release all resources. You can of course enter
    ''' special handling states that release resources as designed,
    ''' but this should be planned from the outset.
    '''</remarks>
    Public Overridable Sub ExceptionReceived(ByVal ex As Exception)
        ' By default, records the exception and moves to the machine's UnhandledState. If that
        ' transition also fails, the guard in NextState aborts the machine.
        mymachine.LastException = ex
        ' DisplayExceptionDialog shows the error first; an abort is no error.
        If (mymachine.mFlags And StateMachineFlags.DisplayExceptionDialog) <> 0 AndAlso Not TypeOf ex Is StateAbortException Then
            System.Windows.Forms.MessageBox.Show(ex.Message, mymachine.ToString, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End If
        NextState(Machine.UnhandledState)
    End Sub

    ''' <summary>
    ''' Return a string representing the state, for example in diagnostic
    ''' messages generated by the tracing system.
    ''' </summary>
    ''' <returns>The class name of the state, by default.</returns>
    Public Overrides Function ToString() As String
        ' Uses the short type name without its namespace, so same-named classes in different
        ' namespaces trace identically.
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    ''' <param name="Machine">The machine to be associated with this object</param>
    ''' <remarks>State objects automatically associate themselves
    ''' with the state machine when they are added. Only use the 
    ''' constructor that contains the machine context in your derived
    ''' constructor if you need to set up machine required information
    ''' at object construction.
    ''' </remarks>
    Public Sub New(ByVal Machine As StateMachineBase)
        mymachine = Machine
    End Sub

    ''' <summary>
    ''' Default constructor, assumes you will connect this state 
    ''' object to the machine when it is added.
    ''' </summary>
    Protected Sub New()
        ' The machine stays Nothing until SetMachine attaches it.
        MyBase.New()
    End Sub

End Class
