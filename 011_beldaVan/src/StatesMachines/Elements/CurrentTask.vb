' Declares the element state machine's tasks, LoadUsers = 0 and FindUsers = 1. They share names
' and values with the first two members of the Users CurrentTask enum but are a separate type in
' their own namespace.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports beldaVan.Connector
Imports beldaVan.Interfaces
Imports beldaVan.Core
Imports beldaVan.Core.Base
Imports beldaVan.Core.Data
Imports beldaVan.Forms
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolTip
Imports Infragistics.Win
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace StatesMachines.Elements

#Region "Enums"

#Region " State Machine "
    Public Enum CurrentTask
        LoadUsers
        FindUsers
    End Enum
#End Region
#End Region

End Namespace
