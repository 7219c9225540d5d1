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
End Enum
