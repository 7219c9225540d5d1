' Provides an admin editor for calendar bars and for the series that belong to them. The user
' picks a portal, and the editor lists its calendar bars. It also lists the series of the calendar
' currently held in IDCalendar. Page_Init fetches or creates the shared helper objects, and
' Page_Load rebinds the controls that live inside the two tab panes. On the first request only,
' Page_Load picks the starting calendar and fills both lists through GetProperty. Each button
' handler calls objHub.CalendarBar, writes the same message to both message controls, and ends
' with SetReturn, so the lists are rebuilt after every action. IDCalendar and IDSeries are kept in
' view state; a value of 0 makes the matching save button insert instead of update.
Imports System.Web.UI.WebControls
Namespace BrivaVan.EditMods
''' <summary>
''' Both editing panes share this one control, and only one of them is shown at a time. The handlers
''' that open one pane also hide the other.
''' </summary>
Public Class EditCalendarBar
    Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Init runs before Load, so the helpers below already exist when Page_Load and the click
    ''' handlers use them.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        ' ReadObject returns False when nothing is stored under the key for this module. In that
        ' case a new helper is built and handed to SetObject, and its return value is kept. The
        ' same key strings must be used wherever these helpers are shared.
        If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
            objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Request), 0)
        End If
        If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
            objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
        End If
        If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
            ' objHub is the only data access path in this control; every read, insert, delete and
            ' release flip goes through objHub.CalendarBar.
            objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")), 0)
        End If
    End Sub

#End Region
#Region "Declarations"
    ''' <summary>
    ''' The view state key includes UniqueID, so two copies of this control on one page keep
    ''' separate values. Before the first set, the slot is Nothing, and CType turns that into 0. A
    ''' fresh editor therefore starts in add mode.
    ''' </summary>
    Public Property IDCalendar() As Integer
        Get
            Return CType(ViewState(Me.UniqueID & "_IDCalendar"), Integer)
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_IDCalendar") = Value
        End Set
    End Property
    ''' <summary>
    ''' The key text "_IDCalendarSeries" differs from the property name. Renaming it would make a
    ''' page that is already open lose its series ID on the next postback and fall back to 0, which
    ''' is add mode.
    ''' </summary>
    Public Property IDSeries() As Integer
        Get
            Return CType(ViewState(Me.UniqueID & "_IDCalendarSeries"), Integer)
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_IDCalendarSeries") = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the page to return to once editing is done. Unset, it reads as Nothing, which VB
    ''' string comparison treats as equal to "".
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
    ''' This is a plain field, so it is reset to 0 on every request. It only carries the query
    ''' string value during the first load.
    ''' </summary>
    Dim itemId As Integer = 0
    Dim ResultCount As Integer
    Dim objUtils As PriteLix.Support.DBConvertNulls
    Dim objControlUtils As beldaVan.Support.DropDowns
    Dim objPageUtils As beldaVan.Support.Utilities
    Dim objHub As BrivaVan.Data.Hub
    Private portalModule As beldaVan.PortalModuleControl = Me
#End Region
#Region " events"
    ''' <summary>
    ''' These are WithEvents fields. Assigning a control to one of them in SetTabCalendar or
    ''' SetTabSeries is what connects the Handles clauses below. Controls found inside the tabs
    ''' would raise no server events without that assignment.
    ''' </summary>
    Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
    Protected WithEvents theMessage As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
    Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CalendarList As System.Web.UI.WebControls.ListBox
    Protected WithEvents CalendarReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents CalendarEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents CalendarAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents CalendarDeleteBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents CalendarGroupBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents tabCalendar As Infragistics.WebUI.UltraWebTab.UltraWebTab
    Protected WithEvents updateCalendar As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cancelCalendar As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditCalendarPane As System.Web.UI.WebControls.Panel
    Protected WithEvents cIName As System.Web.UI.WebControls.TextBox
    Protected WithEvents cPortalID As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cCalendarType As beldaVan.Support.GlobalControl
    Protected WithEvents cTitle As System.Web.UI.WebControls.TextBox
    Protected WithEvents cPageSelect As beldaVan.Support.PageControl
    Protected WithEvents cStartDate As Dune5.WebControls.DateTimePicker
    Protected WithEvents cEndDate As Dune5.WebControls.DateTimePicker
    Protected WithEvents cSetDate As System.Web.UI.WebControls.Button
    Protected WithEvents cRelease As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cShowTitle As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cDayOfWeek As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cNextPrev As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cTitleType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cDisplayTitle As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cDisplayFooter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cDisplayNextPrev As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cDisplayMonth As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cDisplayYear As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cPresets As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cVisibleDay As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cGridlines As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cWeekendDayStyle As beldaVan.Support.CssControl
    Protected WithEvents cDayStyle As beldaVan.Support.CssControl
    Protected WithEvents cOtherMonthDayStyle As beldaVan.Support.CssControl
    Protected WithEvents cTitleStyle As beldaVan.Support.CssControl
    Protected WithEvents cFooterStyle As beldaVan.Support.CssControl
    Protected WithEvents cTodayStyle As beldaVan.Support.CssControl
    Protected WithEvents cSelectedDayStyle As beldaVan.Support.CssControl
    Protected WithEvents cNextPrevStyle As beldaVan.Support.CssControl
    Protected WithEvents cDayHeader As beldaVan.Support.CssControl
    Protected WithEvents cDropdownStyle As beldaVan.Support.CssControl
    Protected WithEvents cAppendVars As System.Web.UI.WebControls.TextBox
    Protected WithEvents curSeriesName As System.Web.UI.WebControls.TextBox
    Protected WithEvents SeriesList As System.Web.UI.WebControls.ListBox
    Protected WithEvents SeriesReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents SeriesEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents SeriesAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents SeriesDeleteBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents tabSeries As Infragistics.WebUI.UltraWebTab.UltraWebTab
    Protected WithEvents updateSeries As System.Web.UI.WebControls.LinkButton
    Protected WithEvents cancelSeries As System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditSeriesPane As System.Web.UI.WebControls.Panel
    Protected WithEvents sCalColor As beldaVan.Support.ColorControl
    Protected WithEvents pIName As System.Web.UI.WebControls.TextBox
    Protected WithEvents pCalendarType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pNumElements As System.Web.UI.WebControls.TextBox
    Protected WithEvents pListType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pUserFilter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pFilter As beldaVan.Support.GlobalControl
    Protected WithEvents pPageSelect As beldaVan.Support.PageControl
    Protected WithEvents pSelectType As beldaVan.Support.SectionControl
    Protected WithEvents pDefaultIcon As beldaVan.Support.ImageControl
    Protected WithEvents pRelease As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pShowIcon As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pCSSHighlight As System.Web.UI.WebControls.TextBox
    Protected WithEvents pAppendVars As System.Web.UI.WebControls.TextBox
    Protected WithEvents pCalendarStyle As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pDateField As System.Web.UI.WebControls.TextBox
    Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
    Protected WithEvents tblSeries As System.Web.UI.HtmlControls.HtmlTable

#End Region
    ''' <summary>
    ''' Rebinds every series-pane field to the real control inside tabSeries. This runs on every
    ''' request, because the fields are not kept between requests.
    ''' </summary>
    Private Sub SetTabSeries()
        objPageUtils.SetInfragistics(tabSeries, "")

        ' FindControl matches by ID, so each string must equal the control ID in the markup. A
        ' missing ID leaves the field Nothing, and the first use of that field then throws a
        ' NullReferenceException.
        sCalColor = tabSeries.FindControl("sCalColor")
        pIName = tabSeries.FindControl("pIName")
        ' Assigning pCalendarType here is what hooks pCalendarType_SelectedIndexChanged at the end
        ' of the class.
        pCalendarType = tabSeries.FindControl("pCalendarType")
        pNumElements = tabSeries.FindControl("pNumElements")
        pListType = tabSeries.FindControl("pListType")
        pUserFilter = tabSeries.FindControl("pUserFilter")
        pRelease = tabSeries.FindControl("pRelease")
        pShowIcon = tabSeries.FindControl("pShowIcon")
        pCSSHighlight = tabSeries.FindControl("pCSSHighlight")
        pAppendVars = tabSeries.FindControl("pAppendVars")
        pFilter = tabSeries.FindControl("pFilter")
        pPageSelect = tabSeries.FindControl("pPageSelect")
        pSelectType = tabSeries.FindControl("pSelectType")
        pDefaultIcon = tabSeries.FindControl("pDefaultIcon")
        pCalendarStyle = tabSeries.FindControl("pCalendarStyle")
        pDateField = tabSeries.FindControl("pDateField")
    End Sub
    ''' <summary>
    ''' Does the same for the calendar pane inside tabCalendar. cSetDate is bound here, so
    ''' cSetDate_Click only fires after this method has run.
    ''' </summary>
    Private Sub SetTabCalendar()
        objPageUtils.SetInfragistics(tabCalendar, "")

        cIName = tabCalendar.FindControl("cIName")
        cCalendarType = tabCalendar.FindControl("cCalendarType")
        cPageSelect = tabCalendar.FindControl("cPageSelect")
        cPortalID = tabCalendar.FindControl("cPortalID")
        cTitle = tabCalendar.FindControl("cTitle")
        cStartDate = tabCalendar.FindControl("cStartDate")
        cEndDate = tabCalendar.FindControl("cEndDate")
        cSetDate = tabCalendar.FindControl("cSetDate")
        cRelease = tabCalendar.FindControl("cRelease")
        cShowTitle = tabCalendar.FindControl("cShowTitle")
        cDayOfWeek = tabCalendar.FindControl("cDayOfWeek")
        cGridlines = tabCalendar.FindControl("cGridlines")
        cWeekendDayStyle = tabCalendar.FindControl("cWeekendDayStyle")
        cDayStyle = tabCalendar.FindControl("cDayStyle")
        cOtherMonthDayStyle = tabCalendar.FindControl("cOtherMonthDayStyle")
        cTitleStyle = tabCalendar.FindControl("cTitleStyle")
        cFooterStyle = tabCalendar.FindControl("cFooterStyle")
        cTodayStyle = tabCalendar.FindControl("cTodayStyle")
        cSelectedDayStyle = tabCalendar.FindControl("cSelectedDayStyle")
        cNextPrevStyle = tabCalendar.FindControl("cNextPrevStyle")
        cDayHeader = tabCalendar.FindControl("cDayHeader")
        cDropdownStyle = tabCalendar.FindControl("cDropdownStyle")
        cAppendVars = tabCalendar.FindControl("cAppendVars")

        cTitleType = tabCalendar.FindControl("cTitleType")
        cVisibleDay = tabCalendar.FindControl("cVisibleDay")
        cNextPrev = tabCalendar.FindControl("cNextPrev")
        cDisplayTitle = tabCalendar.FindControl("cDisplayTitle")
        cDisplayFooter = tabCalendar.FindControl("cDisplayFooter")
        cDisplayNextPrev = tabCalendar.FindControl("cDisplayNextPrev")
        cDisplayMonth = tabCalendar.FindControl("cDisplayMonth")
        cDisplayYear = tabCalendar.FindControl("cDisplayYear")
        cPresets = tabCalendar.FindControl("cPresets")
    End Sub
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The tab lookups must come first, because everything after this line reads the controls
        ' they bind.
        SetTabCalendar()
        SetTabSeries()
        cStartDate.YearLowerBound = -50
        cEndDate.YearLowerBound = -50

        ' The browser confirm returns false when the user cancels, and that stops the image button
        ' from posting back. The delete handler then never runs.
        CalendarDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
        SeriesDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

        ' to automatically launch edit pane
        If objPageUtils.ReturnHelpEditLink(helpImage) Then
            ' The guard registers the help script only once per page, even when several modules
            ' ask for it.
            If Not Page.IsStartupScriptRegistered("launchEditHelp") Then Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
        End If

        ' Postbacks skip this block and rely on the view state of IDCalendar and of the lists.
        ' Each handler then reloads the lists itself through SetReturn.
        If Not Page.IsPostBack Then
            ' Int32.Parse throws for input that is not an integer. For example, itemid=abc fails
            ' with a FormatException.
            If Not Request.Params("itemid") Is Nothing Then
                ' from the moduleList control, itemid is passed into us for us to get the element itemid
                itemId = Int32.Parse(Request("itemid"))
            End If

            If Not portalModule Is Nothing Then
                txtURLReferrer = objPageUtils.ReturnToPage(portalModule.CurrentUser.UserID, Context.Items("System.PortalID"))
            End If
            ' Request.UrlReferrer is used only when ReturnToPage gave back an empty value. A
            ' Nothing value also counts as empty in this comparison.
            If txtURLReferrer = "" AndAlso Not Request.UrlReferrer Is Nothing Then
                txtURLReferrer = Request.UrlReferrer.ToString
            End If

            ' A module set to SingleItem always opens on its configured item and ignores itemid.
            ' Otherwise itemid is used, or 0 when itemid is absent, which leaves the series list
            ' for calendar 0.
            If Not portalModule.ModuleConfiguration Is Nothing AndAlso portalModule.ModuleConfiguration.SingleItem Then
                ' get calendar ID to load from module settings "Item"
                IDCalendar = portalModule.ModuleConfiguration.ItemID
                GetProperty(portalModule.ModuleConfiguration.ItemID)
            Else
                ' show all calendar with avaliable groups and calendar definitions
                IDCalendar = itemId
                GetProperty(itemId)
            End If
        End If
    End Sub
    ''' <summary>
    ''' This is the common tail of every handler: it reloads both lists for whatever IDCalendar
    ''' holds at that moment. Set IDCalendar before calling it.
    ''' </summary>
    Private Sub SetReturn(Optional ByVal aSection As Integer = 0)
        GetProperty(IDCalendar)
    End Sub
    ''' <summary>
    ''' Rebuilds the portal dropdown, the calendar list for the selected portal, and the series list
    ''' for theID, in that order. The calendar query reads PortalList.SelectedValue, so the dropdown
    ''' must be rebuilt first.
    ''' </summary>
    Private Sub GetProperty(ByVal theID As Integer, Optional ByVal aSection As Integer = 0)
        ' PortalDropdown receives the current PortalList value through ReturnInt, with the
        ' module's PortalID as the second argument. That lets a postback keep the portal the user
        ' chose.
        objControlUtils.PortalDropdown(PortalList, ReturnInt(PortalList.SelectedValue, portalModule.PortalID), "No Portals", False, ReturnInt(Context.Items("Common.PortalID"), -1))

        ' This placeholder stays unless the loop below finds a calendar whose IDCalendarBar equals
        ' theID. For example, theID 0 leaves it as "<Not selected>".
        curSeriesName.Text = "<Not selected>"

        CalendarList.Items.Clear()
        ' CType throws InvalidCastException if SelectedValue is not numeric, for example an empty
        ' string.
        Dim dr As SqlClient.SqlDataReader = objHub.CalendarBar.GetCalendarBarSR(CType(PortalList.SelectedValue, Integer))
        If Not dr Is Nothing AndAlso dr.HasRows Then
            While dr.Read
                If dr("IDCalendarBar") = theID Then
                    curSeriesName.Text = dr("iName")
                End If
                ' A Release value of 1 or more is shown as ON, and 0 or below as OFF. For example,
                ' Release 2 with iName "Main" produces the list text "( ON ) Main", with the
                ' calendar ID as the value.
                If dr("Release") >= 1 Then
                    CalendarList.Items.Add(New ListItem("( ON ) " & dr("iName"), dr("IDCalendarBar")))
                Else
                    CalendarList.Items.Add(New ListItem("(OFF) " & dr("iName"), dr("IDCalendarBar")))
                End If
            End While
        Else
            ' This placeholder's value is its text "No Calendar". The IsNumeric checks in the
            ' calendar button handlers reject it, so choosing it gives the "Please select" message
            ' instead of a database call.
            CalendarList.Items.Add("No Calendar")
        End If
        ' The reader is closed before the variable is reused for the series query.
        If Not dr Is Nothing Then dr.Close()

        SeriesList.Items.Clear()
        ' The series are loaded for theID, not for the calendar selected in CalendarList.
        ' Selecting a list item alone changes nothing until a button posts back.
        dr = objHub.CalendarBar.GetCalendarSeriesSR(theID, True)
        If Not dr Is Nothing AndAlso dr.HasRows Then
            While dr.Read
                If dr("Release") >= 1 Then
                    SeriesList.Items.Add(New ListItem("( ON ) " & dr("iName"), dr("IDCalendarSeries")))
                Else
                    SeriesList.Items.Add(New ListItem("(OFF) " & dr("iName"), dr("IDCalendarSeries")))
                End If
            End While
        Else
            ' Like "No Calendar", this non-numeric value is turned away by the IsNumeric checks in
            ' the series handlers.
            SeriesList.Items.Add("No Series")
        End If
        If Not dr Is Nothing Then dr.Close()

    End Sub
    ''' <summary>
    ''' Switching portals leaves IDCalendar as it was. The calendar list is refilled for the new
    ''' portal, while the series list is refilled for the calendar held before the switch.
    ''' </summary>
    Private Sub StatusPortals_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
        theMessage.MessageType = beldaVan.TypMessages.Success
        theMessage.TextMessage = "Switched Portals"
        theMessage2.MessageType = beldaVan.TypMessages.Success
        theMessage2.TextMessage = "Switched Portals"

        SetReturn(0)
    End Sub

    ''' <summary>
    ''' Hides the pane without saving. IDCalendar keeps its value, so the lists reload for the same
    ''' calendar.
    ''' </summary>
    Private Sub cancelCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelCalendar.Click
        EditCalendarPane.Visible = False
        theMessage.MessageType = beldaVan.TypMessages.Normal
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = beldaVan.TypMessages.Normal
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(0)
    End Sub
    ''' <summary>
    ''' Prepares the calendar pane for a new record. The save itself happens in
    ''' updateCalendar_Click.
    ''' </summary>
    Private Sub CalendarAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles CalendarAddBtn.Click
        theMessage.MessageType = beldaVan.TypMessages.Success
        theMessage.TextMessage = "Add-mode enabled"
        theMessage2.MessageType = beldaVan.TypMessages.Success
        theMessage2.TextMessage = "Add-mode enabled"
        EditCalendarPane.Visible = True
        ' Zero is the add-mode signal that updateCalendar_Click tests for.
        IDCalendar = 0

        cIName.Text = ""

        objControlUtils.PortalDropdown(cPortalID, portalModule.PortalID, "No Portals", True, ReturnInt(Context.Items("Common.PortalID"), -1))
        ' The first argument is -1, so no calendar type is selected at first.
        cCalendarType.SetType(-1, "Calendar", ReturnInt(Context.Items("Common.PortalID"), -1), "No Filter", False, False)

        cPageSelect.URL = ""
        cPageSelect.TabID = 0
        ' The page link picker follows the portal chosen in PortalList, not the portal in the
        ' cPortalID dropdown.
        cPageSelect.PortalID = CType(PortalList.SelectedValue, Integer)
        cPageSelect.Internal = 1
        cPageSelect.ElementsID = 0
        cPageSelect.SetState()

        cTitle.Text = ""
        cStartDate.Value = Now.AddYears(-1)
        ' 1/1/1970 is the "no end date" marker, and the edit handler tests for exactly this day.
        ' All places using it must change together. Day and month are both 1, so the string parses the
        ' same under any culture order.
        cEndDate.Value = CDate("1/1/1970")
        ' The end date starts hidden and the button reads "Set Date". This matches the marker date
        ' set above, and it is the state that cSetDate_Click tests for.
        cEndDate.Visible = False
        cSetDate.Text = "Set Date"

        ' The dropdowns are filled with default selections. updateCalendar_Click turns the five
        ' display flags into Booleans by testing against 0, so the value 1 used for them here
        ' saves as True.
        beldaVan.Core.Support.DropDowns.ReleaseDropdown(cRelease, 0, False, "Internal Only", "")
        beldaVan.Support.DropDowns.DayNameFormatDropdown(cShowTitle, 0)
        beldaVan.Core.Support.DropDowns.TrueFalseDropdown(cGridlines, 0)
        beldaVan.Support.DropDowns.DaysVisibleDropdown(cVisibleDay, 0)
        beldaVan.Support.DropDowns.TitleFormatDropdown(cTitleType, 0)
        beldaVan.Support.DropDowns.NextPrevFormatDropdown(cNextPrev, 0)
        beldaVan.Core.Support.DropDowns.TrueFalseDropdown(cDisplayTitle, 1)
        beldaVan.Core.Support.DropDowns.TrueFalseDropdown(cDisplayFooter, 1)
        beldaVan.Core.Support.DropDowns.TrueFalseDropdown(cDisplayNextPrev, 1)
        beldaVan.Core.Support.DropDowns.TrueFalseDropdown(cDisplayMonth, 1)
        beldaVan.Core.Support.DropDowns.TrueFalseDropdown(cDisplayYear, 1)
        beldaVan.Support.DropDowns.CalendarPresetDropdown(cPresets, 0)
        beldaVan.Support.DropDowns.DayOfWeekDropdown(cDayOfWeek, 0)

        ' The CSS fields are cleared so that text left over from an earlier edit is not saved with
        ' the new calendar.
        cWeekendDayStyle.Text = ""
        cDayStyle.Text = ""
        cOtherMonthDayStyle.Text = ""
        cTitleStyle.Text = ""
        cFooterStyle.Text = ""
        cTodayStyle.Text = ""
        cSelectedDayStyle.Text = ""
        cNextPrevStyle.Text = ""
        cDayHeader.Text = ""
        cDropdownStyle.Text = ""
        cAppendVars.Text = ""

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        ' IDCalendar is now 0, so the reload shows the series for calendar 0 while the new
        ' calendar is being filled in.
        SetReturn(0)
    End Sub
    ''' <summary>
    ''' Deletes the calendar selected in CalendarList. The browser confirm added in Page_Load has
    ''' already run by this point.
    ''' </summary>
    Private Sub CalendarDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles CalendarDeleteBtn.Click

        ' IsNumeric fails for both "No Calendar" and for no selection. SelectedItem is checked
        ' first so that SelectedValue is read only when something is picked.
        If Not CalendarList.SelectedItem Is Nothing AndAlso IsNumeric(CalendarList.SelectedValue) Then
            objHub.CalendarBar.DeleteCalendarBar(CInt(CalendarList.SelectedValue))
            theMessage.MessageType = beldaVan.TypMessages.Normal
            theMessage.TextMessage = "Calendar deleted"
            theMessage2.MessageType = beldaVan.TypMessages.Normal
            theMessage2.TextMessage = "Calendar deleted"
            ' Resetting IDCalendar keeps the reload below from listing the series of the deleted
            ' calendar, and keeps a later save from updating it.
            IDCalendar = 0
        Else
            theMessage.MessageType = beldaVan.TypMessages.Failure
            theMessage.TextMessage = "Please select a Calendar to delete first"
            theMessage2.MessageType = beldaVan.TypMessages.Failure
            theMessage2.TextMessage = "Please select a Calendar to delete first"
            EditCalendarPane.Visible = False
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(0)
    End Sub
    ''' <summary>
    ''' Loads one calendar row into the calendar pane, and sets IDCalendar so that a later save
    ''' updates that row.
    ''' </summary>
    Private Sub CalendarEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles CalendarEditBtn.Click
        If Not CalendarList.SelectedItem Is Nothing AndAlso IsNumeric(CalendarList.SelectedValue) Then
            Dim dr As SqlClient.SqlDataReader = objHub.CalendarBar.GetSingleCalendarBar(CType(CalendarList.SelectedValue, Integer))
            ' dr.Read is False when no row matches the ID, and that leads to the "Error reading"
            ' branch.
            If Not dr Is Nothing AndAlso dr.Read Then
                ' Setting IDCalendar here also makes SetReturn show this calendar's name and
                ' series.
                IDCalendar = dr("IDCalendarBar")

                cIName.Text = dr("IName")
                objControlUtils.PortalDropdown(cPortalID, dr("PortalID"), "No Portals", True, ReturnInt(Context.Items("Common.PortalID"), -1))
                cCalendarType.SetType(dr("CalendarTypeID"), "Calendar", ReturnInt(Context.Items("Common.PortalID"), -1), "No Filter")
                cPageSelect.URL = dr("LinkURL")
                cPageSelect.TabID = dr("LinkTabID")
                ' As in add mode, the link picker's portal comes from PortalList and not from the
                ' stored row.
                cPageSelect.PortalID = CType(PortalList.SelectedValue, Integer)
                cPageSelect.Internal = dr("LinkInternal")
                cPageSelect.ElementsID = dr("LinkElementsID")
                cPageSelect.SetState()

                cTitle.Text = dr("Title")
                cStartDate.Value = dr("startDate")
                cEndDate.Value = dr("endDate")
                ' DateDiff counts whole calendar days, so only the date part matters. For example,
                ' an endDate of 1/1/1970 14:00 gives 0, the end date is hidden, and the button
                ' reads "Set Date". Any other day shows the date and "Clear Date".
                If DateDiff(DateInterval.Day, dr("endDate"), CDate("1/1/1970")) = 0 Then
                    cSetDate.Text = "Set Date"
                    cEndDate.Visible = False
                Else
                    cSetDate.Text = "Clear Date"
                    cEndDate.Visible = True
                End If

                beldaVan.Core.Support.DropDowns.ReleaseDropdown(cRelease, dr("Release"), False, "Internal Only", "")
                beldaVan.Support.DropDowns.DayNameFormatDropdown(cShowTitle, dr("ShowTitle"))
                ' The column names with a "c" prefix (cGridlines, cTitle, cVisibleDay, cNextPrev,
                ' cPreset) are the names the stored row uses. They are not the names of the
                ' controls.
                beldaVan.Core.Support.DropDowns.TrueFalseDropdown(cGridlines, dr("cGridlines"))
                beldaVan.Support.DropDowns.TitleFormatDropdown(cTitleType, dr("cTitle"))
                beldaVan.Support.DropDowns.DaysVisibleDropdown(cVisibleDay, dr("cVisibleDay"))
                beldaVan.Support.DropDowns.NextPrevFormatDropdown(cNextPrev, dr("cNextPrev"))
                beldaVan.Core.Support.DropDowns.TrueFalseDropdown(cDisplayTitle, dr("DisplayTitle"))
                beldaVan.Core.Support.DropDowns.TrueFalseDropdown(cDisplayFooter, dr("DisplayFooter"))
                beldaVan.Core.Support.DropDowns.TrueFalseDropdown(cDisplayNextPrev, dr("DisplayNextPrev"))
                beldaVan.Core.Support.DropDowns.TrueFalseDropdown(cDisplayMonth, dr("DisplayMonth"))
                beldaVan.Core.Support.DropDowns.TrueFalseDropdown(cDisplayYear, dr("DisplayYear"))
                beldaVan.Support.DropDowns.CalendarPresetDropdown(cPresets, dr("cPreset"))
                beldaVan.Support.DropDowns.DayOfWeekDropdown(cDayOfWeek, dr("DayOfWeek"))

                cWeekendDayStyle.Text = dr("WeekendDayStyle")
                cDayStyle.Text = dr("DayStyle")
                cOtherMonthDayStyle.Text = dr("OtherMonthDayStyle")
                cTitleStyle.Text = dr("TitleStyle")
                cFooterStyle.Text = dr("FooterStyle")
                cTodayStyle.Text = dr("TodayDayStyle")
                cSelectedDayStyle.Text = dr("SelectedDayStyle")
                cNextPrevStyle.Text = dr("NextPrevStyle")
                cDayHeader.Text = dr("DayHeaderStyle")
                cDropdownStyle.Text = dr("DropdownStyle")
                cAppendVars.Text = dr("AppendVars")

                EditCalendarPane.Visible = True
                theMessage.MessageType = beldaVan.TypMessages.Success
                theMessage.TextMessage = "Calendar edit-mode enabled."
                theMessage2.MessageType = beldaVan.TypMessages.Success
                theMessage2.TextMessage = "Calendar edit-mode enabled."
            Else
                theMessage.MessageType = beldaVan.TypMessages.Error
                theMessage.TextMessage = "Error reading the Calendar."
                theMessage2.MessageType = beldaVan.TypMessages.Error
                theMessage2.TextMessage = "Error reading the Calendar."
                EditCalendarPane.Visible = False
            End If
            ' The reader is closed in both the found and not-found branches.
            If Not dr Is Nothing Then dr.Close()
        Else
            theMessage.MessageType = beldaVan.TypMessages.Failure
            theMessage.TextMessage = "Please select a Calendar to edit first"
            theMessage2.MessageType = beldaVan.TypMessages.Failure
            theMessage2.TextMessage = "Please select a Calendar to edit first"
            EditCalendarPane.Visible = False
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(0)
    End Sub
    ''' <summary>
    ''' Saves the calendar pane. A nonzero IDCalendar updates that record; zero inserts a new one.
    ''' </summary>
    Private Sub updateCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateCalendar.Click
        If IDCalendar <> 0 Then
            ' Each display flag is sent as ReturnInt(...) <> 0. For example, the selection "0"
            ' becomes False and "1" becomes True. cEndDate.Value is always sent, so a hidden end
            ' date is saved as the marker day.
            objHub.CalendarBar.UpdateCalendarBar(IDCalendar, portalModule.CurrentUser.UserID, Now, cIName.Text, cTitle.Text, ReturnInt(cPortalID.SelectedValue, -1), cCalendarType.IDGlobalType, ReturnInt(cShowTitle.SelectedValue, -1), cStartDate.Value, cEndDate.Value, ReturnInt(cDayOfWeek.SelectedValue, -1), ReturnInt(cGridlines.SelectedValue, -1), ReturnInt(cVisibleDay.SelectedValue, -1), ReturnInt(cNextPrev.SelectedValue, -1), ReturnInt(cTitleType.SelectedValue, -1), ReturnInt(cPresets.SelectedValue, -1), ReturnInt(cDisplayTitle.SelectedValue, -1) <> 0, ReturnInt(cDisplayFooter.SelectedValue, -1) <> 0, ReturnInt(cDisplayNextPrev.SelectedValue, -1) <> 0, ReturnInt(cDisplayMonth.SelectedValue, -1) <> 0, ReturnInt(cDisplayYear.SelectedValue, -1) <> 0, cWeekendDayStyle.Text, cDayStyle.Text, cOtherMonthDayStyle.Text, cTitleStyle.Text, cFooterStyle.Text, cTodayStyle.Text, cSelectedDayStyle.Text, cNextPrevStyle.Text, cDayHeader.Text, cDropdownStyle.Text, cAppendVars.Text, cPageSelect.URL, cPageSelect.Internal <> 0, cPageSelect.TabID, cPageSelect.ElementsID, cPageSelect.PortalID, ReturnInt(cRelease.SelectedValue, -1))
        Else
            ' The new record's ID is kept in IDCalendar, so the reload below highlights it and
            ' lists its series.
            IDCalendar = objHub.CalendarBar.AddCalendarBar(portalModule.CurrentUser.UserID, Now, cIName.Text, cTitle.Text, ReturnInt(cPortalID.SelectedValue, -1), cCalendarType.IDGlobalType, ReturnInt(cShowTitle.SelectedValue, -1), cStartDate.Value, cEndDate.Value, ReturnInt(cDayOfWeek.SelectedValue, -1), ReturnInt(cGridlines.SelectedValue, -1), ReturnInt(cVisibleDay.SelectedValue, -1), ReturnInt(cNextPrev.SelectedValue, -1), ReturnInt(cTitleType.SelectedValue, -1), ReturnInt(cPresets.SelectedValue, -1), ReturnInt(cDisplayTitle.SelectedValue, -1) <> 0, ReturnInt(cDisplayFooter.SelectedValue, -1) <> 0, ReturnInt(cDisplayNextPrev.SelectedValue, -1) <> 0, ReturnInt(cDisplayMonth.SelectedValue, -1) <> 0, ReturnInt(cDisplayYear.SelectedValue, -1) <> 0, cWeekendDayStyle.Text, cDayStyle.Text, cOtherMonthDayStyle.Text, cTitleStyle.Text, cFooterStyle.Text, cTodayStyle.Text, cSelectedDayStyle.Text, cNextPrevStyle.Text, cDayHeader.Text, cDropdownStyle.Text, cAppendVars.Text, cPageSelect.URL, cPageSelect.Internal <> 0, cPageSelect.TabID, cPageSelect.ElementsID, cPageSelect.PortalID, ReturnInt(cRelease.SelectedValue, -1))
        End If
        EditCalendarPane.Visible = False
        theMessage.MessageType = beldaVan.TypMessages.Normal
        theMessage.TextMessage = "The Calendar was updated"
        theMessage2.MessageType = beldaVan.TypMessages.Normal
        theMessage2.TextMessage = "The Calendar was updated"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(0)
    End Sub

    ''' <summary>
    ''' The data layer toggles the stored release state. The list text changes from ON to OFF, or
    ''' back, when SetReturn rebuilds the list.
    ''' </summary>
    Private Sub CalendarReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles CalendarReleaseBtn.Click
        If Not CalendarList.SelectedItem Is Nothing AndAlso IsNumeric(CalendarList.SelectedValue) Then
            objHub.CalendarBar.FlipCalendarBarRelease(CInt(CalendarList.SelectedValue))
            theMessage.MessageType = beldaVan.TypMessages.Normal
            theMessage.TextMessage = "The Calendar was updated"
            theMessage2.MessageType = beldaVan.TypMessages.Normal
            theMessage2.TextMessage = "The Calendar was updated"

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Else
            theMessage.MessageType = beldaVan.TypMessages.Failure
            theMessage.TextMessage = "Please select a Calendar to enable/disable"
            theMessage2.MessageType = beldaVan.TypMessages.Failure
            theMessage2.TextMessage = "Please select a Calendar to enable/disable"
        End If
        SetReturn(0)
    End Sub

    ''' <summary>
    ''' Hides the series pane without saving. IDSeries and IDCalendar keep their values.
    ''' </summary>
    Private Sub cancelSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelSeries.Click
        EditSeriesPane.Visible = False
        theMessage.MessageType = beldaVan.TypMessages.Normal
        theMessage.TextMessage = "The operation was canceled"
        theMessage2.MessageType = beldaVan.TypMessages.Normal
        theMessage2.TextMessage = "The operation was canceled"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(0)
    End Sub
    ''' <summary>
    ''' Prepares the series pane for a new series. The calendar pane is hidden so that only one
    ''' editor is open at a time.
    ''' </summary>
    Private Sub SeriesAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SeriesAddBtn.Click
        theMessage.MessageType = beldaVan.TypMessages.Success
        theMessage.TextMessage = "Add-mode enabled"
        theMessage2.MessageType = beldaVan.TypMessages.Success
        theMessage2.TextMessage = "Add-mode enabled"
        EditCalendarPane.Visible = False
        EditSeriesPane.Visible = True
        ' Zero is the add-mode signal that updateSeries_Click tests for. The new series will be
        ' attached to whatever IDCalendar holds when Update is clicked.
        IDSeries = 0

        pIName.Text = ""
        sCalColor.Text = ""
        portalModule.SectionTypes.FillSectionTypes(pCalendarType, 0, "Select a section", "", False)
        ' The section list is sorted after it is filled. Any change to the fill step should keep
        ' the sort after it.
        beldaVan.Core.Support.DropDowns.SortDropDown(pCalendarType)

        ' The filter stays disabled until a section type is chosen;
        ' pCalendarType_SelectedIndexChanged enables it.
        pFilter.Enabled = False
        ' updateSeries_Click reads this text with ReturnInt(pNumElements.Text, 0), so the default
        ' "10" is saved as 10.
        pNumElements.Text = "10"
        beldaVan.Support.DropDowns.ListTypeDropdown(pListType, 0)
        beldaVan.Core.Support.DropDowns.ReleaseDropdown(pRelease, 0, False, "Internal Only", "")
        beldaVan.Support.DropDowns.UserFormatDropdown(pUserFilter, 0)
        beldaVan.Core.Support.DropDowns.TrueFalseDropdown(pShowIcon, 0)
        pCSSHighlight.Text = "SelectColor"
        pAppendVars.Text = ""

        ' The selector is reset before its connection, portal and section are set, so nothing is
        ' carried over from an earlier edit.
        pSelectType.ResetSelector()
        pSelectType.UnKnownTitle = "Default Node"
        pSelectType.Connection = Context.Items("connectionString")
        pSelectType.PortalID = CType(PortalList.SelectedValue, Integer)
        pSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)

        pSelectType.SectionID = 0
        pSelectType.SectionType = 0

        pPageSelect.URL = ""
        pPageSelect.TabID = 0
        pPageSelect.PortalID = CType(PortalList.SelectedValue, Integer)
        pPageSelect.Internal = 1
        pPageSelect.ElementsID = 0
        pPageSelect.SetState()

        pDefaultIcon.Text = ""
        pDateField.Text = ""

        beldaVan.Support.DropDowns.RecordTypeDropdown(pCalendarStyle, 0)

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(0)
    End Sub
    ''' <summary>
    ''' Deletes the series selected in SeriesList after the browser confirm. A non-numeric selection
    ''' such as "No Series" gives the failure message.
    ''' </summary>
    Private Sub SeriesDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SeriesDeleteBtn.Click
        If Not SeriesList.SelectedItem Is Nothing AndAlso IsNumeric(SeriesList.SelectedValue) Then
            objHub.CalendarBar.DeleteCalendarSeries(CType(SeriesList.SelectedValue, Integer))
            theMessage.MessageType = beldaVan.TypMessages.Normal
            theMessage.TextMessage = "Series deleted"
            theMessage2.MessageType = beldaVan.TypMessages.Normal
            theMessage2.TextMessage = "Series deleted"
            ' Resetting IDSeries keeps a later save from trying to update the deleted series.
            IDSeries = 0
        Else
            theMessage.MessageType = beldaVan.TypMessages.Failure
            theMessage.TextMessage = "Please select a Series to delete first"
            theMessage2.MessageType = beldaVan.TypMessages.Failure
            theMessage2.TextMessage = "Please select a Series to delete first"
            EditSeriesPane.Visible = False
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(0)
    End Sub
    ''' <summary>
    ''' Loads one series row into the series pane and switches to series editing.
    ''' </summary>
    Private Sub SeriesEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SeriesEditBtn.Click
        If Not SeriesList.SelectedItem Is Nothing AndAlso IsNumeric(SeriesList.SelectedValue) Then
            Dim dr As SqlClient.SqlDataReader = objHub.CalendarBar.GetSingleCalendarSeries(CType(SeriesList.SelectedValue, Integer))
            If Not dr Is Nothing AndAlso dr.Read Then
                IDSeries = dr("IDCalendarSeries")
                pIName.Text = dr("iName")
                sCalColor.Text = dr("CalColor")
                portalModule.SectionTypes.FillSectionTypes(pCalendarType, dr("CalendarType"), "Select a section", "", False)
                beldaVan.Core.Support.DropDowns.SortDropDown(pCalendarType)

                ' A CalendarType of -1 means no section is chosen, so the filter stays disabled.
                ' Any other value loads the stored Filter for that type.
                If dr("CalendarType") = -1 Then
                    pFilter.Enabled = False
                Else
                    pFilter.Enabled = True
                    pFilter.SetType(dr("Filter"), dr("CalendarType"), ReturnInt(Context.Items("Common.PortalID"), -1), "No Filter")
                End If

                ' IDCalendar is taken from the row, so saving the series keeps it under its own
                ' calendar. The reload then lists that calendar's series, even if another calendar
                ' was showing before.
                IDCalendar = dr("CalendarBarID")
                pNumElements.Text = dr("numElements")
                beldaVan.Support.DropDowns.ListTypeDropdown(pListType, dr("ListType"))
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(pRelease, dr("Release"), False, "Internal Only", "")
                beldaVan.Support.DropDowns.UserFormatDropdown(pUserFilter, dr("UserFilter"))
                beldaVan.Core.Support.DropDowns.TrueFalseDropdown(pShowIcon, dr("ShowIcon"))
                pCSSHighlight.Text = dr("CSSHighlight")
                pAppendVars.Text = dr("AppendVars")

                pPageSelect.URL = dr("LinkURL")
                pPageSelect.TabID = dr("LinkTabID")
                ' Unlike the other link pickers in this file, the portal here comes from the
                ' stored row and not from PortalList.
                pPageSelect.PortalID = dr("LinkPortalID")
                pPageSelect.Internal = dr("LinkInternal")
                pPageSelect.ElementsID = dr("LinkElementsID")
                pPageSelect.SetState()

                pSelectType.ResetSelector()
                ' The unset label differs from add mode, which uses "Default Node".
                pSelectType.UnKnownTitle = "No Link"
                pSelectType.Connection = Context.Items("connectionString")
                pSelectType.PortalID = CType(PortalList.SelectedValue, Integer)
                pSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)

                pSelectType.SectionID = dr("LinkItemID")
                pSelectType.SectionType = dr("LinkType")
                pDateField.Text = dr("DateField")

                beldaVan.Support.DropDowns.RecordTypeDropdown(pCalendarStyle, dr("CalendarStyle"))

                pDefaultIcon.Text = dr("DefaultIcon")

                EditCalendarPane.Visible = False
                EditSeriesPane.Visible = True
                theMessage.MessageType = beldaVan.TypMessages.Success
                theMessage.TextMessage = "Series edit-mode enabled."
                theMessage2.MessageType = beldaVan.TypMessages.Success
                theMessage2.TextMessage = "Series edit-mode enabled."
            Else
                theMessage.MessageType = beldaVan.TypMessages.Error
                theMessage.TextMessage = "Error reading the Series."
                theMessage2.MessageType = beldaVan.TypMessages.Error
                theMessage2.TextMessage = "Error reading the Series."
                EditSeriesPane.Visible = False
            End If
            ' The reader is closed in both the found and not-found branches.
            If Not dr Is Nothing Then dr.Close()
        Else
            theMessage.MessageType = beldaVan.TypMessages.Failure
            theMessage.TextMessage = "Please select a Series to edit first"
            theMessage2.MessageType = beldaVan.TypMessages.Failure
            theMessage2.TextMessage = "Please select a Series to edit first"
            EditSeriesPane.Visible = False
        End If

        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(0)
    End Sub
    ''' <summary>
    ''' Saves the series pane. A nonzero IDSeries updates that record; zero inserts a new one under
    ''' IDCalendar.
    ''' </summary>
    Private Sub updateSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateSeries.Click
        If IDSeries <> 0 Then
            ' For the number of elements, text that does not parse is sent as ReturnInt(...,0).
            ' For example, "10" is sent as 10.
            objHub.CalendarBar.UpdateCalendarSeries(IDSeries, portalModule.CurrentUser.UserID, Now, IDCalendar, pIName.Text, ReturnInt(pCalendarType.SelectedValue, -1), ReturnInt(pUserFilter.SelectedValue, -1), ReturnInt(pNumElements.Text, 0), pFilter.IDGlobalType, ReturnInt(pListType.SelectedValue, -1), pCSSHighlight.Text, pAppendVars.Text, pPageSelect.URL, pSelectType.SectionType, pSelectType.SectionID, pPageSelect.Internal <> 0, pPageSelect.TabID, pPageSelect.ElementsID, pPageSelect.PortalID, ReturnInt(pShowIcon.SelectedValue, -1), CStr(pDefaultIcon.Text), ReturnInt(pRelease.SelectedValue, -1), ReturnInt(pCalendarStyle.SelectedValue, -1), pDateField.Text, sCalColor.Text)
        Else
            ' The new series ID is kept in IDSeries, and IDCalendar is not changed. The reload
            ' below therefore lists the calendar that now owns the series.
            IDSeries = objHub.CalendarBar.AddCalendarSeries(portalModule.CurrentUser.UserID, Now, IDCalendar, pIName.Text, ReturnInt(pCalendarType.SelectedValue, -1), ReturnInt(pUserFilter.SelectedValue, -1), ReturnInt(pNumElements.Text, 0), pFilter.IDGlobalType, ReturnInt(pListType.SelectedValue, -1), pCSSHighlight.Text, pAppendVars.Text, pPageSelect.URL, pSelectType.SectionType, pSelectType.SectionID, pPageSelect.Internal <> 0, pPageSelect.TabID, pPageSelect.ElementsID, pPageSelect.PortalID, ReturnInt(pShowIcon.SelectedValue, -1), CStr(pDefaultIcon.Text), ReturnInt(pRelease.SelectedValue, -1), ReturnInt(pCalendarStyle.SelectedValue, -1), pDateField.Text, sCalColor.Text)
        End If
        EditSeriesPane.Visible = False
        theMessage.MessageType = beldaVan.TypMessages.Normal
        theMessage.TextMessage = "The Series was updated"
        theMessage2.MessageType = beldaVan.TypMessages.Normal
        theMessage2.TextMessage = "The Series was updated"
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        SetReturn(0)
    End Sub
    ''' <summary>
    ''' The data layer toggles the series' release state, and the ON or OFF prefix updates when the
    ''' list is rebuilt.
    ''' </summary>
    Private Sub SeriesReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SeriesReleaseBtn.Click
        If Not SeriesList.SelectedItem Is Nothing AndAlso IsNumeric(SeriesList.SelectedValue) Then
            objHub.CalendarBar.FlipCalendarSeriesRelease(CType(SeriesList.SelectedValue, Integer))
            theMessage.MessageType = beldaVan.TypMessages.Normal
            theMessage.TextMessage = "The Series was updated"
            theMessage2.MessageType = beldaVan.TypMessages.Normal
            theMessage2.TextMessage = "The Series was updated"

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        Else
            theMessage.MessageType = beldaVan.TypMessages.Failure
            theMessage.TextMessage = "Please select a Series to enable/disable"
            theMessage2.MessageType = beldaVan.TypMessages.Failure
            theMessage2.TextMessage = "Please select a Series to enable/disable"
        End If
        SetReturn(0)
    End Sub
    ''' <summary>
    ''' The state is carried only by the button text, which view state keeps across postbacks. Only
    ''' the exact text "Set Date" shows the picker. Any other text, such as "Set Current Date" or
    ''' "Clear Date", resets the end date to the marker day and hides the picker. This handler does
    ''' not reload the lists.
    ''' </summary>
    Private Sub cSetDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cSetDate.Click
        If cSetDate.Text = "Set Date" Then
            cSetDate.Text = "Set Current Date"
            cEndDate.Visible = True
        Else
            cSetDate.Text = "Set Date"
            cEndDate.Value = CDate("1/1/1970")
            cEndDate.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Switches which calendar's series are listed, without opening an editor. A non-numeric
    ''' selection such as "No Calendar" gives the failure message.
    ''' </summary>
    Private Sub CalendarGroupBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles CalendarGroupBtn.Click
        If Not CalendarList.SelectedItem Is Nothing AndAlso IsNumeric(CalendarList.SelectedValue) Then
            IDCalendar = CType(CalendarList.SelectedValue, Integer)

            SetReturn(0)
        Else
            theMessage.MessageType = beldaVan.TypMessages.Failure
            theMessage.TextMessage = "Please select a Calendar to view series"
            theMessage2.MessageType = beldaVan.TypMessages.Failure
            theMessage2.TextMessage = "Please select a Calendar to view series"
        End If
    End Sub

    ''' <summary>
    ''' A section type below 0, or a value that is not a number, disables the filter. Any other
    ''' section resets the filter to -1 and scopes it to the chosen section type.
    ''' </summary>
    Private Sub pCalendarType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pCalendarType.SelectedIndexChanged
        If ReturnInt(pCalendarType.SelectedValue, -1) < 0 Then
            pFilter.Enabled = False
        Else
            pFilter.Enabled = True
            pFilter.SetType(-1, ReturnInt(pCalendarType.SelectedValue, -1), ReturnInt(Context.Items("Common.PortalID"), -1), "No Filter", False, False)
        End If
    End Sub
End Class
End Namespace
