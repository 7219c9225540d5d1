Namespace BrivaVan
    ''' <summary>
    ''' One module shown on its own (Teleport/Module.aspx?ID=&lt;IDModules&gt;, the layout editor's view link): the
    ''' module's settings are read by its id and it is placed in the plain module wrapper, as the page template does.
    ''' </summary>
    Public Class ModuleView
        Inherits System.Web.UI.Page

        Protected WithEvents ContentPane As System.Web.UI.HtmlControls.HtmlContainerControl

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            If Not IsNumeric(Request("ID")) Then Exit Sub
            Dim mySettings As New beldaVan.Settings.ModuleSettings(CInt(Request("ID")), CType(Context.Items("connectionString"), String))
            Dim oPortal As beldaVan.PortalModuleControl = CType(Page.LoadControl(CType(Context.Items("System.CurrentRoot") & "dModulePlain.ascx", String)), beldaVan.PortalModuleControl)
            oPortal.PrepModule(CType(Context.Items("PortalSettings"), beldaVan.Settings.PortalSettings), mySettings)
            oPortal.RootModule = oPortal
            ContentPane.Controls.Add(oPortal)
        End Sub

    End Class
End Namespace
