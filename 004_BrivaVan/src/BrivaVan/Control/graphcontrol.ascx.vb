' Draws a chart inside a user control from the first table of a supplied DataSet. Page_Init and
' LoadGraph go through SetObjects, which takes the shared Utilities object from the portal
' settings store, or creates and stores it, and makes sure UltraChart1 exists. LoadGraph sizes the
' chart from the hosting module's configuration, sets optional titles and binds the data.
' Page_Load hides the control unless LoadGraph ran earlier in the same request.
Imports Infragistics.WebUI.UltraWebChart
Imports Infragistics.UltraChart.Data
Imports Infragistics.UltraChart.Shared.Styles
Imports Infragistics.UltraChart.Data.SQLServer
Imports Infragistics.WebUI.UltraWebGrid
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Data.OleDb

Imports beldaVan
Imports beldaVan.Settings

Imports PriteLix.Support

Imports PriteLix
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.Control
    Public Class GraphControl
        Inherits System.Web.UI.UserControl
        ''' <summary>
        ''' LoadGraph sets this. It is not kept in view state, so it is False at the start of each
        ''' request.
        ''' </summary>
        Private HasLoaded As Boolean
        Private objUtils As PriteLix.Support.DBConvertNulls
        Private objPageUtils As beldaVan.Support.Utilities
        ''' <summary>
        ''' This is read once, when the control is constructed, so the portal settings must already
        ''' be in the request's Items.
        ''' </summary>
        Private _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)

        Private designerPlaceholderDeclaration As System.Object
        Private _IsLoaded As Boolean = False
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
            SetObjects()

        End Sub

        Private Sub SetObjects()
            ' The guard lets Page_Init and LoadGraph both call SetObjects without creating the
            ' objects twice.
            If Not _IsLoaded Then
                _IsLoaded = True
                If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils) Then
                    objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Context.Request, Me.Context.Application, Me.Context.Server))
                End If

                If UltraChart1 Is Nothing Then
                    UltraChart1 = New Infragistics.WebUI.UltraWebChart.UltraChart
                End If
            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            If Not Page.IsPostBack Then
                objPageUtils.ScanExistingImages(Me.Controls)
            End If
            ' This runs on every Load, postbacks included, unlike the image scan above it.
            objPageUtils.SetInfragistics(UltraChart1)
            ' A LoadGraph call made after this Load event leaves the control hidden.
            If Not HasLoaded Then
                UltraChart1.Visible = False
                Me.Visible = False
            End If
            'Put user code to initialize the page here
        End Sub

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub
#End Region
        Public Function LoadGraph(ByRef dsResults As DataSet, Optional ByVal ChartType As ChartType = CType(4, Infragistics.UltraChart.Shared.Styles.ChartType), Optional ByVal Header As String = "", Optional ByVal Footer As String = "") As Boolean
            Try
                SetObjects()
                HasLoaded = True
                Dim newWidth As Unit
                ' When ReturnPM gives a module, its non-empty height and width strings are parsed
                ' into Units; for example, "300px" gives 300 pixels. Otherwise the chart keeps its
                ' current size.
                Dim sCurrentModule As PortalModuleControl = _portalSettings.ReturnPM(Me)
                If Not sCurrentModule Is Nothing Then
                    If sCurrentModule.ModuleConfiguration.ModuleHeight.Length > 0 Then
                        newWidth = New Unit(sCurrentModule.ModuleConfiguration.ModuleHeight)
                        UltraChart1.Height = newWidth
                    End If

                    If sCurrentModule.ModuleConfiguration.ModuleWidth.Length > 0 Then
                        newWidth = New Unit(sCurrentModule.ModuleConfiguration.ModuleWidth)
                        UltraChart1.Width = newWidth

                    End If

                End If

                ' An empty Header or Footer leaves the existing title text unchanged.
                If Header.Length > 0 Then
                    UltraChart1.TitleTop.Text = Header
                End If
                If Footer.Length > 0 Then
                    UltraChart1.TitleBottom.Text = Footer
                End If

                ' Only the first table is bound. A Nothing DataSet, or one with no tables, throws
                ' here, and the Catch below handles it.
                UltraChart1.Data.DataSource = dsResults.Tables(0)
                UltraChart1.Data.DataBind()

                UltraChart1.Visible = True
                Return True
            Catch ex As Exception
                ' After publishing, no Return follows, so the function yields False even though
                ' HasLoaded is already True.
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Function


    End Class
End Namespace
