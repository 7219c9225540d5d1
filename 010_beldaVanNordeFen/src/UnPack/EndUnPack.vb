' Final unpack state: it reports status step 7 for a run with no skip, or step 8 when an earlier
' state set SkipStates. It then raises the end-of-unpack notification.
Namespace UnPack
<Ralnorix.StateCoder.FinalState()> _
Friend Class EndUnPack
    Inherits Ralnorix.StateCoder.State

    Protected ReadOnly Property Machine() As UnPackStateMachine
        Get
            Return CType(MyBase.Machine, UnPackStateMachine)
        End Get
    End Property

    Public Overrides Sub EnterState()
        If Not Machine.SkipStates Then
            Machine.SendStatusStep(7)
        Else
            Machine.SendStatusStep(8)
        End If
        Machine.SendEndUnPack()
    End Sub


End Class
End Namespace
