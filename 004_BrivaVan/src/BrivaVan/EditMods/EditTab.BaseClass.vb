Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports System.Data.SqlClient

Imports System.Management

Imports System.Web.Services
Imports System.Web.Services.Protocols

Imports System.Web.Mail
Imports System.Web.HttpServerUtility

Imports PriteLix.Common
Imports PriteLix.Components

Imports beldaVan.Core
Imports beldaVan.Support

Namespace BrivaVan.EditMods
Partial Public Class EditTab
    Inherits beldaVan.PortalModuleControl

End Class
End Namespace
