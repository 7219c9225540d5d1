Imports BrivaVan.Components
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient
Imports beldaVan.Support
Imports PriteLix
Imports beldaVan.Core
Imports Cambro.Web.DbCombo
Imports BrivaVan.Extensions.Base
Imports Microsoft.ApplicationBlocks

Imports PriteLix.SupportModule


Namespace beldaVan.EditMods
        Partial Public Class EditConfig
        Inherits beldaVan.PortalModuleControl

    End Class
  
End Namespace
