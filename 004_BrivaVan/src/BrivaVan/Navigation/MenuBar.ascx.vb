Option Strict Off
Option Explicit On

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.Navigation

    Public Class MenuBar
        Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub
        Protected WithEvents ASPnetMenu1 As ALSARO.WebControls.Navigation.ASPnetMenu

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            '-- get needed modules
            If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                ' The Utilities and Hub instances are shared with other modules by key and created
                ' only when missing.
                objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CStr(Me.Context.Items("connectionString")), Me.Context, Me.Request, Me.Application, Me.Server), 0)
            End If
            If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(CStr(Me.Context.Items("connectionString"))), 0)
            End If

        End Sub

#End Region

        Dim objPageUtils As beldaVan.Support.Utilities
        Dim objHub As BrivaVan.Data.Hub

        ''' <summary>
        ''' This is set at construction, so it is ready before Page_Init reads from it.
        ''' </summary>
        Private portalModule As beldaVan.PortalModuleControl = Me

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                '-- Scan for images
                portalModule.Utilities.ScanExistingImages(Controls)

                '-- are we showing an item?
                If portalModule.ModuleConfiguration.SingleItem Then
                    'show specific item
                    BindMenu(portalModule.ModuleConfiguration.ItemID)
                Else
                    'show all
                    BindMenu(0)
                End If

            Catch ex As Exception
                ' Pass exception to global exception handler
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try

        End Sub

        Private Sub BindMenu(ByVal TheID As Integer)

            ' Only single-item mode passes a nonzero ID. Otherwise the menu is always hidden.
            If TheID <> 0 Then
                '-- bind menu
                objHub.MenuBar.buildMenus(TheID, ASPnetMenu1, objPageUtils, Me.Request.QueryString.ToString)
                ASPnetMenu1.Visible = True
            Else
                ASPnetMenu1.Visible = False
            End If

        End Sub

    End Class
End Namespace
