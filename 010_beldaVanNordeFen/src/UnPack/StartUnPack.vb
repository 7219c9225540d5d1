' Initial unpack state: it clears SkipStates from any earlier run, raises the start notification
' and jumps to StartState. Failing states set StartState so a rerun resumes at them.
Namespace UnPack
<Ralnorix.StateCoder.InitialState()> _
Friend Class StartUnPack
    Inherits Ralnorix.StateCoder.State

    Protected ReadOnly Property Machine() As UnPackStateMachine
        Get
            Return CType(MyBase.Machine, UnPackStateMachine)
        End Get
    End Property

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
        Machine.SkipStates = False
        Machine.SendStartUnPack()
        NextState(Machine.StartState)
    End Sub

End Class
End Namespace
