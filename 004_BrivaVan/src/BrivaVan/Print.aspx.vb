Namespace BrivaVan
    ''' <summary>
    ''' The print view (print.aspx?&lt;section code&gt;=&lt;id&gt;, opened by the print scripts): the section named in the
    ''' query shows its item through the section's PrintSrc control, which reads the item from the query.
    ''' </summary>
    Public Class Print
        Inherits System.Web.UI.Page

        Protected WithEvents PrintPane As System.Web.UI.HtmlControls.HtmlContainerControl

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Dim _portalSettings As beldaVan.Settings.PortalSettings = CType(Context.Items("PortalSettings"), beldaVan.Settings.PortalSettings)
            If _portalSettings.SectionTypes.ScanTypes(Request) AndAlso _portalSettings.SectionTypes.LastSection.PrintSrc.Length > 0 Then
                Dim oPortal As beldaVan.PortalModuleControl = CType(Page.LoadControl(_portalSettings.SectionTypes.LastSection.PrintSrc), beldaVan.PortalModuleControl)
                oPortal.PrepModule(_portalSettings, New beldaVan.Settings.ModuleSettings(_portalSettings.SectionTypes.LastSection.Title, False, 0))
                PrintPane.Controls.Add(oPortal)
            End If
        End Sub

    End Class
End Namespace
