' Declares an empty final state that a state machine can enter by name to finish.
Imports Ralnorix.StateCoder
Imports beldaVan.Service.Interface.StatesMachines.Collection

Namespace StatesMachines.Views

#Region "States"

#Region "ReadMail"

    <FinalState()> _
    Class stateEndFileService
        Inherits State

    End Class

#End Region

#End Region

End Namespace
