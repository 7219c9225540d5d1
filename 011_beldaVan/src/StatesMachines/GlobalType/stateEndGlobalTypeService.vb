' Final state of the global-type machine: on entry it raises Finished with Success True and the
' machine's current operation.
Imports Ralnorix.StateCoder

#Region " Definitions "

Namespace StatesMachines.GlobalType
<FinalState()> _
Friend Class stateEndGlobalTypeService
   Inherits Ralnorix.StateCoder.State

   Protected ReadOnly Property Machine() As GlobalTypeStateMachine
      Get
         Return CType(MyBase.Machine, GlobalTypeStateMachine)
      End Get
   End Property

   Public Overrides Sub EnterState()
    Machine.SendEnd(True)
   End Sub

End Class
End Namespace

#End Region
