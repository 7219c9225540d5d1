Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Math
Imports System.Web.Mail
Imports BrivaVan.Shared
Imports Infragistics.WebUI.UltraWebNavigator
Imports Infragistics.WebUI.UltraWebTab
Imports Infragistics.WebUI.UltraWebGrid
Imports Infragistics.WebUI.UltraWebChart
Imports Infragistics.WebUI.WebDataInput
Imports beldaVan
Imports beldaVan.Data
Imports beldaVan.Support
Imports beldaVan.Control

Namespace BrivaVan.EditMods
Partial Public Class EditTab
    Inherits beldaVan.PortalModuleControl

#Region "Declarations"

    '//edit tab item anf list

    ''' <summary>
    ''' All three names take the single type at the end of the statement, so changing the type of
    ''' one means splitting this declaration first. Each name is still bound to its own markup ID.
    ''' </summary>
    Protected WithEvents tiRequireLogin, tRequireLogin, tiRelease As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' The four image fields share one type here, but each is bound on its own, so every name needs
    ''' its own matching control ID.
    ''' </summary>
    Protected WithEvents tiIcon, tiIconOn, tiImage, tiImageOn As beldaVan.Support.ImageControl

    '//tab
    'This IS The settinglist 

    'slide scroll
    ''' <summary>
    ''' Both background-image fields share this type, and each still needs its own control ID in the
    ''' markup.
    ''' </summary>
    Protected WithEvents tbButtonBackgroundImage, tbSButtonBackgroundImage As beldaVan.Support.ImageControl

    'end setting

    'conrols 

#End Region

End Class
End Namespace
