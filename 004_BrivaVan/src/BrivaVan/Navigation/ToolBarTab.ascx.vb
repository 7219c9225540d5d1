' Shows a toolbar menu for the module's configured item. Page_Init gets the shared Utilities and
' Hub objects from the portal module under "System.Utilities" and "System.Hub", building and
' storing each one only when ReadObject finds none. Page_Load then picks the item id and calls
' BindMenu, which either builds the menus through the Hub's ToolBar or hides the menu. Exceptions
' raised during load are published instead of being rethrown, so the page still renders.
Imports beldaVan.Support
Imports beldaVan.Data
Imports beldaVan
Imports beldaVan.BindClasses
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace BrivaVan.Navigation

    Partial Public Class ToolBarTab
        Inherits beldaVan.PortalModuleControl

        Private objPageUtils As beldaVan.Support.Utilities
        Private objHub As BrivaVan.Data.Hub
        ''' <summary>
        ''' The control itself viewed through its base type, used for the shared-object and
        ''' configuration calls.
        ''' </summary>
        Private portalModule As beldaVan.PortalModuleControl = Me

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

#End Region

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the ASP.NET Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            ' When ReadObject reports no stored object, a new one is built from the request's
            ' connection string and stored under the same key, so later reads under that key can
            ' reuse it.
            If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
            End If

            If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")), 0)
            End If

        End Sub

#Region "Page Operations"
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                portalModule.Utilities.ScanExistingImages(Controls)
                ' Without SingleItem the id is 0, which BindMenu treats as a signal to hide the
                ' menu.
                If portalModule.ModuleConfiguration.SingleItem Then
                    BindMenu(portalModule.ModuleConfiguration.ItemID)
                Else
                    BindMenu(0)
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub
#End Region

#Region "Menu Operations"

        Private Sub BindMenu(ByVal TheID As Integer)

            If TheID <> 0 Then

                ' Fills ASPnetMenu1 and ASPnetMenu2 for the given id and passes the current query
                ' string along; ASPnetMenu1 is shown only on this path.
                objHub.ToolBar.buildToobars(TheID, ASPnetMenu1, objPageUtils, Request.QueryString.ToString, ASPnetMenu2, Nothing, Nothing, True, 0, 0)
                ASPnetMenu1.Visible = True

            Else
                ASPnetMenu1.Visible = False
            End If

        End Sub

#End Region

    End Class

End Namespace
