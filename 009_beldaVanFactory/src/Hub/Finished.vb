' Final state of the hub machine: on entry it announces the hub's end, with the machine as sender,
' then records ExitNow as the machine's final state.
Imports Ralnorix.StateCoder
Imports beldaVan.Factory.Task
Imports beldaVan.Factory.Portal

Namespace Hub

    <FinalState()> Public Class Finished
        Inherits Ralnorix.StateCoder.State

        Protected Shadows ReadOnly Property Machine() As HubMaster
            Get
                Return CType(MyBase.Machine, HubMaster)
            End Get
        End Property

        Public Overrides Sub EnterState()

            Machine.SendEndHub(Machine)

            Machine.FinalState = HubMasterState.ExitNow
        End Sub

    End Class

End Namespace
