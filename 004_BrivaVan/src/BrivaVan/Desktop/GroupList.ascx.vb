Namespace BrivaVan.Desktop
Public Class GroupList
    Inherits beldaVan.PortalModuleControl

    Private portalModule As beldaVan.PortalModuleControl = Me

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents gListControl As BrivaVan.Control.GroupListControl

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the first request loads the group. Postbacks leave the list control as it already
        ' is.
        If Not Page.IsPostBack Then
            If portalModule.ModuleConfiguration.SingleItem Then
                ' When bound to a single item, the module's ItemID is the group to load.
                Me.gListControl.LoadGroup(portalModule.ModuleConfiguration.ItemID)
                Me.gListControl.Visible = True
            Else
                ' Without a single item binding there is no group to show, so the list stays
                ' hidden.
                Me.gListControl.Visible = False
            End If

        End If
    End Sub

End Class
End Namespace
