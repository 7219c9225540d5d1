' Stand-in for Infragistics.WebUI.UltraWebChart.UltraChart (with the Infragistics.UltraChart styles and appearance classes it uses): a chart of a data table, shown as a table with bars.
Imports System.Data
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Infragistics.UltraChart.Shared.Styles
    Public Enum ChartType
        ColumnChart = 0
        BarChart = 1
        AreaChart = 2
        LineChart = 3
        PieChart = 4
        DoughnutChart = 5
        RadarChart = 6
        PolarChart = 7
    End Enum

    Public Enum TooltipStyle
        None
        DataValue
        Custom
    End Enum

    Public Enum RenderingType
        Image
        Table
    End Enum
End Namespace

Namespace Infragistics.UltraChart.Resources.Appearance
    ''' <summary>The plotting area of a composite chart.</summary>
    Public Class ChartArea
    End Class

    ''' <summary>One layer of a composite chart, drawn as ChartType.</summary>
    Public Class ChartLayerAppearance
        Public ChartType As Infragistics.UltraChart.Shared.Styles.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.ColumnChart
    End Class

    ''' <summary>An axis of a chart area.</summary>
    Public Class AxisItem
    End Class
End Namespace

Namespace Infragistics.WebUI.UltraWebChart

    Public Class ChartTitle
        Public Text As String = ""
    End Class

    ''' <summary>How a tooltip of a data point reads: FormatString with &lt;SERIES_LABEL&gt;, &lt;ITEM_LABEL&gt;, &lt;DATA_VALUE&gt;.</summary>
    Public Class ChartTooltips
        Public Format As Infragistics.UltraChart.Shared.Styles.TooltipStyle = Infragistics.UltraChart.Shared.Styles.TooltipStyle.DataValue
        Public FormatString As String = "<DATA_VALUE>"
    End Class

    Public Class DeploymentScenario
        Public RenderingType As Infragistics.UltraChart.Shared.Styles.RenderingType
    End Class

    ''' <summary>The chart's data: a table whose first column labels the rows and whose other columns are the series.</summary>
    Public Class ChartData
        Public DataSource As Object
        Public SwapRowsAndColumns As Boolean
        Friend Table As DataTable

        Public Sub DataBind()
            Dim src As Object = DataSource
            If TypeOf src Is DataSet Then src = If(CType(src, DataSet).Tables.Count > 0, CType(src, DataSet).Tables(0), Nothing)
            If TypeOf src Is DataView Then src = CType(src, DataView).ToTable()
            Table = TryCast(src, DataTable)
        End Sub
    End Class

    ''' <summary>
    ''' Renders TitleTop, a table of the data with a bar for each value (scaled to the largest
    ''' value), and TitleBottom. Each value cell's tooltip follows Tooltips.
    ''' </summary>
    Public Class UltraChart
        Inherits Infragistics.WebUI.Shared.ClientFilesWebControl

        Private _data As New ChartData()
        Public TitleTop As New ChartTitle()
        Public TitleBottom As New ChartTitle()
        Public Tooltips As New ChartTooltips()
        Public DeploymentScenario As New DeploymentScenario()
        Public ChartType As Infragistics.UltraChart.Shared.Styles.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.ColumnChart
        Public EnableScrollBar As Boolean
        Public ChartImagesPath As String = ""
        Private _dataSource As Object

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Public ReadOnly Property Data() As ChartData
            Get
                Return _data
            End Get
        End Property

        Public Property DataSource() As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
            End Set
        End Property

        Public Overrides Sub DataBind()
            MyBase.DataBind()
            If _dataSource IsNot Nothing Then
                _data.DataSource = _dataSource
                _data.DataBind()
            End If
        End Sub

        Private Function Tip(ByVal series As String, ByVal item As String, ByVal value As String) As String
            If Tooltips.Format = Infragistics.UltraChart.Shared.Styles.TooltipStyle.None Then Return ""
            Return Tooltips.FormatString.Replace("<SERIES_LABEL>", series).Replace("<ITEM_LABEL>", item).Replace("<DATA_VALUE>", value)
        End Function

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            If EnableScrollBar Then writer.AddStyleAttribute("overflow", "auto")
            MyBase.AddAttributesToRender(writer)
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            If TitleTop.Text.Length > 0 Then
                writer.RenderBeginTag(HtmlTextWriterTag.H4)
                writer.WriteEncodedText(TitleTop.Text)
                writer.RenderEndTag()
            End If
            Dim t As DataTable = _data.Table
            If t IsNot Nothing AndAlso t.Columns.Count > 1 Then
                ' rows of the table: items along the first column, one series per further column
                Dim items As New ArrayList()
                Dim series As New ArrayList()
                For Each r As DataRow In t.Rows
                    items.Add(Convert.ToString(r(0), CultureInfo.CurrentCulture))
                Next
                For c As Integer = 1 To t.Columns.Count - 1
                    series.Add(t.Columns(c).ColumnName)
                Next
                Dim max As Double = 0
                For Each r As DataRow In t.Rows
                    For c As Integer = 1 To t.Columns.Count - 1
                        If Not IsDBNull(r(c)) Then max = Math.Max(max, Math.Abs(Convert.ToDouble(r(c), CultureInfo.InvariantCulture)))
                    Next
                Next
                Dim rowLabels As ArrayList = If(_data.SwapRowsAndColumns, series, items)
                Dim colLabels As ArrayList = If(_data.SwapRowsAndColumns, items, series)
                writer.RenderBeginTag(HtmlTextWriterTag.Table)
                writer.RenderBeginTag(HtmlTextWriterTag.Tr)
                writer.RenderBeginTag(HtmlTextWriterTag.Th)
                writer.RenderEndTag()
                For Each h As String In colLabels
                    writer.RenderBeginTag(HtmlTextWriterTag.Th)
                    writer.WriteEncodedText(h)
                    writer.RenderEndTag()
                Next
                writer.RenderEndTag()
                For i As Integer = 0 To rowLabels.Count - 1
                    writer.RenderBeginTag(HtmlTextWriterTag.Tr)
                    writer.RenderBeginTag(HtmlTextWriterTag.Th)
                    writer.WriteEncodedText(CStr(rowLabels(i)))
                    writer.RenderEndTag()
                    For j As Integer = 0 To colLabels.Count - 1
                        Dim r As DataRow = t.Rows(If(_data.SwapRowsAndColumns, j, i))
                        Dim v As Object = r(If(_data.SwapRowsAndColumns, i, j) + 1)
                        Dim text As String = If(IsDBNull(v), "", Convert.ToString(v, CultureInfo.CurrentCulture))
                        Dim tipText As String = Tip(CStr(series(If(_data.SwapRowsAndColumns, i, j))), CStr(items(If(_data.SwapRowsAndColumns, j, i))), text)
                        If tipText.Length > 0 Then writer.AddAttribute(HtmlTextWriterAttribute.Title, tipText)
                        writer.RenderBeginTag(HtmlTextWriterTag.Td)
                        If Not IsDBNull(v) AndAlso max > 0 Then
                            Dim pct As Integer = CInt(Math.Round(100 * Math.Abs(Convert.ToDouble(v, CultureInfo.InvariantCulture)) / max))
                            writer.AddStyleAttribute("display", "inline-block")
                            writer.AddStyleAttribute("background-color", "#4070B0")
                            writer.AddStyleAttribute("width", pct & "px")
                            writer.AddStyleAttribute("height", "10px")
                            writer.RenderBeginTag(HtmlTextWriterTag.Span)
                            writer.RenderEndTag()
                        End If
                        writer.WriteEncodedText(" " & text)
                        writer.RenderEndTag()
                    Next
                    writer.RenderEndTag()
                Next
                writer.RenderEndTag()
            End If
            If TitleBottom.Text.Length > 0 Then
                writer.RenderBeginTag(HtmlTextWriterTag.P)
                writer.WriteEncodedText(TitleBottom.Text)
                writer.RenderEndTag()
            End If
        End Sub
    End Class

End Namespace
