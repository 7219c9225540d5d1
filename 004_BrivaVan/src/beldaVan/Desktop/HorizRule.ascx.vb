Namespace beldaVan.Desktop
Public Class HorizRule
    Inherits PortalModuleControl

    Private portalModule As PortalModuleControl = Me

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    Protected WithEvents cellHeight As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents imgCell As System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents tblHeight As System.Web.UI.HtmlControls.HtmlTable
#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Move any bits of code into a Try...Catch block, to avoid Application making too many asp.net redirects.
            portalModule.Utilities.ScanExistingImages(Me.Controls)

            ' ItemID doubles as the spacer height. An ItemID of 20 sets the cell height to "20"
            ' and the image height to 20. An ItemID of 0 hides the spacer instead.
            If portalModule.ModuleConfiguration.SingleItem Then
                If portalModule.ModuleConfiguration.ItemID = 0 Then
                    Me.tblHeight.Visible = False
                Else
                    Me.cellHeight.Height = portalModule.ModuleConfiguration.ItemID
                    Me.imgCell.Height = portalModule.ModuleConfiguration.ItemID
                    Me.tblHeight.Visible = True
                End If
            Else
                ' Without a single item binding, the module ID is used as the height in the same
                ' way, and 0 hides the table.
                If Me.IDModules = 0 Then
                    Me.tblHeight.Visible = False
                Else
                    Me.cellHeight.Height = Me.IDModules
                    Me.imgCell.Height = Me.IDModules
                    Me.tblHeight.Visible = True
                End If
            End If
        Catch ex As Exception
            ' Errors are published here, not rethrown, so the rest of the page still renders.
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
        End Try

    End Sub

End Class
End Namespace
