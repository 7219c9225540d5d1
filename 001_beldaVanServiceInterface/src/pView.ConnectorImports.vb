#Region "Imports"

Imports beldaVan.Connector
Imports beldaVan.Service.[Interface].HandUtils

Imports beldaVan.Service.[Interface].FtpClient.FTPClient
Imports beldaVan.Service.[Interface].StatesMachines
Imports beldaVan.Service.[Interface].StatesMachines.Views
Imports Microsoft.ApplicationBlocks.ExceptionManagement

#End Region


Partial Public Class pView
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Variables "


#End Region


End Class
