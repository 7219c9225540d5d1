' Final state of the users machine. It overrides nothing, so Finished is not raised from here.
Imports Ralnorix.StateCoder
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.ApplicationBlocks.ExceptionManagement

#Region " Definitions "
Namespace StatesMachines.Users

<FinalState()> _
Friend Class stateEndUsersService
    Inherits Ralnorix.StateCoder.State

End Class
End Namespace
#End Region
