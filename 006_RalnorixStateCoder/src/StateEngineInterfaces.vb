Option Strict On

Public Delegate Sub StateTransition(ByVal EnteringState As String)

''' <summary>
''' Values are distinct bits, so options can be combined with Or.
''' </summary>
<Flags()> _
Public Enum StateMachineFlags As Integer
    None = 0
    CreateInNewThread = 1
    ForceEndStateOnAbort = 2
    RaiseEndStateEventAfterSignal = 4
    ' A transition asked for while a message is handled runs once MessageReceived returns.
    TransitionOnMessage = 8
    ' States run on the thread that started the machine (a UI thread's SynchronizationContext).
    ExecuteOnSourceThread = 16
    ' Events raised by the states reach the starting thread; states run there as with ExecuteOnSourceThread.
    SynchronousEvents = 32
    ' On reaching the end state the machine's message sources are disposed as it leaves its thread.
    RemoveWhenTerminate = 64
    ' Every state transition of the machine is traced, whatever the StateCoderSwitch level.
    TraceState = 128
    ' An exception no state handles is shown in a message box before the machine moves on.
    DisplayExceptionDialog = 256
    ' Accepted for the callers that pass them; the engine does nothing more with them.
    [Default] = 0
    AllowAutoCreate = 512
    AllowEventBubbleUp = 1024
    AllowEventTrickleDown = 2048
    AutoGenEvents = 4096
    CreateNewChildInstancesOnDemand = 8192
    FlagsBecomeMessages = 16384
    ViewsHaveAccess = 32768
End Enum
