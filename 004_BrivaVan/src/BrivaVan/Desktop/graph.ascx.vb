' Renders a configured graph as an Infragistics chart and, when the graph's ShowData flag is set,
' adds one tab of series data per series. Page_Init gets the shared dropdown, utilities and data
' hub helpers from the module's object store, creating and storing each one if it is absent.
' Page_Load loads the graph by the module's item ID. On postback it first re-attaches the series
' controls' update events and then rebinds only the chart. The row overload of LoadGraph fetches
' each series' data, passes it through the user's access check and shapes it with BuildDateDS
' before binding. A series control's UpdateControl event calls UpdateSeries, which reloads
' everything.
Imports System.Web.HttpContext
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Infragistics.WebUI
Imports Infragistics.WebUI.UltraWebChart
Imports beldaVan.Support_DateTypes
Imports Infragistics.UltraChart.Resources.Appearance
Imports Infragistics.UltraChart.Shared.Styles
Imports Infragistics.WebUI.UltraWebTab
Imports beldaVan.Security
Imports BrivaVan.Control

Namespace BrivaVan.Desktop
	Public Class Graph
		Inherits beldaVan.PortalModuleControl

#Region "  Web Form Designer Generated Code  "
		Dim objUtils As PriteLix.Support.DBConvertNulls
		Dim objControlUtils As beldaVan.Support.DropDowns
		Dim objPageUtils As beldaVan.Support.Utilities
        Dim objHub As Data.Hub
        ''' <summary>
        ''' Refers to this control as the base module class, and every store, section type and user
        ''' call below goes through it.
        ''' </summary>
        Dim portalModule As beldaVan.PortalModuleControl = Me

        Protected WithEvents UltraChart1 As Infragistics.WebUI.UltraWebChart.UltraChart

        ''' <summary>
        ''' Holds one tab per series, keyed "tab_" plus the series ID, when the graph's ShowData
        ''' flag is set.
        ''' </summary>
        Protected WithEvents tabSeries As Infragistics.WebUI.UltraWebTab.UltraWebTab

        Protected WithEvents rowResultGraph As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowResultData As System.Web.UI.HtmlControls.HtmlTableRow

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

		'NOTE: The following placeholder declaration is required by the Web Form Designer.
		'Do not delete or move it.
		Private designerPlaceholderDeclaration As System.Object

#End Region

		Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
			'CODEGEN: This method call is required by the Web Form Designer
			'Do not modify it using the code editor.
			InitializeComponent()

			' Each helper is looked up by key first, so an instance already stored under that key
			' is reused. Only when ReadObject returns False is a new one built from the connection
			' string in Context.Items and stored; SetObject's return value becomes the field.
			If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
				objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CStr(Context.Items("connectionString")), Context, Request), 0)
			End If

			If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
				objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CStr(Context.Items("connectionString")), Context, Request, Application, Server), 0)
			End If

            If Not portalModule.ReadObject("System.Hub", GetType(Data.Hub), objHub, 0) Then
                objHub = portalModule.SetObject("System.Hub", New Data.Hub(CStr(Context.Items("connectionString"))), 0)
            End If

		End Sub

		Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
			' Put user code to initialize the page here
			Try

				' On the first request the graph and its tabs are built in full. On postback the
				' handlers must be re-attached before reloading, because AddHandler only lasts for
				' the current request. The reload passes onlyGraph True, so tabs are neither
				' created nor reloaded.
				If Not Page.IsPostBack Then

                    portalModule.Utilities.ScanExistingImages(Me.Controls)

                    ' Chart visibility is set from LoadGraph's result, which is False for a
                    ' missing graph or for an exception inside the row overload.
                    UltraChart1.Visible = LoadGraph(portalModule.ModuleConfiguration.ItemID)
                Else
                    WireEvents()
                    UltraChart1.Visible = LoadGraph(portalModule.ModuleConfiguration.ItemID, True)
                End If

			Catch objException As Exception
				' Exceptions are published with the request context instead of being rethrown, so
				' the page still renders.
				ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Context))
			End Try

		End Sub

		''' <summary>
		''' Takes each tab's first content control as a SeriesControl. CType throws if that control
		''' is another type, and indexing throws if the pane is empty; either exception ends in
		''' Page_Load's catch.
		''' </summary>
		Private Sub WireEvents()
			For Each ChildTab As TabItem In tabSeries.Tabs
				If TypeOf ChildTab Is Tab Then
					Dim objChildTab As Tab
					objChildTab = CType(ChildTab, Tab)
					Dim ctlSeries As SeriesControl
					ctlSeries = CType(objChildTab.ContentPane.Controls(0), SeriesControl)
					If Not ctlSeries Is Nothing Then AddHandler ctlSeries.UpdateControl, AddressOf UpdateSeries
				End If
			Next
		End Sub

        ''' <summary>
        ''' A non-positive ID returns False without any lookup. A graph cached in the "Graph"
        ''' section type is used directly; otherwise the row is read from the hub. A reader with no
        ''' row gives False.
        ''' </summary>
        Public Function LoadGraph(ByVal GraphID As Integer, Optional ByVal onlyGraph As Boolean = False) As Boolean
            Dim result As Boolean = False
            If GraphID > 0 Then
                Dim srGraph As DataRowView
                If portalModule.SectionTypes("Graph", True).ReadSection(GraphID, srGraph) Then
                    result = LoadGraph(srGraph, onlyGraph)
                Else
                    With objHub
                        Dim objDR As SqlClient.SqlDataReader
                        objDR = .Graph.GetSingleGraph(GraphID)
                        If Not objDR Is Nothing Then
                            If objDR.Read Then
                                Dim oRow As DataRowView
                                ' StoreSingleSection turns the reader's current row into the
                                ' DataRowView that is passed on. The reader is closed only after
                                ' this row has been used.
                                oRow = portalModule.SectionTypes("Graph", True).StoreSingleSection(objDR, False)
                                result = LoadGraph(oRow, onlyGraph)
                            Else
                                result = False
                            End If
                            objDR.Close()
                        Else
                            result = False
                        End If
                    End With
                End If
            Else
                result = False
            End If

            Return result
        End Function

        ''' <summary>
        ''' Returns True once setup finishes. If any step throws, the exception is published and the
        ''' function falls through to the Boolean default, False.
        ''' </summary>
        Public Function LoadGraph(ByRef srGraph As DataRowView, Optional ByVal onlyGraph As Boolean = False) As Boolean
            Dim chartCategoryUnit As String
            Dim aChartDS As New DataSet
            Dim aWorkingDS As DataSet
            Dim aChartSeriesDS As DataSet
            Dim aSeriesDS As DataSet
            Dim iHighestVal As Integer = 0
            Dim iLowestVal As Integer = 0
            Dim objChartArea As New ChartArea
            Dim objLayerAppearance As New ChartLayerAppearance
            Dim XAxis As New AxisItem
            Dim YAxis As New AxisItem

            Try
                objPageUtils.SetInfragistics(tabSeries, "")
                objPageUtils.SetInfragistics(UltraChart1, "")
                ' The GraphType column is converted implicitly to the chart type enumeration.
                UltraChart1.ChartType = srGraph("GraphType")

                ' Whether to swap rows and columns or not depends on the chart type

                If UltraChart1.ChartType <> ChartType.PieChart AndAlso _
                    UltraChart1.ChartType <> ChartType.DoughnutChart AndAlso _
                    UltraChart1.ChartType <> ChartType.RadarChart AndAlso _
                    UltraChart1.ChartType <> ChartType.PolarChart Then
                    ' Every type except pie, doughnut, radar and polar has the bound table's rows
                    ' and columns swapped.
                    UltraChart1.Data.SwapRowsAndColumns = True
                End If

                UltraChart1.Tooltips.Format = TooltipStyle.Custom
                ' The chart replaces each token with the series label, item label and data value
                ' of the point under the cursor.
                UltraChart1.Tooltips.FormatString = "<SERIES_LABEL>(<ITEM_LABEL>): <DATA_VALUE>"
                ' Each row of the first table describes one series. Only rows with a positive
                ' ChartType are charted.
                aChartSeriesDS = objHub.Graph.GetGraphSeriesDS(srGraph("IDGraph"), False)

                ' each curve overlays the others
                ' One sproc each for each Curve in the Graph! (so we have to loop thru records)
                Select Case srGraph("ChartPeriod")
                    ' ChartPeriod -1 is hour, 1 is week, 2 is month and 3 is year; any other
                    ' value, including 0, falls to day. chartCategoryUnit names a column, but that
                    ' column is read only in the year pre-pass.
                    Case 1
                        ' Week
                        chartCategoryUnit = "aWeek"

                    Case -1
                        ' Hour
                        chartCategoryUnit = "aHour"

                    Case 2
                        ' Month
                        chartCategoryUnit = "aMonth"

                    Case 3
                        ' Year
                        chartCategoryUnit = "aYear"

                        ' For yearly graphs this first pass scans every series to find the lowest
                        ' and highest values, which BuildDateDS later receives. Cross-tab rows are
                        ' measured on the aYear column and the others on theValue. Zero counts as
                        ' unset, so rows of 5, 9 and 7 give a low of 5 and a high of 9, while a
                        ' real 0 would be replaced by the next row.
                        For Each oSeries As DataRowView In New DataView(aChartSeriesDS.Tables(0))
                            If oSeries("ChartType") > 0 Then
                                If oSeries("GraphStyle") = tdeDetailStyles.tdsCrossTab Then
                                    aSeriesDS = portalModule.SectionTypes(oSeries("ChartType")).GetSectionRequest(srGraph("ChartPeriod"), oSeries("theDate"), oSeries("ChartItemID"), oSeries("ObeyIgnore"))
                                Else
                                    aSeriesDS = portalModule.SectionTypes(oSeries("ChartType")).GetAllItemsByDate(portalModule.SectionTypes(oSeries("ChartType")).GlobalType, "", 0, "", CType(srGraph("PortalID"), Integer), 0, oSeries("Filter"), oSeries("ListType"), _
                                        False, False, 0, False, "AltTable", "SuggestedFlag", "", False, srGraph("ChartPeriod"), oSeries("theDate"), oSeries("DateField"), oSeries("GraphStyle"), oSeries("ObeyIgnore"))
                                End If
                                ' AllowAccess gets the result's second table together with the
                                ' section type's auth, value and ID fields and the current edit
                                ' mode.
                                portalModule.CurrentUser.AllowAccess(aSeriesDS.Tables(1), portalModule.SectionTypes(oSeries("ChartType")).AuthField, portalModule.SectionTypes(oSeries("ChartType")).Value, portalModule.SectionTypes(oSeries("ChartType")).IDField, False, beldaVan.Security.AccessScan.ASCAN_MAKEVALID, beldaVan.Security.AccessResults.ARSLT_HIDEBAD_KEEPMINIMUM, portalModule.EditMode("", True))

                                For Each oRow As DataRowView In New DataView(aSeriesDS.Tables(0))
                                    If oSeries("GraphStyle") = tdeDetailStyles.tdsCrossTab Then
                                        If oRow(chartCategoryUnit) > iHighestVal Or iHighestVal = 0 Then iHighestVal = oRow(chartCategoryUnit)
                                        If oRow(chartCategoryUnit) < iLowestVal Or iLowestVal = 0 Then iLowestVal = oRow(chartCategoryUnit)
                                    Else
                                        If oRow("theValue") > iHighestVal Or iHighestVal = 0 Then iHighestVal = oRow("theValue")
                                        If oRow("theValue") < iLowestVal Or iLowestVal = 0 Then iLowestVal = oRow("theValue")
                                    End If
                                Next

                            End If
                        Next
                        ' ok now we have the min and max range of years from the data
                        Exit Select
                    Case Else
                        ' Day
                        chartCategoryUnit = "aDay"
                        Exit Select
                End Select
                Dim bFuzzy As Boolean
                ' The main pass fetches each series again. bFuzzy is True only for series that are
                ' not cross-tab, and it is passed on to BuildDateDS.
                For Each oSeries As DataRowView In New DataView(aChartSeriesDS.Tables(0))
                    If oSeries("ChartType") > 0 Then
                        bFuzzy = False
                        Dim GraphDate As DateTime
                        GraphDate = CType(oSeries("theDate"), DateTime)
                        ' When theDate falls on the same calendar day as the constant in this
                        ' check, the current time is used in its place.
                        If DateDiff(DateInterval.Day, GraphDate, CDate("1/1/1970")) = 0 Then
                            GraphDate = Now
                        End If

                        If oSeries("GraphStyle") = tdeDetailStyles.tdsCrossTab Then
                            aSeriesDS = portalModule.SectionTypes(oSeries("ChartType")).GetSectionRequest(srGraph("ChartPeriod"), GraphDate, oSeries("ChartItemID"), oSeries("ObeyIgnore"))
                        Else
                            bFuzzy = True
                            aSeriesDS = portalModule.SectionTypes(oSeries("ChartType")).GetAllItemsByDate(portalModule.SectionTypes(oSeries("ChartType")).GlobalType, "", 0, "", CType(srGraph("PortalID"), Integer), 0, oSeries("Filter"), oSeries("ListType"), _
                                False, False, 0, False, "AltTable", "SuggestedFlag", "", False, srGraph("ChartPeriod"), GraphDate, oSeries("DateField"), oSeries("GraphStyle"), oSeries("ObeyIgnore"))
                        End If
                        portalModule.CurrentUser.AllowAccess(aSeriesDS.Tables(1), portalModule.SectionTypes(oSeries("ChartType")).AuthField, portalModule.SectionTypes(oSeries("ChartType")).Value, portalModule.SectionTypes(oSeries("ChartType")).IDField, False, beldaVan.Security.AccessScan.ASCAN_MAKEVALID, beldaVan.Security.AccessResults.ARSLT_HIDEBAD_KEEPMINIMUM, portalModule.EditMode("", True))

                        ' Build Series data before adding to Infragistics 
                        If objPageUtils.BuildDateDS(srGraph("ChartPeriod"), aSeriesDS, aWorkingDS, oSeries("Title"), iHighestVal, iLowestVal, bFuzzy) Then
                            ' The table is copied because a DataTable can belong to only one
                            ' DataSet, so adding aWorkingDS's own table would throw. BuildDateDS
                            ' refills aWorkingDS for the next series.
                            Dim oNewTable As DataTable = aWorkingDS.Tables(0).Copy
                            ' Names come from the series ID, which keeps them distinct; a repeated
                            ' name would make Tables.Add throw.
                            oNewTable.TableName = "Series_" & oSeries("IDGraphSeries")

                            aChartDS.Tables.Add(oNewTable)
                            ' Tabular section display
                            If Not onlyGraph Then
                                If CBool(srGraph("ShowData")) Then
                                    ' if tabs have already been set up, re-use them
                                    Dim objTab As Tab = tabSeries.Tabs.FromKey("tab_" & oSeries("idgraphseries"))
                                    Dim ctlSeries As SeriesControl

                                    ' A new tab gets its own SeriesControl, and its handler is
                                    ' attached here. Tabs that already exist reuse their control
                                    ' and receive handlers from WireEvents.
                                    If objTab Is Nothing Then
                                        objTab = New Tab(oSeries("Title"))
                                        objTab.Key = "tab_" & oSeries("idgraphseries")
                                        tabSeries.Tabs.Add(objTab)
                                        objTab.ContentPane.UserControlUrl = "~/Controls/SeriesControl.ascx"
                                        objTab.ContentPane.Scrollable = OverflowType.Auto
                                        ctlSeries = objTab.ContentPane.UserControl
                                        AddHandler ctlSeries.UpdateControl, AddressOf UpdateSeries
                                    Else
                                        ctlSeries = objTab.ContentPane.UserControl
                                    End If
                                    ' DataFormat 0 shows the series' first table and any other
                                    ' value shows the second. When LoadData returns False, the tab
                                    ' is removed.
                                    If oSeries("DataFormat") = 0 Then
                                        If Not ctlSeries.LoadData(srGraph, oSeries, New DataView(aSeriesDS.Tables(0))) Then
                                            tabSeries.Tabs.Remove(objTab)
                                        End If
                                    Else
                                        If Not ctlSeries.LoadData(srGraph, oSeries, New DataView(aSeriesDS.Tables(1))) Then
                                            tabSeries.Tabs.Remove(objTab)
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If
                Next

                ' When ShowGraph is False the chart is hidden but the function still returns True.
                If CBool(srGraph("ShowGraph")) Then
                    '
                    ' Finished the static setup, now render Data and Relative objects into the graph
                    '

                    If srGraph("DisplayTitle").Length > 0 Then
                        ' The top and bottom titles change only when the stored text is non-empty,
                        ' so empty values leave the chart's existing titles in place.
                        UltraChart1.TitleTop.Text = srGraph("DisplayTitle")
                    End If
                    If srGraph("Footer").Length > 0 Then
                        UltraChart1.TitleBottom.Text = srGraph("Footer")
                    End If
                    UltraChart1.EnableScrollBar = CBool(srGraph("GraphScroll"))

                    If CStr(srGraph("GraphColor")).Length > 0 Then
                    End If

                    ' OutputType is stored as an integer and cast to the rendering type. The width
                    ' and height integers become pixel Units.
                    UltraChart1.DeploymentScenario.RenderingType = CInt(srGraph("OutputType"))
                    UltraChart1.Width = New Unit(CInt(srGraph("GraphWidth")))
                    UltraChart1.Height = New Unit(CInt(srGraph("GraphHeight")))
                    ' At this point aWorkingDS holds what the most recent BuildDateDS call
                    ' produced.
                    UltraChart1.DataSource = aWorkingDS
                    UltraChart1.DataBind()

                    UltraChart1.Visible = True
                Else
                    UltraChart1.Visible = False
                End If
                Return True

            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try

        End Function

#Region "Event Handlers"

        ''' <summary>
        ''' Reloads the graph and its tabs with onlyGraph False, using the module's item ID. The
        ''' result is discarded, so chart visibility is left to what LoadGraph sets.
        ''' </summary>
        Private Sub UpdateSeries()
            LoadGraph(portalModule.ModuleConfiguration.ItemID)
        End Sub

#End Region
    End Class
End Namespace
