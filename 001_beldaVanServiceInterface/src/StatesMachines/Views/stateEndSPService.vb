' Empty terminal state, tagged FinalState, reached after every task.
Imports Ralnorix.StateCoder

Namespace StatesMachines.Views

<FinalState()> Friend Class stateEndSPService
	Inherits State
    Public Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
