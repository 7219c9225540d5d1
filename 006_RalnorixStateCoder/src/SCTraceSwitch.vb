''' <summary>
''' A Switch whose setting is a bit mask of TraceOptions; each On property tests one bit.
''' </summary>
Public Class SCTraceSwitch
    Inherits Switch

    ''' <summary>
    ''' Constructor for the StateCoder trace switch
    ''' </summary>
    ''' <remarks>The StateCoder Trace switch may be tested in code
    ''' to execute code only when output is enabled.</remarks>
    Public Sub New()
        ' "StateCoderSwitch" is the name under which an application configuration file sets
        ' the level.
        MyBase.New("StateCoderSwitch", "StateCoder state machine tracing")
    End Sub

    ''' <summary>
    ''' Defines the allowed options for StateCoder tracing.
    ''' </summary>
    <Flags()> _
    Public Enum TraceOptions As Integer
        Off = 0 '&H0
        ''' <summary>
        ''' Shares the value 0 with Off.
        ''' </summary>
        Undefined = 0 '&H0
        EnterState = 1 '&H1
        MessageReceived = 2 '&H2
        StateTransition = 4 '&H4
        ExceptionReceived = 8 '&H8
        FinalState = 16 '&H10
        Reset = 32 '&H20
        ''' <summary>
        ''' Sets every bit of the low byte, which covers all options above plus the unused bits
        ''' 64 and 128.
        ''' </summary>
        All = 255 '&HFF
    End Enum

    ''' <summary>
    ''' Gets or sets the level of tracing for StateCoder
    ''' </summary>
    ''' <value>A trace option value.</value>
    ''' <remarks>Switch.SwitchSetting is set to the value of this property.
    ''' The default value defined in the Config file takes precedence over
    ''' the setting of this class.</remarks>
    Public Property Level() As TraceOptions
        Get
            ' The integer setting is cast without a range check, so combined values such as 9
            ' are returned as they are.
            Return CType(MyBase.SwitchSetting, TraceOptions)
        End Get
        Set(ByVal value As TraceOptions)
            MyBase.SwitchSetting = value
        End Set
    End Property

    ''' <summary>
    ''' Returns true if tracing of state entry is enabled.
    ''' </summary>
    Public ReadOnly Property OnEnterState() As Boolean
        Get
            ' Example: a Level of EnterState Or ExceptionReceived (9) makes OnEnterState and
            ' OnExceptionReceived True and all other checks False.
            Return (MyBase.SwitchSetting And TraceOptions.EnterState) <> 0
        End Get
    End Property

    ''' <summary>
    ''' Returns True if tracing of received messages is enabled.
    ''' </summary>
    Public ReadOnly Property OnMessageReceived() As Boolean
        Get
            Return (MyBase.SwitchSetting And TraceOptions.MessageReceived) <> 0
        End Get
    End Property

    ''' <summary>
    ''' Returns True if tracing of state transitions is enabled.
    ''' </summary>
    Public ReadOnly Property OnStateTransition() As Boolean
        Get
            Return (MyBase.SwitchSetting And TraceOptions.StateTransition) <> 0
        End Get
    End Property

    ''' <summary>
    ''' Returns True if tracing of exceptions is enabled.
    ''' </summary>
    Public ReadOnly Property OnExceptionReceived() As Boolean
        Get
            Return (MyBase.SwitchSetting And TraceOptions.ExceptionReceived) <> 0
        End Get
    End Property

    ''' <summary>
    ''' True if tracing of transitions to final state is enabled.
    ''' </summary>
    Public ReadOnly Property OnFinalState() As Boolean
        Get
            Return (MyBase.SwitchSetting And TraceOptions.FinalState) <> 0
        End Get
    End Property

    ''' <summary>
    ''' True if tracing of Reset and Abort is enabled.
    ''' </summary>
    Public ReadOnly Property OnReset() As Boolean
        Get
            Return (MyBase.SwitchSetting And TraceOptions.Reset) <> 0
        End Get
    End Property

End Class
