Imports PriteLix.Support
Imports System.Data.SqlClient
Imports beldaVan.Support

Namespace BrivaVan.EditMods
    Partial Public Class EditTab
        Inherits beldaVan.PortalModuleControl
        ''' <summary>
        ''' These helper fields are only declared, so each stays Nothing until some code assigns it.
        ''' </summary>
        Dim objUtils As DBConvertNulls
        Dim objControlUtils As DropDowns
        Dim objPageUtils As Utilities
        Dim objHub As Data.Hub
        ''' <summary>
        ''' Refers to this same control, typed as its portal module base class.
        ''' </summary>
        Dim portalModule As beldaVan.PortalModuleControl = Me

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

#End Region

    End Class
End Namespace
