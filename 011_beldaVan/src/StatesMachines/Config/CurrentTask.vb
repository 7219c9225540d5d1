' Declares the configuration state machine's only task, LoadConfig, with implicit value 0.
Namespace StatesMachines.Config

#Region "Enums"
#Region " State Machine "
    Public Enum CurrentTask
        LoadConfig
    End Enum
#End Region
#End Region

End Namespace
