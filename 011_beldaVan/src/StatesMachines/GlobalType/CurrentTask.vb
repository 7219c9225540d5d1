' Declares the global-type state machine's task enum with one member, LoadGlobalType, whose
' implicit value is 0. Members added after it keep that value for LoadGlobalType and take 1, 2 and
' so on in order.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports beldaVan.StatesMachines
Imports beldaVan.Connector
Imports beldaVan.Interfaces
Imports beldaVan.Core
Imports beldaVan.Core.Base
Imports beldaVan.Core.Data
Imports beldaVan.Core.Structure
Imports beldaVan.Forms
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolTip
Imports Infragistics.Win
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace StatesMachines.GlobalType

#Region "Enums"
#Region " State Machine "
    Public Enum CurrentTask
        LoadGlobalType
    End Enum
#End Region
#End Region

End Namespace
