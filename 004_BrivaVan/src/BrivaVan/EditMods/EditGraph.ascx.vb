' Lets an editor manage the graphs of a portal and the data series of one selected graph: a graph
' list and a series list, each with add, edit, delete and ON/OFF buttons, plus an edit pane for
' each kind of record. Page_Init fetches or creates shared dropdown, utility and data-hub helpers.
' Page_Load rebinds the controls inside the two tab templates and, on the first request only,
' picks the starting graph from the module configuration or the itemid query value. Each handler
' either fills an edit pane, with defaults or from a Hub.Graph read, or saves, deletes or flips a
' record through Hub.Graph, and writes the same status text into both message controls; most then
' call SetReturn, which rebuilds both lists from the database for the current graph. IDGraph and
' IDSeries persist in ViewState between postbacks, and 0 in either makes the matching save handler
' add a record instead of updating one.
Imports System.Web.UI.WebControls

Namespace BrivaVan.EditMods
    Public Class EditGraph
        Inherits beldaVan.PortalModuleControl

        ''' <summary>
        ''' The base class's object store is reached through portalModule, so it must point at this
        ''' instance before Page_Init's ReadObject and SetObject calls run; CurrentUser, PortalID
        ''' and ModuleConfiguration are also read through it later.
        ''' </summary>
        Sub New()
            portalModule = Me
        End Sub

#Region " Properties "
        ''' <summary>
        ''' Graph id from the itemid query value, read only on the first request. It is not kept in
        ''' ViewState, so it stays 0 on postbacks and whenever the query value is absent.
        ''' </summary>
        Private itemId As Integer = 0

        ''' <summary>
        ''' Id of the graph whose series are listed and that updateStats_Click saves to. It is kept
        ''' in ViewState under the control's UniqueID, so two instances on one page don't share it.
        ''' A missing entry converts to 0, which updateStats_Click treats as a new graph.
        ''' </summary>
        Public Property IDGraph() As Integer
            Get
                Return CType(ViewState(Me.UniqueID & "_IDGraph"), Integer)
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_IDGraph") = Value
            End Set
        End Property
        ''' <summary>
        ''' Id of the series open in the edit pane, stored under the key suffix _IDGraphSeries. 0,
        ''' which is also the value when nothing is stored, makes updateSeries_Click add a new
        ''' series under IDGraph instead of updating.
        ''' </summary>
        Public Property IDSeries() As Integer
            Get
                Return CType(ViewState(Me.UniqueID & "_IDGraphSeries"), Integer)
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_IDGraphSeries") = Value
            End Set
        End Property
        ''' <summary>
        ''' Address to send the user back to, filled once on the first request by Page_Load; a
        ''' missing entry reads back as Nothing.
        ''' </summary>
        Public Property txtURLReferrer() As String
            Get
                Return CType(ViewState(Me.UniqueID & "_txtURLReferrer"), String)
            End Get
            Set(ByVal Value As String)
                ViewState(Me.UniqueID & "_txtURLReferrer") = Value
            End Set
        End Property
        ''' <summary>
        ''' Sort value of the series in the edit pane, carried across the postback between opening
        ''' the pane and saving it. SeriesAddBtn_Click sets 999, SeriesEditBtn_Click copies the
        ''' stored value, and updateSeries_Click passes it on unchanged; no control on the page
        ''' edits it.
        ''' </summary>
        Public Property Sort() As Integer
            Get
                Return CType(ViewState(Me.UniqueID & "_Sort"), Integer)
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_Sort") = Value
            End Set
        End Property
#End Region

        Protected WithEvents tblSeries As System.Web.UI.HtmlControls.HtmlTable

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        Protected WithEvents StatsGroupBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents tabGraph As Infragistics.WebUI.UltraWebTab.UltraWebTab
        Protected WithEvents tabSeries As Infragistics.WebUI.UltraWebTab.UltraWebTab
        ''' <summary>
        ''' The s fields are replaced on each request by SetTabGraph with the instances found in
        ''' tabGraph, and the p fields by SetTabSeries with those in tabSeries; the other declared
        ''' controls are used as declared.
        ''' </summary>
        Protected WithEvents sTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents sPortalID As System.Web.UI.WebControls.DropDownList
        Protected WithEvents sHeader As System.Web.UI.WebControls.TextBox
        Protected WithEvents sFooter As System.Web.UI.WebControls.TextBox
        Protected WithEvents sNumOfElements As System.Web.UI.WebControls.TextBox
        Protected WithEvents sChartPeriod As System.Web.UI.WebControls.DropDownList
        Protected WithEvents sOutputType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents sRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents sShowGraph As System.Web.UI.WebControls.CheckBox
        Protected WithEvents sShowData As System.Web.UI.WebControls.CheckBox
        Protected WithEvents sShowPaging As System.Web.UI.WebControls.CheckBox
        Protected WithEvents sGraphType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents sGraphWidth As System.Web.UI.WebControls.TextBox
        Protected WithEvents sGraphHeight As System.Web.UI.WebControls.TextBox
        Protected WithEvents sCSSHighlight As beldaVan.Support.CssControl
        Protected WithEvents sGraphColor As beldaVan.Support.ColorControl
        Protected WithEvents sGraphScroll As System.Web.UI.WebControls.DropDownList
        Protected WithEvents sLegendMode As System.Web.UI.WebControls.DropDownList
        Protected WithEvents sLegendFormat As System.Web.UI.WebControls.TextBox
        Protected WithEvents curSeriesName As System.Web.UI.WebControls.TextBox
        Protected WithEvents SeriesList As System.Web.UI.WebControls.ListBox
        Protected WithEvents SeriesReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents SeriesEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents SeriesAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents SeriesDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents updateSeries As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelSeries As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditSeriesPane As System.Web.UI.WebControls.Panel
        Protected WithEvents pName As System.Web.UI.WebControls.TextBox
        Protected WithEvents pDateField As System.Web.UI.WebControls.TextBox
        Protected WithEvents pGraphStyle As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pGraphType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pDataFormat As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pListType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pDate As Dune5.WebControls.DateTimePicker
        Protected WithEvents pSetDate As System.Web.UI.WebControls.Button
        Protected WithEvents pRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pFilter As beldaVan.Support.GlobalControl
        Protected WithEvents pAppendVars As System.Web.UI.WebControls.TextBox
        Protected WithEvents pSelectType As beldaVan.Support.SectionControl
        Protected WithEvents pPageType As beldaVan.Support.PageControl
        Protected WithEvents pSectionType As beldaVan.Support.SectionControl
        Protected WithEvents pObeyIgnore As System.Web.UI.WebControls.DropDownList
        Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents StatsList As System.Web.UI.WebControls.ListBox
        Protected WithEvents StatsReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents StatsEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents StatsAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents StatsDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents updateStats As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelStats As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditStatsPane As System.Web.UI.WebControls.Panel
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel

        Private designerPlaceholderDeclaration As System.Object

#End Region

        Private objUtils As PriteLix.Support.DBConvertNulls
        ''' <summary>
        ''' Shared helpers, looked up or created in Page_Init; every later method assumes they are
        ''' set.
        ''' </summary>
        Private objControlUtils As beldaVan.Support.DropDowns
        Private objPageUtils As beldaVan.Support.Utilities
        Private objHub As BrivaVan.Data.Hub

        Private portalModule As beldaVan.PortalModuleControl

        ''' <summary>
        ''' For each helper, ReadObject tries to fetch an instance already stored under its key.
        ''' Only when that fails is a new one built from the connection string in Context.Items and
        ''' stored with SetObject, whose return value becomes the field. Init runs before Load and
        ''' before all postback events, so the helpers are ready for every later method.
        ''' </summary>
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            'INITIALIZE LOCAL class controls
            If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) = True Then
                objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CType(Context.Items("connectionString"), String), Context, Request), 0)
            End If
            If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) = True Then
                objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Context.Items("connectionString"), String), Context, Request, Application, Server), 0)
            End If
            'DAL
            'Hub
            If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) = True Then
                objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(CType(Context.Items("connectionString"), String)), 0)
            End If
        End Sub

        ''' <summary>
        ''' The series-pane controls live inside the tabSeries template, so the declared fields are
        ''' rebound with FindControl on every request after SetInfragistics has run on the tab. A
        ''' name missing from the template leaves its field Nothing, and a control of another type
        ''' makes the implicit conversion throw InvalidCastException.
        ''' </summary>
        Private Sub SetTabSeries()
            objPageUtils.SetInfragistics(Me.tabSeries)
            Me.pName = Me.tabSeries.FindControl("pName")
            Me.pListType = Me.tabSeries.FindControl("pListType")
            Me.pDate = Me.tabSeries.FindControl("pDate")
            Me.pSetDate = Me.tabSeries.FindControl("pSetDate")
            Me.pRelease = Me.tabSeries.FindControl("pRelease")
            Me.pFilter = Me.tabSeries.FindControl("pFilter")
            Me.pAppendVars = Me.tabSeries.FindControl("pAppendVars")
            Me.pSelectType = Me.tabSeries.FindControl("pSelectType")
            Me.pSectionType = Me.tabSeries.FindControl("pSectionType")
            Me.pPageType = Me.tabSeries.FindControl("pPageType")
            Me.pObeyIgnore = Me.tabSeries.FindControl("pObeyIgnore")
            Me.pDateField = Me.tabSeries.FindControl("pDateField")
            Me.pGraphStyle = Me.tabSeries.FindControl("pGraphStyle")
            Me.pGraphType = Me.tabSeries.FindControl("pGraphType")
            Me.pDataFormat = Me.tabSeries.FindControl("pDataFormat")
        End Sub
        ''' <summary>
        ''' Same rebinding for the graph-pane controls inside tabGraph; every s field is read from
        ''' this tab only.
        ''' </summary>
        Private Sub SetTabGraph()
            objPageUtils.SetInfragistics(Me.tabGraph)
            Me.sTitle = Me.tabGraph.FindControl("sTitle")
            Me.sPortalID = Me.tabGraph.FindControl("sPortalID")
            Me.sHeader = Me.tabGraph.FindControl("sHeader")
            Me.sFooter = Me.tabGraph.FindControl("sFooter")
            Me.sNumOfElements = Me.tabGraph.FindControl("sNumOfElements")
            Me.sChartPeriod = Me.tabGraph.FindControl("sChartPeriod")
            Me.sOutputType = Me.tabGraph.FindControl("sOutputType")
            Me.sRelease = Me.tabGraph.FindControl("sRelease")
            Me.sShowGraph = Me.tabGraph.FindControl("sShowGraph")
            Me.sShowData = Me.tabGraph.FindControl("sShowData")
            Me.sShowPaging = Me.tabGraph.FindControl("sShowPaging")
            Me.sGraphType = Me.tabGraph.FindControl("sGraphType")
            Me.sGraphWidth = Me.tabGraph.FindControl("sGraphWidth")
            Me.sGraphHeight = Me.tabGraph.FindControl("sGraphHeight")
            Me.sGraphScroll = Me.tabGraph.FindControl("sGraphScroll")
            Me.sGraphColor = Me.tabGraph.FindControl("sGraphColor")
            Me.sLegendMode = Me.tabGraph.FindControl("sLegendMode")
            Me.sLegendFormat = Me.tabGraph.FindControl("sLegendFormat")
            Me.sCSSHighlight = Me.tabGraph.FindControl("sCSSHighlight")
        End Sub

        ''' <summary>
        ''' Runs on every request before the postback event handlers, so the tab rebinding done here
        ''' is what makes the pane controls usable inside them.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Me.SetTabGraph()
            Me.SetTabSeries()
            Me.pDate.YearLowerBound = -50

            ' Returning false from the confirm dialog stops the image button from posting back, so
            ' the delete handler never runs when the user cancels.
            Me.StatsDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            Me.SeriesDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            'Change the icon image and link based on the help key
            If Me.objPageUtils.ReturnHelpEditLink(Me.helpImage) Then
                If Not Page.IsStartupScriptRegistered("launchEditHelp") Then
                    Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
                End If
            End If
            ' Everything below runs only on the first request. On postbacks the graph id comes
            ' from ViewState, and the lists are rebuilt by each handler through SetReturn.
            If Not Me.Page.IsPostBack Then
                'BE SURE TO CHECK FOR AN Override ID
                If Not Me.Request.Params("itemid") Is Nothing Then
                    ' Int32.Parse throws FormatException for a non-numeric value, such as
                    ' itemid=abc.
                    itemId = Int32.Parse(Me.Request("itemid"))
                End If

                'Keep track of where we should send the user back to
                If Not Me.portalModule Is Nothing Then
                    ' ReturnToPage looks up a stored return page for this user and portal; when it
                    ' yields nothing, the browser's referrer is used below instead.
                    Me.txtURLReferrer = Me.objPageUtils.ReturnToPage(Me.portalModule.CurrentUser.UserID, Context.Items("System.PortalID"))
                End If
                ' In VB, Nothing = "" is True, so a Nothing result from ReturnToPage also falls
                ' through to the referrer.
                If Me.txtURLReferrer = "" Then
                    If Not Me.Request.UrlReferrer Is Nothing Then
                        Me.txtURLReferrer = Me.Request.UrlReferrer.ToString()
                    End If
                End If

                ' A module configured for a single item edits its configured graph. Otherwise the
                ' id comes from itemid, which is 0 when the query value was absent, and that 0 is
                ' what GetProperty and every later save receive.
                If Me.portalModule.ModuleConfiguration Is Nothing = False AndAlso _
                        Me.portalModule.ModuleConfiguration.SingleItem Then
                    'Normal Module
                    Me.IDGraph = Me.portalModule.ModuleConfiguration.ItemID
                    Me.GetProperty(Me.portalModule.ModuleConfiguration.ItemID)
                Else
                    'Edit-Button Module
                    Me.IDGraph = Me.itemId
                    Me.GetProperty(Me.itemId)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds both lists for the current IDGraph after a handler has changed data or the
        ''' selection, so the ON/OFF labels, titles and curSeriesName match the database.
        ''' </summary>
        Private Sub SetReturn(Optional ByVal aSection As Integer = 0)
            Me.GetProperty(Me.IDGraph)
        End Sub


        ''' <summary>
        ''' Fills the portal dropdown, the graph list for the selected portal and the series list of
        ''' graph theID, and shows theID's title in curSeriesName. Each list item's value is the
        ''' record id that the buttons later read back through SelectedValue.
        ''' </summary>
        Private Sub GetProperty(ByVal theID As Integer, Optional ByVal aSection As Integer = 0)
            Dim objDR As SqlClient.SqlDataReader
            'Load the portals of Learning
            Me.objControlUtils.PortalDropdown(Me.PortalList, ReturnInt(Me.PortalList.SelectedValue, Me.portalModule.PortalID), "No Portals", False, ReturnInt(Me.Context.Items("Common.PortalID"), -1))

            ' The portal dropdown is filled first because the graph query below filters on its
            ' selected value, and the current selection is passed so a postback keeps the chosen
            ' portal. This placeholder stays when no graph row has IDGraph equal to theID, for
            ' example theID 0 after an add or a delete, or a graph from another portal.
            Me.curSeriesName.Text = "<Not selected>"

            Me.StatsList.Items.Clear()
            ' The graph query receives the selected portal, with -1 as ReturnInt's fallback when
            ' the selection is not numeric.
            objDR = Me.objHub.Graph.GetGraphSR(ReturnInt(Me.PortalList.SelectedValue, -1))
            If objDR Is Nothing = False AndAlso objDR.HasRows Then
                Do While objDR.Read()
                    If objDR.Item("IDGraph") = theID Then
                        Me.curSeriesName.Text = objDR.Item("Title")
                    End If
                    ' A Release of 1 or more is labelled ( ON ), anything lower (OFF); for
                    ' example, Release 2 with title Visits lists as "( ON ) Visits", Release 0 as
                    ' "(OFF) Visits".
                    If objDR.Item("Release") >= 1 Then
                        Me.StatsList.Items.Add(New ListItem("( ON ) " & objDR.Item("Title"), objDR.Item("IDGraph")))
                    Else
                        Me.StatsList.Items.Add(New ListItem("(OFF) " & objDR.Item("Title"), objDR.Item("IDGraph")))
                    End If
                Loop
            Else
                ' This placeholder's value equals its text, so IsNumeric rejects it and the graph
                ' buttons show their select-first warning instead of acting on it.
                Me.StatsList.Items.Add("No Graphs")
            End If
            ' The reader is closed before objDR is reused for the series query below.
            If objDR Is Nothing = False Then
                objDR.Close()
            End If

            Me.SeriesList.Items.Clear()
            'load the SubColumns of a group (if selected)
            objDR = Me.objHub.Graph.GetGraphSeriesSR(theID, True)
            ' Series of graph theID, labelled by the same Release rule as graphs, with
            ' IDGraphSeries as each item's value; the No Series placeholder is rejected by the
            ' series buttons through IsNumeric in the same way.
            If objDR Is Nothing = False AndAlso objDR.HasRows Then
                Do While objDR.Read()
                    If objDR.Item("Release") >= 1 Then
                        Me.SeriesList.Items.Add(New ListItem("( ON ) " & objDR.Item("Title"), objDR.Item("IDGraphSeries")))
                    Else
                        Me.SeriesList.Items.Add(New ListItem("(OFF) " & objDR.Item("Title"), objDR.Item("IDGraphSeries")))
                    End If
                Loop
            Else
                Me.SeriesList.Items.Add("No Series")
            End If
            If objDR Is Nothing = False Then
                objDR.Close()
            End If
        End Sub


        ''' <summary>
        ''' Only the graph list depends on the portal. IDGraph is left unchanged, so after the
        ''' switch the series list still refers to the graph chosen before.
        ''' </summary>
        Private Sub StatusPortals_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
            Me.theMessage.MessageType = beldaVan.TypMessages.Info
            Me.theMessage.TextMessage = "Switched Portals"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Info
            Me.theMessage2.TextMessage = "Switched Portals"
            Me.SetReturn()
        End Sub

        ''' <summary>
        ''' Hiding the pane drops the unsaved edits; IDGraph keeps whatever value the add or edit
        ''' handler left, so the series list stays on that graph.
        ''' </summary>
        Private Sub cancelStats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelStats.Click
            Me.EditStatsPane.Visible = False
            Me.theMessage.MessageType = beldaVan.TypMessages.None
            Me.theMessage.TextMessage = "The operation was canceled"
            Me.theMessage2.MessageType = beldaVan.TypMessages.None
            Me.theMessage2.TextMessage = "The operation was canceled"
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
            Me.SetReturn()
        End Sub
        ''' <summary>
        ''' Setting IDGraph to 0 is what makes the later updateStats_Click call AddGraph. SetReturn
        ''' sees the same 0, so while the pane is open the series list is loaded for id 0. The
        ''' defaults 10, 400 and 300 match the fallbacks used in updateStats_Click.
        ''' </summary>
        Private Sub StatsAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatsAddBtn.Click
            Me.theMessage.MessageType = beldaVan.TypMessages.Info
            Me.theMessage.TextMessage = "Add-mode enabled"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Info
            Me.theMessage2.TextMessage = "Add-mode enabled"
            Me.EditStatsPane.Visible = True
            Me.IDGraph = 0
            Me.sTitle.Text = ""
            Me.sCSSHighlight.Text = ""
            Me.objControlUtils.PortalDropdown(Me.sPortalID, portalModule.PortalID, "No Portals", True, ReturnInt(Me.Context.Items("Common.PortalID"), -1))
            Me.sHeader.Text = ""
            Me.sFooter.Text = ""
            Me.sNumOfElements.Text = "10"

            Me.sGraphColor.Text = ""

            Me.objControlUtils.PeriodDropdown(Me.sChartPeriod, 0, True)

            Me.objControlUtils.ReleaseDropdown(Me.sRelease, 0, False, "Internal Only")
            Me.objControlUtils.ChartOutputDropdown(Me.sOutputType, 0)
            Me.objControlUtils.GraphTypeDropdown(Me.sGraphType, 0)
            Me.objControlUtils.TrueFalseDropdown(Me.sGraphScroll, 0)
            Me.objControlUtils.LegendLocationDropdown(Me.sLegendMode, 0)
            Me.sLegendFormat.Text = ""
            Me.sGraphWidth.Text = "400"
            Me.sGraphHeight.Text = "300"

            Me.sShowGraph.Checked = True
            Me.sShowData.Checked = True
            Me.sShowPaging.Checked = True

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
            Me.SetReturn()
        End Sub

        ''' <summary>
        ''' Deletes the graph selected in the list, which need not be the one in IDGraph. IDGraph is
        ''' then reset to 0, so SetReturn shows no graph's series, and a save from a pane still open
        ''' would add a new graph.
        ''' </summary>
        Private Sub StatsDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatsDeleteBtn.Click
            If Not Me.StatsList.SelectedItem Is Nothing AndAlso IsNumeric(Me.StatsList.SelectedValue) Then
                Me.objHub.Graph.DeleteGraph(CType(Me.StatsList.SelectedValue(), Integer))
                Me.theMessage.MessageType = beldaVan.TypMessages.None
                Me.theMessage.TextMessage = "Graph deleted"
                Me.theMessage2.MessageType = beldaVan.TypMessages.None
                Me.theMessage2.TextMessage = "Graph deleted"
                Me.IDGraph = 0
            Else
                Me.theMessage.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage.TextMessage = "Please select a Graph to delete first"
                Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage2.TextMessage = "Please select a Graph to delete first"
                Me.EditStatsPane.Visible = False
            End If
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
            Me.SetReturn()
        End Sub
        ''' <summary>
        ''' Copies the stored graph into the pane and makes it the current graph by setting IDGraph,
        ''' so a later save updates it and SetReturn lists its series.
        ''' </summary>
        Private Sub StatsEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatsEditBtn.Click
            Dim objDR As SqlClient.SqlDataReader
            If Not Me.StatsList.SelectedItem Is Nothing AndAlso IsNumeric(Me.StatsList.SelectedValue) Then
                objDR = Me.objHub.Graph.GetSingleGraph(CType(Me.StatsList.SelectedValue(), Integer))
                ' The Finally closes the reader whether the fill succeeds or a column conversion
                ' throws, for example a DBNull column assigned to a Text property.
                Try
                ' No reader, or no row, shows the error and hides the pane without changing
                ' IDGraph.
                If Not objDR Is Nothing AndAlso objDR.Read() Then
                    Me.IDGraph = objDR.Item("IDGraph")
                    Me.sTitle.Text = objDR.Item("Title")

                    Me.sCSSHighlight.Text = objDR.Item("CSSHighlight")
                    Me.objControlUtils.PortalDropdown(Me.sPortalID, objDR.Item("PortalID"), "No Portals", True, ReturnInt(Me.Context.Items("Common.PortalID"), -1))
                    Me.sHeader.Text = objDR.Item("DisplayTitle")
                    Me.sFooter.Text = objDR.Item("Footer")
                    Me.sNumOfElements.Text = objDR.Item("numElements")

                    Me.objControlUtils.PeriodDropdown(Me.sChartPeriod, objDR.Item("ChartPeriod"), True)

                    Me.objControlUtils.ReleaseDropdown(Me.sRelease, objDR.Item("Release"), False, "Internal Only")
                    Me.objControlUtils.ChartOutputDropdown(Me.sOutputType, objDR.Item("OutputType"))
                    Me.objControlUtils.GraphTypeDropdown(Me.sGraphType, objDR.Item("GraphType"))
                    Me.objControlUtils.TrueFalseDropdown(Me.sGraphScroll, objDR.Item("GraphScroll"))
                    Me.objControlUtils.LegendLocationDropdown(Me.sLegendMode, objDR.Item("LegendMode"))
                    Me.sGraphColor.Text = objDR.Item("GraphColor")
                    Me.sLegendFormat.Text = objDR.Item("LegendFormat")
                    Me.sGraphWidth.Text = objDR.Item("GraphWidth")
                    Me.sGraphHeight.Text = objDR.Item("GraphHeight")

                    Me.sShowGraph.Checked = objDR.Item("ShowGraph")
                    Me.sShowData.Checked = objDR.Item("ShowData")
                    Me.sShowPaging.Checked = objDR.Item("ShowPaging")

                    Me.EditStatsPane.Visible = True
                    Me.theMessage.MessageType = beldaVan.TypMessages.Info
                    Me.theMessage.TextMessage = "Graph edit-mode enabled."
                    Me.theMessage2.MessageType = beldaVan.TypMessages.Info
                    Me.theMessage2.TextMessage = "Graph edit-mode enabled."
                Else
                    Me.theMessage.MessageType = beldaVan.TypMessages.Danger
                    Me.theMessage.TextMessage = "Error reading the Graph."
                    Me.theMessage2.MessageType = beldaVan.TypMessages.Danger
                    Me.theMessage2.TextMessage = "Error reading the Graph."
                    Me.EditStatsPane.Visible = False
                End If
                Finally
                If Not objDR Is Nothing Then
                    objDR.Close()
                End If
                End Try
            Else
                Me.theMessage.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage.TextMessage = "Please select a Graph to edit first"
                Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage2.TextMessage = "Please select a Graph to edit first"
                Me.EditStatsPane.Visible = False
            End If
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
            Me.SetReturn()
        End Sub
        Private Sub updateStats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateStats.Click
            ' A non-numeric count is replaced by 10 before saving. Width and height fall back to
            ' the add-mode sizes of 400 and 300 when not numeric.
            If Not IsNumeric(Me.sNumOfElements.Text) Then
                Me.sNumOfElements.Text = 10
            End If
            If Not IsNumeric(Me.sGraphWidth.Text) Then
                Me.sGraphWidth.Text = "400"
            End If
            If Not IsNumeric(Me.sGraphHeight.Text) Then
                Me.sGraphHeight.Text = "300"
            End If
            ' IDGraph 0, left by StatsAddBtn_Click, by the delete handler or by a first load
            ' without a graph, adds a new graph; any other value updates that graph.
            If Not Me.IDGraph = 0 Then
                ' Checkbox values become 0 or 1: CInt(True) is -1 in VB, so Math.Abs gives 1, and
                ' False gives 0. The width and height conversions follow the IsNumeric checks
                ' above, but IsNumeric also accepts "3.7", which CType rounds to 4, and a value
                ' like 3000000000, which overflows Integer and throws.
                Me.objHub.Graph.UpdateGraph(Me.IDGraph, Me.portalModule.CurrentUser.UserID, Now, Me.sTitle.Text, Me.sHeader.Text, ReturnInt(Me.sPortalID.SelectedValue, -1), ReturnInt(Me.sNumOfElements.Text, -1), Math.Abs(CInt(Me.sShowPaging.Checked)), Math.Abs(CInt(Me.sShowGraph.Checked)), Math.Abs(CInt(Me.sShowData.Checked)), Me.sCSSHighlight.Text, CType(Me.sRelease.SelectedValue(), Integer), CType(Me.sGraphWidth.Text, Integer), CType(Me.sGraphHeight.Text, Integer), CType(Me.sGraphType.SelectedValue(), Integer), CInt(Me.sLegendMode.SelectedValue()), Me.sLegendFormat.Text, CInt(Me.sGraphScroll.SelectedValue()), Me.sGraphColor.Text, CInt(Me.sChartPeriod.SelectedValue()), CInt(Me.sOutputType.SelectedValue()), Me.sFooter.Text)
            Else
                ' AddGraph's return becomes IDGraph, so SetReturn then shows the new graph's
                ' title, and series added next are saved under this id.
                Me.IDGraph = Me.objHub.Graph.AddGraph(Me.portalModule.CurrentUser.UserID, Now, Me.sTitle.Text, Me.sHeader.Text, ReturnInt(Me.sPortalID.SelectedValue, -1), ReturnInt(Me.sNumOfElements.Text, -1), Math.Abs(CInt(Me.sShowPaging.Checked)), Math.Abs(CInt(Me.sShowGraph.Checked)), Math.Abs(CInt(Me.sShowData.Checked)), Me.sCSSHighlight.Text, CType(Me.sRelease.SelectedValue(), Integer), CType(Me.sGraphWidth.Text, Integer), CType(Me.sGraphHeight.Text, Integer), CType(Me.sGraphType.SelectedValue(), Integer), CInt(Me.sLegendMode.SelectedValue()), Me.sLegendFormat.Text, CInt(Me.sGraphScroll.SelectedValue()), Me.sGraphColor.Text, CInt(Me.sChartPeriod.SelectedValue()), CInt(Me.sOutputType.SelectedValue()), Me.sFooter.Text)
            End If
            Me.EditStatsPane.Visible = False
            Me.theMessage.MessageType = beldaVan.TypMessages.None
            Me.theMessage.TextMessage = "The Graph was updated"
            Me.theMessage2.MessageType = beldaVan.TypMessages.None
            Me.theMessage2.TextMessage = "The Graph was updated"
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
            Me.SetReturn()
        End Sub
        ''' <summary>
        ''' FlipGraphRelease acts on the list selection in the database; the ON/OFF label changes
        ''' only because SetReturn rebuilds the list afterwards.
        ''' </summary>
        Private Sub StatsReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatsReleaseBtn.Click
            If Not Me.StatsList.SelectedItem Is Nothing AndAlso IsNumeric(Me.StatsList.SelectedValue) Then
                Me.objHub.Graph.FlipGraphRelease(CType(Me.StatsList.SelectedValue(), Integer))
                Me.theMessage.MessageType = beldaVan.TypMessages.None
                Me.theMessage.TextMessage = "The Graph was updated"
                Me.theMessage2.MessageType = beldaVan.TypMessages.None
                Me.theMessage2.TextMessage = "The Graph was updated"
                Me.SystemMSG1.Visible = True
                Me.SystemMSG2.Visible = True
            Else
                Me.theMessage.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage.TextMessage = "Please select a Graph to enable/disable"
                Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage2.TextMessage = "Please select a Graph to enable/disable"
                Me.SystemMSG1.Visible = True
                Me.SystemMSG2.Visible = True
            End If
            Me.SetReturn()
        End Sub

        ''' <summary>
        ''' As with cancelStats_Click, IDSeries and IDGraph keep their values.
        ''' </summary>
        Private Sub cancelSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelSeries.Click
            Me.EditSeriesPane.Visible = False
            Me.theMessage.MessageType = beldaVan.TypMessages.None
            Me.theMessage.TextMessage = "The operation was canceled"
            Me.theMessage2.MessageType = beldaVan.TypMessages.None
            Me.theMessage2.TextMessage = "The operation was canceled"
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
            Me.SetReturn()
        End Sub
        ''' <summary>
        ''' Opens an empty series pane, and hiding EditStatsPane keeps only one pane open. IDSeries
        ''' 0 marks a new series for updateSeries_Click, and the series will belong to whatever
        ''' IDGraph holds, since this handler leaves it unchanged.
        ''' </summary>
        Private Sub SeriesAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SeriesAddBtn.Click
            Me.theMessage.MessageType = beldaVan.TypMessages.Info
            Me.theMessage.TextMessage = "Add-mode enabled"
            Me.theMessage2.MessageType = beldaVan.TypMessages.Info
            Me.theMessage2.TextMessage = "Add-mode enabled"
            Me.EditStatsPane.Visible = False
            Me.EditSeriesPane.Visible = True
            Me.IDSeries = 0 'NOTE THIS NEW METHOD OF INDICATION A "NEW" ITEM
            Me.pName.Text = ""
            ' 1/1/1970 is the date SeriesEditBtn_Click treats as no date, so a new series starts
            ' in the same state as a stored series without a date: picker hidden behind the Set
            ' Date button.
            Me.pDate.Value = "1/1/1970"
            Me.pSetDate.Text = "Set Date"
            Me.pDate.Visible = False
            Me.pAppendVars.Text = ""

            Me.objControlUtils.ReleaseDropdown(Me.pRelease, 0, False, "Internal Only")
            Me.objControlUtils.ListTypeDropdown(Me.pListType, 0)
            ' The filter stays disabled until pSelectType_SectionChange receives a section type
            ' above 0.
            Me.pFilter.Enabled = False
            Me.objControlUtils.TrueFalseDropdown(Me.pObeyIgnore, 0)
            ' 999 becomes the new series' Sort and reaches AddGraphSeries unchanged.
            Me.Sort = 999

            Me.objControlUtils.RecordTypeDropdown(Me.pGraphStyle, 0)
            Me.objControlUtils.GraphTypeDropdown(Me.pGraphType, 0)
            Me.objControlUtils.TrueFalseDropdown(Me.pDataFormat, 0)
            Me.pDateField.Text = ""


            'inits our TabPageLink control object
            'make sure to call 'SetState()' method after everything is set
            Me.pPageType.URL = ""
            Me.pPageType.TabID = 0
            ' The link and selector controls are scoped to the portal chosen in PortalList; CType
            ' throws InvalidCastException when its selected value is empty or not numeric.
            Me.pPageType.PortalID = CType(Me.PortalList.SelectedValue(), Integer)
            Me.pPageType.Internal = 1
            Me.pPageType.ElementsID = 0
            'This will set the controls state as needed
            Me.pPageType.SetState()

            'set the displayed control mode (RESET)
            Me.pSelectType.ResetSelector()
            'this is the text that is displayed 
            'when there is a selection of -1
            Me.pSelectType.UnKnownTitle = "Default Node"
            ' *** default the connection string first so it doesn't loop thru unnecessary code
            Me.pSelectType.Connection = Me.Context.Items("connectionString")
            'Set the navigation type 'Node types in id's
            Me.pSelectType.PortalID = CType(Me.PortalList.SelectedValue, Integer)
            Me.pSelectType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)
            Me.pSelectType.SectionID = 0
            Me.pSelectType.SectionType = 0

            'set the displayed control mode (RESET)
            Me.pSectionType.ResetSelector()
            'this is the text that is displayed 
            'when there is a selection of -1
            Me.pSectionType.UnKnownTitle = "Default Node"
            ' *** default the connection string first so it doesn't loop thru unnecessary code
            Me.pSectionType.Connection = Me.Context.Items("connectionString")
            'Set the navigation type 'Node types in id's
            Me.pSectionType.PortalID = CType(Me.PortalList.SelectedValue, Integer)
            Me.pSectionType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)
            Me.pSectionType.SectionID = 0
            Me.pSectionType.SectionType = 0

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
            Me.SetReturn()
        End Sub
        ''' <summary>
        ''' Same pattern as StatsDeleteBtn_Click: the selected series is deleted and IDSeries reset
        ''' to 0. IDGraph is untouched, so SetReturn lists the remaining series of the same graph.
        ''' </summary>
        Private Sub SeriesDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SeriesDeleteBtn.Click
            If Not Me.SeriesList.SelectedItem Is Nothing AndAlso IsNumeric(Me.SeriesList.SelectedValue) Then
                Me.objHub.Graph.DeleteGraphSeries(CType(Me.SeriesList.SelectedValue(), Integer))
                Me.theMessage.MessageType = beldaVan.TypMessages.None
                Me.theMessage.TextMessage = "Series deleted"
                Me.theMessage2.MessageType = beldaVan.TypMessages.None
                Me.theMessage2.TextMessage = "Series deleted"
                Me.IDSeries = 0
            Else
                Me.theMessage.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage.TextMessage = "Please select a Series to delete first"
                Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage2.TextMessage = "Please select a Series to delete first"
                Me.EditSeriesPane.Visible = False
            End If

            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
            Me.SetReturn()
        End Sub
        ''' <summary>
        ''' Loads the selected series into the pane and also sets IDGraph from its GraphID, so the
        ''' current graph follows the series and updateSeries_Click saves it back under the same
        ''' graph.
        ''' </summary>
        Private Sub SeriesEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SeriesEditBtn.Click
            'now load the proper values into the form on controls
            Dim objDR As SqlClient.SqlDataReader
            If Not Me.SeriesList.SelectedItem Is Nothing AndAlso IsNumeric(Me.SeriesList.SelectedValue) Then
                objDR = Me.objHub.Graph.GetSingleGraphSeries(CType(Me.SeriesList.SelectedValue(), Integer))
                ' The Finally closes the reader whether the fill succeeds or a conversion throws.
                Try
                If Not objDR Is Nothing AndAlso objDR.Read() Then
                    Me.IDSeries = objDR.Item("IDGraphSeries")
                    Me.IDGraph = objDR.Item("GraphID")
                    Me.pName.Text = objDR.Item("Title")
                    Me.pDate.Value = objDR.Item("theDate")
                    'can the unknown option if it is a default date
                    If DateDiff(DateInterval.Day, CDate(objDR.Item("theDate")), #1/1/1970#) = 0 Then
                        Me.pSetDate.Text = "Set Date"
                        Me.pDate.Visible = False
                    Else
                        Me.pSetDate.Text = "Set Current Date"
                        Me.pDate.Visible = True
                    End If

                    Me.Sort = objDR.Item("Sort")
                    Me.pAppendVars.Text = objDR.Item("AppendVars")

                    Me.objControlUtils.ReleaseDropdown(Me.pRelease, objDR.Item("Release"), False, "Internal Only")
                    Me.objControlUtils.ListTypeDropdown(Me.pListType, objDR.Item("ListType"))
                    Me.objControlUtils.TrueFalseDropdown(Me.pObeyIgnore, objDR.Item("ObeyIgnore"))

                    Me.objControlUtils.RecordTypeDropdown(Me.pGraphStyle, objDR.Item("GraphStyle"))
                    Me.objControlUtils.GraphTypeDropdown(Me.pGraphType, objDR.Item("GraphType"))
                    Me.objControlUtils.TrueFalseDropdown(Me.pDataFormat, objDR.Item("DataFormat"))
                    Me.pDateField.Text = objDR.Item("DateField")

                    Me.pPageType.URL = objDR.Item("LinkURL")
                    Me.pPageType.TabID = objDR.Item("LinktabID")
                    Me.pPageType.PortalID = objDR.Item("LinkPortalID")
                    Me.pPageType.Internal = objDR.Item("LinkInternal")
                    Me.pPageType.ElementsID = objDR.Item("LinkElementsID")
                    'NOW SET THE STATE
                    Me.pPageType.SetState()

                    'set the displayed control mode (RESET)
                    Me.pSelectType.ResetSelector()
                    'this is the text that is displayed 
                    'when there is a selection of -1
                    Me.pSelectType.UnKnownTitle = "No Link"
                    ' *** default the connection string first so it doesn't loop thru unnecessary code
                    Me.pSelectType.Connection = Me.Context.Items("connectionString")
                    'Set the navigation type 'Node types in id's
                    Me.pSelectType.PortalID = CType(Me.PortalList.SelectedValue, Integer)
                    Me.pSelectType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)
                    ' ChartType is the same section type that pSelectType_SectionChange checks
                    ' when the user later changes the selector.
                    Me.pSelectType.SectionID = objDR.Item("ChartItemID")
                    Me.pSelectType.SectionType = objDR.Item("ChartType")

                    ' Here only -1 disables the filter, while pSelectType_SectionChange disables
                    ' it for any type of 0 or less, so a stored ChartType of 0 opens with the
                    ' filter enabled until the selector changes.
                    If objDR.Item("ChartType") = -1 Then
                        Me.pFilter.Enabled = False
                    Else
                        Me.pFilter.Enabled = True
                        Me.pFilter.SetType(-1, objDR.Item("ChartType"), ReturnInt(Me.Context.Items("Common.PortalID"), -1), "No Filter")
                    End If

                    'set the displayed control mode (RESET)
                    Me.pSectionType.ResetSelector()
                    'this is the text that is displayed 
                    'when there is a selection of -1
                    Me.pSectionType.UnKnownTitle = "Default Node"
                    ' *** default the connection string first so it doesn't loop thru unnecessary code
                    Me.pSectionType.Connection = Me.Context.Items("connectionString")
                    'Set the navigation type 'Node types in id's
                    Me.pSectionType.PortalID = CType(Me.PortalList.SelectedValue, Integer)
                    Me.pSectionType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)
                    Me.pSectionType.SectionID = objDR.Item("LinkItemID")
                    Me.pSectionType.SectionType = objDR.Item("LinkType")

                    ' Only one edit pane is shown at a time.
                    Me.EditStatsPane.Visible = False
                    Me.EditSeriesPane.Visible = True
                    Me.theMessage.MessageType = beldaVan.TypMessages.Info
                    Me.theMessage.TextMessage = "Series edit-mode enabled."
                    Me.theMessage2.MessageType = beldaVan.TypMessages.Info
                    Me.theMessage2.TextMessage = "Series edit-mode enabled."

                Else
                    Me.theMessage.MessageType = beldaVan.TypMessages.Danger
                    Me.theMessage.TextMessage = "Error reading the Series."
                    Me.theMessage2.MessageType = beldaVan.TypMessages.Danger
                    Me.theMessage2.TextMessage = "Error reading the Series."
                    Me.EditSeriesPane.Visible = False
                End If
                Finally
                If Not objDR Is Nothing Then
                    objDR.Close()
                End If
                End Try
            Else
                Me.theMessage.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage.TextMessage = "Please select a Series to edit first"
                Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage2.TextMessage = "Please select a Series to edit first"
                Me.EditSeriesPane.Visible = False
            End If
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
            Me.SetReturn()
        End Sub
        ''' <summary>
        ''' IDSeries 0 adds, anything else updates. Either way the series is saved under IDGraph
        ''' with the selector's type and id, the picker date, the filter's IDGlobalType and the page
        ''' link; Internal becomes a Boolean through &lt;&gt; 0, and dropdowns without a numeric
        ''' selection pass through ReturnInt with -1 as the fallback.
        ''' </summary>
        Private Sub updateSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateSeries.Click
            If Not Me.IDSeries = 0 Then
                Me.objHub.Graph.UpdateGraphSeries(Me.IDSeries, Me.portalModule.CurrentUser.UserID, Now, Me.IDGraph, Me.pName.Text, Me.pSelectType.SectionType, Me.pSelectType.SectionID, CType(Me.pDate.Value, DateTime), Me.pFilter.IDGlobalType, Me.pAppendVars.Text, Me.pPageType.URL, Me.pSectionType.SectionType, Me.pSectionType.SectionID, Me.pPageType.Internal <> 0, Me.pPageType.TabID, Me.pPageType.ElementsID, Me.pPageType.PortalID, ReturnInt(Me.pListType.SelectedValue, -1), ReturnInt(Me.pRelease.SelectedValue, -1), ReturnInt(Me.pObeyIgnore.SelectedValue, -1), ReturnInt(Me.pGraphStyle.SelectedValue, -1), Me.pDateField.Text, ReturnInt(Me.pGraphType.SelectedValue, -1), ReturnInt(Me.pDataFormat.SelectedValue, -1), Me.Sort)
            Else
                ' The new series id stays in IDSeries until the next add, edit or delete replaces
                ' it.
                Me.IDSeries = Me.objHub.Graph.AddGraphSeries(Me.portalModule.CurrentUser.UserID, Now, Me.IDGraph, Me.pName.Text, Me.pSelectType.SectionType, Me.pSelectType.SectionID, CType(Me.pDate.Value, DateTime), Me.pFilter.IDGlobalType, Me.pAppendVars.Text, Me.pPageType.URL, Me.pSectionType.SectionType, Me.pSectionType.SectionID, Me.pPageType.Internal <> 0, Me.pPageType.TabID, Me.pPageType.ElementsID, Me.pPageType.PortalID, ReturnInt(Me.pListType.SelectedValue, -1), ReturnInt(Me.pRelease.SelectedValue, -1), ReturnInt(Me.pObeyIgnore.SelectedValue, -1), ReturnInt(Me.pGraphStyle.SelectedValue, -1), Me.pDateField.Text, ReturnInt(Me.pGraphType.SelectedValue, -1), ReturnInt(Me.pDataFormat.SelectedValue, -1), Me.Sort)
            End If
            Me.EditSeriesPane.Visible = False
            Me.theMessage.MessageType = beldaVan.TypMessages.None
            Me.theMessage.TextMessage = "The Series was updated"
            Me.theMessage2.MessageType = beldaVan.TypMessages.None
            Me.theMessage2.TextMessage = "The Series was updated"
            Me.SystemMSG1.Visible = True
            Me.SystemMSG2.Visible = True
            Me.SetReturn()
        End Sub
        ''' <summary>
        ''' Same as StatsReleaseBtn_Click, for the selected series.
        ''' </summary>
        Private Sub SeriesReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SeriesReleaseBtn.Click
            If Not Me.SeriesList.SelectedItem Is Nothing AndAlso IsNumeric(Me.SeriesList.SelectedValue) Then
                Me.objHub.Graph.FlipGraphSeriesRelease(CType(Me.SeriesList.SelectedValue(), Integer))
                Me.theMessage.MessageType = beldaVan.TypMessages.None
                Me.theMessage.TextMessage = "The Series was updated"
                Me.theMessage2.MessageType = beldaVan.TypMessages.None
                Me.theMessage2.TextMessage = "The Series was updated"
                Me.SystemMSG1.Visible = True
                Me.SystemMSG2.Visible = True
            Else
                Me.theMessage.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage.TextMessage = "Please select a Series to enable/disable"
                Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage2.TextMessage = "Please select a Series to enable/disable"
                Me.SystemMSG1.Visible = True
                Me.SystemMSG2.Visible = True
            End If
            Me.SetReturn()
        End Sub
        ''' <summary>
        ''' Raised when the user picks another section in pSelectType. A type of 0 or less,
        ''' including -1, turns the filter off; a positive type, say 3, enables it and passes 3 to
        ''' SetType with No Filter as the label argument.
        ''' </summary>
        Private Sub pSelectType_SectionChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pSelectType.SectionChange
            If Me.pSelectType.SectionType <= 0 Then
                Me.pFilter.Enabled = False
            Else
                Me.pFilter.Enabled = True
                Me.pFilter.SetType(-1, Me.pSelectType.SectionType, ReturnInt(Me.Context.Items("Common.PortalID"), -1), "No Filter")
            End If
        End Sub

        ''' <summary>
        ''' The button text doubles as the state: Set Date means the picker is hidden, so a click
        ''' shows it and relabels the button, and any other text hides it again. This handler never
        ''' changes pDate.Value.
        ''' </summary>
        Private Sub pSetDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pSetDate.Click
            If Me.pSetDate.Text = "Set Date" Then
                Me.pSetDate.Text = "Set Current Date"
                Me.pDate.Visible = True
            Else
                Me.pSetDate.Text = "Set Date"
                Me.pDate.Visible = False
            End If
        End Sub
        ''' <summary>
        ''' Makes the selected graph current without opening the edit pane, so its series appear in
        ''' SeriesList; SelectedValue, already checked by IsNumeric, converts implicitly to Integer.
        ''' The warning path neither reveals the message panels nor calls SetReturn.
        ''' </summary>
        Private Sub StatsGroupBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles StatsGroupBtn.Click
            If Not Me.StatsList.SelectedItem Is Nothing AndAlso IsNumeric(Me.StatsList.SelectedValue) Then
                Me.IDGraph = Me.StatsList.SelectedValue
                Me.SetReturn()
            Else
                Me.theMessage.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage.TextMessage = "Please select a graph to view series"
                Me.theMessage2.MessageType = beldaVan.TypMessages.Warning
                Me.theMessage2.TextMessage = "Please select a graph to view series"
            End If
        End Sub
    End Class
End Namespace
