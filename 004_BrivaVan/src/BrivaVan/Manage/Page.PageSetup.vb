' During page initialisation, gets the utilities, dropdown and hub helpers through portalModule
' and keeps them in this class's fields. Each helper is built from the request's connection string
' only when ReadObject does not supply it.
Option Strict Off
Option Explicit On

Imports beldaVan
Imports beldaVan.Control.enumCode
Imports beldaVan.Control.enumStyle
Imports beldaVan.Control.enumPosition


Namespace BrivaVan.Manage
Partial Public Class Page
    Inherits beldaVan.PortalModuleControl


#Region "Web Form Designer Generated Code"

#Region " Initialize Page"

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init

        'This call is required by the Web Form Designer
        InitializeComponent()

        ' SetObjects runs after InitializeComponent, so the helper fields are set before later
        ' page events use them.
        SetObjects()

    End Sub

    Private Sub SetObjects()

        ' _IsLoaded makes any repeated call on the same instance do nothing.
        If _IsLoaded = False Then
            _IsLoaded = True

            ' When ReadObject returns False, a new instance is built and the value returned by
            ' SetObject is kept, using the same key as the read.
            If portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) = False Then _
                objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Me.Context.Items("connectionString"), Me.Context, Request), 0)

            If portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) = False Then _
                objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Me.Context.Items("connectionString"), Me.Context, Request), 0)

            If portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) = False Then _
                objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Me.Context.Items("connectionString")), 0)
        End If

    End Sub

#End Region

#End Region

End Class
End Namespace
