Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Web
Namespace beldaVan
Public Class ImageView
    Inherits System.Web.UI.Page

    ' Standard declarations

    Private _portalSettings As Settings.PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), Settings.PortalSettings)

    Private imagePath As String


#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents btnClose As System.Web.UI.WebControls.HyperLink
    Protected WithEvents cellImage As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents theMessage As Control.MessageControl
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm

#End Region

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Load runs after Init, so the controls declared in the markup are already in Me.Controls when
    ''' the scan runs.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' _portalSettings is read from HttpContext.Items when the page is constructed, so if
        ' nothing stored it there this call throws a NullReferenceException.
        _portalSettings.Utilities.ScanExistingImages(Me.Controls)

    End Sub
End Class
End Namespace
