Imports Xceed.SmartUI
Imports Xceed.FileSystem
Imports beldaVan.Pipeline
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl

Imports System
Imports System.Data.SqlClient
Imports System.Security.Principal
Imports System.Runtime.Remoting
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support

Partial Public Class QuickPack
    Inherits System.Windows.Forms.Form

#Region " Controls "

#End Region

End Class
