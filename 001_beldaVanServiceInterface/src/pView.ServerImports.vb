Imports System.Data.SqlClient
Imports beldaVan.Service
Imports beldaVan.Service.Server
Imports beldaVan.Service.Hotfix

Partial Public Class pView
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

End Class
