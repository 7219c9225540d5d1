''' <summary>
''' Admin toolbar control for a module. Page_Load sets nothing, so the links, labels and delete
''' button show only what the markup gives them.
''' </summary>
Public Class dModuleAdmin
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Each Protected WithEvents field binds to the control with the same ID in the .ascx markup;
    ''' renaming one side breaks the binding.
    ''' </summary>
    Protected WithEvents ConfigMod As System.Web.UI.WebControls.HyperLink
    Protected WithEvents HelpMod As System.Web.UI.WebControls.HyperLink
    Protected WithEvents ModuleType As System.Web.UI.WebControls.Label
    Protected WithEvents MobileMod As System.Web.UI.WebControls.HyperLink
    Protected WithEvents ManageMod As System.Web.UI.WebControls.HyperLink
    Protected WithEvents EditMod As System.Web.UI.WebControls.HyperLink
    Protected WithEvents DelMod As System.Web.UI.WebControls.ImageButton
    Protected WithEvents theSep As System.Web.UI.WebControls.Label
    Protected WithEvents WebPanelBar As Infragistics.WebUI.Misc.WebPanel
    Protected WithEvents tblModule As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents cellTitle As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents cellExtend As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents WebGroupBox As Infragistics.WebUI.Misc.WebGroupBox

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

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
