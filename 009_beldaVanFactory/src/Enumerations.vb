''' <summary>
''' Result of loading or creating the hub settings. The names callers use for the same
''' outcome share one value.
''' </summary>
Public Enum HubStartup
    AllSuccess = 0
    Success = AllSuccess
    Complete = AllSuccess
    CreateSuccess = AllSuccess
    PartialFail = 1
    [Partial] = PartialFail
    PartialError = PartialFail
    AllFail = 2
    Failed = AllFail
    CompleteError = AllFail
End Enum

Public Enum HubMasterState
    Ready
    NotReady
    ExitNow
End Enum

Public Enum PipeMasterState
    Ready
    NotReady
    ExitNow
End Enum

Public Enum TaskMasterState
    Ready
    NotReady
    ExitNow
End Enum

Public Enum TaskMasterStatus
    Unknown
    Starting
    Skipping
    Success
    Failed
    Quit
End Enum

''' <summary>
''' Whether a task definition's class was found in its assembly.
''' </summary>
Public Enum TaskDefStatus
    defUnknown
    defSuccess
    defFailed
End Enum

Public Enum SPTypes
    sp_Other
End Enum

Public Enum StateMachineState
    Stopping
End Enum

Namespace Hub
    ''' <summary>
    ''' The hub's "state" attribute in the settings file.
    ''' </summary>
    Public Enum SettingState
        [ON]
        [OFF]
        AUTO
    End Enum
End Namespace
