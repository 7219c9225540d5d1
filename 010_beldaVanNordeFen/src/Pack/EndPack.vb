' Final state of the pack machine: on entry it reports status step 7 without a title, then raises
' the end-of-pack notification.
Namespace Pack
<Ralnorix.StateCoder.FinalState()> _
Friend Class EndPack
    Inherits Ralnorix.StateCoder.State

    Protected ReadOnly Property Machine() As PackStateMachine
        Get
            Return CType(MyBase.Machine, PackStateMachine)
        End Get
    End Property

    Public Overrides Sub EnterState()
        Machine.SendStatusStep(7, "")
        Machine.SendEndPack()
    End Sub


End Class
End Namespace
