' Runs an admin editor for popup bars. It lists the popup bars of one portal in a list box and in
' a paged, sortable grid, and edits one record at a time in a tabbed form. Page_Init fetches or
' creates the shared helper objects. Page_Load rebinds the tab controls through SetTab and, on the
' first request only, calls LoadData, which rebuilds the portal dropdown and list box and then has
' PopupbarListings bind the grid. The selected record id, module id and return URL are kept in
' view state, and curPopupBarID decides whether updatePopup_Click adds or updates. Action handlers
' write the same text to both message controls, and most of them reload the listings through
' LoadData.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support

Namespace BrivaVan.EditMods

	Public Class EditPopupBar
		Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Preview cell; PopupViewBtn_Command empties its child controls when no popup bar is selected
    ''' in PopupList.
    ''' </summary>
    Protected WithEvents cellPreview As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
    ''' <summary>
    ''' Top message control; every action handler sets this and theMessage2 below to the same type
    ''' and text.
    ''' </summary>
    Protected WithEvents theMessage As beldaVan.Control.MessageControl
    ''' <summary>
    ''' Panel around the top message; handlers set it visible so the message set on theMessage is
    ''' shown.
    ''' </summary>
    Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
    Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Lists the portal's popup bars as "(OFF) name" or "(EXT) name" with IDPopupBar as value;
    ''' LoadData rebuilds it on each reload.
    ''' </summary>
    Protected WithEvents PopupList As System.Web.UI.WebControls.ListBox
    Protected WithEvents PopupViewBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents PopupEditBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents PopupAddBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents PopupReleaseBtn As System.Web.UI.WebControls.ImageButton
    Protected WithEvents PopupDeleteBtn As System.Web.UI.WebControls.ImageButton
    ''' <summary>
    ''' Tab container for the edit form; the p-prefixed fields below that live inside it are
    ''' re-pointed by SetTab through FindControl.
    ''' </summary>
    Protected WithEvents tabList As Infragistics.WebUI.UltraWebTab.UltraWebTab
    Protected WithEvents pURLTarget As System.Web.UI.WebControls.TextBox
    Protected WithEvents pIName As System.Web.UI.WebControls.TextBox
    Protected WithEvents pPortalID As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pPopupAction As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pPopRepeat As System.Web.UI.WebControls.TextBox
    Protected WithEvents pPopSeed As System.Web.UI.WebControls.TextBox
    Protected WithEvents pRelease As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pShowTitle As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pTitle As System.Web.UI.WebControls.TextBox
    Protected WithEvents pWidth As System.Web.UI.WebControls.TextBox
    Protected WithEvents pHeight As System.Web.UI.WebControls.TextBox
    Protected WithEvents pOffsetX As System.Web.UI.WebControls.TextBox
    Protected WithEvents pOffsetY As System.Web.UI.WebControls.TextBox
    Protected WithEvents pIsDragable As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pIsDocking As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pDelayedShow As System.Web.UI.WebControls.TextBox
    Protected WithEvents pDelayedHide As System.Web.UI.WebControls.TextBox
    Protected WithEvents pWindowScroll As System.Web.UI.WebControls.DropDownList
    Protected WithEvents pWindowSizeX As System.Web.UI.WebControls.TextBox
    Protected WithEvents pWindowSizeY As System.Web.UI.WebControls.TextBox
    Protected WithEvents pAppendVars As System.Web.UI.WebControls.TextBox
    Protected WithEvents pViewRoles As System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents updatePopup As System.Web.UI.WebControls.Button
    Protected WithEvents cancelPopup As System.Web.UI.WebControls.Button
    ''' <summary>
    ''' Edit form panel; AddPopup and EditPopup show it, and cancel, save and portal switch hide it.
    ''' </summary>
    Protected WithEvents EditPopupPane As System.Web.UI.WebControls.Panel
    Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
    Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
    Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
    Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Holds the current sort expression; its text survives postbacks through the label's view
    ''' state and feeds DataView.Sort in PopupbarListings.
    ''' </summary>
    Protected WithEvents curSort As System.Web.UI.WebControls.Label
    Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblNoRecords_2 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
    ''' <summary>
    ''' Items-per-page selector; PopupbarListings multiplies its numeric value by 10 to get the grid
    ''' page size on postbacks.
    ''' </summary>
    Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
    Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents pSelectType As beldaVan.Support.SectionControl
    Protected WithEvents pPageType As beldaVan.Support.PageControl
    Protected WithEvents pWindowMessage As beldaVan.Support.EditorControl
    Protected WithEvents pMessage As beldaVan.Support.EditorControl
    Protected WithEvents pPopupcss As beldaVan.Support.CssControl
    Protected WithEvents pPopupStyle As System.Web.UI.WebControls.DropDownList

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object
#End Region

		''' <summary>
		''' Id of the popup bar being edited, stored in view state under a key prefixed with this
		''' control's UniqueID so several instances on one page keep separate values; 0 means the
		''' next save adds a new record.
		''' </summary>
		Public Property curPopupBarID() As Integer
			Get
				' An unset entry reads back as Nothing, which converts to 0 for this Integer
				' property.
				Return ViewState(Me.UniqueID & "_curPopupBarID")
			End Get
			Set(ByVal Value As Integer)
				ViewState(Me.UniqueID & "_curPopupBarID") = Value
			End Set
		End Property
		''' <summary>
		''' Module id from the Mid query value, kept in view state across postbacks with the same
		''' UniqueID-prefixed key scheme.
		''' </summary>
		Public Property curModuleID() As Integer
			Get
				Return ViewState(Me.UniqueID & "_curModuleID")
			End Get
			Set(ByVal Value As Integer)
				ViewState(Me.UniqueID & "_curModuleID") = Value
			End Set
		End Property
		''' <summary>
		''' Page to return to, computed once on the first request and then carried in view state.
		''' </summary>
		Public Property txtUrlReferrer() As String
			Get
				Return ViewState(Me.UniqueID & "_txtUrlReferrer")
			End Get
			Set(ByVal Value As String)
				ViewState(Me.UniqueID & "_txtUrlReferrer") = Value
			End Set
		End Property
		''' <summary>
		''' Plain field filled from the ItemId query value on the first request only; it is not kept
		''' across postbacks, so later reloads use curPopupBarID instead.
		''' </summary>
		Dim itemId As Integer = 0
		''' <summary>
		''' Number of rows in the sorted view, set by PopupbarListings before it decides which
		''' header and empty-list labels to show.
		''' </summary>
		Dim ResultCount As Integer
    Private objUtils As PriteLix.Support.DBConvertNulls
    Dim objControlUtils As beldaVan.Support.DropDowns
    Dim objPageUtils As beldaVan.Support.Utilities
		Dim objHub As BrivaVan.Data.Hub
		''' <summary>
		''' This control typed as its base module class; its ReadObject, SetObject and CurrentUser
		''' members are used throughout.
		''' </summary>
		Dim portalModule As beldaVan.PortalModuleControl = Me

		''' <summary>
		''' Runs before Load, so the three helpers below exist before SetTab, LoadData or any event
		''' handler uses them.
		''' </summary>
		Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
      'CODEGEN: This method call is required by the Web Form Designer
      'Do not modify it using the code editor.
      InitializeComponent()
			'inistiates the control to be used later on.
			If portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) = False Then
				' ReadObject returned False, so a new dropdown helper built from the request's
				' connection string is created and stored under the same name for later reads.
				objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items.Item("connectionString"), Context, Request), 0)
			End If
			If portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) = False Then
				' Same read-or-create pattern for the utilities helper, which also needs
				' Application and Server.
				objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items.Item("connectionString"), Context, Request, Application, Server), 0)
			End If
			If portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) = False Then
				' Same pattern for the data hub, through which every popup bar and role read or
				' write in this control goes.
				objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items.Item("connectionString")), 0)
			End If
    End Sub

    ''' <summary>
    ''' Controls placed inside the tab container are looked up by id and assigned to the fields;
    ''' this must run on every request before any p-prefixed field is touched, which is why
    ''' Page_Load calls it first and postback event handlers, running after Load, can rely on it.
    ''' </summary>
    Private Sub SetTab()
      ' The tab control is configured by the utilities helper before its children are searched.
      objPageUtils.SetInfragistics(tabList, "")
      pURLTarget = tabList.FindControl("pURLTarget")
      pIName = tabList.FindControl("pIName")
      pPortalID = tabList.FindControl("pPortalID")
      pPopupAction = tabList.FindControl("pPopupAction")
      pPopRepeat = tabList.FindControl("pPopRepeat")
      pPopSeed = tabList.FindControl("pPopSeed")
      pRelease = tabList.FindControl("pRelease")
      pShowTitle = tabList.FindControl("pShowTitle")
      pTitle = tabList.FindControl("pTitle")
      ' The id searched for is "pPopupCSS", while the field is named pPopupcss; FindControl
      ' matches the id as written in the markup.
      pPopupcss = tabList.FindControl("pPopupCSS")
      pWidth = tabList.FindControl("pWidth")
      pHeight = tabList.FindControl("pHeight")
      pOffsetX = tabList.FindControl("pOffsetX")
      pOffsetY = tabList.FindControl("pOffsetY")
      pIsDragable = tabList.FindControl("pIsDragable")
      pIsDocking = tabList.FindControl("pIsDocking")
      pDelayedShow = tabList.FindControl("pDelayedShow")
      pDelayedHide = tabList.FindControl("pDelayedHide")
      pWindowScroll = tabList.FindControl("pWindowScroll")
      pWindowSizeX = tabList.FindControl("pWindowSizeX")
      pWindowSizeY = tabList.FindControl("pWindowSizeY")
      pAppendVars = tabList.FindControl("pAppendVars")
      pViewRoles = tabList.FindControl("pViewRoles")
      pSelectType = tabList.FindControl("pSelectType")
      pPageType = tabList.FindControl("pPageType")
      pWindowMessage = tabList.FindControl("pWindowMessage")
      pMessage = tabList.FindControl("pMessage")
      pPopupStyle = tabList.FindControl("pPopupStyle")
    End Sub
    ''' <summary>
    ''' Runs on every request: it rebinds the tab fields and wires scripts, and it loads data only
    ''' on the first request, since postback handlers do their own reloads.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      'Put user code to initialize the page here
      Try
        SetTab()
        'Add confirm to installation delete.
        PopupDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');") 'don't know why this doesn't work inside the control.
        ' Both rich-text editors get the same 40000 limit on each request.
        pWindowMessage.Maxlength = 40000 'update to new database size limits for HTML object storage.
        pMessage.Maxlength = 40000 'update to new database size limits for HTML object storage.
        ' The edit-help script is registered only when the utilities helper reports that it set up
        ' the help link.
        If objPageUtils.ReturnHelpEditLink(helpImage) Then
          If Not Page.IsStartupScriptRegistered("launchEditHelp") Then Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp) 'registers the popupcall javascript once and only once
        End If

        ' On postbacks the list, grid and form are refilled by the event handler that fired, not
        ' here.
        If Page.IsPostBack = False Then 'only gets called once
					' Integer.Parse throws on a non-numeric ItemId or Mid; the Catch below then
					' publishes the error and LoadData is not reached for that request.
					If Not Request("ItemId") Is Nothing Then itemId = Integer.Parse(Request("ItemId"))
					If Not Request("Mid") Is Nothing Then curModuleID = Integer.Parse(Request("Mid"))
					' The return page is asked for first from the utilities helper for the current
					' user and portal; the browser referrer is used only when that gives an empty
					' string.
					If Not portalModule Is Nothing Then txtUrlReferrer = objPageUtils.ReturnToPage(portalModule.CurrentUser.UserID, Context.Items.Item("System.PortalID"))
          If txtUrlReferrer = "" AndAlso Not Request.UrlReferrer Is Nothing Then txtUrlReferrer = Request.UrlReferrer.ToString

          ' On the first request curPopupBarID takes the ItemId value, or 0 when none was passed.
          LoadData(itemId)

        End If
      Catch ex As Exception
        ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
      End Try
    End Sub

    ''' <summary>
    ''' Central reload used by nearly every handler: it refreshes the portal dropdown and the popup
    ''' list, sets curPopupBarID to TheID, and rebinds the grid. Passing curPopupBarID keeps the
    ''' record being edited; passing 0 clears it, so a later save would add a new record.
    ''' </summary>
    Private Sub LoadData(ByVal TheID As Integer)
      Try
				'----------------------------------------------------------------------------------
				'Populate the default value placeholders
				'----------------------------------------------------------------------------------
				If PortalList.SelectedItem Is Nothing Then
					' With nothing selected yet, the dropdown starts at the portal from the
					' request context; afterwards the user's current choice is passed back so a
					' reload keeps it.
					objControlUtils.PortalDropdown(PortalList, Context.Items.Item("System.PortalID"), "No Portals", True, ReturnInt(Context.Items.Item("Common.PortalID"), -1))
				Else
					objControlUtils.PortalDropdown(PortalList, PortalList.SelectedValue, "No Portals", True, ReturnInt(Context.Items.Item("Common.PortalID"), -1))
				End If
				'----------------------------------------------------------------------------------
				'Populate the Installed list
        '----------------------------------------------------------------------------------
        Dim dr As SqlClient.SqlDataReader
        ' Held as Object so the comparison with 0 below works on whatever numeric type the reader
        ' returns.
        Dim release As Object
        'Populate the control with data
        PopupList.Items.Clear()
				' The list is filtered by the portal now selected in PortalList, so it must be
				' filled after the dropdown above.
				dr = objHub.PopupBar.GetPopupBarSR(PortalList.SelectedValue)
				If Not dr Is Nothing AndAlso dr.HasRows Then
          Do While dr.Read()
            release = dr("Release")
            'load data into the installed control
            If release = 0 Then
              PopupList.Items.Add(New ListItem("(OFF) " & dr("iName"), dr("IDPopupBar")))
            Else
              PopupList.Items.Add(New ListItem("(EXT) " & dr("iName"), dr("IDPopupBar")))
            End If
          Loop
        Else
          ' Placeholder entry with value -1 when the portal has no popup bars, so the list is
          ' never empty.
          PopupList.Items.Add(New ListItem("No Popupbars ", -1))
        End If
        dr.Close()

        ' Set before PopupbarListings runs, which does not read it, so the order between these two
        ' lines is free.
        curPopupBarID = TheID
        PopupbarListings()
      Catch ex As Exception
        ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
      End Try
    End Sub

    '----------------------------------------------------------------------------------------------------
    ' Zero'd the record information - setup to add a new record.
    '----------------------------------------------------------------------------------------------------
    Private Function AddPopup() As Boolean
      ' Returns True once the blank form is set up; if any step throws, the error is published and
      ' the function returns its default False.
      Try
        EditPopupPane.Visible = True
        ' 0 is the marker updatePopup_Click checks to call AddPopupBar instead of UpdatePopupBar.
        curPopupBarID = 0
        pIName.Text = ""
        pURLTarget.Text = ""
        ' The form's portal dropdown keeps its current selection when it has one, otherwise the
        ' module's PortalID is passed.
        objControlUtils.PortalDropdown(pPortalID, ReturnInt(pPortalID.SelectedValue, portalModule.PortalID), "No Portals", False, ReturnInt(Context.Items.Item("Common.PortalID"), -1))
        objControlUtils.PopupActionDropdown(pPopupAction, 0)
        objControlUtils.ReleaseDropdown(pRelease, 0, False, "Internal Only", "")
        objControlUtils.TrueFalseDropdown(pShowTitle, 0)
        pTitle.Text = ""
        ' Default values for a new popup bar; updatePopup_Click uses its own fallback values for
        ' non-numeric fields, and some of them differ from these (for example DelayedHide falls
        ' back to "0", not "5000").
        pPopupcss.Text = ".Popup"
        pWidth.Text = "200"
        pHeight.Text = "100"
        pOffsetX.Text = "0"
        pOffsetY.Text = "0"
        pDelayedShow.Text = "0"
        pDelayedHide.Text = "5000"
        ' -1 is the default repeat count here and also the fallback in updatePopup_Click.
        pPopRepeat.Text = "-1"
        pPopSeed.Text = "1"
        pWindowSizeX.Text = "300"
        pWindowSizeY.Text = "400"
        objControlUtils.TrueFalseDropdown(pIsDragable, 0)
        objControlUtils.PopupDockingDropdown(pIsDocking, 0)
        objControlUtils.TrueFalseDropdown(pWindowScroll, 0)
        pAppendVars.Text = ""

        ' Roles come from the portal in Common.PortalID (or -1), not from the portal selected in
        ' PortalList.
        Dim dr As SqlClient.SqlDataReader = objHub.User.GetRolesSR(ReturnInt(Context.Items.Item("Common.PortalID"), -1))
        Dim custom As ListItem
        pViewRoles.Items.Clear()
        custom = New ListItem
        ' A fixed "All Users" entry with value "ALL" always comes first, ahead of the roles read
        ' from the database.
        custom.Text = "All Users"
        custom.Value = "ALL"
        pViewRoles.Items.Add(custom)
        Do While dr.Read()
          custom = New ListItem
          custom.Text = dr("RoleName")
          custom.Value = dr("RoleCode").ToString
          pViewRoles.Items.Add(custom)
        Loop
        If Not dr Is Nothing Then dr.Close() 'by definition datareader should always have a value since neither attachment code can be empty.

        pPageType.URL = ""
        pPageType.TabID = 0
        ' The page picker and section selector both start empty and are pointed at the portal
        ' chosen in PortalList.
        pPageType.PortalID = PortalList.SelectedValue
        pPageType.Internal = 1
        pPageType.ElementsID = 0
        ' SetState is called after all five properties are assigned, so the picker applies them
        ' together.
        pPageType.SetState()

        ' Cleared before its properties are set so no previous record's section carries over.
        pSelectType.ResetSelector()
        pSelectType.UnKnownTitle = "Default Node"
        pSelectType.Connection = Context.Items.Item("connectionString")
        pSelectType.PortalID = PortalList.SelectedValue
        pSelectType.PortalSelect = ReturnInt(Context.Items.Item("Common.PortalID"), -1)
        pSelectType.SectionID = 0
        pSelectType.SectionType = 0
        pWindowMessage.Text = ""
        pMessage.Text = ""
        objControlUtils.PopupStyleDropdown(pPopupStyle, 0)
        Return True
      Catch ex As Exception
        ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
      End Try
    End Function
    '----------------------------------------------------------------------------------------------------
    ' Loaded the record information - setup to update an existing record.
    '-----------------------------------------------------------------------------------------------------
    Private Function EditPopup(ByVal TheID As Integer) As Boolean
      ' Both readers are declared outside Try so the Finally block can close whichever is still
      ' open after an exception.
      Dim dr As SqlClient.SqlDataReader = Nothing
      Dim drRoles As SqlClient.SqlDataReader = Nothing
      Try
        ' Returns True only when a row for TheID is read; otherwise the pane is left as it was,
        ' curPopupBarID is unchanged and the result is False.
        dr = objHub.PopupBar.GetSinglePopupBar(TheID)
        If dr.Read() Then
          EditPopupPane.Visible = True
          ' Setting the id here makes the next save take the UpdatePopupBar branch for this
          ' record.
          curPopupBarID = TheID
          pIName.Text = dr("IName")
          pURLTarget.Text = dr("URLTarget")
          objControlUtils.PortalDropdown(pPortalID, dr("PortalID"), "No Portals", False, ReturnInt(Context.Items.Item("Common.PortalID"), -1))
          objControlUtils.PopupActionDropdown(pPopupAction, dr("PopupAction"))
          pPopRepeat.Text = dr("PopRepeat")
          pPopSeed.Text = dr("PopSeed")
          ' Unlike AddPopup, passes True as the third argument to ReleaseDropdown.
          objControlUtils.ReleaseDropdown(pRelease, dr("Release"), True, "Internal Only", "")
          objControlUtils.TrueFalseDropdown(pShowTitle, dr("ShowTitle"))
          pTitle.Text = dr("Title")
          pPopupcss.Text = dr("Popupcss")
          pWidth.Text = dr("pWidth")
          pHeight.Text = dr("pHeight")
          pOffsetX.Text = dr("pOffsetX")
          pOffsetY.Text = dr("pOffsetY")
          objControlUtils.TrueFalseDropdown(pIsDragable, dr("IsDragable"))
          objControlUtils.PopupDockingDropdown(pIsDocking, dr("IsDocking"))
          pDelayedShow.Text = dr("DelayedShow")
          pDelayedHide.Text = dr("DelayedHide")
          objControlUtils.TrueFalseDropdown(pWindowScroll, dr("WindowScroll"))
          pWindowSizeX.Text = dr("WindowSizeX")
          pWindowSizeY.Text = dr("WindowSizeY")
          pAppendVars.Text = dr("AppendVars")

          drRoles = objHub.User.GetRolesSR(ReturnInt(Context.Items.Item("Common.PortalID"), -1))
          Dim customRoles As ListItem
          pViewRoles.Items.Clear()
          customRoles = New ListItem
          customRoles.Text = "All Users"
          customRoles.Value = "ALL"
          ' A substring test on the stored roles: "ALL;3;" ticks "All Users" because "ALL" occurs
          ' anywhere in it.
          If CStr(dr("AuthorizedRoles")).LastIndexOf("ALL") > -1 Then customRoles.Selected = True
          pViewRoles.Items.Add(customRoles)
          Do While drRoles.Read()
            customRoles = New ListItem
            customRoles.Text = drRoles("RoleName")
            customRoles.Value = drRoles("RoleCode").ToString
            pViewRoles.Items.Add(customRoles)
            ' A role is ticked when its code occurs as a whole entry in the stored AuthorizedRoles string.
            If (";" & CStr(dr("AuthorizedRoles")) & ";").IndexOf(";" & customRoles.Value & ";") > -1 Then customRoles.Selected = True
          Loop
          If Not drRoles Is Nothing Then drRoles.Close() 'by definition datareader should always have a value since neither attachment code can be empty.

          ' Page and section pickers are restored from the stored pop* columns, mirroring the
          ' values updatePopup_Click writes from them.
          pPageType.URL = dr("popURL")
          pPageType.TabID = dr("popTabID")
          pPageType.PortalID = dr("popPortalID")
          pPageType.Internal = dr("popInternal")
          pPageType.ElementsID = dr("popElementsID")
          pPageType.SetState()

          pSelectType.ResetSelector()
          pSelectType.UnKnownTitle = "Default Node"
          pSelectType.Connection = Context.Items.Item("connectionString")
          ' The section selector uses the portal chosen in PortalList, while the page picker above
          ' takes the record's own popPortalID.
          pSelectType.PortalID = PortalList.SelectedValue
          pSelectType.PortalSelect = ReturnInt(Context.Items.Item("Common.PortalID"), -1)
          pSelectType.SectionID = dr("popItemID")
          pSelectType.SectionType = dr("popType")

          pWindowMessage.Text = dr("WindowMessage")
          pMessage.Text = dr("Message")
          objControlUtils.PopupStyleDropdown(pPopupStyle, dr("PopupStyle"))
          ' Assigning the function name sets the return value without leaving; the reader is still
          ' closed below.
          EditPopup = True
        End If
        If Not dr Is Nothing Then dr.Close()
      Catch ex As Exception
        ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
      Finally
        ' Covers the paths where an exception skipped the Close calls above; IsClosed avoids
        ' closing a reader twice.
        If Not drRoles Is Nothing AndAlso Not drRoles.IsClosed Then drRoles.Close()
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
      End Try
    End Function
    '-----------------------------------------------------------------------------------------------------
    ' Loads the data into the gridview for viewing.
    '-----------------------------------------------------------------------------------------------------
    Private Sub PopupbarListings()
      'Create a datagrid and populate based on current selection data.
      Dim ds As DataSet = objHub.PopupBar.GetPopupBarDS(PortalList.SelectedValue)
      ' Sort the records based on which column header was selected
      Dim dv As DataView = New DataView(ds.Tables(0))
      ' An empty sort text leaves the view in the order the data set returned it.
      dv.Sort = curSort.Text
      EnumGrid.DataSource = dv
      ' Get the total number of records within the view
      Dim nCount As Integer = dv.Count
      ' Set the record count label and visibilty of header/footer text
      lblPageCount.Visible = True
      RecordCount.Visible = True
      ResultCount = nCount
      ' For 1 row the text reads "1 Popup found", for 7 rows "7 Popups found"; with none, the
      ' count labels and grid are hidden and the empty-list labels are shown instead.
      If ResultCount > 0 Then
        If ResultCount = 1 Then RecordCount.Text = nCount & " Popup found" Else RecordCount.Text = nCount & " Popups found"
        lblNoRecords_1.Visible = False
        lblNoRecords_2.Visible = False
        EnumGrid.Visible = True
      Else
        lblPageCount.Visible = False
        RecordCount.Visible = False
        lblNoRecords_1.Visible = True
        lblNoRecords_2.Visible = True
        EnumGrid.Visible = False
      End If
      'Load the number of items to show on the screen at any given time.
      objControlUtils.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")
      ' The first request always uses 10 rows per page and page 0.
      If Not Page.IsPostBack Then
        'This wil set the deafult size to 10 since the app.config file might have an invalid entry.
        EnumGrid.PageSize = 10
        EnumGrid.CurrentPageIndex = 0
      Else
				' On postbacks the page size is the selector's value times 10: a selected value of
				' 3 gives 30 rows per page; a non-numeric value gives 10.
				If IsNumeric(ps.SelectedValue) = True Then EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10 Else EnumGrid.PageSize = 10
      End If
      ' Bind the data to the grid
      EnumGrid.DataBind()

      'Control the buttons to flip pages
      If EnumGrid.CurrentPageIndex <> 0 Then
        ' First and Previous are shown on every page but the first.
        Firstbutton.Visible = True
        Prevbutton.Visible = True
      Else
        Firstbutton.Visible = False
        Prevbutton.Visible = False
      End If

      ' Next and Last are hidden on the final page: with 23 rows and a page size of 10, PageCount
      ' is 3, so they disappear at index 2.
      If EnumGrid.CurrentPageIndex <> (EnumGrid.PageCount - 1) Then
        Nextbutton.Visible = True
        Lastbutton.Visible = True
      Else
        Nextbutton.Visible = False
        Lastbutton.Visible = False
      End If

      ' Tell it to display the PageCount property of the grid, + 1 for base 0 system used.
      lblPageCount.Text = "Page " & EnumGrid.CurrentPageIndex + 1 & " of " & EnumGrid.PageCount & " - "

      ' Show all the options to the user
      PageOptions.Visible = True 'showing lbs options
      ' The pager options are made visible on every bind, even when no records were found.
      ps.Visible = True 'showing lbs options
      updatebutton.Visible = True
    End Sub

    ''' <summary>
    ''' Shared handler for the four pager links; each link's CommandArgument picks the move, and
    ''' anything other than "next", "prev" or "last" goes to the first page.
    ''' </summary>
    Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
      Dim arg As String = sender.CommandArgument
      Select Case arg
        ' Bounds checks keep the index in range: on page index 2 of 3, "next" leaves it at 2.
        Case "next" : If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then EnumGrid.CurrentPageIndex += 1
        Case "prev" : If EnumGrid.CurrentPageIndex > 0 Then EnumGrid.CurrentPageIndex -= 1
        Case "last" : EnumGrid.CurrentPageIndex = (EnumGrid.PageCount - 1)
        Case Else : EnumGrid.CurrentPageIndex = 0
      End Select

      ' Reload with the current id so an open edit keeps its target while the grid is rebound at
      ' the new page index.
      LoadData(curPopupBarID)
    End Sub
    ''' <summary>
    ''' Applies a new items-per-page choice, starting again from the first page because the old
    ''' index may not exist at the new size.
    ''' </summary>
    Private Sub Repage(ByVal sender As Object, ByVal e As System.EventArgs) Handles updatebutton.Click
      ' Set CurrentPageIndex to 0 and reload the datagrid bound to the default view
      EnumGrid.CurrentPageIndex = 0
      LoadData(curPopupBarID)
    End Sub
    ''' <summary>
    ''' The grid's sort expression is copied into curSort, which PopupbarListings reads as the
    ''' DataView sort on the next bind.
    ''' </summary>
    Private Sub Sort_Grid(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
      ' Update the sort order of the default view for the datagrid, then reload the
      ' the datagrid bound to the updated view
      curSort.Text = e.SortExpression
      LoadData(curPopupBarID)
    End Sub
		''' <summary>
		''' Fills each data row's template controls; header, footer and pager rows are skipped by
		''' the item type check.
		''' </summary>
		Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
			If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
				Dim ePopupStatus As Label = e.Item.FindControl("eStatus")
				Dim ePopupType As Label = e.Item.FindControl("eType")
				Dim ePopupTitle As LinkButton = e.Item.FindControl("eTitle")
				Dim ePopupImp As Label = e.Item.FindControl("eImp")
				Dim ePopupViews As Label = e.Item.FindControl("eViews")
				Dim ePopupDelete As LinkButton = e.Item.FindControl("eDelete")
				Dim tempString As Object

				Dim myTemp As Object = DataBinder.Eval(e.Item.DataItem, "Release")
				' A Release of 0 shows "Not Released" and any other value "External".
				If myTemp = 0 Then ePopupStatus.Text = "Not Released" Else ePopupStatus.Text = "External"

				e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
				' On mouse out the row gets back the CSS class of its own grid style, Item or
				' AlternatingItem, after the hover class is applied.
				e.Item.Attributes.Add("onmouseout", "this.className='" & If(e.Item.ItemType = ListItemType.Item, EnumGrid.ItemStyle.CssClass.ToString, EnumGrid.AlternatingItemStyle.CssClass.ToString) & "'")
				'Populate titles, types and serveradmin link
				If DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), DBConvertNulls.DBDataTypes.NVarChar) = "" Then
          ePopupTitle.Text = "blank Popup"
        Else
          ePopupTitle.Text = DataBinder.Eval(e.Item.DataItem, "Title")
        End If
        tempString = DataBinder.Eval(e.Item.DataItem, "PopupAction")
				' Only action values 1 and 2 get a type label; any other value leaves the label
				' text from the template.
				If tempString = 1 Then
          ePopupType.Text = "Message Window"
        ElseIf tempString = 2 Then
          ePopupType.Text = "Follow Link"
        End If

        ' The row id is put in CommandArgument, which is where Title_Click and Delete_Click read
        ' it from.
        ePopupTitle.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDPopupBar")
				' Null totals are shown as "0" rather than left blank.
				If DataBinder.Eval(e.Item.DataItem, "TotalImpressions") Is System.DBNull.Value Then
          ePopupImp.Text = "0"
        Else
          ePopupImp.Text = DataBinder.Eval(e.Item.DataItem, "TotalImpressions")
        End If
        If DataBinder.Eval(e.Item.DataItem, "TotalViews") Is System.DBNull.Value Then
          ePopupViews.Text = "0"
        Else
          ePopupViews.Text = DataBinder.Eval(e.Item.DataItem, "TotalViews")
        End If

        'Only populate Delete link
        ePopupDelete.Text = "Delete"
        ePopupDelete.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDPopupBar")
        ePopupDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
      End If
    End Sub
    ''' <summary>
    ''' Row delete handler; it is not bound with Handles here and receives the row id that
    ''' EnumGrid_ItemDataBound put in CommandArgument.
    ''' </summary>
    Public Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
      Dim delVal As String = sender.CommandArgument
      ' A non-numeric argument only produces a warning; nothing is deleted and the listings are
      ' not reloaded.
      If IsNumeric(delVal) Then
        objHub.PopupBar.DeletePopupBar(delVal)
        theMessage.MessageType = beldaVan.TypMessages.Success
        theMessage.TextMessage = "The Popupbar was deleted."
        theMessage2.MessageType = beldaVan.TypMessages.Success
        theMessage2.TextMessage = "The Popupbar was deleted."
        ' Back to the first page with no record selected, since the deleted row may have been the
        ' only one on the last page.
        EnumGrid.CurrentPageIndex = 0
        LoadData(0)
      Else
        theMessage.MessageType = beldaVan.TypMessages.Warning
        theMessage.TextMessage = "Unknown item to delete."
        theMessage2.MessageType = beldaVan.TypMessages.Warning
        theMessage2.TextMessage = "Unknown item to delete."
      End If
      SystemMSG1.Visible = True
      SystemMSG2.Visible = True
    End Sub
    ''' <summary>
    ''' Row title handler; it loads the record whose id EnumGrid_ItemDataBound put in
    ''' CommandArgument into the edit form.
    ''' </summary>
    Public Sub Title_Click(ByVal sender As Object, ByVal e As EventArgs)
      Dim editVal As String = sender.CommandArgument
      ' EditPopup runs only for a numeric id because of AndAlso, and its False result (row not
      ' found or load error) also leads to the warning branch.
      If IsNumeric(editVal) AndAlso EditPopup(editVal) Then
        theMessage.MessageType = beldaVan.TypMessages.Success
        theMessage.TextMessage = "Edit-mode enabled for the Popupbar."
        theMessage2.MessageType = beldaVan.TypMessages.Success
        theMessage2.TextMessage = "Edit-mode enabled for the Popupbar."
      Else
        theMessage.MessageType = beldaVan.TypMessages.Warning
        theMessage.TextMessage = "Unknown item to load."
        theMessage2.MessageType = beldaVan.TypMessages.Warning
        theMessage2.TextMessage = "Unknown item to load."
      End If
      SystemMSG1.Visible = True
      SystemMSG2.Visible = True
    End Sub
    ''' <summary>
    ''' Hides the form and reloads with id 0, so the record that was being edited is no longer the
    ''' save target.
    ''' </summary>
    Private Sub cancelPopup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelPopup.Click
      EditPopupPane.Visible = False
      theMessage.MessageType = beldaVan.TypMessages.Success
      theMessage.TextMessage = "The operation was canceled"
      theMessage2.MessageType = beldaVan.TypMessages.Success
      theMessage2.TextMessage = "The operation was canceled"
      SystemMSG1.Visible = True
      SystemMSG2.Visible = True
      LoadData(0)
    End Sub
    ''' <summary>
    ''' Works on the list box selection rather than the grid; the hub flips the release state of
    ''' that id, and the reload below shows the new "(OFF)" or "(EXT)" prefix.
    ''' </summary>
    Private Sub PopupReleaseBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PopupReleaseBtn.Click
      If Not PopupList.SelectedItem Is Nothing Then
        objHub.PopupBar.FlipPopupBarRelease(PopupList.SelectedValue)
        theMessage.MessageType = beldaVan.TypMessages.Success
        theMessage.TextMessage = "The Popupbar was updated."
        theMessage2.MessageType = beldaVan.TypMessages.Success
        theMessage2.TextMessage = "The Popupbar was updated."
      Else
        theMessage.MessageType = beldaVan.TypMessages.Failure
        theMessage.TextMessage = "Please select a Popupbar to update."
        theMessage2.MessageType = beldaVan.TypMessages.Failure
        theMessage2.TextMessage = "Please select a Popupbar to update."
      End If
      ' Reloads with id 0 on both branches, which also clears any record that was open in the
      ' form.
      LoadData(0)
      SystemMSG1.Visible = True
      SystemMSG2.Visible = True
    End Sub
    ''' <summary>
    ''' Saves the form: it builds the role string, requires an internal name, replaces non-numeric
    ''' numbers with fallbacks, then adds or updates depending on curPopupBarID.
    ''' </summary>
    Private Sub updatePopup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updatePopup.Click
      Dim listPopupRoles As ListItem
      Dim chosenRoles As String = ""
      For Each listPopupRoles In pViewRoles.Items
        ' Roles are stored as codes each followed by a semicolon: All Users plus role code 3 gives
        ' "ALL;3;". EditPopup reads this back entry by entry, so keep both sides in step.
        If listPopupRoles.Selected Then chosenRoles &= listPopupRoles.Value & ";"
      Next
      ' On a missing name the messages are set but the message panels are not made visible on this
      ' path, and the form stays open with its input.
      If pIName.Text.Length = 0 Then
        theMessage.MessageType = beldaVan.TypMessages.Failure
        theMessage.TextMessage = "You must enter an internal name"
        theMessage2.MessageType = beldaVan.TypMessages.Failure
        theMessage2.TextMessage = "You must enter an internal name"
        Exit Sub
      End If
      ' Each non-numeric entry is replaced in the text box itself, so the user sees the value that
      ' was saved.
      If Not IsNumeric(pWidth.Text) Then pWidth.Text = "200"
      If Not IsNumeric(pHeight.Text) Then pHeight.Text = "100"
      If Not IsNumeric(pOffsetX.Text) Then pOffsetX.Text = "0"
      If Not IsNumeric(pOffsetY.Text) Then pOffsetY.Text = "0"
      If Not IsNumeric(pDelayedShow.Text) Then pDelayedShow.Text = "0"
      If Not IsNumeric(pDelayedHide.Text) Then pDelayedHide.Text = "0"
      If Not IsNumeric(pPopRepeat.Text) Then pPopRepeat.Text = "-1"
      If Not IsNumeric(pPopSeed.Text) Then pPopSeed.Text = "0"
      If Not IsNumeric(pWindowSizeX.Text) Then pWindowSizeX.Text = "0"
      If Not IsNumeric(pWindowSizeY.Text) Then pWindowSizeY.Text = "0"
      If curPopupBarID = 0 Then
        ' For a new record the id returned by AddPopupBar is kept, so the reload below and any
        ' further save target the new record.
        curPopupBarID = objHub.PopupBar.AddPopupBar(portalModule.CurrentUser.UserID, Now(), pIName.Text, pTitle.Text, _
        pPortalID.SelectedValue, pIsDocking.SelectedValue, pIsDragable.SelectedValue, _
        pPopupAction.SelectedValue, _
        pShowTitle.SelectedValue, pWidth.Text, pHeight.Text, pOffsetX.Text, _
        pOffsetY.Text, pDelayedShow.Text, pDelayedHide.Text, pPopupStyle.SelectedValue, pPopupcss.Text, pPopSeed.Text, pPopRepeat.Text, _
        pSelectType.SectionType, pSelectType.SectionID, _
        pPageType.Internal, pPageType.TabID, pPageType.ElementsID, pPageType.PortalID, pPageType.URL, pAppendVars.Text, _
        pMessage.Text, pWindowMessage.Text, pWindowScroll.SelectedValue, _
        pWindowSizeX.Text, pWindowSizeY.Text, chosenRoles, pRelease.SelectedValue, pURLTarget.Text)
      Else
        ' The argument list is the same as for AddPopupBar with the record id in front; keep the
        ' two calls in the same order when adding fields.
        objHub.PopupBar.UpdatePopupBar(curPopupBarID, portalModule.CurrentUser.UserID, Now(), pIName.Text, pTitle.Text, _
        pPortalID.SelectedValue, pIsDocking.SelectedValue, pIsDragable.SelectedValue, _
        pPopupAction.SelectedValue, _
        pShowTitle.SelectedValue, pWidth.Text, pHeight.Text, pOffsetX.Text, _
        pOffsetY.Text, pDelayedShow.Text, pDelayedHide.Text, pPopupStyle.SelectedValue, pPopupcss.Text, pPopSeed.Text, pPopRepeat.Text, _
        pSelectType.SectionType, pSelectType.SectionID, _
        pPageType.Internal, pPageType.TabID, pPageType.ElementsID, pPageType.PortalID, pPageType.URL, pAppendVars.Text, _
        pMessage.Text, pWindowMessage.Text, pWindowScroll.SelectedValue, _
        pWindowSizeX.Text, pWindowSizeY.Text, chosenRoles, pRelease.SelectedValue, pURLTarget.Text)
      End If
      theMessage.MessageType = beldaVan.TypMessages.Success
      theMessage.TextMessage = "The Popupbar was updated."
      theMessage2.MessageType = beldaVan.TypMessages.Success
      theMessage2.TextMessage = "The Popupbar was updated."
      EditPopupPane.Visible = False
      ' The reload keeps the saved id as curPopupBarID while the form is hidden.
      LoadData(curPopupBarID)
      SystemMSG1.Visible = True
      SystemMSG2.Visible = True
    End Sub

    ''' <summary>
    ''' Opens the record selected in the list box; on success the listings are not reloaded, and
    ''' only a missing selection triggers LoadData(0).
    ''' </summary>
    Private Sub PopupEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PopupEditBtn.Click
      If Not PopupList.SelectedItem Is Nothing Then
        theMessage.MessageType = beldaVan.TypMessages.Success
        theMessage.TextMessage = "Edit-mode enabled for the Popupbar."
        theMessage2.MessageType = beldaVan.TypMessages.Success
        theMessage2.TextMessage = "Edit-mode enabled for the Popupbar."
        EditPopup(PopupList.SelectedValue)
      Else
        theMessage.MessageType = beldaVan.TypMessages.Failure
        theMessage.TextMessage = "Please select a Popupbar to edit."
        theMessage2.MessageType = beldaVan.TypMessages.Failure
        theMessage2.TextMessage = "Please select a Popupbar to edit."
        LoadData(0)
      End If
      SystemMSG1.Visible = True
      SystemMSG2.Visible = True
    End Sub
    ''' <summary>
    ''' Switches the form to add mode; AddPopup sets curPopupBarID to 0 and does not reload the
    ''' listings.
    ''' </summary>
    Private Sub PopupAddBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PopupAddBtn.Click
      theMessage.MessageType = beldaVan.TypMessages.Normal
      theMessage.TextMessage = "Add-mode enabled for the Popupbar."
      theMessage2.MessageType = beldaVan.TypMessages.Normal
      theMessage2.TextMessage = "Add-mode enabled for the Popupbar."
      AddPopup()
    End Sub
    ''' <summary>
    ''' Sets only messages and reloads; the preview cell is emptied when nothing is selected in the
    ''' list box.
    ''' </summary>
    Private Sub PopupViewBtn_Command(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.CommandEventArgs) Handles PopupViewBtn.Command
      If Not PopupList.SelectedItem Is Nothing Then
        theMessage.MessageType = beldaVan.TypMessages.Normal
        theMessage.TextMessage = "View-mode enabled for the Popupbar."
        theMessage2.MessageType = beldaVan.TypMessages.Normal
        theMessage2.TextMessage = "View-mode enabled for the Popupbar."
      Else
        theMessage.MessageType = beldaVan.TypMessages.Failure
        theMessage.TextMessage = "Please select a Popupbar to view."
        theMessage2.MessageType = beldaVan.TypMessages.Failure
        theMessage2.TextMessage = "Please select a Popupbar to view."
        cellPreview.Controls.Clear()
      End If
      LoadData(0)
      SystemMSG1.Visible = True
      SystemMSG2.Visible = True
    End Sub
		''' <summary>
		''' A portal change invalidates the open record and the page position, so the form is hidden
		''' and the grid goes back to page 0.
		''' </summary>
		Private Sub PortalList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
			EditPopupPane.Visible = False
			theMessage.MessageType = beldaVan.TypMessages.Success
			theMessage.TextMessage = "Portal switched"
			theMessage2.MessageType = beldaVan.TypMessages.Success
			theMessage2.TextMessage = "Portal switched"
			SystemMSG1.Visible = True
			SystemMSG2.Visible = True
			EnumGrid.CurrentPageIndex = 0
			' LoadData keeps the newly selected portal because PortalList now has a selected item,
			' and the list and grid are refilled for that portal.
			LoadData(0)
		End Sub
	End Class

End Namespace
