Namespace beldaVan.Forms

#Region " Enumarations "

    Public Enum AppState
        Disable = 0
        DisableOperation = 1
        ''' <summary>
        ''' -1 and 0 are the Integer values of VB True and False.
        ''' </summary>
        Enable = -1

        ''' <summary>
        ''' The states below are those the forms and controls switch on. A Boolean passed as an
        ''' AppState (a load that succeeded or failed) reads as Enable or Disable, so the states
        ''' that free a form share Enable's value and those that lock it share Disable's.
        ''' </summary>
        EnableAllControls = Enable
        Ready = Enable
        Idle = Enable
        Connected = Enable
        [Default] = Disable
        Off = Disable
        UnConnected = Disable
        Disable_Edit = DisableOperation
        Busy = 2
        ImportStart = 3
        Begin = 4
        Processing = 5
        Complete = Enable
        Active = 7
        Normal = 8
        AppStarting = 9
        LoadingData = 10
        ShuttingDown = 11
    End Enum

#End Region

End Namespace
