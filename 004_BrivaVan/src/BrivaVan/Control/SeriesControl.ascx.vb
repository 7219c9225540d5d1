' Renders one chart series as a paged grid, with a record count, pager links and a link on each
' row. The host calls LoadData with the graph settings row, the series row and the data view.
' LoadData copies the settings into fields that GraphGrid_ItemDataBound reads while the grid
' binds, and itemClick turns CommonURL into each row's link. The pager buttons and Repage only
' change PageIndex in ViewState and raise UpdateControl, so the grid shows the new page only after
' LoadData runs again. PageIndex and PageCount are keyed by UniqueID, so several instances on one
' page keep separate paging state.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Mail

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Settings
Imports beldaVan.Support
Imports beldaVan.Core.Support
Imports BrivaVan.Data
Imports PriteLix
Imports PriteLix.Title


Namespace BrivaVan.Control
    Public Class SeriesControl
        Inherits System.Web.UI.UserControl

        ''' <summary>
        ''' Raised after a pager click or Repage changes PageIndex; the control does not rebind
        ''' itself, so whoever handles the event must call LoadData again.
        ''' </summary>
        Public Event UpdateControl()

        Protected WithEvents resultsTitle As System.Web.UI.WebControls.Label
        Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
        Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
        Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
        Protected WithEvents lblNoRecords_2 As System.Web.UI.WebControls.HyperLink
        Protected WithEvents GraphGrid As System.Web.UI.WebControls.DataGrid
        Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
        Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents artFilter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents rowResultHeader As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowItemHeader As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowResultFooter As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlTable

        ''' <summary>
        ''' Set in LoadData from the series link columns; when it is empty, itemClick falls back to
        ''' the section type's PrintLink.
        ''' </summary>
        Private CommonURL As String
        ''' <summary>
        ''' CSS class applied on mouseover of each data row; an empty value skips the hover handlers
        ''' entirely.
        ''' </summary>
        Private cssHighlight As String

        ''' <summary>
        ''' sectionType, GraphStyle, DateField, chartPeriod and DataFormat are filled in LoadData
        ''' before DataBind, because GraphGrid_ItemDataBound reads them for every row.
        ''' </summary>
        Private sectionType As Integer
        Private GraphStyle As Integer
        Private DateField As String = ""
        Private chartPeriod As Integer
        Private DataFormat As Integer

        Dim objUtils As PriteLix.Support.DBConvertNulls
        Dim objHub As Data.Hub
        Dim objPageUtils As beldaVan.Support.Utilities
        Dim objControlUtils As beldaVan.Support.DropDowns

        ''' <summary>
        ''' Read from the request's HttpContext items when the control is constructed; if no entry
        ''' exists, this is Nothing and the first use in LoadData throws into its catch block.
        ''' </summary>
        Private _portalSettings As PortalSettings = CType(System.Web.HttpContext.Current.Items("PortalSettings"), PortalSettings)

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
            'Put user code to initialize the page here
        End Sub

        ''' <summary>
        ''' Returns True once binding and paging setup finish; any exception is published and the
        ''' function falls through, returning the default False.
        ''' </summary>
        Public Function LoadData(ByVal drGraph As DataRowView, ByVal drSeries As DataRowView, ByVal dvData As DataView) As Boolean

            Try
                Me.cssHighlight = drGraph("CssHighlight")


                Me.sectionType = drSeries("ChartType")
                Me.GraphStyle = drSeries("GraphStyle")
                Me.chartPeriod = drGraph("chartPeriod")
                Me.DataFormat = drSeries("DataFormat")


                Me.CommonURL = _portalSettings.Utilities.BuildLink(drSeries("LinkInternal"), drSeries("LinkType"), drSeries("LinkItemID"), drSeries("LinkElementsID"), drSeries("LinkTabID"), drSeries("LinkURL"), drSeries("LinkPortalID"), drSeries("AppendVars"), True)

                ' Picks the column that non-time rows show as their value: 0 uses LastUpdated, 1
                ' uses CreatedDate, and -1, 2 or 3 use the section type's default. Any other style
                ' uses the series' own DateField, or the section default when that is blank; for
                ' example, style 5 with an empty DateField uses the section default.
                Select Case GraphStyle
                    Case 0
                        DateField = "LastUpdated"
                    Case 1
                        DateField = "CreatedDate"
                    Case -1, 2, 3
                        ' Year, Period or Period overall
                        DateField = _portalSettings.SectionTypes.Section(Me.sectionType).DateField
                    Case Else
                        If drSeries("DateField").Length = 0 Then
                            DateField = _portalSettings.SectionTypes.Section(Me.sectionType).DateField
                        Else
                            DateField = drSeries("DateField")
                        End If
                End Select

                Dim sCType As String = ""
                Dim recordCnt As Integer = dvData.Count

                lblPageCount.Visible = True
                RecordCount.Visible = True
                ' DataFormat 0 means each row is a time bucket, so the unit word comes from
                ' chartPeriod; otherwise the section type's title names the rows.
                If Me.DataFormat = 0 Then
                    Select Case chartPeriod
                        Case 1
                            sCType = "Week"
                        Case -1
                            sCType = "Hour"
                        Case 2
                            sCType = "Month"
                        Case 3
                            sCType = "Year"
                        Case Else
                            sCType = "Day"
                    End Select
                Else
                    sCType = _portalSettings.SectionTypes.Section(Me.sectionType).Title
                End If

                ' The plural is formed by adding "s": one row gives "1 Week found", and three give
                ' "3 Weeks found".
                If recordCnt > 0 Then
                    If recordCnt = 1 Then
                        RecordCount.Text = Convert.ToString(recordCnt) & " " & sCType & " found"
                    Else
                        RecordCount.Text = Convert.ToString(recordCnt) & " " & sCType & "s found"
                    End If
                    lblNoRecords_1.Visible = False
                    lblNoRecords_2.Visible = False
                    GraphGrid.Visible = True
                Else
                    ' With no rows, the count and grid are hidden and the no-records label and
                    ' link are shown.
                    lblPageCount.Visible = False
                    If Not Request.QueryString("cNode") = "" Then
                        lblNoRecords_1.Visible = True
                        lblNoRecords_2.Visible = True
                    End If
                    RecordCount.Visible = False
                    lblNoRecords_1.Visible = True
                    lblNoRecords_2.Visible = True

                    GraphGrid.Visible = False
                End If

                ' Rebuilds the page-size dropdown from numElements; the current selection is
                ' parsed with 0 as the fallback when it isn't a number.
                beldaVan.Core.Support.DropDowns.PerPageDropdown(ps, beldaVan.Settings.PortalSettings.ReturnInt(ps.SelectedValue, 0), drGraph("numElements"), 5, " items/page")
                ' On first load, one page holds numElements rows, starting at page 0. On postback,
                ' the size is numElements times the dropdown multiplier. For example, 10 × 2 gives
                ' 20, and 45 rows then make Ceiling(2.25) = 3 pages, so a stored index of 5 is
                ' clamped to 2. With 0 rows, Math.Max keeps the total at 1, so the index becomes
                ' 0.
                If Not Page.IsPostBack Then
                    GraphGrid.PageSize = drGraph("numElements")
                    GraphGrid.CurrentPageIndex = 0
                Else
                    GraphGrid.PageSize = drGraph("numElements") * beldaVan.Settings.PortalSettings.ReturnInt(ps.SelectedValue, 1)
                    Dim pageTotal As Integer = Math.Max(1, CInt(Math.Ceiling(recordCnt / GraphGrid.PageSize)))
                    If Me.PageIndex >= pageTotal Then
                        Me.PageIndex = pageTotal - 1
                    End If
                    GraphGrid.CurrentPageIndex = Me.PageIndex
                End If

                GraphGrid.DataSource = dvData
                GraphGrid.DataBind()

                ' Stored so the next postback's pager handler can bound next and last before the
                ' grid is bound again.
                Me.PageCount = GraphGrid.PageCount


                ' When paging is off, the page and record labels are hidden, and the pager buttons
                ' keep whatever visibility the markup gave them.
                If drGraph("ShowPaging") Then
                    If Not GraphGrid.CurrentPageIndex = 0 Then
                        Firstbutton.Visible = True
                        Prevbutton.Visible = True
                    Else
                        Firstbutton.Visible = False
                        Prevbutton.Visible = False
                    End If
                    ' On a single-page result, both tests hide their buttons, so none of the four
                    ' links shows.
                    If Not GraphGrid.CurrentPageIndex = GraphGrid.PageCount - 1 Then
                        Nextbutton.Visible = True
                        Lastbutton.Visible = True
                    Else
                        Nextbutton.Visible = False
                        Lastbutton.Visible = False
                    End If

                    ' CurrentPageIndex is zero-based, so 1 is added for display.
                    lblPageCount.Text = "Page " & GraphGrid.CurrentPageIndex + 1 & " of " & GraphGrid.PageCount & " - "


                    PageOptions.Visible = True
                    ps.Visible = True
                    updatebutton.Visible = True

                Else
                    lblPageCount.Visible = False
                    RecordCount.Visible = False
                End If

                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Function

        ''' <summary>
        ''' Runs once per grid row during DataBind; only Item and AlternatingItem rows are filled,
        ''' and header, footer and pager rows are skipped. The mouseout handler restores the grid's
        ''' item or alternating class, matching the row's own style.
        ''' </summary>
        Public Sub GraphGrid_ItemDataBound(ByVal Sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles GraphGrid.ItemDataBound
            Dim cssClass As String = ""
            Try

                If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then

                    ' Length is used as a Boolean, so any non-empty class name enables the hover
                    ' script.
                    If cssHighlight.Length Then
                        e.Item.Attributes.Add("onmouseover", "this.className='" & Me.cssHighlight & "'")
                        If e.Item.ItemType = ListItemType.Item Then
                            e.Item.Attributes.Add("onmouseout", "this.className='" & Me.GraphGrid.ItemStyle.CssClass.ToString() & "'")
                        Else
                            e.Item.Attributes.Add("onmouseout", "this.className='" & Me.GraphGrid.AlternatingItemStyle.CssClass.ToString() & "'")
                        End If
                    End If

                    ' The item template must contain an sTitle hyperlink and an sValue label; if
                    ' either is missing, the assignments below throw, and the exception is
                    ' published.
                    Dim theTitle As HyperLink = e.Item.FindControl("sTitle")

                    Dim theItem As Label = e.Item.FindControl("sValue")

                    ' Time-bucket rows take their label from the period's own column (aWeek, aHour
                    ' and so on) when GraphStyle is -2, and from theValue otherwise. A month
                    ' number is joined to "/1/1970" and formatted as "MMMM"; under a month-first
                    ' date format, 3 becomes "3/1/1970" and shows as "March".
                    If Me.DataFormat = 0 Then
                        If Me.GraphStyle = -2 Then
                            Select Case chartPeriod
                                Case 1
                                    theTitle.Text = DataBinder.Eval(e.Item.DataItem, "aWeek")
                                Case -1
                                    theTitle.Text = DataBinder.Eval(e.Item.DataItem, "aHour")
                                Case 2
                                    theTitle.Text = Format(CDate(DataBinder.Eval(e.Item.DataItem, "aMonth") & "/1/1970"), "MMMM")
                                Case 3
                                    theTitle.Text = DataBinder.Eval(e.Item.DataItem, "aYear")
                                Case Else
                                    theTitle.Text = DataBinder.Eval(e.Item.DataItem, "aDay")
                            End Select
                        Else
                            If chartPeriod = 2 Then
                                theTitle.Text = Format(CDate(DataBinder.Eval(e.Item.DataItem, "theValue") & "/1/1970"), "MMMM")
                            Else
                                theTitle.Text = DataBinder.Eval(e.Item.DataItem, "theValue")
                            End If
                        End If
                    Else
                        ' Section rows show the section type's title column and link through
                        ' itemClick, using the row's ID column.
                        theTitle.Text = DataBinder.Eval(e.Item.DataItem, _portalSettings.SectionTypes.Section(Me.sectionType).TitleField)
                        theTitle.NavigateUrl = itemClick(DataBinder.Eval(e.Item.DataItem, _portalSettings.SectionTypes.Section(Me.sectionType).IDField))
                    End If
                    ' The value cell shows theTotal for time buckets or GraphStyle -2; otherwise
                    ' it shows the date column LoadData chose.
                    If Me.DataFormat = 0 Then
                        theItem.Text = DataBinder.Eval(e.Item.DataItem, "theTotal")
                    Else
                        If Me.GraphStyle = -2 Then
                            theItem.Text = DataBinder.Eval(e.Item.DataItem, "theTotal")
                        Else
                            theItem.Text = DataBinder.Eval(e.Item.DataItem, Me.DateField)
                        End If
                    End If

                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Appends the section type's code and the ID as a query parameter to CommonURL, adding "?"
        ''' or "&amp;" as needed. For example, "page.aspx" gives "page.aspx?code=7", and
        ''' "page.aspx?a=1" gives "page.aspx?a=1&amp;code=7"; a URL already ending in "?" or "&amp;"
        ''' is used as it stands.
        ''' </summary>
        Public Function itemClick(ByVal ID As Integer) As String
            Try
                If Not CommonURL = "" Then

                    Dim sPrefix As String
                    If CommonURL.ToString().EndsWith("?") = True Then
                        sPrefix = CommonURL.ToString
                    ElseIf CommonURL.ToString().EndsWith("&") = True Then
                        sPrefix = CommonURL.ToString
                    Else
                        If CommonURL.ToString().IndexOf("?") > 0 Then
                            sPrefix = CommonURL.ToString & "&"
                        Else
                            sPrefix = CommonURL.ToString & "?"
                        End If
                    End If
                    Return sPrefix & _portalSettings.SectionTypes.Section(sectionType).Code & "=" & ID
                Else
                    Return _portalSettings.SectionTypes.Section(sectionType).PrintLink(ID)
                End If
            Catch ex As Exception
                ' ThreadAbortException is not published; on any error, the function returns
                ' Nothing, so the row's link is left without a target.
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Function

        ''' <summary>
        ''' CommandArgument is read late-bound from the clicked button; "next", "prev" and "last"
        ''' move within the PageCount saved at the last bind, and any other value goes to the first
        ''' page. For example, with 3 pages at index 2, "next" leaves the index at 2.
        ''' </summary>
        Public Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
            Dim arg As String = sender.CommandArgument
            Select Case arg
                Case "next"
                    If Me.PageIndex < (PageCount - 1) Then Me.PageIndex += 1
                Case "prev"
                    If Me.PageIndex > 0 Then Me.PageIndex -= 1
                Case "last"
                    Me.PageIndex = PageCount - 1
                Case Else
                    Me.PageIndex = 0
            End Select
            RaiseEvent UpdateControl()
        End Sub

        ''' <summary>
        ''' Has no Handles clause, so it runs only where markup or other code attaches it; it
        ''' returns to the first page before asking for a rebind.
        ''' </summary>
        Public Sub Repage(ByVal sender As Object, ByVal e As EventArgs)
            Me.PageIndex = 0
            RaiseEvent UpdateControl()
        End Sub

        ''' <summary>
        ''' A missing ViewState entry converts to 0, so a first request reads page 0.
        ''' </summary>
        Public Property PageIndex() As Integer
            Get
                Return CType(ViewState(Me.UniqueID & "_PageIndex"), Integer)
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_PageIndex") = Value
            End Set
        End Property

        Public Property PageCount() As Integer
            Get
                Return CType(ViewState(Me.UniqueID & "_PageCount"), Integer)
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_PageCount") = Value
            End Set
        End Property
    End Class
End Namespace
