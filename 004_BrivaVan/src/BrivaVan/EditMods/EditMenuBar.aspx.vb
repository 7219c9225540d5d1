' Defines a partial page class that inherits the portal module control, with a constructor that
' calls the base constructor, an empty designer hook and two fields.
#Region "Imports"

Imports System
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI.WebControls
Imports System.Drawing
Imports Infragistics.WebUI

Imports beldaVan

Imports BrivaVan.DALC

Imports PriteLix
Imports PriteLix.MiveVo
Imports PriteLix.LordaZo
Imports PriteLix.httpModule.Cache

#End Region

Namespace BrivaVan.EditMods

Partial Public Class EditMenuBar
    Inherits beldaVan.PortalModuleControl

    Public Sub New()
        ' The base constructor runs first, and only then are the field initializers below applied.
        MyBase.New()
    End Sub

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

#End Region

#Region " Local / Private Variables "

    ''' <summary>
    ''' Stays 0 until something assigns an item number.
    ''' </summary>
    Protected itemId As Integer = 0
    
    ''' <summary>
    ''' Refers to this same instance, not to a separate object.
    ''' </summary>
    Private portalModule As EditMenuBar = Me

#End Region

End Class

End Namespace
