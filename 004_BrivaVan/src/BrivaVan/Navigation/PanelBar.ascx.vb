' Builds a panel bar navigation control from stored tab data and adds client-side script that
' sizes it to its container table. Page_Init gets the shared Utilities and Hub objects from the
' portal object store, creating them when absent, so both exist before Page_Load runs. Page_Load
' scans for images and then calls BindPanel on every request, postbacks included, with the
' configured item ID or 0. BindPanel fills PanelBar1 through the Hub and then appends
' height-setting calls to the active element's page-load and page-refresh script strings.
Option Strict Off
Option Explicit On

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.Navigation
Public Class PanelBar
    Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Container table whose client ID and height feed the generated SetHeight calls.
    ''' </summary>
    Protected WithEvents cntPanel As System.Web.UI.HtmlControls.HtmlTable

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Protected WithEvents PanelBar1 As Coalesys.PanelBar.PanelBar

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        '-- get needed modules
        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
            objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CStr(Me.Context.Items("connectionString")), Me.Context, Me.Request, Me.Application, Me.Server), 0)
        End If
        ' Same store key as the other controls, so an existing Hub is reused instead of opening
        ' another.
        If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
            objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(CStr(Me.Context.Items("connectionString"))), 0)
        End If
    End Sub

#End Region

    Dim objPageUtils As beldaVan.Support.Utilities
    Dim objHub As BrivaVan.Data.Hub

    Private portalModule As beldaVan.PortalModuleControl = Me

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '-- Scan for images
            portalModule.Utilities.ScanExistingImages(Controls)

            '-- are we showing an item?
            If portalModule.ModuleConfiguration.SingleItem Then
                'show specific item
                BindPanel(portalModule.ModuleConfiguration.ItemID)
            Else
                'show all
                BindPanel(0)
            End If

        Catch ex As Exception
            ' Pass exception to global exception handler
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try

    End Sub

    Private Sub BindPanel(ByVal TheID As Integer)

        ' Integer-to-Boolean test: any nonzero ID, such as 5, binds the panel, and 0 hides it.
        If TheID Then
            '-- bind menu
            objHub.Tab.buildTabs(TheID, CInt(Me.Context.Items("System.tabID")), CInt(Me.Context.Items("System.elID")), PanelBar1, objPageUtils, "")
            ' The table takes the bar's height, and the load script reads it back through the
            ' table's clientHeight.
            cntPanel.Height = PanelBar1.Height.ToString
            ' Handlers are appended so other modules' handlers still run.
            portalModule.PortalSettings.ActiveElement.OnPageLoad &= PanelBar1.GeneratedPrefix & "SetHeight(" & cntPanel.ClientID & ".clientHeight);" & PanelBar1.GenerateOnLoadEvent() & ";"

            ' When the bar follows vertical scroll, the refresh handler sizes the bar to the
            ' viewport instead. The generated function subtracts the table's offsetTop plus 10
            ' from window.innerHeight, or from document.body.clientHeight when that is
            ' unavailable; for example, 800 - (150 + 10) gives SetHeight(640).
            If PanelBar1.FollowYScroll Then
                Dim sScript As String
                sScript = "<script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> function t" & PanelBar1.GeneratedPrefix & "SetHeight()" & vbCrLf & _
                    "{" & vbCrLf & _
                    "              if (window.innerHeight)" & vbCrLf & _
                    " {" & vbCrLf & _
                    vbTab & vbTab & PanelBar1.GeneratedPrefix & "SetHeight(window.innerHeight-(" & cntPanel.ClientID & ".offsetTop+10));" & vbCrLf & _
                    vbTab & "}" & vbCrLf & _
                    "               else if (document.body.clientHeight)" & vbCrLf & _
                    vbTab & "{" & vbCrLf & _
                    vbTab & vbTab & PanelBar1.GeneratedPrefix & "SetHeight(document.body.clientHeight-(" & cntPanel.ClientID & ".offsetTop+10));" & vbCrLf & _
                    vbTab & "}" & vbCrLf & _
                    "}"
                sScript &= "<" & "/" & "script>"
                ' Keyed by the bar's prefix, so the function is registered only once per page even
                ' if BindPanel runs again with the same prefix.
                If Not Page.IsStartupScriptRegistered(PanelBar1.GeneratedPrefix & "Script") Then Page.RegisterStartupScript(PanelBar1.GeneratedPrefix & "Script", sScript)
                portalModule.PortalSettings.ActiveElement.OnPageRefresh &= "t" & PanelBar1.GeneratedPrefix & "SetHeight();" & PanelBar1.GenerateOnResizeEvent() & ";"
            Else
                ' Without scroll following, page refreshes reuse the table's own clientHeight.
                portalModule.PortalSettings.ActiveElement.OnPageRefresh &= PanelBar1.GeneratedPrefix & "SetHeight(" & cntPanel.ClientID & ".clientHeight);" & PanelBar1.GenerateOnResizeEvent() & ";"
            End If
            PanelBar1.Visible = True
        Else
            PanelBar1.Visible = False
        End If

    End Sub

End Class
End Namespace
