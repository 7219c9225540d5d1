' Runs a portal edit screen for groups and for the links (group items) each group holds. Page_Init
' fetches or creates shared helper objects. Page_Load rebinds the tab fields and the search
' combo's server state. Almost every handler then calls SetReturn, which calls GetProperty to
' rebuild the portal and section dropdowns, the item list box and the paged group grid. The labels
' curGroupID, curGroupItemID, curSort and tGroupID carry the working state between postbacks and
' decide which branch GetProperty, the save handlers and the group buttons take. Data reads and
' writes go through objHub.Group and objHub.User.
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Text.RegularExpressions
Imports beldaVan.Utilities.utilConst
Imports beldaVan.Configuration.coreConst
Imports beldaVan.Security.secConst
Imports beldaVan.Roles.rolesConst

Namespace BrivaVan.EditMods
    ''' <summary>
    ''' Inherits the portal module control, which supplies ReadObject, SetObject, ReturnInt,
    ''' SectionTypes, CurrentUser and PortalID, used both directly and through portalModule.
    ''' </summary>
    Public Class EditGroup
        Inherits beldaVan.PortalModuleControl

#Region "Web Form Designer Generated Code"
        <System.Diagnostics.DebuggerStepThrough()> Private Overloads Sub InitializeComponent()
        End Sub
        Protected WithEvents Label1 As System.Web.UI.WebControls.Label
        Protected WithEvents Label2 As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' Tab control whose pages hold the g* group fields; SetGroupTab reassigns those fields to
        ''' the controls found inside it.
        ''' </summary>
        Protected WithEvents tabGroup As Infragistics.WebUI.UltraWebTab.UltraWebTab
        Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
        Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' Holds the grid's sort expression between postbacks; Sort_Grid writes it and GetProperty
        ''' applies it to the DataView.
        ''' </summary>
        Protected WithEvents curSort As System.Web.UI.WebControls.Label
        Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
        Protected WithEvents lblNoRecords_2 As System.Web.UI.WebControls.HyperLink
        ''' <summary>
        ''' Paged grid of the selected portal's groups, narrowed by htmlFilter; each data row is
        ''' formatted in EnumGrid_ItemDataBound.
        ''' </summary>
        Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
        ''' <summary>
        ''' Per-page selector; on postbacks its value multiplied by ten becomes the grid page size.
        ''' </summary>
        Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
        Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents htmlFilter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlContainerControl
        Protected WithEvents tblTable As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        ''' <summary>
        ''' Set once from the Mid query parameter on the first request.
        ''' </summary>
        Protected WithEvents curModuleID As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' Id of the group being viewed or edited; "" or "0" makes updateGroup_Click add a new
        ''' group instead of updating one.
        ''' </summary>
        Protected WithEvents curGroupID As System.Web.UI.WebControls.Label
        Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents SectionList As System.Web.UI.WebControls.DropDownList
        ''' <summary>
        ''' Id of the group shown in the preview; the group view, edit, delete and release buttons
        ''' act on this id, and SetGroupPreview writes it even when no row is found.
        ''' </summary>
        Protected WithEvents tGroupID As System.Web.UI.WebControls.Label
        Protected WithEvents tGroupType As System.Web.UI.WebControls.Label
        Protected WithEvents tGroupTitle As System.Web.UI.WebControls.Label
        Protected WithEvents tGroupRelease As System.Web.UI.WebControls.Label
        Protected WithEvents GroupUpBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GroupDownBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GroupViewBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GroupReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GroupEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GroupAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GroupDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GroupCount As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' Search combo whose results come from the shared DbComboMethod, using server state that
        ''' Page_Load rebuilds on every request.
        ''' </summary>
        Protected WithEvents GroupList As beldaVan.Control.DbCombo
        Protected WithEvents gShowHeader As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gShowImage As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gAutoActivate As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gCellPadding As System.Web.UI.WebControls.TextBox
        Protected WithEvents gCellSpacing As System.Web.UI.WebControls.TextBox
        Protected WithEvents gCssHighlight As beldaVan.Support.CssControl
        Protected WithEvents gAltColor1 As beldaVan.Support.CssControl
        Protected WithEvents gAltColor2 As beldaVan.Support.CssControl
        Protected WithEvents gCssName As beldaVan.Support.CssControl
        Protected WithEvents gCssDesc As beldaVan.Support.CssControl
        Protected WithEvents gCssImage As beldaVan.Support.CssControl
        Protected WithEvents gTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents gIcon As beldaVan.Support.ImageControl
        Protected WithEvents gImgName As beldaVan.Support.ImageControl
        Protected WithEvents gSelectType As beldaVan.Support.SectionControl
        Protected WithEvents gPortalID As System.Web.UI.WebControls.Label
        Protected WithEvents gIName As System.Web.UI.WebControls.TextBox
        Protected WithEvents gViewRoles As System.Web.UI.WebControls.CheckBoxList
        Protected WithEvents gGroupSections As System.Web.UI.WebControls.DropDownList
        Protected WithEvents gGroupElements As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gNameField As System.Web.UI.WebControls.TextBox
        Protected WithEvents gNameWidth As System.Web.UI.WebControls.TextBox
        Protected WithEvents gShowTitle As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gDescField As System.Web.UI.WebControls.TextBox
        Protected WithEvents gDescWidth As System.Web.UI.WebControls.TextBox
        Protected WithEvents gShowDescription As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gNumElements As System.Web.UI.WebControls.TextBox
        Protected WithEvents gShowPaging As System.Web.UI.WebControls.CheckBox
        Protected WithEvents gSort As System.Web.UI.WebControls.TextBox
        Protected WithEvents gRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents gDescription As System.Web.UI.WebControls.TextBox
        Protected WithEvents iHighlightCSS As beldaVan.Support.CssControl
        Protected WithEvents iCssName As beldaVan.Support.CssControl
        Protected WithEvents iCssDesc As beldaVan.Support.CssControl
        Protected WithEvents iCssImage As beldaVan.Support.CssControl
        Protected WithEvents iAppendVars As System.Web.UI.WebControls.TextBox
        Protected WithEvents iIcon As beldaVan.Support.ImageControl
        Protected WithEvents iSelectType As beldaVan.Support.SectionControl
        Protected WithEvents iPageSelect As beldaVan.Support.PageControl
        Protected WithEvents iShortTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents iSort As System.Web.UI.WebControls.Label
        Protected WithEvents iRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents iURL As System.Web.UI.WebControls.TextBox
        Protected WithEvents iDescription As System.Web.UI.WebControls.TextBox
        Protected WithEvents updateGroup As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelGroup As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditGroupPane As System.Web.UI.WebControls.Panel
        ''' <summary>
        ''' Id of the current group link: "" or "0" is add mode for updateGroupItem_Click, and "-1"
        ''' means no item context, so GetProperty hides the item table and recounts groups.
        ''' </summary>
        Protected WithEvents curGroupItemID As System.Web.UI.WebControls.Label
        Protected WithEvents curGroupItemName As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' Lists the links of curGroupID in the order the data layer returns them, each valued by
        ''' its IDGroupLink; UpDownBtn_Click depends on that order.
        ''' </summary>
        Protected WithEvents GroupItemList As System.Web.UI.WebControls.ListBox
        Protected WithEvents GroupItemUpBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GroupItemDownBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GroupItemReleaseBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GroupItemEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GroupItemAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GroupItemDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents updateGroupItem As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelGroupItem As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditGroupItemPane As System.Web.UI.WebControls.Panel
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
        Protected WithEvents tblGroupItem As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblGroup As System.Web.UI.HtmlControls.HtmlTable

#End Region
        ''' <summary>
        ''' Taken from the ItemID query parameter on the first request and passed to GetProperty as
        ''' a group id; 0 when the parameter is absent.
        ''' </summary>
        Dim itemId As Int32 = 0
        ''' <summary>
        ''' Row count of the filtered group view from the latest GetProperty call.
        ''' </summary>
        Dim ResultCount As Integer

        ''' <summary>
        ''' Section selector for SetReturn and GetProperty: 1 means group item context, and 0, the
        ''' default, means group context.
        ''' </summary>
        Const GroupItem As Integer = 1
        ''' <summary>
        ''' Used in EnumGrid_ItemDataBound to read GroupItemID as a number and Title as text before
        ''' the 0 and empty-string checks.
        ''' </summary>
        Dim objUtils As PriteLix.Support.DBConvertNulls
        Dim objControlUtils As beldaVan.Support.DropDowns
        Dim objPageUtils As beldaVan.Support.Utilities
        ''' <summary>
        ''' Data access entry point; its Group and User members carry every read and write on this
        ''' screen except the combo search and the item reordering.
        ''' </summary>
        Dim objHub As BrivaVan.Data.Hub
        ''' <summary>
        ''' Lets the page call its base-class helpers through a typed reference.
        ''' </summary>
        Private portalModule As beldaVan.PortalModuleControl = Me

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

#Region "   Event Handlers  "

        ''' <summary>
        ''' Each helper is looked up by key first; only when ReadObject does not find it is a new
        ''' one built from the request's connection string and stored with SetObject, whose return
        ''' value becomes the field. All three must exist before Page_Load runs, because SetGroupTab
        ''' and GetProperty use them.
        ''' </summary>
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            'Create the system modules
            'If the module works with small data, have it also cache the data (optional)
            If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then objControlUtils = Me.portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(MyBase.Context.Items("connectionString"), MyBase.Context, MyBase.Request), 0)

            ' The utilities helper also receives the application and server objects, which
            ' SetGroupTab and the help-link step in Page_Load depend on.
            If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then objPageUtils = Me.portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(MyBase.Context.Items("connectionString"), MyBase.Context, MyBase.Request, MyBase.Application, MyBase.Server), 0)
            ' The Hub is built from the connection string alone, converted to String.
            If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then objHub = Me.portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(CType(MyBase.Context.Items("connectionString"), String)), 0)
        End Sub

        ''' <summary>
        ''' After SetInfragistics prepares tabGroup, each group field is reassigned to the control
        ''' FindControl returns from inside the tab, so the handlers that fill or read g* fields
        ''' work on the rendered instances. Page_Load calls this before any postback event handler
        ''' runs, which is what lets those handlers use the fields.
        ''' </summary>
        Private Sub SetGroupTab()
            'Dynamically create the tabs for groups
            objPageUtils.SetInfragistics(tabGroup, "")
            'Grab handle for all common fields
            gPortalID = tabGroup.FindControl("gPortalID")
            gTitle = tabGroup.FindControl("gTitle")
            gIName = tabGroup.FindControl("gIName")
            gIcon = tabGroup.FindControl("gIcon")
            gImgName = tabGroup.FindControl("gImgName")
            gCellPadding = tabGroup.FindControl("gCellPadding")
            gCellSpacing = tabGroup.FindControl("gCellSpacing")
            gCssHighlight = tabGroup.FindControl("gCssHighlight")
            gAltColor1 = tabGroup.FindControl("gAltColor1")
            gAltColor2 = tabGroup.FindControl("gAltColor2")
            gCssName = tabGroup.FindControl("gCssName")
            gCssDesc = tabGroup.FindControl("gCssDesc")
            gCssImage = tabGroup.FindControl("gCssImage")
            gShowHeader = tabGroup.FindControl("gShowHeader")
            gShowImage = tabGroup.FindControl("gShowImage")
            gAutoActivate = tabGroup.FindControl("gAutoActivate")
            gSelectType = tabGroup.FindControl("gSelectType")
            gGroupSections = tabGroup.FindControl("gGroupSections")
            gGroupElements = tabGroup.FindControl("gGroupElements")
            gNameField = tabGroup.FindControl("gNameField")
            gNameWidth = tabGroup.FindControl("gNameWidth")
            gShowTitle = tabGroup.FindControl("gShowTitle")
            gDescField = tabGroup.FindControl("gDescField")
            gDescWidth = tabGroup.FindControl("gDescWidth")
            gShowDescription = tabGroup.FindControl("gShowDescription")
            gNumElements = tabGroup.FindControl("gNumElements")
            gShowPaging = tabGroup.FindControl("gShowPaging")
            gSort = tabGroup.FindControl("gSort")
            gDescription = tabGroup.FindControl("gDescription")
            gRelease = tabGroup.FindControl("gRelease")
            gViewRoles = tabGroup.FindControl("gViewRoles")
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            'Add Delete confirm
            GroupDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            GroupItemDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            'Dynamically create the tabs for groups
            SetGroupTab()

            'Create the link to launch the editor
            'Add launch help
            'Create script to launch editor if new version
            If objPageUtils.ReturnHelpEditLink(helpImage) Then
                ' The startup script is registered only when ReturnHelpEditLink reports true for
                ' helpImage, and at most once per page because of the key check.
                If Not Me.Page.IsStartupScriptRegistered("launchEditHelp") Then Me.Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
            End If

            'Load the connection
            GroupList.ServerDir = MyBase.Context.Items("System.Address")
            ' Server state is rebuilt from scratch on every request so the combo search always
            ' uses the current portal and section; the keys Connection, PortalID and Section must
            ' match the ones DbComboMethod reads.
            GroupList.ClearAllServerState()
            GroupList.AddServerState("Connection", MyBase.Context.Items("connectionString"))
            'Just get the portal ID, if it's set to -1, the method will get ALL entries
            If PortalList.SelectedItem Is Nothing Then
                GroupList.AddServerState("PortalID", MyBase.Context.Items("Common.PortalID"))
            Else
                ' Once the portal dropdown has a selection, its value replaces the request's
                ' Common.PortalID.
                GroupList.AddServerState("PortalID", CType(PortalList.SelectedValue, Integer))
            End If
            'Check to see if the select value is true
            If Not SectionList.SelectedValue Is Nothing AndAlso IsNumeric(SectionList.SelectedValue) Then
                ' Only a numeric section value is passed on; anything else sends -1.
                GroupList.AddServerState("Section", SectionList.SelectedValue)
            Else
                'Section type = 0
                GroupList.AddServerState("Section", -1)
            End If
            ' Runs after all three keys are added, so the saved state holds each of them.
            GroupList.SaveServerState()

            GroupList.ServerMethod = "DbComboMethod"
            ' ServerType names this class and the shared method by their full path, so renaming
            ' either means changing both strings.
            GroupList.ServerType = "BrivaVan.EditMods.EditGroup.DbComboMethod"

            ' First request: read Mid and ItemID from the query string and build the screen with
            ' ItemID treated as a group id; Integer.Parse raises an exception for a non-integer
            ' Mid. Later requests only repoint the two section selectors here, since the event
            ' handlers that follow call SetReturn to rebuild the rest.
            If Not Page.IsPostBack Then
                'Set the static ID for this module - which is used for all updates
                If Not Request("Mid") Is Nothing Then curModuleID.Text = Integer.Parse(Request("Mid"))
                'This sets page
                If Not Request("ItemID") Is Nothing Then itemId = Request("ItemID")
                'Data that must be set just once goes here
                'Get first properties
                GetProperty(itemId)
            Else
                ' Both selectors get the current connection and the portal chosen in PortalList on
                ' every postback, so PortalList must have a selection; PortalSelect gets
                ' Common.PortalID, or -1 as ReturnInt's fallback.
                iSelectType.Connection = MyBase.Context.Items("connectionString")
                iSelectType.PortalID = CType(PortalList.SelectedValue, Integer)
                iSelectType.PortalSelect = portalModule.ReturnInt(MyBase.Context.Items("Common.PortalID"), -1)

                gSelectType.Connection = MyBase.Context.Items("connectionString")
                gSelectType.PortalID = CType(PortalList.SelectedValue, Integer)
                gSelectType.PortalSelect = portalModule.ReturnInt(MyBase.Context.Items("Common.PortalID"), -1)
            End If
        End Sub

        'This is called when the user selects a group from the list
        <Cambro.Web.DbCombo.ResultsMethodAttribute(True)> _
        Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object
            ' Being Shared, it cannot see page fields, so the connection, portal and section all
            ' come from the ServerState hashtable that Page_Load saved; a new GroupDB is created
            ' for each call.
            Dim objHub As New BrivaVan.Data.GroupDB(CType(CType(args.ServerState, Hashtable)("Connection"), String))
            ' args.Top and args.Query are passed straight to GetAllGroups along with the stored
            ' PortalID and Section, where Section is -1 whenever Page_Load found no numeric
            ' section.
            Return objHub.GetAllGroups(args.Top, args.Query, CType(CType(args.ServerState, Hashtable)("PortalID"), Integer), CType(CType(args.ServerState, Hashtable)("Section"), Integer), True)
        End Function

#End Region

#Region "   Group Items  "

        'Sets return variable for nav
        Private Sub SetReturn(Optional ByVal aSection As Integer = 0)
            ' With aSection 1 and a numeric curGroupItemID, e.g. "12", the screen is rebuilt in
            ' item context via GetProperty(12, , 1); every other case, including the default
            ' aSection 0, rebuilds in group context from curGroupID, which must then hold an
            ' integer for CType to succeed.
            If IsNumeric(curGroupItemID.Text) And aSection = GroupItem Then
                GetProperty(CType(curGroupItemID.Text, Integer), , GroupItem)
            Else
                'Get the group from the default
                GetProperty(CType(curGroupID.Text, Integer))
            End If
        End Sub

        'Gets the default property for the current Group item
        Private Sub GetProperty(ByVal theID As Integer, Optional ByVal theSelectedItem As Integer = 0, Optional ByVal aSection As Integer = 0)
            ' aSection picks the context: 1 shows both tables and fills curGroupID from the link
            ' id when it is blank or non-numeric; 0 stores theID as the group and hides the item
            ' table. There is no Case Else, so any other value leaves both labels and both tables
            ' as they were.
            Select Case aSection
                Case GroupItem
                    'Item
                    If curGroupID.Text = "" Or Not IsNumeric(curGroupID.Text) Then curGroupID.Text = objHub.Group.GetGroupIDByGroupLink(theID)
                    ' In this branch theID is a link id; e.g. Title_Click sets curGroupID first
                    ' and then passes 0, so the group stays and the item id becomes 0.
                    curGroupItemID.Text = theID
                    tblGroupItem.Visible = True
                    tblGroup.Visible = True
                Case 0
                    'Group
                    If curGroupItemID.Text = "" Or Not IsNumeric(curGroupItemID.Text) Then curGroupItemID.Text = "-1"
                    ' curGroupItemID keeps its value unless it was blank or non-numeric, in which
                    ' case the line above made it "-1".
                    curGroupID.Text = theID
                    tblGroupItem.Visible = False
                    tblGroup.Visible = True
            End Select

            'Set the dropdown to do browsing
            objControlUtils.PortalDropdown(PortalList, ReturnInt(PortalList.SelectedValue, portalModule.PortalID), "No Portals", False, ReturnInt(Context.Items("Common.PortalID"), -1))
            'Anything else set here will throw a postback event - including databinds
            If PortalList.SelectedItem Is Nothing Then PortalList.Items(0).Selected = True

            'Now get the data for the rest of the module
            If ReturnInt(Context.Items("Common.PortalID"), -1) <> -1 Then
                'Set the filter so that the user can only view or add within their portal
                PortalList.Enabled = False
            Else
                'Everyone else has the option to add or edit portal information
                PortalList.Enabled = True
            End If
            ' The portal dropdown above is refilled keeping its current value, or the module's
            ' PortalID when it has none, and falls back to its first entry; everything below reads
            ' PortalList.SelectedValue and depends on that.
            Dim itemCount As Integer

            ' The group count is refreshed here only in pure group context, when curGroupItemID is
            ' "-1".
            If curGroupItemID.Text = "-1" Then CountItems()

            'section list here
            If SectionList.SelectedItem Is Nothing Then
                'Fills the view drop down box for all groups
                portalModule.SectionTypes.FillSectionTypes(SectionList, -1, "No Sections", "All Sections", False)
            Else
                'Fills the view drop down box for a specific component
                portalModule.SectionTypes.FillSectionTypes(SectionList, CType(SectionList.SelectedValue, Integer), "No Sections", "All Sections", False)
            End If

            ' The item list is rebuilt from scratch each time, so it always mirrors the stored
            ' links of curGroupID.
            GroupItemList.Items.Clear()
            ' Links load for any numeric id other than -1, including the 0 used by the add and
            ' view handlers.
            If IsNumeric(curGroupItemID.Text) AndAlso CType(curGroupItemID.Text, Integer) <> -1 Then
                ' Links are read for the current group, not for the current link id.
                Dim theReader As SqlClient.SqlDataReader = objHub.Group.GetGroupLinkSR(CType(curGroupID.Text, Integer), True)
                If Not theReader Is Nothing AndAlso theReader.HasRows Then
                    Dim eName As String = ""
                    While theReader.Read()
                        ' Each entry is a status tag plus a name: "( ON ) " when Release is 1 or
                        ' more, "(OFF) " otherwise, with "<blank>" for an empty ShortTitle. A
                        ' GroupType of 0 uses the name alone, e.g. an empty ShortTitle with
                        ' Release 0 gives "(OFF) <blank>".
                        If theReader("ShortTitle") = "" Then
                            eName = "<blank>"
                        Else
                            eName = CType(theReader("ShortTitle"), String)
                        End If
                        If theReader("GroupType") = 0 Then
                            If theReader("Release") >= 1 Then
                                GroupItemList.Items.Add(New ListItem("( ON ) " & eName, CType(theReader("IDGroupLink"), String)))
                            Else
                                GroupItemList.Items.Add(New ListItem("(OFF) " & eName, CType(theReader("IDGroupLink"), String)))
                            End If
                        Else
                            ' For a nonzero GroupType the section type's title for GroupItemID is
                            ' appended, e.g. a ShortTitle "Intro" becomes "Intro - " followed by
                            ' that title.
                            eName = eName & " - " & portalModule.SectionTypes.Section(CType(theReader("GroupType"), Integer)).GetSectionTitle(CType(theReader("GroupItemID"), Integer), "")
                            If theReader("Release") >= 1 Then
                                GroupItemList.Items.Add(New ListItem("( ON ) " & eName, CType(theReader("IDGroupLink"), String)))
                            Else
                                GroupItemList.Items.Add(New ListItem("(OFF) " & eName, CType(theReader("IDGroupLink"), String)))
                            End If
                        End If
                    End While
                Else
                    ' An empty result still adds one text entry whose value equals its text, so
                    ' the item handlers' IsNumeric checks reject it.
                    GroupItemList.Items.Add("No items")
                End If
                ' The reader is closed whether or not rows were found.
                If Not theReader Is Nothing Then theReader.Close()
            ElseIf curGroupItemID.Text <> -1 Then
                'Error condition
                GroupItemList.Items.Add("Error reading items")
            Else
                ' Reached with curGroupItemID "-1": there is no item context, so the item table
                ' stays hidden.
                tblGroupItem.Visible = False
            End If

            ' The grid always lists the groups of the portal chosen in PortalList; narrowing by
            ' type happens in the DataView, not in the query.
            Dim ds As DataSet = objHub.Group.GetGroupsDS(CType(PortalList.SelectedValue, Integer))
            Dim dv As DataView = New DataView(ds.Tables(0))

            ' htmlFilter is refilled keeping its current choice, or -1 on the first fill; its item
            ' texts also name group types in EnumGrid_ItemDataBound.
            If htmlFilter.SelectedItem Is Nothing Then
                portalModule.SectionTypes.FillSectionTypes(htmlFilter, -1, "Not Defined", "", False)
            Else
                'Fills the view drop down box with current selection if it already exists
                portalModule.SectionTypes.FillSectionTypes(htmlFilter, CType(htmlFilter.SelectedValue, Integer), "Not Defined", "", False)
            End If
            ' -1 shows every row; any other value becomes a row filter, e.g. 3 gives
            ' "GroupType=3".
            If CType(htmlFilter.SelectedValue, Integer) = -1 Then
                dv.RowFilter = ""
            Else
                dv.RowFilter = "GroupType=" & htmlFilter.SelectedValue
            End If

            ' An empty curSort leaves the view in the order the query returned.
            dv.Sort = curSort.Text
            EnumGrid.DataSource = dv
            itemCount = dv.Count

            lblPageCount.Visible = True
            RecordCount.Visible = True
            ResultCount = itemCount

            ' The count text depends on the filter: -1 gives e.g. "4 not defined found"; otherwise
            ' the filter's text is used and gets an "s" above one, so a filter named Link gives "1
            ' Link found" or "3 Links found".
            If ResultCount > 0 Then
                If htmlFilter.SelectedValue = "-1" Then
                    RecordCount.Text = itemCount & " not defined found"
                Else
                    If ResultCount = 1 Then
                        RecordCount.Text = itemCount & " " & htmlFilter.SelectedItem.Text & " found"
                    Else
                        RecordCount.Text = itemCount & " " & htmlFilter.SelectedItem.Text & "s found"
                    End If
                End If
                lblNoRecords_1.Visible = False
                lblNoRecords_2.Visible = False
                EnumGrid.Visible = True
            Else
                ' With no rows, the grid and counters are hidden and the two no-records controls
                ' are shown instead.
                lblPageCount.Visible = False
                RecordCount.Visible = False
                lblNoRecords_1.Visible = True
                lblNoRecords_2.Visible = True
                EnumGrid.Visible = False
            End If

            ' ps is refilled keeping its current value, or 0 when it has none.
            objControlUtils.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")
            'Set the pagination
            If Not Page.IsPostBack Then
                ' A first request always starts at page 0 with ten rows; postbacks keep whatever
                ' page index the handlers set.
                EnumGrid.PageSize = 10
                EnumGrid.CurrentPageIndex = 0
            Else
                If IsNumeric(ps.SelectedValue) Then
                    ' The selected value is multiplied by ten, e.g. 3 gives a page size of 30; a
                    ' non-numeric choice falls back to 10.
                    EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
                Else
                    EnumGrid.PageSize = 10
                End If
            End If
            ' Binding comes after PageSize and CurrentPageIndex are set, because the grid works
            ' out PageCount from them; the navigation checks below read that PageCount.
            EnumGrid.DataBind()

            ' On page 0 First and Prev are hidden, and on the last page Next and Last are hidden,
            ' so a single-page result hides all four.
            If EnumGrid.CurrentPageIndex = 0 Then
                Firstbutton.Visible = False
                Prevbutton.Visible = False
            Else
                Firstbutton.Visible = True
                Prevbutton.Visible = True
            End If

            If EnumGrid.CurrentPageIndex = EnumGrid.PageCount - 1 Then
                Nextbutton.Visible = False
                Lastbutton.Visible = False
            Else
                Nextbutton.Visible = True
                Lastbutton.Visible = True
            End If

            ' Shown one-based, e.g. index 1 of 3 pages reads "Page 2 of 3 - ".
            lblPageCount.Text = "Page " & EnumGrid.CurrentPageIndex + 1 & " of " & EnumGrid.PageCount & " - "
            'Now put everything away
            PageOptions.Visible = True
            ps.Visible = True
            updatebutton.Visible = True
        End Sub

        ''' <summary>
        ''' Each pager link carries its move in CommandArgument: next and prev stay within 0 to
        ''' PageCount - 1, last jumps to the final page, and any other value goes to page 0.
        ''' SetReturn then rebinds the grid at the new index, always in group context.
        ''' </summary>
        Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
            Dim arg As String = sender.CommandArgument
            Select Case arg
                Case "next"
                    If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then EnumGrid.CurrentPageIndex += 1
                Case "prev"
                    If EnumGrid.CurrentPageIndex > 0 Then EnumGrid.CurrentPageIndex -= 1
                Case "last"
                    EnumGrid.CurrentPageIndex = EnumGrid.PageCount - 1
                Case Else
                    EnumGrid.CurrentPageIndex = 0
            End Select
            SetReturn()
        End Sub

        ''' <summary>
        ''' Changing the page size or the filter restarts at page 0, so the index cannot point past
        ''' the new page count.
        ''' </summary>
        Private Sub Repage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updatebutton.Click, filterbutton.Click
            EnumGrid.CurrentPageIndex = 0
            SetReturn()
        End Sub

        ''' <summary>
        ''' The expression is stored in curSort before the rebind, because GetProperty takes the
        ''' sort from that label.
        ''' </summary>
        Private Sub Sort_Grid(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
            curSort.Text = e.SortExpression
            SetReturn()
        End Sub

        ''' <summary>
        ''' Only data rows are formatted; header, footer and pager rows pass through. Each row's
        ''' template controls are found by id, so the grid markup must define all eight.
        ''' </summary>
        Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                Dim eStatus As Label = e.Item.FindControl("eStatus")
                Dim eType As Label = e.Item.FindControl("eType")
                Dim eItem As Label = e.Item.FindControl("eItem")
                Dim eTitle As LinkButton = e.Item.FindControl("eTitle")
                Dim eShowTitle As Label = e.Item.FindControl("eShowTitle")
                Dim eDate As Label = e.Item.FindControl("eDate")
                Dim eShowDesc As Label = e.Item.FindControl("eShowDesc")
                Dim eDelete As LinkButton = e.Item.FindControl("eDelete")

                ' Release 1 reads Internal Only, 0 reads Not Released, and any other value reads
                ' External.
                Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                    Case 1
                        eStatus.Text = "Internal Only"
                    Case 0
                        eStatus.Text = "Not Released"
                    Case Else
                        eStatus.Text = "External"
                End Select

                ' Hover swaps the row class to SelectColor, and mouse-out restores the grid's item
                ' or alternating class to match the row type.
                e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
                If e.Item.ItemType = ListItemType.Item Then
                    e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
                End If

                'DataBinder not convert to DB nulls when unbinding
                Dim liGroupType As ListItem = htmlFilter.Items.FindByValue(CType(DataBinder.Eval(e.Item.DataItem, "GroupType"), String))
                ' The type name is looked up among htmlFilter's entries by GroupType value; a type
                ' missing from that list reads unknown.
                If liGroupType Is Nothing Then
                    eType.Text = "unknown"
                Else
                    eType.Text = liGroupType.Text
                End If

                ' A GroupItemID of 0 shows as Definable, with a tooltip saying the query-string id
                ' is used; any other id is shown with a tooltip holding its title from the group's
                ' section type.
                If objUtils.CDBNull(DataBinder.Eval(e.Item.DataItem, "GroupItemID"), PriteLix.Support.DBConvertNulls.DBDataTypes.Number) = 0 Then
                    eItem.Text = "Definable"
                    eItem.ToolTip = "Reads whatever ID is in the query string"
                Else
                    eItem.Text = DataBinder.Eval(e.Item.DataItem, "GroupItemID")
                    eItem.ToolTip = portalModule.SectionTypes.Section(CType(DataBinder.Eval(e.Item.DataItem, "GroupType"), Integer)).GetSectionTitle(CType(DataBinder.Eval(e.Item.DataItem, "GroupItemID"), Integer), "")
                End If

                ' An empty title still gets link text, so the row keeps a clickable link.
                If objUtils.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), PriteLix.Support.DBConvertNulls.DBDataTypes.Text) = "" Then
                    eTitle.Text = "blank title"
                Else
                    eTitle.Text = DataBinder.Eval(e.Item.DataItem, "Title")
                End If
                ' The title link and the delete link both carry the group's IDGroups, which
                ' Title_Click and Delete_Click read back as CommandArgument.
                eTitle.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDGroups")
                eShowTitle.Text = DataBinder.Eval(e.Item.DataItem, "ShowTitle")
                eShowDesc.Text = DataBinder.Eval(e.Item.DataItem, "ShowDesc")
                eDate.Text = DataBinder.Eval(e.Item.DataItem, "LastUpdated")

                eDelete.Text = "Delete"
                eDelete.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDGroups")
                ' Same browser confirm as the delete buttons at the top of the screen.
                eDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            End If
        End Sub

        ''' <summary>
        ''' Has no Handles clause and reads the sender's CommandArgument as a group id. A numeric id
        ''' deletes the group, resets the preview to id 0 and rebuilds in group context; anything
        ''' else only sets warnings. Both message panels are shown in either case.
        ''' </summary>
        Public Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim arg As String = sender.CommandArgument

            If IsNumeric(arg) Then
                'Delete the link
                objHub.Group.DeleteGroups(CType(arg, Integer))
                theMessage.MessageType = beldaVan.TypMessages.Confirm
                theMessage.TextMessage = "The group was deleted."
                theMessage2.MessageType = beldaVan.TypMessages.Confirm
                theMessage2.TextMessage = "The group was deleted."
                'Reset any headers
                SetGroupPreview(0)
                SetReturn()
            Else
                theMessage.MessageType = beldaVan.TypMessages.Warning
                theMessage.TextMessage = "Unknown item to delete."
                theMessage2.MessageType = beldaVan.TypMessages.Warning
                theMessage2.TextMessage = "Unknown item to delete."
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        'This is fired when the ITEM is selected from the datagrid link
        'Sets the dropdown list and Expands the view
        Public Sub Title_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' The argument is the group id set in EnumGrid_ItemDataBound. The group is previewed,
            ' curGroupID set, curGroupItemID set to "0" and both edit panes closed, so
            ' SetReturn(GroupItem) calls GetProperty(0, , 1), keeps curGroupID and lists that
            ' group's links.
            Dim arg As String = sender.CommandArgument

            If IsNumeric(CType(arg, Integer)) Then
                SetGroupPreview(CType(arg, Integer))

                'Show items just for this group
                curGroupID.Text = CType(arg, Integer)
                curGroupItemID.Text = "0"
                EditGroupPane.Visible = False
                EditGroupItemPane.Visible = False
                theMessage.MessageType = beldaVan.TypMessages.OnLoad
                theMessage.TextMessage = "View Group items."
                theMessage2.MessageType = beldaVan.TypMessages.OnLoad
                theMessage2.TextMessage = "View Group items."
                SetReturn(GroupItem)
            Else
                theMessage.MessageType = beldaVan.TypMessages.Information
                theMessage.TextMessage = "Please select a Group to view items"
                theMessage2.MessageType = beldaVan.TypMessages.Information
                theMessage2.TextMessage = "Please select a Group to view items"
                SetReturn()
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

#End Region

        ''' <summary>
        ''' Closes only the item pane and returns to item context, so the link list stays on screen.
        ''' </summary>
        Private Sub cancelGroupItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelGroupItem.Click
            EditGroupItemPane.Visible = False
            theMessage.MessageType = beldaVan.TypMessages.Confirm
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = beldaVan.TypMessages.Confirm
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(GroupItem)
        End Sub

        ''' <summary>
        ''' Closes the group pane and rebuilds the screen in group context.
        ''' </summary>
        Private Sub cancelGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelGroup.Click
            EditGroupPane.Visible = False
            theMessage.MessageType = beldaVan.TypMessages.Confirm
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = beldaVan.TypMessages.Confirm
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn()
        End Sub

        ''' <summary>
        ''' Enters add mode: curGroupItemID "0" makes updateGroupItem_Click call AddGroupLink. The
        ''' item fields are cleared, release preselected to 2, and both selectors reset before the
        ''' pane opens.
        ''' </summary>
        Private Sub GroupItemAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GroupItemAddBtn.Click
            'Puts the link in add mode, it can only work if the group has been selected first
            curGroupItemID.Text = "0"
            theMessage.MessageType = beldaVan.TypMessages.OnLoad
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = beldaVan.TypMessages.OnLoad
            theMessage2.TextMessage = "Add-mode enabled"
            EditGroupItemPane.Visible = True
            iShortTitle.Text = ""
            iSort.Text = ""
            objControlUtils.ReleaseDropdown(iRelease, 2, False, "Protected", "")
            iURL.Text = ""
            iDescription.Text = ""
            iHighlightCSS.Text = ""
            iCssName.Text = ""
            iCssDesc.Text = ""
            iCssImage.Text = ""
            iIcon.Text = ""
            ' ResetSelector clears the previous choice first; only then is the selector repointed
            ' at the current connection and portal with section id and type 0.
            iSelectType.ResetSelector()
            iSelectType.Connection = MyBase.Context.Items("connectionString")
            iSelectType.PortalID = CType(PortalList.SelectedValue, Integer)
            iSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
            iSelectType.SectionID = 0
            iSelectType.SectionType = 0

            iAppendVars.Text = ""
            iPageSelect.URL = ""
            iPageSelect.TabID = 0
            iPageSelect.PortalID = ReturnInt(Context.Items("Common.PortalID"), -1)
            iPageSelect.Internal = 1
            iPageSelect.ElementsID = 0
            ' SetState comes after all five page selector properties have been assigned.
            iPageSelect.SetState()

            tblTable.Visible = True

            ' With curGroupItemID "0" this calls GetProperty(0, , 1), which keeps the current
            ' group and its link list.
            SetReturn(GroupItem)
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        ''' <summary>
        ''' Deletes the link selected in GroupItemList by its IDGroupLink value; the "No items"
        ''' entry fails IsNumeric. Afterwards curGroupItemID becomes "0", so SetReturn(GroupItem)
        ''' reloads the remaining links of the same group.
        ''' </summary>
        Private Sub GroupItemDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GroupItemDeleteBtn.Click
            'Resets the link to it's default, it can only work if the link has been selected and is in edit mode 
            If Not GroupItemList.SelectedItem Is Nothing AndAlso IsNumeric(GroupItemList.SelectedValue) Then
                'Delete the link
                objHub.Group.DeleteGroupLink(CType(GroupItemList.SelectedValue, Integer))
                theMessage.MessageType = beldaVan.TypMessages.Confirm
                theMessage.TextMessage = "Item deleted"
                theMessage2.MessageType = beldaVan.TypMessages.Confirm
                theMessage2.TextMessage = "Item deleted"
                curGroupItemID.Text = "0"
            Else
                theMessage.MessageType = beldaVan.TypMessages.Information
                theMessage.TextMessage = "Please select a item to delete first"
                theMessage2.MessageType = beldaVan.TypMessages.Information
                theMessage2.TextMessage = "Please select a item to delete first"
                EditGroupPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(GroupItem)
        End Sub

        ''' <summary>
        ''' Loads the selected link into the item form. curGroupItemID takes the stored IDGroupLink,
        ''' which sends the next save to UpdateGroupLink. The reader is closed after either branch.
        ''' </summary>
        Private Sub GroupItemEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GroupItemEditBtn.Click
            If Not GroupItemList.SelectedItem Is Nothing AndAlso IsNumeric(GroupItemList.SelectedValue) Then
                Dim theReader As SqlClient.SqlDataReader = objHub.Group.GetSingleGroupLink(CType(GroupItemList.SelectedValue, Integer))
                If Not theReader Is Nothing AndAlso theReader.Read() Then
                    curGroupItemID.Text = CType(theReader("IDGroupLink"), String)
                    iShortTitle.Text = CType(theReader("ShortTitle"), String)
                    iSort.Text = CType(theReader("Sort"), String)
                    objControlUtils.ReleaseDropdown(iRelease, CType(theReader("Release"), Integer), False, "Protected", "")
                    iURL.Text = CType(theReader("gURL"), String)
                    iDescription.Text = CType(theReader("Description"), String)
                    iHighlightCSS.Text = CType(theReader("cssHighlight"), String)
                    iCssName.Text = CType(theReader("cssName"), String)
                    iCssDesc.Text = CType(theReader("cssDesc"), String)
                    iCssImage.Text = CType(theReader("cssImage"), String)
                    iIcon.Text = theReader("gIcon")

                    iAppendVars.Text = CType(theReader("AppendVars"), String)
                    iPageSelect.URL = CType(theReader("gURL"), String)
                    ' The page selector is rebuilt from the link's stored tab, portal, internal
                    ' flag and elements id, and the section selector from its GroupItemID and
                    ' GroupType.
                    iPageSelect.TabID = CType(theReader("gTabID"), Integer)
                    iPageSelect.PortalID = CType(theReader("gPortalID"), Integer)
                    iPageSelect.Internal = CType(theReader("gInternal"), Integer)
                    iPageSelect.ElementsID = CType(theReader("gElementsID"), Integer)
                    iPageSelect.SetState()

                    iSelectType.ResetSelector()
                    iSelectType.Connection = MyBase.Context.Items("connectionString")
                    iSelectType.PortalID = CType(PortalList.SelectedValue, Integer)
                    iSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
                    iSelectType.SectionID = CType(theReader("GroupItemID"), Integer)
                    iSelectType.SectionType = CType(theReader("GroupType"), Integer)
                    EditGroupItemPane.Visible = True
                    theMessage.MessageType = beldaVan.TypMessages.OnLoad
                    theMessage.TextMessage = "item edit-mode enabled."
                    theMessage2.MessageType = beldaVan.TypMessages.OnLoad
                    theMessage2.TextMessage = "item edit-mode enabled."
                Else
                    theMessage.MessageType = beldaVan.TypMessages.Warning
                    theMessage.TextMessage = "Error reading the item."
                    theMessage2.MessageType = beldaVan.TypMessages.Warning
                    theMessage2.TextMessage = "Error reading the item."
                    EditGroupItemPane.Visible = False
                End If
                If Not (theReader Is Nothing) Then theReader.Close()
            Else
                theMessage.MessageType = beldaVan.TypMessages.Information
                theMessage.TextMessage = "Please select a item to edit first"
                theMessage2.MessageType = beldaVan.TypMessages.Information
                theMessage2.TextMessage = "Please select a item to edit first"
                EditGroupItemPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(GroupItem)
        End Sub

        ''' <summary>
        ''' Needs a numeric list value, which is the link's IDGroupLink; no selection or the "No
        ''' items" entry lands in the else branch with an information message.
        ''' </summary>
        Private Sub GroupItemReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GroupItemReleaseBtn.Click
            If Not GroupItemList.SelectedItem Is Nothing AndAlso IsNumeric(GroupItemList.SelectedValue) Then
                ' The stored release state is toggled, and SetReturn(GroupItem) refreshes the ( ON )/(OFF)
                ' label.
                objHub.Group.FlipGroupLinkRelease(CType(GroupItemList.SelectedValue, Integer))
                theMessage.MessageType = beldaVan.TypMessages.Confirm
                theMessage.TextMessage = "The item was updated"
                theMessage2.MessageType = beldaVan.TypMessages.Confirm
                theMessage2.TextMessage = "The item was updated"
                'Just reset the links
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                theMessage.MessageType = beldaVan.TypMessages.Information
                theMessage.TextMessage = "Please select a item to enable/disable"
                theMessage2.MessageType = beldaVan.TypMessages.Information
                theMessage2.TextMessage = "Please select a item to enable/disable"
            End If
            SetReturn(GroupItem)
        End Sub

#Region "  Groups "

        ''' <summary>
        ''' Enters group add mode with curGroupID "0", which makes updateGroup_Click call AddGroups.
        ''' gPortalID takes the portal chosen in PortalList, so the new group is saved under that
        ''' portal. Defaults: padding and spacing 0, both alt colours Default, group section 0 and
        ''' release 2.
        ''' </summary>
        Private Sub GroupAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GroupAddBtn.Click
            'Puts the link in add mode, it can only work if the group has been selected first
            curGroupID.Text = "0"
            theMessage.MessageType = beldaVan.TypMessages.OnLoad
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = beldaVan.TypMessages.OnLoad
            theMessage2.TextMessage = "Add-mode enabled"
            EditGroupPane.Visible = True
            gTitle.Text = ""
            gPortalID.Text = PortalList.SelectedValue
            gIName.Text = ""
            gIcon.Text = ""
            gImgName.Text = ""
            gCellPadding.Text = "0"
            gCellSpacing.Text = "0"
            gCssHighlight.Text = ""
            gAltColor1.Text = "Default"
            gAltColor2.Text = "Default"
            gCssName.Text = ""
            gCssDesc.Text = ""
            gCssImage.Text = ""
            gShowHeader.Checked = False
            gShowImage.Checked = False
            gAutoActivate.Checked = False

            gSelectType.ResetSelector()
            gSelectType.Connection = MyBase.Context.Items("connectionString")
            gSelectType.PortalID = CType(PortalList.SelectedValue, Integer)
            gSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
            gSelectType.SectionID = 0
            gSelectType.SectionType = 0
            objControlUtils.GroupTypeDropdown(gGroupSections, 0)
            gGroupElements.Checked = False
            gNameField.Text = ""
            gNameWidth.Text = ""
            gShowTitle.Checked = False
            gDescField.Text = ""
            gDescWidth.Text = ""
            gShowDescription.Checked = False
            gNumElements.Text = ""
            gShowPaging.Checked = False
            gSort.Text = ""
            gDescription.Text = ""
            objControlUtils.ReleaseDropdown(gRelease, 2, False, "Protected", "")

            Dim theReader As System.Data.SqlClient.SqlDataReader
            ' The role list starts with All Users, valued ALL and ticked, followed by one entry
            ' per role of the selected portal valued by RoleCode; updateGroup_Click joins the
            ' ticked values with semicolons.
            theReader = objHub.User.GetRolesSR(CType(PortalList.SelectedValue, Integer))

            Dim li As System.Web.UI.WebControls.ListItem
            Dim vspace As System.Web.UI.WebControls.ListItem

            gViewRoles.Items.Clear()
            li = New System.Web.UI.WebControls.ListItem
            li.Text = "All Users"
            li.Value = "ALL"
            li.Selected = True
            gViewRoles.Items.Add(li)
            ' The reader is used without a Nothing check, so GetRolesSR must return a reader here.
            While theReader.Read()
                vspace = New System.Web.UI.WebControls.ListItem
                vspace.Text = CType(theReader("RoleName"), String)
                vspace.Value = theReader("RoleCode").ToString
                gViewRoles.Items.Add(vspace)
            End While
            If Not (theReader Is Nothing) Then theReader.Close()
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            ' With curGroupID now "0", SetReturn calls GetProperty(0), which stores 0 as the group
            ' and hides the item table.
            SetReturn()
        End Sub

        ''' <summary>
        ''' Deletes the group shown in the preview, identified by tGroupID. The preview is then
        ''' rebuilt for -1, which also sets tGroupID to -1 and, when no row is read, shows
        ''' GroupList.Text with Unknown type and release.
        ''' </summary>
        Private Sub GroupDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GroupDeleteBtn.Click
            If IsNumeric(tGroupID.Text) Then
                objHub.Group.DeleteGroups(CType(tGroupID.Text, Integer))
                theMessage.MessageType = beldaVan.TypMessages.Confirm
                theMessage.TextMessage = "Group deleted"
                theMessage2.MessageType = beldaVan.TypMessages.Confirm
                theMessage2.TextMessage = "Group deleted"
                tGroupID.Text = "0"
                SetGroupPreview(-1)
            Else
                theMessage.MessageType = beldaVan.TypMessages.Information
                theMessage.TextMessage = "Please select a Group to delete first"
                theMessage2.MessageType = beldaVan.TypMessages.Information
                theMessage2.TextMessage = "Please select a Group to delete first"
                EditGroupPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn()
        End Sub

        ''' <summary>
        ''' Loads the previewed group into the group form. Copying tGroupID into curGroupID sends
        ''' the next save down the UpdateGroups path. The roles of the selected portal are listed
        ''' again and ticked from the stored AuthorizedViewRoles.
        ''' </summary>
        Private Sub GroupEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GroupEditBtn.Click
            If IsNumeric(tGroupID.Text) Then
                Dim theReader As SqlClient.SqlDataReader = objHub.Group.GetSingleGroups(CType(tGroupID.Text, Integer))
                If Not theReader Is Nothing AndAlso theReader.Read() Then
                    curGroupID.Text = tGroupID.Text
                    gTitle.Text = CType(theReader("Title"), String)
                    gPortalID.Text = CType(theReader("PortalID"), String)
                    gIName.Text = CType(theReader("iName"), String)
                    gIcon.Text = theReader("gIcon")
                    gImgName.Text = theReader("imgName")
                    gCellPadding.Text = CType(theReader("cellPadding"), String)
                    gCellSpacing.Text = CType(theReader("cellSpacing"), String)
                    gCssHighlight.Text = CType(theReader("cssHighlight"), String)
                    gAltColor1.Text = CType(theReader("altColor1"), String)
                    gAltColor2.Text = CType(theReader("altColor2"), String)
                    gCssName.Text = CType(theReader("cssName"), String)
                    gCssDesc.Text = CType(theReader("cssDesc"), String)
                    gCssImage.Text = CType(theReader("cssImage"), String)
                    gShowHeader.Checked = CType(theReader("ShowHeader"), Boolean)
                    gShowImage.Checked = CType(theReader("ShowImage"), Boolean)
                    gAutoActivate.Checked = CType(theReader("AutoActivate"), Boolean)

                    gSelectType.ResetSelector()
                    gSelectType.Connection = MyBase.Context.Items("connectionString")
                    gSelectType.PortalID = CType(PortalList.SelectedValue, Integer)
                    gSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
                    ' The section selector is cleared first, then given the group's stored
                    ' GroupItemID and GroupType.
                    gSelectType.SectionID = CType(theReader("GroupItemID"), Integer)
                    gSelectType.SectionType = CType(theReader("GroupType"), Integer)

                    objControlUtils.GroupTypeDropdown(gGroupSections, CType(theReader("GroupSection"), Integer))
                    gGroupElements.Checked = CType(theReader("GroupElements"), Boolean)
                    gNameField.Text = CType(theReader("NameField"), String)
                    gNameWidth.Text = CType(theReader("NameWidth"), String)
                    gShowTitle.Checked = CType(theReader("ShowTitle"), Boolean)
                    gDescField.Text = CType(theReader("DescField"), String)
                    gDescWidth.Text = CType(theReader("DescWidth"), String)
                    gShowDescription.Checked = CType(theReader("ShowDesc"), Boolean)
                    gNumElements.Text = CType(theReader("NumElements"), String)
                    gShowPaging.Checked = CType(theReader("ShowPaging"), Boolean)
                    gSort.Text = CType(theReader("Sort"), String)
                    gDescription.Text = CType(theReader("Description"), String)
                    objControlUtils.ReleaseDropdown(gRelease, CType(theReader("Release"), Integer), False, "Protected", "")

                    Dim theReader2 As System.Data.SqlClient.SqlDataReader
                    theReader2 = objHub.User.GetRolesSR(CType(PortalList.SelectedValue, Integer))

                    Dim li As System.Web.UI.WebControls.ListItem
                    Dim vspace As System.Web.UI.WebControls.ListItem

                    gViewRoles.Items.Clear()
                    li = New System.Web.UI.WebControls.ListItem
                    li.Text = "All Users"
                    li.Value = "ALL"
                    ' AuthorizedViewRoles is the semicolon list built in updateGroup_Click. All
                    ' Users is ticked when "ALL" occurs anywhere in that string, a role when its
                    ' value is one of its entries, so "ALL;ADM;" ticks All Users and ADM.
                    If CType(theReader("AuthorizedViewRoles"), String).LastIndexOf("ALL") > -1 Then
                        li.Selected = True
                    End If
                    gViewRoles.Items.Add(li)
                    While theReader2.Read()
                        vspace = New System.Web.UI.WebControls.ListItem
                        vspace.Text = CType(theReader2("RoleName"), String)
                        vspace.Value = theReader2("RoleCode").ToString
                        gViewRoles.Items.Add(vspace)
                        ' A role is ticked only when its RoleCode equals one whole entry of the
                        ' split list, so a code that is merely part of another entry stays
                        ' unticked; e.g. "ADMIN;" does not tick ADM.
                        If Array.IndexOf(CType(theReader("AuthorizedViewRoles"), String).Split(";"c), vspace.Value) > -1 Then
                            vspace.Selected = True
                        End If
                    End While
                    If Not theReader2 Is Nothing Then theReader2.Close()

                    EditGroupPane.Visible = True
                    theMessage.MessageType = beldaVan.TypMessages.OnLoad
                    theMessage.TextMessage = "Group edit-mode enabled."
                    theMessage2.MessageType = beldaVan.TypMessages.OnLoad
                    theMessage2.TextMessage = "Group edit-mode enabled."
                Else
                    theMessage.MessageType = beldaVan.TypMessages.Warning
                    theMessage.TextMessage = "Error reading the Group."
                    theMessage2.MessageType = beldaVan.TypMessages.Warning
                    theMessage2.TextMessage = "Error reading the Group."
                    EditGroupPane.Visible = False
                End If
                ' The group reader stays open until the roles reader has been read and closed, so
                ' both are open at once inside this branch.
                If Not (theReader Is Nothing) Then theReader.Close()
            Else
                theMessage.MessageType = beldaVan.TypMessages.Information
                theMessage.TextMessage = "Please select a Group to edit first"
                theMessage2.MessageType = beldaVan.TypMessages.Information
                theMessage2.TextMessage = "Please select a Group to edit first"
                EditGroupPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn()
        End Sub

        ''' <summary>
        ''' Same view step as Title_Click, but driven by the preview's tGroupID; curGroupItemID "0"
        ''' makes SetReturn(GroupItem) list this group's links. A non-numeric tGroupID falls back to
        ''' group context.
        ''' </summary>
        Private Sub GroupGroupBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GroupViewBtn.Click
            If IsNumeric(tGroupID.Text) Then
                'Show items just for this group
                curGroupID.Text = CType(tGroupID.Text, Integer)
                curGroupItemID.Text = "0"
                EditGroupPane.Visible = False
                EditGroupItemPane.Visible = False
                theMessage.MessageType = beldaVan.TypMessages.OnLoad
                theMessage.TextMessage = "View Group items."
                theMessage2.MessageType = beldaVan.TypMessages.OnLoad
                theMessage2.TextMessage = "View Group items."
                SetReturn(GroupItem)
            Else
                theMessage.MessageType = beldaVan.TypMessages.Information
                theMessage.TextMessage = "Please select a Group to view items"
                theMessage2.MessageType = beldaVan.TypMessages.Information
                theMessage2.TextMessage = "Please select a Group to view items"
                SetReturn()
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        ''' <summary>
        ''' Saves the item form. A curGroupItemID other than "" or "0" updates that link; otherwise
        ''' a new link is created under curGroupID. Section type and id come from iSelectType, the
        ''' link target from iPageSelect, and the internal flag becomes True for any nonzero value.
        ''' </summary>
        Private Sub updateGroupItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateGroupItem.Click
            'Ensure values
            If Not IsNumeric(iSort.Text) Then iSort.Text = "0"
            If curGroupItemID.Text <> "" And curGroupItemID.Text <> "0" Then
                objHub.Group.UpdateGroupLink( _
                    CType(curGroupItemID.Text, Integer), _
                    CType(curGroupID.Text, Integer), _
                    iSelectType.SectionType, _
                    iSelectType.SectionID, _
                    CType(iSort.Text, Integer), _
                    CType(iRelease.SelectedValue, Integer), _
                    iShortTitle.Text, _
                    iDescription.Text, _
                    CStr(iIcon.Text), _
                    iPageSelect.URL, _
                    iHighlightCSS.Text, _
                    iCssName.Text, _
                    iCssDesc.Text, _
                    iCssImage.Text, _
                    iPageSelect.Internal <> 0, _
                    iPageSelect.TabID, _
                    iPageSelect.ElementsID, _
                    iPageSelect.PortalID, _
                    iAppendVars.Text)
            Else
                ' The new link id becomes curGroupItemID, so SetReturn(GroupItem) below rebuilds
                ' in item context for the new link.
                curGroupItemID.Text = objHub.Group.AddGroupLink( _
                    CType(curGroupID.Text, Integer), _
                    iSelectType.SectionType, _
                    iSelectType.SectionID, _
                    CType(iSort.Text, Integer), _
                    CType(iRelease.SelectedValue, Integer), _
                    iShortTitle.Text, _
                    iDescription.Text, _
                    CType(iIcon.Text, String), _
                    iPageSelect.URL, _
                    iHighlightCSS.Text, _
                    iCssName.Text, _
                    iCssDesc.Text, _
                    iCssImage.Text, _
                    iPageSelect.Internal <> 0, _
                    iPageSelect.TabID, _
                    iPageSelect.ElementsID, _
                    iPageSelect.PortalID, _
                    iAppendVars.Text)
            End If

            ' The pane closes after either save.
            EditGroupItemPane.Visible = False

            theMessage.MessageType = beldaVan.TypMessages.Confirm
            theMessage.TextMessage = "The item was updated"
            theMessage2.MessageType = beldaVan.TypMessages.Confirm
            theMessage2.TextMessage = "The item was updated"
            'Just reset the links
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(GroupItem)
        End Sub

        ''' <summary>
        ''' Saves the group form. Each ticked role value is added with a trailing semicolon, e.g.
        ''' only ED gives "ED;" and none gives "". Non-numeric sort, padding, spacing, element count
        ''' and widths become "0" before the integer conversions below.
        ''' </summary>
        Private Sub updateGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateGroup.Click
            Dim liItem As System.Web.UI.WebControls.ListItem
            Dim vSpace As String = ""
            For Each liItem In gViewRoles.Items
                If liItem.Selected = True Then vSpace = vSpace & liItem.Value & ";"
            Next
            If Not IsNumeric(gSort.Text) Then gSort.Text = "0"
            If Not IsNumeric(gCellPadding.Text) Then gCellPadding.Text = "0"
            If Not IsNumeric(gCellSpacing.Text) Then gCellSpacing.Text = "0"
            If Not IsNumeric(gNumElements.Text) Then gNumElements.Text = "0"
            If Not IsNumeric(gNameWidth.Text) Then gNameWidth.Text = "0"
            If Not IsNumeric(gDescWidth.Text) Then gDescWidth.Text = "0"

            'Reject empty group names
            If gIName.Text.Length = 0 Then
                ' An empty name stops the save: nothing is written, the pane stays open and
                ' SetReturn is not called.
                theMessage.MessageType = beldaVan.TypMessages.Information
                theMessage.TextMessage = "You must enter a name"
                theMessage2.MessageType = beldaVan.TypMessages.Information
                theMessage2.TextMessage = "You must enter a name"
            Else
                ' A curGroupID other than "" or "0" updates that group; otherwise AddGroups runs
                ' and its result becomes curGroupID. Both calls take the current user's id and the
                ' portal from gPortalID, not from PortalList.
                If curGroupID.Text <> "" And curGroupID.Text <> "0" Then
                    objHub.Group.UpdateGroups(CType(curGroupID.Text, Integer), _
                    portalModule.CurrentUser.UserID, _
                    gIName.Text, _
                    gTitle.Text, _
                    CType(gImgName.Text, String), _
                    gDescription.Text, _
                    CType(gRelease.SelectedValue, Integer), _
                    CType(gGroupSections.SelectedValue, Integer), _
                    gSelectType.SectionType, _
                    gSelectType.SectionID, _
                    CType(gIcon.Text, String), _
                    gGroupElements.Checked, _
                    CType(gSort.Text, Integer), _
                    vSpace, _
                    gShowTitle.Checked, _
                    gShowDescription.Checked, _
                    gDescField.Text, _
                    gNameField.Text, _
                    CType(gNameWidth.Text, Integer), _
                    CType(gDescWidth.Text, Integer), _
                    CType(gPortalID.Text, Integer), _
                    CType(gNumElements.Text, Integer), _
                    gShowPaging.Checked, _
                    gCssHighlight.Text, _
                    gAltColor1.Text, _
                    gAltColor2.Text, _
                    gCssName.Text, _
                    gCssDesc.Text, _
                    gCssImage.Text, _
                    CType(gCellPadding.Text, Integer), _
                    CType(gCellSpacing.Text, Integer), _
                    gShowHeader.Checked, _
                    gAutoActivate.Checked, _
                    gShowImage.Checked)
                Else
                    curGroupID.Text = CStr(objHub.Group.AddGroups( _
                    portalModule.CurrentUser.UserID, _
                    gIName.Text, _
                    gTitle.Text, _
                    CType(gImgName.Text, String), _
                    gDescription.Text, _
                    CType(gRelease.SelectedValue, Integer), _
                    CType(gGroupSections.SelectedValue, Integer), _
                    gSelectType.SectionType, _
                    gSelectType.SectionID, _
                    CType(gIcon.Text, String), _
                    gGroupElements.Checked, _
                    CType(gSort.Text, Integer), _
                    vSpace, _
                    gShowTitle.Checked, _
                    gShowDescription.Checked, _
                    gDescField.Text, _
                    gNameField.Text, _
                    CType(gNameWidth.Text, Integer), _
                    CType(gDescWidth.Text, Integer), _
                    CType(gPortalID.Text, Integer), _
                    CType(gNumElements.Text, Integer), _
                    gShowPaging.Checked, _
                    gCssHighlight.Text, _
                    gAltColor1.Text, _
                    gAltColor2.Text, _
                    gCssName.Text, _
                    gCssDesc.Text, _
                    gCssImage.Text, _
                    CType(gCellPadding.Text, Integer), _
                    CType(gCellSpacing.Text, Integer), _
                    gShowHeader.Checked, _
                    gAutoActivate.Checked, _
                    gShowImage.Checked))
                End If
                ' After saving, the preview, the group count and the screen are refreshed for the
                ' saved group id, and the pane closes.
                SetGroupPreview(CType(curGroupID.Text, Integer))
                CountItems()
                EditGroupPane.Visible = False
                theMessage.MessageType = beldaVan.TypMessages.Confirm
                theMessage.TextMessage = "The Group was updated"
                theMessage2.MessageType = beldaVan.TypMessages.Confirm
                theMessage2.TextMessage = "The Group was updated"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                SetReturn()
            End If
        End Sub

#End Region
#Region "  Up / Down Buttons "
        ''' <summary>
        ''' Moves the selected link by CommandName: "down" adds 3 to its Order, any other name
        ''' subtracts 3. All links of curGroupID are read into arrUtils, OrderItems runs over them,
        ''' and every link's Order is written back one call at a time.
        ''' </summary>
        Private Sub UpDownBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GroupItemUpBtn.Click, GroupItemDownBtn.Click
            Dim direction As String = CType(sender, WebControls.ImageButton).CommandName

            If Not GroupItemList.SelectedItem Is Nothing Then
                Dim index As Integer

                Dim indexShift As Integer = -1
                If direction = "down" Then
                    index = 3
                    If GroupItemList.SelectedIndex < (GroupItemList.Items.Count - 1) Then indexShift = GroupItemList.SelectedIndex + 1
                Else
                    index = -3
                    If GroupItemList.SelectedIndex > 0 Then indexShift = GroupItemList.SelectedIndex - 1
                End If

                Dim itemHelper As BrivaVan.Data.GroupItem = New BrivaVan.Data.GroupItem
                ' curGroupID must hold an integer for CInt to succeed.
                Dim arrUtils As ArrayList = itemHelper.GetItems(CType(Context.Items("connectionString"), String), CInt(curGroupID.Text))

                Dim shiftLink, updateLink As BrivaVan.Data.GroupItem

                ' The list box position indexes arrUtils, so GroupItemList must show the links in
                ' the same order GetItems returns them, or a different link is moved.
                updateLink = CType(arrUtils(GroupItemList.SelectedIndex), BrivaVan.Data.GroupItem)

                updateLink.Order += index
                'Fix the sort values
                itemHelper.OrderItems(arrUtils)

                For Each shiftLink In arrUtils
                    objHub.Group.UpdateGroupLinkOrder(shiftLink.Id, shiftLink.Order)
                Next
                theMessage.MessageType = beldaVan.TypMessages.OnLoad
                theMessage.TextMessage = "Item has been moved."
                theMessage2.MessageType = beldaVan.TypMessages.OnLoad
                theMessage2.TextMessage = "Item has been moved."
            Else
                theMessage.MessageType = beldaVan.TypMessages.Information
                theMessage.TextMessage = "Please select an item to move"
                theMessage2.MessageType = beldaVan.TypMessages.Information
                theMessage2.TextMessage = "Please select an item to move"
            End If
            SetReturn(GroupItem)
        End Sub
#End Region

        ''' <summary>
        ''' Requires a numeric tGroupID; the previewed group's release flag is toggled and the
        ''' preview reloaded so its release label matches the stored value.
        ''' </summary>
        Private Sub GroupReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles GroupReleaseBtn.Click
            If IsNumeric(tGroupID.Text) Then
                objHub.Group.FlipGroupsRelease(CInt(tGroupID.Text))
                theMessage.MessageType = beldaVan.TypMessages.Confirm
                theMessage.TextMessage = "The Group was updated"
                theMessage2.MessageType = beldaVan.TypMessages.Confirm
                theMessage2.TextMessage = "The Group was updated"
                'Just reset the links
                SetGroupPreview(CInt(tGroupID.Text))
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                theMessage.MessageType = beldaVan.TypMessages.Information
                theMessage.TextMessage = "Please select a Group to enable/disable"
                theMessage2.MessageType = beldaVan.TypMessages.Information
                theMessage2.TextMessage = "Please select a Group to enable/disable"
            End If
            SetReturn()
        End Sub

        'When the portal changed, wipe out section list, group type and filter list info to update with current portal data
        Private Sub PortalList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
            theMessage.MessageType = beldaVan.TypMessages.OnLoad
            theMessage.TextMessage = "Switched Portals"
            theMessage2.MessageType = beldaVan.TypMessages.OnLoad
            theMessage2.TextMessage = "Switched Portals"
            ' SetReturn rebuilds in group context, and GetProperty refills the section and filter
            ' lists and reloads the grid for the newly chosen portal.
            SetReturn()
        End Sub

#Region "  Group Stuff "
        ''' <summary>
        ''' Fills the preview labels for one group and records its id in tGroupID before reading, so
        ''' the group buttons act on that id even when no row comes back. A read row gives the
        ''' title, GroupSection and a release label where 0 reads Not Released and any other value,
        ''' 1 included, reads External; with no row, the combo's text and Unknown are shown.
        ''' </summary>
        Private Sub SetGroupPreview(ByVal IDGroup As Integer)
            Dim theReader As SqlClient.SqlDataReader

            theReader = objHub.Group.GetSingleGroups(IDGroup)
            tGroupID.Text = IDGroup
            If Not (theReader Is Nothing) AndAlso theReader.Read() Then
                tGroupTitle.Text = CType(theReader("Title"), String)
                tGroupType.Text = CType(theReader("GroupSection"), String)
                Dim i As Object = theReader("Release")
                Select Case i
                    Case 0
                        tGroupRelease.Text = "Not Released"
                    Case Else
                        tGroupRelease.Text = "External"
                End Select
            Else
                tGroupTitle.Text = GroupList.Text
                tGroupType.Text = "Unknown"
                tGroupRelease.Text = "Unknown"
            End If

            theReader.Close()
        End Sub

        ''' <summary>
        ''' A pick in the search combo previews that group, and a non-numeric value previews -1; the
        ''' group count and the screen are then refreshed in group context.
        ''' </summary>
        Private Sub GroupList_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupList.SelectedItemChanged
            If IsNumeric(GroupList.Value) Then
                SetGroupPreview(CType(GroupList.Value, Integer))
            Else
                SetGroupPreview(-1)
            End If
            CountItems()
            SetReturn()
        End Sub

        ''' <summary>
        ''' A new section choice recounts groups and rebuilds the screen; Page_Load has already put
        ''' the section into the combo's server state by the time this runs.
        ''' </summary>
        Private Sub SectionList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SectionList.SelectedIndexChanged
            CountItems()
            SetReturn()
        End Sub
#End Region

        ''' <summary>
        ''' Counts groups for the portal and section chosen in the two dropdowns and writes the
        ''' number to GroupCount. -1 is passed for the portal when PortalList has no value, and for
        ''' the section when it is missing or not numeric.
        ''' </summary>
        Private Sub CountItems()
            'Update count
            If PortalList.SelectedValue Is Nothing Then
                If SectionList.SelectedValue Is Nothing Then
                    GroupCount.Text = objHub.Group.CountGroups(-1, -1)
                Else
                    GroupCount.Text = objHub.Group.CountGroups(-1, CInt(SectionList.SelectedValue))
                End If
            Else
                If Not IsNumeric(SectionList.SelectedValue) Then
                    GroupCount.Text = objHub.Group.CountGroups(CType(PortalList.SelectedValue, Integer), -1)
                Else
                    GroupCount.Text = objHub.Group.CountGroups(CType(PortalList.SelectedValue, Integer), CType(SectionList.SelectedValue, Integer))
                End If
            End If
        End Sub
    End Class
End Namespace
