' Runs the administration screen for module definitions and for the modules placed from them.
' Page_Init caches the shared dropdown, utility and data hub helpers. Page_Load binds the controls
' inside the two tab templates, takes its starting definition or module from the module
' configuration or from the Mid or MDD query values, and on first load calls GetProperty.
' GetProperty refreshes the chosen definition's module list and always ends by rebinding the
' definition grid through ModuleListings. Handlers change the definition and module ids, which
' persist in ViewState, and then usually call GetProperty again; saving a definition also updates
' its per-portal copies.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports PriteLix.Support.DBConvertNulls
Imports beldaVan.Support.Module
Imports BrivaVan
Imports beldaVan.Support
Imports beldaVan.Security
Imports BrivaVan.Data
Imports Dune5.WebControls.DateTimePicker
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace beldaVan.EditMods
    ''' <summary>
    ''' Holds two editors: EditmdPane for a definition and EditModulesPane for one module, beside a
    ''' paged grid and the aList selector of definitions. Status text goes to both theMessage and
    ''' theMessage2 with the same type each time, and handlers show the SystemMSG1 and SystemMSG2
    ''' panels together.
    ''' </summary>
    Public Class EditModules
        Inherits PortalModuleControl

#Region " Web Form Designer Declarations "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        End Sub

        Protected WithEvents curmdID As System.Web.UI.WebControls.Label
        Protected WithEvents curModulesID As System.Web.UI.WebControls.Label
        Protected WithEvents tabConfig As Infragistics.WebUI.UltraWebTab.UltraWebTab
        Protected WithEvents tabModule As Infragistics.WebUI.UltraWebTab.UltraWebTab
        Protected WithEvents mdDefType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mdFocus As System.Web.UI.WebControls.DropDownList

        Protected WithEvents ControlMessage As beldaVan.Control.MessageControl
        Protected WithEvents ControlRepeater As System.Web.UI.WebControls.Repeater
        Protected WithEvents mdGUID As System.Web.UI.WebControls.Label
        Protected WithEvents mWrapper As beldaVan.Control.FileControl
        Protected WithEvents mCollapsible As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mRequireLogin As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mMovable As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mdRequirePack As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mdConfigTablesID As System.Web.UI.WebControls.DropDownList

        Protected WithEvents ModulesViewBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
        Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
        Protected WithEvents curSort As System.Web.UI.WebControls.Label
        Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
        Protected WithEvents lblNoRecords_2 As System.Web.UI.WebControls.HyperLink
        Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
        Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
        Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents modFilter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents filterbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents SectionFilter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents rowFilterMessage As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents SectionPortal As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mdSQLFrom As System.Web.UI.WebControls.TextBox
        Protected WithEvents mdSQLWhere As System.Web.UI.WebControls.TextBox
        Protected WithEvents mRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mCreateByUser As System.Web.UI.WebControls.Label
        Protected WithEvents mCreateDate As System.Web.UI.WebControls.Label
        Protected WithEvents singleMessage As beldaVan.Control.MessageControl
        Protected WithEvents rowSingleMessage As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents msgDeleteWarning As beldaVan.Control.MessageControl
        Protected WithEvents mdOK As System.Web.UI.WebControls.Button
        Protected WithEvents editModType As System.Web.UI.WebControls.Button
        Protected WithEvents mdCancel As System.Web.UI.WebControls.Button
        Protected WithEvents prevID As System.Web.UI.WebControls.Label
        Protected WithEvents rowForSure As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents mPaneName As System.Web.UI.WebControls.Label
        Protected WithEvents mOrder As System.Web.UI.WebControls.Label
        Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG1 As System.Web.UI.WebControls.Panel
        Protected WithEvents mdConfigs As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mdTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents mdRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mdReleaseVal As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mdDescription As System.Web.UI.WebControls.TextBox
        Protected WithEvents mdDesktop As beldaVan.Control.FileControl
        Protected WithEvents mdMobile As beldaVan.Control.FileControl
        Protected WithEvents mdEdit As beldaVan.Control.FileControl
        Protected WithEvents mdSQLPrimary As System.Web.UI.WebControls.TextBox
        Protected WithEvents mdSQLTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents mdSQLPortal As System.Web.UI.WebControls.TextBox
        Protected WithEvents mdSQLOrderBy As System.Web.UI.WebControls.TextBox
        Protected WithEvents mdConfig As System.Web.UI.WebControls.DropDownList
        Protected WithEvents updatemd As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelmd As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditmdPane As System.Web.UI.WebControls.Panel
        Protected WithEvents curConfigName As System.Web.UI.WebControls.TextBox
        Protected WithEvents TreeIndex As System.Web.UI.WebControls.DropDownList
        Protected WithEvents ModulesList As System.Web.UI.WebControls.ListBox
        Protected WithEvents ModulesAddBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ModulesEditBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents ModulesDeleteBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents mType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mElements As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mCache As System.Web.UI.WebControls.TextBox
        Protected WithEvents mTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents mTitleAlign As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mTitleVAlign As System.Web.UI.WebControls.DropDownList
        Protected WithEvents mCSStitle As beldaVan.Support.CssControl
        Protected WithEvents mTitleVisible As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mCSSbody As beldaVan.Support.CssControl
        Protected WithEvents mHRvalue As System.Web.UI.WebControls.TextBox
        Protected WithEvents mWidth As System.Web.UI.WebControls.TextBox
        Protected WithEvents mHeight As System.Web.UI.WebControls.TextBox
        Protected WithEvents mViewRoles As System.Web.UI.WebControls.CheckBoxList
        Protected WithEvents mEditRoles As System.Web.UI.WebControls.CheckBoxList
        Protected WithEvents mSingleSelect As System.Web.UI.WebControls.CheckBox
        Protected WithEvents mItemID As System.Web.UI.WebControls.TextBox
        Protected WithEvents updateModules As System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelModules As System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditModulesPane As System.Web.UI.WebControls.Panel
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
        Protected WithEvents tblMD As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblDetails As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblTable As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents mItemSelect As beldaVan.Control.DbCombo
        Protected WithEvents mImgTitle As beldaVan.Support.ImageControl
        Protected WithEvents mImgBody As beldaVan.Support.ImageControl
        Protected WithEvents mImage As beldaVan.Support.ImageControl
        Protected WithEvents mdPageType As beldaVan.Support.PageControl
        Protected WithEvents aList As beldaVan.Support.ItemSelection

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

#End Region
#Region " Configuration "

        ' Member level objects

        Private Const ModuleItem As Integer = 1
        Dim itemId As Integer = 0
        ''' <summary>
        ''' Row count of the filtered definition view from the latest ModuleListings call; it
        ''' decides whether the grid or the no-records labels are shown.
        ''' </summary>
        Dim ResultCount As Integer
        ''' <summary>
        ''' Kept in ViewState under this control's UniqueID so the flag LoadModule reads from the
        ''' module row survives until the postback that runs updateModules_Click. Before any set,
        ''' the getter returns 0, because Nothing converts to 0 for an Integer. updateModules_Click
        ''' treats any nonzero value as true and then also clears the "Config:0" cache entry.
        ''' </summary>
        Public Property IsStart As Integer
            Get
                Return ViewState(UniqueID & "_IsStart")
            End Get
            Set(ByVal Value As Integer)
                ViewState(UniqueID & "_IsStart") = Value
            End Set
        End Property
        ''' <summary>
        ''' Current definition id, kept in ViewState for this control instance. 0, which is also the
        ''' value when it was never set, means no definition is chosen: GetProperty then hides
        ''' tblDetails and updatemd_Click adds a definition instead of updating one.
        ''' </summary>
        Public Property IDModuleDef As Integer
            Get
                Return ViewState(UniqueID & "_IDModuleDef")
            End Get
            Set(ByVal Value As Integer)
                ViewState(UniqueID & "_IDModuleDef") = Value
            End Set
        End Property
        ''' <summary>
        ''' Current module id, also kept in ViewState. 0 puts updateModules_Click in add mode and
        ''' makes GetProperty find the portal's definition from the master id instead of from the
        ''' module.
        ''' </summary>
        Public Property IDModule As Integer
            Get
                Return ViewState(UniqueID & "_IDModule")
            End Get
            Set(ByVal Value As Integer)
                ViewState(UniqueID & "_IDModule") = Value
            End Set
        End Property
        ''' <summary>
        ''' Helper objects that Page_Init either reuses or creates; every handler below relies on
        ''' them being set before Load.
        ''' </summary>
        Dim objUtils As PriteLix.Support.DBConvertNulls
        Dim objControlUtils As beldaVan.Support.DropDowns
        Dim objHub As Hub
        Dim objPageUtils As beldaVan.Support.Utilities
        ''' <summary>
        ''' Alias for the control itself, used to reach the base class's ModuleConfiguration,
        ''' CurrentUser and PortalID.
        ''' </summary>
        Dim portalModule As PortalModuleControl = Me

        ''' <summary>
        ''' Builds the three helpers before Load runs. Each one is first looked up with ReadObject
        ''' under a fixed key. Only when that call reports nothing stored is a new helper built from
        ''' the request's connection string and registered with SetObject, so later reads under the
        ''' same key get the same object.
        ''' </summary>
        Private Overloads Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            If Not ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then objControlUtils = SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items.Item("connectionString"), Context, Request), 0)
            If Not ReadObject("System.Utilities", GetType(Utilities), objPageUtils, 0) Then objPageUtils = SetObject("System.Utilities", New Utilities(Context.Items.Item("connectionString"), Context, Request, Application, Server), 0)
            If Not ReadObject("System.Hub", GetType(Hub), objHub, 0) Then objHub = SetObject("System.Hub", New Hub(Context.Items.Item("connectionString")), 0)

        End Sub

#End Region
#Region " Module Configuration "

        ''' <summary>
        ''' The definition-editing controls live inside tabConfig's templates, so their fields stay
        ''' Nothing until FindControl assigns them here, on every request. These fields are declared
        ''' WithEvents, so assigning them also attaches the Handles-clause handlers for mdFocus,
        ''' mdDesktop, mdMobile and mdEdit to the controls that were found.
        ''' </summary>
        Private Sub SetConfigTab()
            objPageUtils.SetInfragistics(tabConfig, "")

            mdFocus = tabConfig.FindControl("mdFocus")
            ControlMessage = tabConfig.FindControl("ControlMessage")
            ControlRepeater = tabConfig.FindControl("ControlRepeater")
            mdDefType = tabConfig.FindControl("mdDefType")
            mdRequirePack = tabConfig.FindControl("mdRequirePack")

            mdConfigTablesID = tabConfig.FindControl("mdConfigTablesID")
            mdTitle = tabConfig.FindControl("mdTitle")
            mdGUID = tabConfig.FindControl("mdGUID")
            mdDescription = tabConfig.FindControl("mdDescription")
            mdDesktop = tabConfig.FindControl("mdDesktop")
            mdMobile = tabConfig.FindControl("mdMobile")
            mdEdit = tabConfig.FindControl("mdEdit")
            mdSQLFrom = tabConfig.FindControl("mdSQLFrom")
            mdSQLWhere = tabConfig.FindControl("mdSQLWhere")
            mdSQLPrimary = tabConfig.FindControl("mdSQLPrimary")
            mdSQLTitle = tabConfig.FindControl("mdSQLTitle")

            mdSQLPortal = tabConfig.FindControl("mdSQLPortal")
            mdSQLOrderBy = tabConfig.FindControl("mdSQLOrderBy")

            mdRelease = tabConfig.FindControl("mdRelease")
            mdReleaseVal = tabConfig.FindControl("mdReleaseVal")
            mdPageType = tabConfig.FindControl("mdPageType")
            mdConfig = tabConfig.FindControl("mdConfig")
        End Sub
        ''' <summary>
        ''' Does the same lookup for the module-editing controls in tabModule. The handlers for
        ''' editModType, mType, mSingleSelect, mItemSelect, SectionPortal and SectionFilter have no
        ''' Handles clause, so they are attached here with AddHandler. Because this runs during
        ''' Load, the handlers are in place before the postback's change and click events are
        ''' raised.
        ''' </summary>
        Private Sub SetModuleTab()
            objPageUtils.SetInfragistics(tabModule, "")

            editModType = tabModule.FindControl("editModType")
            AddHandler editModType.Click, AddressOf editModType_Click
            rowFilterMessage = tabModule.FindControl("rowFilterMessage")
            mElements = tabModule.FindControl("mElements")
            mType = tabModule.FindControl("mType")
            AddHandler mType.SelectedIndexChanged, AddressOf mType_SelectedIndexChanged
            mMovable = tabModule.FindControl("mMovable")
            mCollapsible = tabModule.FindControl("mCollapsible")

            mTitleAlign = tabModule.FindControl("mTitleAlign")
            mTitleVAlign = tabModule.FindControl("mTitleVAlign")
            mRelease = tabModule.FindControl("mRelease")

            mCreateByUser = tabModule.FindControl("mCreateByUser")
            mCreateDate = tabModule.FindControl("mCreateDate")
            mWrapper = tabModule.FindControl("mWrapper")
            mTitle = tabModule.FindControl("mTitle")
            mCache = tabModule.FindControl("mCache")
            mWidth = tabModule.FindControl("mWidth")
            mHeight = tabModule.FindControl("mHeight")
            mHRvalue = tabModule.FindControl("mHRvalue")
            mCSSbody = tabModule.FindControl("mCSSbody")
            mCSStitle = tabModule.FindControl("mCSStitle")
            mTitleVisible = tabModule.FindControl("mTitleVisible")

            mRequireLogin = tabModule.FindControl("mRequireLogin")
            mSingleSelect = tabModule.FindControl("mSingleSelect")
            AddHandler mSingleSelect.CheckedChanged, AddressOf mSingleSelect_CheckedChanged
            mItemID = tabModule.FindControl("mItemID")
            mItemSelect = tabModule.FindControl("mItemSelect")
            AddHandler mItemSelect.SelectedItemChanged, AddressOf mItemSelect_SelectedItemChanged
            SectionPortal = tabModule.FindControl("SectionPortal")
            AddHandler SectionPortal.SelectedIndexChanged, AddressOf SectionPortal_SelectedIndexChanged
            SectionFilter = tabModule.FindControl("SectionFilter")
            AddHandler SectionFilter.SelectedIndexChanged, AddressOf SectionFilter_SelectedIndexChanged

            mPaneName = tabModule.FindControl("mPaneName")
            mOrder = tabModule.FindControl("mOrder")
            mImgBody = tabModule.FindControl("mImgBody")
            mImgTitle = tabModule.FindControl("mImgTitle")
            mImage = tabModule.FindControl("mImage")
            mEditRoles = tabModule.FindControl("mEditRoles")
            mViewRoles = tabModule.FindControl("mViewRoles")
            singleMessage = tabModule.FindControl("singleMessage")
            rowSingleMessage = tabModule.FindControl("rowSingleMessage")
        End Sub

        ''' <summary>
        ''' SetModuleTab and SetConfigTab must run first: every later line and every event handler
        ''' uses fields they assign, such as rowFilterMessage just below.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            SetModuleTab()
            SetConfigTab()

            ' This browser confirm is the only prompt before ModulesDeleteBtn_Click deletes a
            ' module.
            ModulesDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            rowFilterMessage.Visible = False

            ' The item-select combo calls back to the server through the shared DbComboMethod
            ' below, which is named here by its full type path, so the string must match the class
            ' and method names.
            mItemSelect.ServerDir = Context.Items.Item("System.Address")
            mItemSelect.ServerType = "beldaVan.EditMods.EditModules.DbComboMethod"

            ' ReturnHelpEditLink returns True when it has set up helpImage, and only then is the
            ' help launcher script registered. The IsStartupScriptRegistered check keeps the same
            ' key from being registered twice.
            If objPageUtils.ReturnHelpEditLink(helpImage) Then
                If Not Page.IsStartupScriptRegistered("launchEditHelp") Then Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp)
            End If

            ' Runs only on the first load, because afterwards the ids live in ViewState. Three
            ' sources are tried in order. A module configured as single-item supplies its ItemID
            ' as the module. Otherwise a numeric Mid query value names the module. Otherwise a
            ' numeric MDD value names a definition, and its master is selected in aList and loaded
            ' into the editor. If none applies, both ids stay 0 and GetProperty hides the details
            ' table.
            If Not Page.IsPostBack Then
                rowForSure.Visible = False

                If Not portalModule.ModuleConfiguration Is Nothing AndAlso portalModule.ModuleConfiguration.SingleItem Then
                    ' A Module's definition is being set up for loading if it's Single Item.
                    Me.IDModule = portalModule.ModuleConfiguration.ItemID
                    ' The definition is found from the module so that GetProperty can list the
                    ' other modules that share it.
                    Me.IDModuleDef = objHub.Modules.GetModuleDefByModuleID(IDModule)
                ElseIf Me.Request("Mid") IsNot Nothing AndAlso IsNumeric(Me.Request("Mid")) Then
                    Me.IDModule = CInt(Me.Request("Mid"))
                    Me.IDModuleDef = objHub.Modules.GetModuleDefByModuleID(IDModule)
                ElseIf Me.Request("MDD") IsNot Nothing AndAlso IsNumeric(Me.Request("MDD")) Then
                    ' MDD may name a per-portal definition; GetMasterDefByModuleDefID maps it to
                    ' its master before it is selected and loaded.
                    Me.IDModuleDef = objHub.Modules.GetMasterDefByModuleDefID(CInt(Me.Request("MDD")))
                    aList.Refetch(IDModuleDef)
                    LoadDef(IDModuleDef)
                End If


                GetProperty()
            End If
        End Sub

        ''' <summary>
        ''' Central refresh called after nearly every action. It rebuilds the configuration filter
        ''' while keeping its selection. When a definition is chosen, it rebuilds the portal list
        ''' and fills ModulesList with that definition's modules in the selected portal. It always
        ''' finishes by rebinding the definition grid through ModuleListings. On first load it also
        ''' opens the editor for the starting module, or names the starting definition.
        ''' </summary>
        Private Sub GetProperty()
            Dim DR As SqlClient.SqlDataReader
            Dim i As Integer
            Dim tmpItemTitle As String

            ' A dropdown with no selected item has not been filled yet, so -1 is passed as the
            ' selection; otherwise the current value is kept across the rebuild.
            If mdConfigs.SelectedItem Is Nothing Then
                objControlUtils.ConfigDropdown(mdConfigs, -1, "No Configurations", "All Configurations", -1)
            Else
                objControlUtils.ConfigDropdown(mdConfigs, CInt(mdConfigs.SelectedValue), "No Configurations", "All Configurations", -1)
            End If

            ' Get the module's selected definition.
            If IDModuleDef > 0 Then
                tblDetails.Visible = True
                ModulesList.Items.Clear()

                ' On the first fill the portal preselected is the one the definition belongs to;
                ' after that, the user's choice is kept. Common.PortalID is passed to
                ' PortalDropdown along with it.
                If TreeIndex.SelectedItem Is Nothing Then
                    objControlUtils.PortalDropdown(TreeIndex, objHub.Modules.GetPortalByModuleDefID(IDModuleDef), "No Portals", True, Context.Items.Item("Common.PortalID"))
                Else
                    objControlUtils.PortalDropdown(TreeIndex, CInt(TreeIndex.SelectedValue), "No Portals", True, Context.Items.Item("Common.PortalID"))
                End If
                ' -1 is the 'no portal' entry. The module list then stays empty and both messages
                ' ask for a portal, naming the definition; the name is read from the database only
                ' when curConfigName is still blank.
                If CInt(TreeIndex.SelectedValue) = -1 Then
                    If curConfigName.Text.Length = 0 Then curConfigName.Text = objHub.Modules.GetSingleModuleDefName(IDModuleDef)

                    theMessage.MessageType = TypMessages.Informational
                    theMessage.TextMessage = "Select a portal to view pages containing the " & curConfigName.Text & " module"
                    theMessage2.MessageType = TypMessages.Informational
                    theMessage2.TextMessage = "Select a portal to view pages containing the " & curConfigName.Text & " module"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                Else

                    ' With no module chosen, the definition for the selected portal is found from
                    ' the master id. For example, master 12 with portal 3 gives portal 3's copy of
                    ' master 12. With a module chosen, the module's own definition id is used. A
                    ' result of 0 or less means the definition is not present in that portal, and
                    ' the failure messages below are shown.
                    If IDModule = 0 Then
                        i = objHub.Modules.GetSingleModuleDefByMaster(IDModuleDef, CInt(TreeIndex.SelectedValue))
                    Else
                        i = objHub.Modules.GetModuleDefByModuleID(IDModule)
                    End If

                    If i > 0 Then
                        DR = objHub.Modules.GetModulesByDefID(i)
                        If Not DR Is Nothing AndAlso DR.HasRows Then
                            While DR.Read
                                ' Each entry shows the module title followed by its page name,
                                ' such as 'News (Home)'; a null or empty page name shows ' <page
                                ' removed>' instead. The item value is the module id used by the
                                ' view, edit and delete buttons.
                                If Not CDBNull(DR.Item("ElName"), DBDataTypes.DBNullString) = String.Empty Then
                                    tmpItemTitle = " (" & DR.Item("ElName") & ")"
                                Else
                                    tmpItemTitle = " <page removed>"
                                End If
                                ModulesList.Items.Add(New ListItem(DR.Item("ModuleTitle") & tmpItemTitle, DR.Item("IDModules")))
                            End While
                        Else
                            ' A placeholder entry with value 0 takes the place of modules when the
                            ' reader is Nothing or has no rows.
                            ModulesList.Items.Add(New ListItem("No modules", "0"))
                        End If
                        If Not DR Is Nothing Then DR.Close()
                    Else
                        theMessage.MessageType = TypMessages.Failure
                        theMessage.TextMessage = "Error locating module definition in " & TreeIndex.SelectedItem.Text & " portal.  Make sure configuration is released for this definition in the current portal."
                        theMessage2.MessageType = TypMessages.Failure
                        theMessage2.TextMessage = "Error locating module definition in " & TreeIndex.SelectedItem.Text & " portal.  Make sure configuration is released for this definition in the current portal."
                        SystemMSG1.Visible = True
                        SystemMSG2.Visible = True
                    End If

                    ' Runs only on first load. LoadModule fills mType before its selected text is
                    ' read on the next line, so the order of these two lines matters. When only a
                    ' definition is set, the title that LoadDef wrote into mdTitle names it.
                    If Not Page.IsPostBack Then
                        If Me.IDModule > 0 Then
                            LoadModule(Me.IDModule)
                            curConfigName.Text = mType.SelectedItem.Text
                        ElseIf Me.IDModuleDef > 0 Then
                            curConfigName.Text = mdTitle.Text
                        Else
                            curConfigName.Text = "<select definition>"
                        End If
                    End If
                End If
            Else
                tblDetails.Visible = False
            End If

            ModuleListings()
        End Sub
        ''' <summary>
        ''' Rebinds the definition grid and its pager controls from scratch on each call. Filtering,
        ''' sorting, counting and paging are all worked out here.
        ''' </summary>
        Private Sub ModuleListings()
            ' Configures both the visibility of items, the release status of those items, and the ability to (re)display the item.
            Dim TotalPages As Integer
            ' The full definition set is fetched each time and filtered in memory through a
            ' DataView, so filtering, sorting and paging work on the view rather than issuing new
            ' queries.
            Dim ds As DataSet
            Dim dc As DataView

            ' CASE: 2215 nested dataview within repeater has expression error       
            ds = objHub.Modules.GetModuleDefDS(-1, -1, True)
            ' The DataView is built over the first table of the returned DataSet.
            dc = New DataView(ds.Tables(0))

            If modFilter.SelectedItem Is Nothing Then
                objControlUtils.ConfigDropdown(modFilter, -1, "No Configurations", "All Configurations", -1)
            Else
                objControlUtils.ConfigDropdown(modFilter, CInt(modFilter.SelectedValue), "No Configurations", "All Configurations", -1)
            End If

            ' -1 is the 'All Configurations' entry and clears the filter. Any other value filters
            ' rows by ConfigID; for example, choosing configuration 4 sets the filter to
            ' 'ConfigID=4'.
            If CInt(modFilter.SelectedValue) = -1 Then
                dc.RowFilter = ""
            Else
                dc.RowFilter = "ConfigID=" & modFilter.SelectedValue
            End If
            ' curSort.Text holds the last sort expression from Sort_Grid and is applied on every
            ' rebind; an empty text leaves the rows in their stored order.
            dc.Sort = curSort.Text

            EnumGrid.DataSource = dc

            ' Did we get any records?
            TotalPages = dc.Count

            lblPageCount.Visible = True

            ResultCount = TotalPages
            RecordCount.Visible = True
            'Added to display the count of the results - Start                                                      
            If ResultCount > 0 Then
                ' The wording is singular or plural: one row gives '1 definition found' and three
                ' rows give '3 definitions found'. With zero rows the text is not changed, because
                ' the label is hidden below.
                If ResultCount = 1 Then
                    RecordCount.Text = TotalPages & " definition found"
                Else
                    RecordCount.Text = TotalPages & " definitions found"
                End If
            End If
            'Added to display the count of the results - End
            If ResultCount > 0 Then
                ' We got records.
                lblNoRecords_1.Visible = False
                lblNoRecords_2.Visible = False
                EnumGrid.Visible = True
            Else
                ' We got no records
                lblPageCount.Visible = False
                ' With no rows, the count, the page label and the grid are hidden, and both
                ' no-records labels are shown.
                RecordCount.Visible = False
                lblNoRecords_1.Visible = True
                lblNoRecords_2.Visible = True
                EnumGrid.Visible = False
            End If

            ' Set the number of pages for the combobox.  It will be set by the default setttings of the page system 
            ' or it will have been set as a result of user-intervention.
            objControlUtils.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")

            ' Get the current page (used for sorting, limiting and arrow tweaking).
            If Not Page.IsPostBack Then
                ' The first load always starts on page one with ten rows per page. On postbacks
                ' the page size is the numeric ps value times ten, so a value of 2 gives 20 rows
                ' per page; a non-numeric value falls back to ten.
                EnumGrid.PageSize = 10 ' 5 was the original size.
                EnumGrid.CurrentPageIndex = 0
            Else
                ' CASE: 2322 integer overflow condition on page with large number
                If IsNumeric(ps.SelectedValue) Then
                    ' The code below was modified so that the value is correctly passed.
                    EnumGrid.PageSize = (ReturnInt(ps.SelectedValue, 1) * 10)
                Else
                    EnumGrid.PageSize = 10
                End If
            End If

            ' Binding raises EnumGrid_ItemDataBound for each row on the current page. That handler
            ' reads modFilter's items, which is why modFilter is filled earlier in this method.
            EnumGrid.DataBind()

            ' Sets the 'previous' and 'first' buttons to appear or be hidden.
            If EnumGrid.CurrentPageIndex <> 0 Then
                ' First and Prev are shown whenever the grid is past page one.
                Firstbutton.Visible = True
                Prevbutton.Visible = True
            Else
                Firstbutton.Visible = False
                Prevbutton.Visible = False
            End If

            ' Sets the 'next' and 'last' buttons to appear or be hidden.
            If EnumGrid.CurrentPageIndex <> (EnumGrid.PageCount - 1) Then
                ' Next and Last hide only on the final page. For example, with 5 pages they are
                ' shown on indexes 0 through 3 and hidden on index 4.
                Nextbutton.Visible = True
                Lastbutton.Visible = True
            Else
                Nextbutton.Visible = False
                Lastbutton.Visible = False
            End If

            ' The label counts from one, so index 1 of 5 pages reads 'Page 2 of 5 - '.
            lblPageCount.Text = "Page " & EnumGrid.CurrentPageIndex + 1 & " of " & EnumGrid.PageCount & " - "

            ' Set them viziable.
            PageOptions.Visible = True
            ps.Visible = True
            updatebutton.Visible = True
        End Sub

        ''' <summary>
        ''' All four pager links share this handler and are told apart by their CommandArgument.
        ''' 'next' and 'prev' move one page but stay within 0 to PageCount-1, 'last' jumps to the
        ''' final page, and any other argument goes to page one. GetProperty then rebinds, and
        ''' ModuleListings keeps the new index because it resets the index only on the first load.
        ''' </summary>
        Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
            Dim arg As String = sender.CommandArgument
            Select Case arg
                Case "next" : If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then EnumGrid.CurrentPageIndex += 1
                Case "prev" : If EnumGrid.CurrentPageIndex > 0 Then EnumGrid.CurrentPageIndex -= 1
                Case "last" : EnumGrid.CurrentPageIndex = (EnumGrid.PageCount - 1)
                Case Else : EnumGrid.CurrentPageIndex = 0
            End Select
            GetProperty()
        End Sub

        ''' <summary>
        ''' Changing the page size or the configuration filter returns to page one first, so the
        ''' index cannot point past the new page count.
        ''' </summary>
        Private Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click, filterbutton.Click
            EnumGrid.CurrentPageIndex = 0
            GetProperty()
        End Sub

        ''' <summary>
        ''' The sort expression is kept in the curSort label so it lasts across postbacks;
        ''' ModuleListings applies it on every rebind.
        ''' </summary>
        Private Sub Sort_Grid(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
            curSort.Text = e.SortExpression
            GetProperty()
        End Sub
        ''' <summary>
        ''' Fills the template controls of each data row; header, footer and pager items are skipped
        ''' by the item-type check.
        ''' </summary>
        Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                Dim eStatus As Label = e.Item.FindControl("eStatus")
                Dim eDesktop As Label = e.Item.FindControl("eDesktop")
                Dim eMobile As Label = e.Item.FindControl("eMobile")
                Dim eEdit As Label = e.Item.FindControl("eEdit")
                Dim eTitle As LinkButton = e.Item.FindControl("eTitle")
                Dim eDelete As LinkButton = e.Item.FindControl("eDelete")
                Dim eDate As Label = e.Item.FindControl("eDate")
                Dim eConfig As Label = e.Item.FindControl("eConfig")

                ' A Release value of 0 shows 'Not Released'; any other value shows 'External'.
                If DataBinder.Eval(e.Item.DataItem, "Release") = 0 Then
                    eStatus.Text = "Not Released"
                Else
                    eStatus.Text = "External"
                End If

                ' On mouse-out the row gets back the style class for its own kind, so items and
                ' alternating items return to different classes.
                e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
                If e.Item.ItemType = ListItemType.Item Then
                    e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
                End If

                ' The configuration name is taken from modFilter's items rather than from a query;
                ' a ConfigID that is not in that dropdown shows 'unknown'.
                Dim tempConfig As ListItem = modFilter.Items.FindByValue(DataBinder.Eval(e.Item.DataItem, "ConfigID"))
                If tempConfig Is Nothing Then  ' It is possible that the item has not been added to the drop down
                    eConfig.Text = "unknown"
                Else
                    eConfig.Text = tempConfig.Text
                End If

                If CDBNull(DataBinder.Eval(e.Item.DataItem, "FriendlyName"), DBDataTypes.DBNullString) = String.Empty Then
                    eTitle.Text = "blank title"
                Else
                    eTitle.Text = DataBinder.Eval(e.Item.DataItem, "FriendlyName")
                End If
                ' The Title and Delete links both carry the definition id in CommandArgument;
                ' Title_Click and Delete_Click read it back from the sender.
                eTitle.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDModuleDef")

                ' Each source column shows 'True', with the path as its tooltip, when the path is
                ' set, and 'False' when it is null or empty.
                If CDBNull(DataBinder.Eval(e.Item.DataItem, "DesktopSrc"), DBDataTypes.DBNullString) = String.Empty Then
                    eDesktop.Text = "False"
                Else
                    eDesktop.Text = "True"
                    eDesktop.ToolTip = DataBinder.Eval(e.Item.DataItem, "DesktopSrc")
                End If
                If CDBNull(DataBinder.Eval(e.Item.DataItem, "MobileSrc"), DBDataTypes.DBNullString) = String.Empty Then
                    eMobile.Text = "False"
                Else
                    eMobile.Text = "True"
                    eMobile.ToolTip = DataBinder.Eval(e.Item.DataItem, "MobileSrc")
                End If

                If CDBNull(DataBinder.Eval(e.Item.DataItem, "EditSrc"), DBDataTypes.DBNullString) = String.Empty Then
                    eEdit.Text = "False"
                Else
                    eEdit.Text = "True"
                    eEdit.ToolTip = DataBinder.Eval(e.Item.DataItem, "EditSrc")
                End If

                eDate.Text = DataBinder.Eval(e.Item.DataItem, "CreatedDate")

                eDelete.Text = "Delete"
                eDelete.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDModuleDef")
                ' This browser confirm runs before the postback. Confirming it only stages the
                ' delete in Delete_Click, which asks once more through the OK button.
                eDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            End If
        End Sub

        ''' <summary>
        ''' First step of a two-step definition delete. It stores the id in the prevID label and
        ''' shows the OK and Cancel buttons with a warning. mdOK_Click then performs the delete, and
        ''' mdCancel_Click clears prevID. A non-numeric argument shows a failure instead and stages
        ''' nothing.
        ''' </summary>
        Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' the action for DeleteList when Delete link is clicked
            Dim iID As String = sender.CommandArgument
            If IsNumeric(iID) Then
                mdOK.Visible = True
                mdCancel.Visible = True
                rowForSure.Visible = True
                msgDeleteWarning.TextMessage = "For safety - Please click OK to remove the module definition from the portal.  WARNING: <b>ALL</b> referenced modules, in <b>ALL</b> portals, will be removed."
                msgDeleteWarning.MessageType = TypMessages.Warning

                prevID.Text = iID

                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "For safety - Please click OK to remove the module definition from the portal.  WARNING: <b>ALL</b> referenced modules, in <b>ALL</b> portals, will be removed."
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "For safety - Please click OK to remove the module definition from the portal.  WARNING: <b>ALL</b> referenced modules, in <b>ALL</b> portals, will be removed."

            Else
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Unknown item to delete."
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Unknown item to delete."
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub
        ''' <summary>
        ''' Opens the definition in EditmdPane through LoadDef. Whether that load succeeds picks the
        ''' message, and the message set here replaces the one LoadDef wrote.
        ''' </summary>
        Sub Title_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' the action for LinkList when Title link is clicked
            Dim iID As String = sender.CommandArgument
            If IsNumeric(iID) Then
                If LoadDef(CInt(iID)) Then
                    theMessage.MessageType = TypMessages.Success
                    theMessage.TextMessage = "Edit-mode enabled for the definition."
                    theMessage2.MessageType = TypMessages.Success
                    theMessage2.TextMessage = "Edit-mode enabled for the definition."
                Else
                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "Definition failed to load."
                    theMessage2.MessageType = TypMessages.Warning
                    theMessage2.TextMessage = "Definition failed to load."
                End If
            Else
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Unknown item to load."
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Unknown item to load."
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

#End Region
#Region " Modules Configuration "

        ''' <summary>
        ''' Hides the module editor without saving; IDModule and the other ViewState ids keep their
        ''' values.
        ''' </summary>
        Private Sub cancelModules_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelModules.Click
            EditModulesPane.Visible = False
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            GetProperty()
        End Sub

        ''' <summary>
        ''' Prepares EditModulesPane for a new module. IDModule is set to 0 first so that
        ''' updateModules_Click takes the add branch. Dropdowns are filled for the selected
        ''' TreeIndex portal, and fields get defaults such as width '100%', separator '0', pane
        ''' 'ContentPane' and order '999'.
        ''' </summary>
        Private Sub AddModule()
            Dim pointer As ListItem
            Dim pointer2 As ListItem

            IDModule = 0

            theMessage.MessageType = TypMessages.Informational
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = TypMessages.Informational
            theMessage2.TextMessage = "Add-mode enabled"
            EditModulesPane.Visible = True

            mWrapper.Value = "dModulePlain.ascx"

            ' Load the definitions for the current Config.
            objControlUtils.ModuleDropdown(mType, IDModuleDef, -1, CInt(TreeIndex.SelectedValue), "No Modules", "", False)
            ' ModuleDropdown has just filled mType for the current definition, and SetSelect(True,
            ' 0) further down reads mType's selected value because it receives 0 as the id, so
            ' this order matters.
            objControlUtils.ElementDropdown(mElements, -1, -1, CInt(TreeIndex.SelectedValue), "No Pages", "", True, 0, True)

            objControlUtils.AlignDropdown(mTitleAlign, -1, "Select alignment")
            objControlUtils.VAlignDropdown(mTitleVAlign, -1, "Select verticle alignment")

            objControlUtils.ReleaseDropdown(mRelease, 0, False, "Internal Only", "")

            objControlUtils.MovableDropdown(mMovable, 0)
            objControlUtils.CollapsibleDropdown(mCollapsible, 0)
            objControlUtils.LoginDropdown(mRequireLogin, -1, "Select login")
            mCreateByUser.Text = portalModule.CurrentUser.UserID
            mCreateDate.Text = Now
            mTitle.Text = ""
            mCache.Text = ""
            mWidth.Text = "100%"
            mHeight.Text = ""
            mHRvalue.Text = "0"
            mCSSbody.Text = ""
            mCSStitle.Text = ""
            mTitleVisible.Checked = False
            mSingleSelect.Checked = False
            SetSelect(True, 0)
            mItemID.Text = "0"
            mItemSelect.Text = ""

            ' I added the following in order to protect sys admins.
            If Not IsNumeric(Context.Items.Item("Common.PortalID")) Then Context.Items.Item("Common.PortalID") = -1

            ' The guard above replaces a non-numeric Common.PortalID with -1 before it is passed
            ' on here. SectionPortal keeps its current selection and falls back to this module's
            ' PortalID when it has none.
            objControlUtils.PortalDropdown(SectionPortal, ReturnInt(SectionPortal.SelectedValue, portalModule.PortalID), "No Portals", False, Context.Items.Item("Common.PortalID"))

            ' Only users in the SYS role can pick another portal for the item list; everyone else
            ' keeps the preselected portal.
            If UserProfile.IsInRole("SYS") Then
                SectionPortal.Enabled = True
            Else
                SectionPortal.Enabled = False
            End If
            Dim DR As SqlClient.SqlDataReader
            ' The definition's SQL field names set up the item-select combo's data, limited to the
            ' portal chosen in SectionPortal.
            DR = objHub.Modules.GetSingleModuleDef(IDModuleDef)
            If Not DR Is Nothing Then
                If DR.Read() Then
                    mItemSelect.SetSectionData(-1, DR.Item("IDField"), DR.Item("FromField"), -1, "", "", DR.Item("PortalField"), DR.Item("OrderBy"), DR.Item("WhereField"), CInt(SectionPortal.SelectedValue), DR.Item("TitleField"), -1, True, True, 3, "SuggestedFlag", DR.Item("ReleaseVal"))
                End If
            End If
            If Not DR Is Nothing Then DR.Close()
            mPaneName.Text = "ContentPane"
            mOrder.Text = "999"

            mImgBody.Text = ""
            mImgTitle.Text = ""
            mImage.Text = ""

            ' Both role lists are rebuilt from the selected portal's roles, with an 'ALL' entry
            ' first. For a new module, 'All Users' is preselected for editing but not for viewing.
            DR = objHub.User.GetRolesSR(CInt(TreeIndex.SelectedValue))
            mEditRoles.Items.Clear()
            pointer = New ListItem
            pointer.Text = "All Users"
            pointer.Value = "ALL"
            pointer.Selected = True
            mEditRoles.Items.Add(pointer)
            While DR.Read
                pointer = New ListItem
                pointer.Text = DR.Item("RoleName")
                pointer.Value = DR.Item("RoleCode").ToString
                mEditRoles.Items.Add(pointer)
            End While
            If Not DR Is Nothing Then DR.Close()

            DR = objHub.User.GetRolesSR(CInt(TreeIndex.SelectedValue))
            mViewRoles.Items.Clear()
            pointer2 = New ListItem
            pointer2.Text = "All Users"
            pointer2.Value = "ALL"
            mViewRoles.Items.Add(pointer2)
            While DR.Read
                pointer2 = New ListItem
                pointer2.Text = DR.Item("RoleName")
                pointer2.Value = DR.Item("RoleCode").ToString
                mViewRoles.Items.Add(pointer2)
            End While
            If Not DR Is Nothing Then DR.Close()

            ' GetProperty refreshes the module list and the grid. This is a postback, so it does
            ' not load a module over the freshly reset form.
            GetProperty()

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        Private Sub ModulesAddBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ModulesAddBtn.Click
            AddModule()
        End Sub

        ''' <summary>
        ''' Deletes at once; the browser prompt attached in Page_Load is the only confirmation. The
        ''' id passed is the list item's value, so selecting the 'No modules' placeholder passes 0.
        ''' </summary>
        Private Sub ModulesDeleteBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ModulesDeleteBtn.Click
            If Not ModulesList.SelectedItem Is Nothing Then
                objHub.Modules.DeleteModules(CInt(ModulesList.SelectedValue))
                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "Module deleted"
                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "Module deleted"
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a module to delete first"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a module to delete first"
                EditmdPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            GetProperty()
        End Sub
        ''' <summary>
        ''' Reads one module row, fills every EditModulesPane control from it and then shows the
        ''' pane. It also stores the module id and its IsStart flag in ViewState for
        ''' updateModules_Click. Exceptions are published through ExceptionManager and not rethrown,
        ''' which can leave the form partly filled. The Finally block closes whichever of the three
        ''' readers was opened. When GetSingleModules returns Nothing, the form is left unchanged.
        ''' </summary>
        Private Sub LoadModule(ByVal TheID As Integer)

            ' Starts at -1 and is passed to ReadModuleTitle. The value it holds after that call
            ' selects SectionPortal and limits the item list. On the branch without a definition
            ' it stays -1.
            Dim InternalID As Integer = -1
            Dim DR As SqlClient.SqlDataReader
            Dim pointer As ListItem
            Dim pointer2 As ListItem
            Dim DR2 As SqlClient.SqlDataReader
            Dim DR3 As SqlClient.SqlDataReader
            Dim pointer3 As ListItem
            Dim pointer4 As ListItem
            Try
                DR = objHub.Modules.GetSingleModules(TheID)
                If Not DR Is Nothing Then
                    If DR.Read() Then
                        ' Make the values and load the drop-down selection
                        Me.IDModule = DR.Item("IDModules")
                        Me.IsStart = DR.Item("IsStart")
                        ' The lists are filled for the TreeIndex portal, with the row's own values
                        ' preselected.
                        objControlUtils.ModuleDropdown(mType, DR.Item("ModuleDefID"), -1, CInt(TreeIndex.SelectedValue), "No Modules", "", False)
                        objControlUtils.ElementDropdown(mElements, DR.Item("ElementID"), -1, CInt(TreeIndex.SelectedValue), "No Pages", "", True, 0, True)

                        objControlUtils.AlignDropdown(mTitleAlign, DR.Item("ModuleAlign"), "Select alignment")
                        objControlUtils.VAlignDropdown(mTitleVAlign, DR.Item("ModuleVAlign"), "Select verticle alignment")

                        mTitle.Text = DR.Item("ModuleTitle")
                        mCache.Text = DR.Item("CacheTime")
                        mWidth.Text = DR.Item("ModuleWidth")
                        mHeight.Text = DR.Item("ModuleHeight")
                        mHRvalue.Text = DR.Item("hrSep")
                        mCSSbody.Text = DR.Item("cssBody")
                        mCSStitle.Text = DR.Item("cssTitle")
                        mTitleVisible.Checked = DR.Item("TitleVisible")
                        mWrapper.Value = DR.Item("WrapperSrc")

                        objControlUtils.MovableDropdown(mMovable, DR.Item("Movable"))
                        objControlUtils.LoginDropdown(mRequireLogin, DR.Item("ShowMobile"), "Select login")
                        objControlUtils.CollapsibleDropdown(mCollapsible, DR.Item("Collapsible"))
                        objControlUtils.ReleaseDropdown(mRelease, DR.Item("Release"), False, "Internal Only", "")

                        mCreateByUser.Text = DR.Item("CreatedByUsersID")
                        mCreateDate.Text = DR.Item("CreatedDate")

                        ' SetSelect receives 0 as the id, so it reads mType's selection, which
                        ' ModuleDropdown set above from the row's ModuleDefID.
                        mSingleSelect.Checked = DR.Item("SingleItem")
                        SetSelect(DR.Item("SingleItem"), 0)
                        mItemID.Text = DR.Item("ModItemID")

                        mPaneName.Text = DR.Item("PaneName")
                        mOrder.Text = DR.Item("ModuleOrder")

                        ' When the module has a definition, the item picker is enabled and shows
                        ' the stored item's title. If FromField, TitleField or IDField is empty, a
                        ' warning is shown, because the item list needs all three. Without a
                        ' definition, the picker and its filters are disabled.
                        If DR.Item("ModuleDefID") > 0 Then
                            If DR.Item("FromField") = "" Or DR.Item("TitleField") = "" Or DR.Item("IDField") = "" Then
                                rowSingleMessage.Visible = True
                                singleMessage.TextMessage = "The Definition must include the necessary SQL fields to allow for listing of the items in the dropdown below."
                                singleMessage.MessageType = TypMessages.Warning
                            Else
                                rowSingleMessage.Visible = False
                            End If
                            SectionFilter.Enabled = True
                            mItemID.Enabled = True
                            mItemSelect.Enabled = True
                            ' mItemID was just set from ModItemID, so the title lookup uses the
                            ' saved item id.
                            mItemSelect.Text = objHub.Modules.ReadModuleTitle(DR.Item("FromField"), DR.Item("TitleField"), DR.Item("IDField"), CInt(mItemID.Text), DR.Item("PortalField"), InternalID)
                            mItemSelect.SetSectionData(-1, DR.Item("IDField"), DR.Item("FromField"), -1, "", "", DR.Item("PortalField"), DR.Item("OrderBy"), DR.Item("WhereField"), InternalID, DR.Item("TitleField"), -1, True, True, 3, "SuggestedFlag", DR.Item("ReleaseVal"))
                        Else
                            rowSingleMessage.Visible = True
                            singleMessage.TextMessage = "Select a module definition first."
                            singleMessage.MessageType = TypMessages.Warning
                            SectionPortal.Enabled = False
                            mItemSelect.Enabled = False
                            SectionFilter.Enabled = False
                            mItemID.Enabled = False
                        End If

                        ' SectionPortal is filled after the branch so that it uses the InternalID
                        ' value the branch produced.
                        objControlUtils.PortalDropdown(SectionPortal, InternalID, "No Portals", False, Context.Items.Item("Common.PortalID"))

                        mImgBody.Text = DR.Item("ModuleImgBody")
                        mImgTitle.Text = DR.Item("ModuleImgTitle")
                        mImage.Text = DR.Item("ModuleImage")

                        DR2 = objHub.User.GetRolesSR(CInt(TreeIndex.SelectedValue))
                        mEditRoles.Items.Clear()
                        pointer = New ListItem
                        pointer.Text = "All Users"
                        pointer.Value = "ALL"
                        ' "ALL" counts when it appears anywhere in the stored list, a role when
                        ' its code is one of the list's entries; updateModules writes the list as
                        ' codes joined with trailing semicolons, such as "ALL;EDIT;". The view-role
                        ' list below follows the same rule.
                        If CStr(DR.Item("AuthorizedEditRoles")).LastIndexOf("ALL") > -1 Then pointer.Selected = True
                        mEditRoles.Items.Add(pointer)
                        While DR2.Read
                            pointer2 = New ListItem
                            pointer2.Text = DR2.Item("RoleName")
                            pointer2.Value = DR2.Item("RoleCode").ToString
                            mEditRoles.Items.Add(pointer2)
                            If Array.IndexOf(CStr(DR.Item("AuthorizedEditRoles")).Split(";"c), pointer2.Value) > -1 Then pointer2.Selected = True
                        End While
                        If Not DR2 Is Nothing Then DR2.Close()

                        DR3 = objHub.User.GetRolesSR(CInt(TreeIndex.SelectedValue))
                        mViewRoles.Items.Clear()
                        pointer3 = New ListItem
                        pointer3.Text = "All Users"
                        pointer3.Value = "ALL"
                        If CStr(DR.Item("AuthorizedViewRoles")).LastIndexOf("ALL") > -1 Then pointer3.Selected = True
                        mViewRoles.Items.Add(pointer3)
                        While DR3.Read
                            pointer4 = New ListItem
                            pointer4.Text = DR3.Item("RoleName")
                            pointer4.Value = DR3.Item("RoleCode").ToString
                            mViewRoles.Items.Add(pointer4)
                            If Array.IndexOf(CStr(DR.Item("AuthorizedViewRoles")).Split(";"c), pointer4.Value) > -1 Then pointer4.Selected = True
                        End While
                        If Not DR3 Is Nothing Then DR3.Close()

                        EditModulesPane.Visible = True

                        theMessage.MessageType = TypMessages.Informational
                        theMessage.TextMessage = "module edit-mode enabled."
                        theMessage2.MessageType = TypMessages.Informational
                        theMessage2.TextMessage = "module edit-mode enabled."
                    Else
                        ' No row was found for the id: mType shows an error entry and the editor
                        ' is hidden.
                        objControlUtils.NoAccessDropdown(mType, "Error reading module", -1)

                        theMessage.MessageType = TypMessages.Failure
                        theMessage.TextMessage = "Error reading the module."
                        theMessage2.MessageType = TypMessages.Failure
                        theMessage2.TextMessage = "Error reading the module."
                        EditModulesPane.Visible = False
                    End If
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            Finally
                If Not DR Is Nothing Then DR.Close()
                If Not DR2 Is Nothing Then DR2.Close()
                If Not DR3 Is Nothing Then DR3.Close()
            End Try

        End Sub

        ''' <summary>
        ''' Loads the selected module into the editor and then calls GetProperty. Because this is a
        ''' postback, GetProperty does not call LoadModule again, so the newly filled form is kept.
        ''' </summary>
        Private Sub ModulesEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ModulesEditBtn.Click
            If Not ModulesList.SelectedItem Is Nothing Then
                LoadModule(CInt(ModulesList.SelectedValue))
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a module to edit first"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a module to edit first"
                EditModulesPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            GetProperty()
        End Sub
        ''' <summary>
        ''' Lists the child controls referenced by the definition's source file for the chosen
        ''' focus. The focus picks the desktop, mobile or edit path, which is mapped to a physical
        ''' file. ParseIDs collects entries from that file into IDCol, and BuildControlDS turns them
        ''' into rows for ControlRepeater. Every step must succeed and at least one key must be
        ''' found, or the repeater is hidden. The results are only displayed; nothing here writes
        ''' back to the definition.
        ''' </summary>
        Private Sub LoadControls()
            Dim FileField As String
            Dim IDCol As beldaVan.Core.Support.KeyedList
            Dim CtlCol As DataSet

            Try
                ' We need to change the config to reflect user input, this includes if the configuration
                ' has file changes and such.

                If mdFocus.SelectedItem Is Nothing Then
                    ' Set the focus
                    objControlUtils.ModuleFocusDropdown(mdFocus, 0)
                Else
                    ' Set the focus
                    objControlUtils.ModuleFocusDropdown(mdFocus, CInt(mdFocus.SelectedValue))
                End If

                ' Any focus value outside the three cases leaves FileField empty, which skips
                ' parsing.
                Select Case CInt(mdFocus.SelectedValue)
                    Case beldaVan.Support.Definition.ModuleFocus.Desktop
                        FileField = Server.MapPath(mdDesktop.Value)
                    Case beldaVan.Support.Definition.ModuleFocus.Mobile
                        FileField = Server.MapPath(mdMobile.Value)
                    Case beldaVan.Support.Definition.ModuleFocus.Edit
                        FileField = Server.MapPath(mdEdit.Value)
                    Case Else
                        FileField = ""
                End Select

                ' AndAlso stops at the first failing test, so ParseIDs is not called for an empty
                ' path and BuildControlDS runs only when at least one key was found.
                If FileField.Length <> 0 AndAlso objPageUtils.ParseIDs(FileField, IDCol, 0, "+", ">", "support/") AndAlso IDCol.Keys.Count > 0 AndAlso objPageUtils.BuildControlDS(IDCol, CtlCol) Then
                    ControlRepeater.Visible = True
                    ControlRepeater.DataSource = CtlCol
                    ControlRepeater.DataBind()
                    ControlMessage.setMessage("Changes made here are not updated on the module definition itself.  Manual editing of the definition file is required.", TypMessages.Informational)
                Else
                    ControlRepeater.Visible = False
                    ControlMessage.setMessage("No controls found or applicable", TypMessages.Informational)
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub
        ''' <summary>
        ''' FilenameEdit is turned off for every row, and sources starting with '/' get
        ''' DisableOverride. For example, '/support/a.ascx' gets True and 'a.ascx' gets False.
        ''' Errors are published rather than thrown, so a bad row does not stop the bind.
        ''' </summary>
        Private Sub ControlRepeater_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles ControlRepeater.ItemDataBound
            Try
                If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                    Dim TagName As Label = e.Item.FindControl("sTagName")
                    Dim Source As beldaVan.Control.FileControl = e.Item.FindControl("sSource")

                    Source.FilenameEdit = False
                    TagName.Text = DataBinder.Eval(e.Item.DataItem, "TagName")
                    Source.Value = DataBinder.Eval(e.Item.DataItem, "Source")
                    Source.DisableOverride = CStr(DataBinder.Eval(e.Item.DataItem, "Source")).StartsWith("/")
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Choosing a new portal drops the module chosen in the old one, so IDModule is reset to 0.
        ''' GetProperty then finds the definition for the new portal from the master id, and the
        ''' module editor is hidden.
        ''' </summary>
        Private Sub TreeIndex_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeIndex.SelectedIndexChanged
            IDModule = 0
            If IsNumeric(mType.SelectedValue) Then SetSelect(mSingleSelect.Checked, mType.SelectedValue)
            GetProperty()
            EditModulesPane.Visible = False
        End Sub
        ''' <summary>
        ''' The attribute marks this shared method as the results source for the item-select combo,
        ''' and Page_Load names it through ServerType. Being shared, it cannot see this control's
        ''' fields, so every input arrives through args.
        ''' </summary>
        <Cambro.Web.DbCombo.ResultsMethod(True)> _
        Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object
            Return beldaVan.Control.DbCombo.GetSectionData(args)
        End Function

        ''' <summary>
        ''' Saves EditModulesPane. The selected roles are joined as codes, each followed by ';', so
        ''' All Users plus EDIT gives 'ALL;EDIT;'. A non-numeric item id, order, cache time or
        ''' separator is replaced by '0'. A missing creator or date is replaced by the current user
        ''' or time. This keeps the CInt and CDate calls below from failing on those fields.
        ''' </summary>
        Private Sub updateModules_Click(ByVal sender As Object, ByVal e As EventArgs) Handles updateModules.Click
            Dim loc As Integer = -1
            Dim editroles As String = ""
            Dim pointer As ListItem
            For Each pointer In mEditRoles.Items
                If pointer.Selected Then editroles = editroles & pointer.Value & ";"
            Next
            Dim viewroles As String = ""
            Dim pointer2 As ListItem
            For Each pointer2 In mViewRoles.Items
                If pointer2.Selected Then viewroles = viewroles & pointer2.Value & ";"
            Next
            If Not IsNumeric(mItemID.Text) Then mItemID.Text = "0"
            If Not IsNumeric(mOrder.Text) Then mOrder.Text = "0"
            If Not IsNumeric(mCache.Text) Then mCache.Text = "0"
            If Not IsNumeric(mHRvalue.Text) Then mHRvalue.Text = "0"

            If Not IsNumeric(mCreateByUser.Text) Then mCreateByUser.Text = portalModule.CurrentUser.UserID
            If Not IsDate(mCreateDate.Text) Then mCreateDate.Text = Now

            ' A blank title stops the save with a warning and leaves the editor open.
            If mTitle.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "You must enter a title"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "You must enter a title"
            Else
                If IDModule <= 0 Then
                    ' In add mode the new id is stored in IDModule. A new module always gets order
                    ' 999, with the current user and time as its creator. Updates use the form's
                    ' order, creator and date instead. loc is passed as -1 in both branches.
                    IDModule = objHub.Modules.AddModules(loc, CInt(mType.SelectedValue), 999, mPaneName.Text, mTitle.Text, editroles, CInt(mCache.Text), CInt(mRequireLogin.SelectedValue), mImage.Text, CInt(mElements.SelectedValue), viewroles, mImgTitle.Text, mImgBody.Text, CInt(mTitleAlign.SelectedValue), mTitleVisible.Checked, mCSStitle.Text, mCSSbody.Text, CInt(mHRvalue.Text), CInt(mItemID.Text), mSingleSelect.Checked, mWidth.Text, mHeight.Text, CInt(mRelease.SelectedValue), portalModule.CurrentUser.UserID, Now, CInt(mCollapsible.SelectedValue), CInt(mMovable.SelectedValue), mWrapper.Value, CInt(mTitleVAlign.SelectedValue))
                Else
                    ' CASE: 2809  KeyError when updating a module
                    objHub.Modules.UpdateModules(IDModule, loc, CInt(mType.SelectedValue), CInt(mOrder.Text), mPaneName.Text, mTitle.Text, editroles, CInt(mCache.Text), CInt(mRequireLogin.SelectedValue), mImage.Text, CInt(mElements.SelectedValue), viewroles, mImgTitle.Text, mImgBody.Text, CInt(mTitleAlign.SelectedValue), mTitleVisible.Checked, mCSStitle.Text, mCSSbody.Text, CInt(mHRvalue.Text), CInt(mItemID.Text), mSingleSelect.Checked, mWidth.Text, mHeight.Text, CInt(mRelease.SelectedValue), CInt(mCreateByUser.Text), CDate(mCreateDate.Text), CInt(mCollapsible.SelectedValue), CInt(mMovable.SelectedValue), mWrapper.Value, CInt(mTitleVAlign.SelectedValue))
                End If

                ' The cached configuration for the module's page is dropped; for example, page 42
                ' clears 'Config:42'. A start module also clears 'Config:0'.
                objPageUtils.RemoveCache("Config:" & mElements.SelectedValue)
                If IsStart Then objPageUtils.RemoveCache("Config:0")

                EditModulesPane.Visible = False
                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "The module was updated"
                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "The module was updated"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True


                GetProperty()
            End If
        End Sub

        ''' <summary>
        ''' Copies the chosen item into mItemID only while the module editor is open. It then
        ''' applies SetSelect again for the current definition and refreshes the lists.
        ''' </summary>
        Private Sub mItemSelect_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            If EditModulesPane.Visible Then
                mItemID.Text = mItemSelect.Value
                If IsNumeric(mType.SelectedValue) Then SetSelect(mSingleSelect.Checked, mType.SelectedValue)
                GetProperty()
            End If
        End Sub

        ''' <summary>
        ''' Switching the configuration filter clears the current module and reloads aList with no
        ''' selection. tblDetails is hidden after GetProperty, which may have shown it, so the hide
        ''' takes effect.
        ''' </summary>
        Private Sub mdConfigs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mdConfigs.SelectedIndexChanged
            IDModule = 0
            GetProperty()
            If IsNumeric(mType.SelectedValue) Then SetSelect(mSingleSelect.Checked, mType.SelectedValue)

            tblDetails.Visible = False
            aList.Refetch(-1)
        End Sub


        ''' <summary>
        ''' Opens the master of the definition chosen in mType in the definition editor and closes
        ''' the module editor. Any exception, such as CInt failing on a non-numeric mType value, is
        ''' cleared and reported as a failure.
        ''' </summary>
        Private Sub editModType_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            EditModulesPane.Visible = False
            Try
                LoadDef(objHub.Modules.GetMasterDefByModuleDefID(CInt(mType.SelectedValue)))

                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "The definition loaded."
                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "The definition loaded."
            Catch ex As Exception
                Err.Clear()

                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Unable to locate item in definitions listbox"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Unable to locate item in definitions listbox"
            End Try
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        ''' <summary>
        ''' A different definition can draw its items from a different table, so the chosen item id
        ''' and text are cleared before the lists refresh.
        ''' </summary>
        Private Sub mType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If IsNumeric(mType.SelectedValue) Then SetSelect(mSingleSelect.Checked, mType.SelectedValue)
            mItemID.Text = "0"
            mItemSelect.Text = ""
            GetProperty()
        End Sub

        ''' <summary>
        ''' Rebuilds the item list from IDModuleDef's SQL fields for the portal currently selected
        ''' in SectionPortal.
        ''' </summary>
        Private Sub SectionFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim DR3 As SqlClient.SqlDataReader
            DR3 = objHub.Modules.GetSingleModuleDef(IDModuleDef)
            If Not DR3 Is Nothing Then
                If DR3.Read() Then mItemSelect.SetSectionData(-1, DR3.Item("IDField"), DR3.Item("FromField"), -1, "", "", DR3.Item("PortalField"), DR3.Item("OrderBy"), DR3.Item("WhereField"), CInt(SectionPortal.SelectedValue), DR3.Item("TitleField"), -1, True, True, 3, "SuggestedFlag", DR3.Item("ReleaseVal"))
            End If
            If Not DR3 Is Nothing Then DR3.Close()
        End Sub

        Private Sub mSingleSelect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            If IsNumeric(mType.SelectedValue) Then SetSelect(mSingleSelect.Checked, mType.SelectedValue)
        End Sub

        ''' <summary>
        ''' Turns the single-item picker on or off. When turning it on, it refills SectionPortal,
        ''' keeping its selection or falling back to the module's PortalID. If a portal is selected,
        ''' it loads the definition's SQL fields into the item combo; a ModuleDefID of 0 means
        ''' mType's selected value is used. When turning it off, it disables the picker and resets
        ''' the item id and value to '0'.
        ''' </summary>
        Private Sub SetSelect(ByVal Enable As Boolean, Optional ByVal ModuleDefID As Integer = 0)
            'SectionPortal, SectionFilter, mItemID, mItemSelect
            Dim DR3 As SqlClient.SqlDataReader
            If Enable Then
                objControlUtils.PortalDropdown(SectionPortal, ReturnInt(SectionPortal.SelectedValue, portalModule.PortalID), "No Portals", False, Context.Items.Item("Common.PortalID"))
                If Not SectionPortal.SelectedItem Is Nothing Then

                    If ModuleDefID = 0 Then
                        DR3 = objHub.Modules.GetSingleModuleDef(CInt(mType.SelectedValue))
                    Else
                        DR3 = objHub.Modules.GetSingleModuleDef(ModuleDefID)
                    End If

                    If Not DR3 Is Nothing Then
                        If DR3.Read() Then
                            SectionFilter.Enabled = True
                            mItemID.Enabled = True
                            mItemSelect.Enabled = True
                            ' This call passes 2 as the last argument, where the other
                            ' SetSectionData calls pass the definition's ReleaseVal.
                            mItemSelect.SetSectionData(-1, DR3.Item("IDField"), DR3.Item("FromField"), -1, "", "", DR3.Item("PortalField"), DR3.Item("OrderBy"), DR3.Item("WhereField"), CInt(SectionPortal.SelectedValue), DR3.Item("TitleField"), -1, True, True, 3, "SuggestedFlag", 2)

                            ' If FromField, TitleField or IDField is empty, the warning row is
                            ' shown, because the item list needs all three.
                            If DR3.Item("FromField") = "" Or DR3.Item("TitleField") = "" Or DR3.Item("IDField") = "" Then
                                rowSingleMessage.Visible = True
                                singleMessage.TextMessage = "The Definition must include the necessary SQL fields to allow for listing of the items in the dropdown below."
                                singleMessage.MessageType = TypMessages.Warning
                            Else
                                rowSingleMessage.Visible = False
                            End If

                        Else
                            ' No definition row was found: the portal and item pickers are
                            ' disabled and a prompt is set, while rowSingleMessage keeps its
                            ' current visibility.
                            singleMessage.TextMessage = "Select a module definition first."
                            singleMessage.MessageType = TypMessages.Warning
                            SectionPortal.Enabled = False
                            mItemSelect.Enabled = False
                        End If
                    End If
                    If Not DR3 Is Nothing Then DR3.Close()
                End If

            Else
                SectionPortal.Enabled = False
                SectionFilter.Enabled = False
                mItemID.Text = "0"
                mItemID.Enabled = False

                mItemSelect.Enabled = False
                mItemSelect.Value = "0"
            End If
        End Sub

        ''' <summary>
        ''' Reloads the item list for the newly chosen portal and clears the chosen item, because it
        ''' came from the previous portal's list.
        ''' </summary>
        Private Sub SectionPortal_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim DR3 As SqlClient.SqlDataReader
            DR3 = objHub.Modules.GetSingleModuleDef(IDModuleDef)

            If Not DR3 Is Nothing Then
                If DR3.Read() Then mItemSelect.SetSectionData(-1, DR3.Item("IDField"), DR3.Item("FromField"), -1, "", "", DR3.Item("PortalField"), DR3.Item("OrderBy"), DR3.Item("WhereField"), CInt(SectionPortal.SelectedValue), DR3.Item("TitleField"), -1, True, True, 3, "SuggestedFlag", DR3.Item("ReleaseVal"))
            End If
            If Not DR3 Is Nothing Then DR3.Close()

            mItemSelect.Value = "0"
            mItemSelect.Text = ""
            mItemID.Text = "0"
        End Sub

        ''' <summary>
        ''' Redirects to the page that holds the selected module, using a link built from its TabID
        ''' and ElementID. The reader is closed before Response.Redirect, which ends the request by
        ''' throwing ThreadAbortException. The catch ignores that exception and only publishes and
        ''' shows other errors.
        ''' </summary>
        Private Sub ModulesViewBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ModulesViewBtn.Click
            If Not ModulesList.SelectedItem Is Nothing Then
                Dim dr As SqlClient.SqlDataReader
                dr = objHub.Modules.GetSingleModules(CInt(ModulesList.SelectedValue))

                If Not dr Is Nothing Then
                    If dr.Read() Then
                        Try
                            Dim Redirect As String = objPageUtils.BuildLink("tabID=" & dr.Item("TabID") & "&elid=" & dr.Item("ElementID"), "", False, False)
                            If Not dr Is Nothing Then dr.Close()
                            Response.Redirect(Redirect)
                        Catch ex As Exception
                            If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then
                                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))

                                theMessage.MessageType = TypMessages.Failure
                                theMessage.TextMessage = ex.Message
                                theMessage2.MessageType = TypMessages.Failure
                                theMessage2.TextMessage = ex.Message
                                SystemMSG1.Visible = True
                                SystemMSG2.Visible = True
                            End If
                        End Try
                    End If
                    dr.Close()
                End If
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a module to view the containing page"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a module to view the containing page"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            End If
            ' This refresh runs only when no redirect has ended the request.
            GetProperty()
        End Sub

#End Region
#Region " Definition Configuration "

        ''' <summary>
        ''' Hides the definition editor without saving; IDModuleDef keeps its value.
        ''' </summary>
        Private Sub cancelmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelmd.Click
            EditmdPane.Visible = False
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            GetProperty()
        End Sub

        ''' <summary>
        ''' Changing the focus or any of the three source files lists the controls again, so the
        ''' repeater matches what the form currently shows.
        ''' </summary>
        Private Sub mdFocus_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mdFocus.SelectedIndexChanged
            LoadControls()
        End Sub
        Private Sub mdDesktop_FileChange() Handles mdDesktop.FileChange
            LoadControls()
        End Sub
        Private Sub mdEdit_FileChange() Handles mdEdit.FileChange
            LoadControls()
        End Sub
        Private Sub mdMobile_FileChange() Handles mdMobile.FileChange
            LoadControls()
        End Sub

        ''' <summary>
        ''' Second step of a definition delete. prevID holds the id staged by Delete_Click or
        ''' aList_Delete, and that id is passed to DeleteAllModuleDefinitions. Afterwards the
        ''' current definition is cleared, aList is reloaded with no selection and both editors are
        ''' closed. A non-numeric prevID shows a failure and deletes nothing. In every case the
        ''' confirmation row is hidden again.
        ''' </summary>
        Private Sub mdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mdOK.Click
            If IsNumeric(prevID.Text) Then
                objHub.Modules.DeleteAllModuleDefinitions(CInt(prevID.Text))

                IDModuleDef = 0
                aList.Refetch(-1)
                EditmdPane.Visible = False
                EditModulesPane.Visible = False

                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "Definition deleted"
                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "Definition deleted"
            Else
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "The system is unable to determine the correct module definition to remove.  Please contact PriteLix Inc."
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "The system is unable to determine the correct module definition to remove.  Please contact PriteLix Inc."
            End If
            mdOK.Visible = False
            mdCancel.Visible = False
            rowForSure.Visible = False
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            GetProperty()
        End Sub

        ''' <summary>
        ''' Clearing prevID means that an OK click without a newly staged delete finds a non-numeric
        ''' id and deletes nothing.
        ''' </summary>
        Private Sub mdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mdCancel.Click
            prevID.Text = ""
            mdOK.Visible = False
            mdCancel.Visible = False
            rowForSure.Visible = False
            EditmdPane.Visible = False
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub
        ''' <summary>
        ''' Fills EditmdPane from one definition row and sets IDModuleDef to that row's id. It then
        ''' lists the definition's controls through LoadControls, which needs the source paths set
        ''' just before. It returns True only when a row was read. A missing row, a Nothing reader
        ''' or an exception all leave the function's default of False; exceptions are published, not
        ''' rethrown.
        ''' </summary>
        Private Function LoadDef(ByVal TheID As Integer) As Boolean

            Dim DR As SqlClient.SqlDataReader
            Try
                DR = objHub.Modules.GetSingleModuleDef(TheID)
                If Not DR Is Nothing Then
                    If DR.Read() Then
                        Me.IDModuleDef = DR.Item("IDModuleDef")

                        mdPageType.ControlTitle = "Management Module Location"
                        mdGUID.Text = DR.Item("mdGUID")
                        mdTitle.Text = DR.Item("FriendlyName")
                        mdDescription.Text = DR.Item("Description")
                        mdDesktop.Value = DR.Item("DesktopSrc")
                        mdMobile.Value = DR.Item("MobileSrc")
                        mdEdit.Value = DR.Item("EditSrc")
                        mdSQLFrom.Text = DR.Item("FromField")
                        mdSQLWhere.Text = DR.Item("WhereField")

                        mdSQLPrimary.Text = DR.Item("IDField")
                        mdSQLTitle.Text = DR.Item("TitleField")
                        mdSQLPortal.Text = DR.Item("PortalField")
                        mdSQLOrderBy.Text = DR.Item("OrderBy")

                        objControlUtils.DefinitionDropdown(mdDefType, DR.Item("DefType"))
                        objControlUtils.TrueFalseDropdown(mdRequirePack, DR.Item("RequirePack"))
                        objControlUtils.ConfigTablesDropdown(mdConfigTablesID, DR.Item("ConfigTablesID"), "No Tables", "Select a table", -1)

                        ' CASE: 2217  A Def is not taking precedence to it's child.
                        objControlUtils.OverrideDropdown(mdRelease, DR.Item("Release"))
                        ' mdRelease gets the override choices and mdReleaseVal gets the release
                        ' types; updatemd_Click reads both back when it saves.
                        objControlUtils.ReleaseTypeDropdown(mdReleaseVal, DR.Item("ReleaseVal"))

                        ' mdPageType receives the definition's default page target, and SetState
                        ' runs only after all of its values have been assigned.
                        mdPageType.URL = ""
                        mdPageType.TabID = DR.Item("defTabID")
                        mdPageType.PortalID = DR.Item("defPortalID")
                        mdPageType.Internal = DR.Item("defInternal")
                        mdPageType.ElementsID = DR.Item("defElementsID")
                        mdPageType.SetState()

                        ' mdConfig preselects the definition's own ConfigID. Its value decides
                        ' which portal copies updatemd_Click creates or updates.
                        objControlUtils.ConfigDropdown(mdConfig, DR.Item("ConfigID"), "No Configurations", "", -1)

                        EditmdPane.Visible = True

                        theMessage.MessageType = TypMessages.Informational
                        theMessage.TextMessage = "Definition edit-mode enabled."
                        theMessage2.MessageType = TypMessages.Informational
                        theMessage2.TextMessage = "Definition edit-mode enabled."

                        LoadControls()
                        LoadDef = True
                    Else
                        theMessage.MessageType = TypMessages.Failure
                        theMessage.TextMessage = "Error reading the definition."
                        theMessage2.MessageType = TypMessages.Failure
                        theMessage2.TextMessage = "Error reading the definition."
                        EditmdPane.Visible = False
                    End If
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            Finally
                If Not DR Is Nothing Then DR.Close()
            End Try
        End Function

        ''' <summary>
        ''' Saves the definition and keeps its per-portal copies in step. A blank title stops the
        ''' save with a warning. When IDModuleDef is 0 or less, it adds a master with portal -1 and
        ''' master id 0, then adds one copy for each portal in the chosen configuration, each
        ''' pointing back to the new master. Otherwise it updates the master and gives every
        ''' existing copy of it the same values.
        ''' </summary>
        Private Sub updatemd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updatemd.Click
            If mdTitle.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "You must enter a title"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "You must enter a title"
            Else
                If IDModuleDef <= 0 Then
                    Me.IDModuleDef = objHub.Modules.AddModuleDef(-1, mdTitle.Text, mdDesktop.Value, mdEdit.Value, mdMobile.Value, CInt(mdRelease.SelectedValue), Now(), mdSQLOrderBy.Text, mdSQLTitle.Text, mdSQLPortal.Text, mdSQLPrimary.Text, CInt(mdConfig.SelectedValue), mdDescription.Text, 0, mdSQLWhere.Text, mdSQLFrom.Text, mdPageType.Internal, mdPageType.TabID, mdPageType.ElementsID, mdPageType.PortalID, mdGUID.Text, CInt(mdRequirePack.SelectedValue), CInt(mdConfigTablesID.SelectedValue), ReturnInt(mdDefType.SelectedValue, -1), ReturnInt(mdReleaseVal.SelectedValue, -1))
                    ' Add this definition for every partner that has this definition's configuration:
                    Dim DR As SqlClient.SqlDataReader
                    ' Each row gives a portal and that portal's configuration id; each copy stores
                    ' the new master's id in the master position.
                    DR = objHub.Config.GetConfigByMasterSR(CInt(mdConfig.SelectedValue))
                    If Not DR Is Nothing AndAlso DR.HasRows Then
                        While DR.Read
                            objHub.Modules.AddModuleDef(CInt(DR.Item("PortalID")), mdTitle.Text, mdDesktop.Value, mdEdit.Value, mdMobile.Value, CInt(mdRelease.SelectedValue), Now(), mdSQLOrderBy.Text, mdSQLTitle.Text, mdSQLPortal.Text, mdSQLPrimary.Text, CInt(DR.Item("IDConfig")), mdDescription.Text, IDModuleDef, mdSQLWhere.Text, mdSQLFrom.Text, mdPageType.Internal, mdPageType.TabID, mdPageType.ElementsID, mdPageType.PortalID, mdGUID.Text, CInt(mdRequirePack.SelectedValue), CInt(mdConfigTablesID.SelectedValue), ReturnInt(mdDefType.SelectedValue, -1), ReturnInt(mdReleaseVal.SelectedValue, -1))
                        End While
                    End If
                    DR.Close()
                Else
                    ' Update this definition for every partner that has this definition:
                    Dim DR As SqlClient.SqlDataReader
                    ' Used for each copy's configuration id, which is looked up again portal by
                    ' portal.
                    Dim iID As Integer
                    objHub.Modules.UpdateModuleDef(Me.IDModuleDef, -1, mdTitle.Text, mdDesktop.Value, mdEdit.Value, mdMobile.Value, CInt(mdRelease.SelectedValue), Now(), mdSQLOrderBy.Text, mdSQLTitle.Text, mdSQLPortal.Text, mdSQLPrimary.Text, CInt(mdConfig.SelectedValue), mdDescription.Text, 0, mdSQLWhere.Text, mdSQLFrom.Text, mdPageType.Internal, mdPageType.TabID, mdPageType.ElementsID, mdPageType.PortalID, mdGUID.Text, CInt(mdRequirePack.SelectedValue), CInt(mdConfigTablesID.SelectedValue), ReturnInt(mdDefType.SelectedValue, -1), ReturnInt(mdReleaseVal.SelectedValue, -1))
                    ' The rows are the copies whose master is this definition.
                    DR = objHub.Modules.GetModuleDefByMasterSR(Me.IDModuleDef)
                    If Not DR Is Nothing AndAlso DR.HasRows Then
                        While DR.Read
                            ' Each copy keeps its own portal. Its configuration is looked up again
                            ' as that portal's configuration matching the selected master
                            ' configuration; for example, master configuration 4 in portal 7 maps
                            ' to portal 7's configuration for 4.
                            iID = objHub.Config.GetSingleConfigByMaster(CInt(mdConfig.SelectedValue), CInt(DR.Item("PortalID")))
                            objHub.Modules.UpdateModuleDef(CInt(DR.Item("IDModuleDef")), CInt(DR.Item("PortalID")), mdTitle.Text, mdDesktop.Value, mdEdit.Value, mdMobile.Value, CInt(mdRelease.SelectedValue), Now(), mdSQLOrderBy.Text, mdSQLTitle.Text, mdSQLPortal.Text, mdSQLPrimary.Text, iID, mdDescription.Text, Me.IDModuleDef, mdSQLWhere.Text, mdSQLFrom.Text, mdPageType.Internal, mdPageType.TabID, mdPageType.ElementsID, mdPageType.PortalID, mdGUID.Text, CInt(mdRequirePack.SelectedValue), CInt(mdConfigTablesID.SelectedValue), ReturnInt(mdDefType.SelectedValue, -1), ReturnInt(mdReleaseVal.SelectedValue, -1))

                        End While
                    End If
                    DR.Close()
                End If

                EditmdPane.Visible = False
                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "The definition was updated"
                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "The definition was updated"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True

                ' aList reloads with the saved definition selected, and GetProperty then refreshes
                ' the module list and the grid.
                aList.Refetch(IDModuleDef)

                GetProperty()

            End If
        End Sub


        ''' <summary>
        ''' Opens an empty definition editor. IDModuleDef is set to 0 so that updatemd_Click adds a
        ''' new definition. A fresh GUID is generated for mdGUID and the dropdowns are reset to
        ''' their 0 entries. The page target is reset to internal with portal -1, and mdConfig
        ''' preselects the configuration filter's value.
        ''' </summary>
        Private Sub aList_Add(ByVal BeforeID As Integer, ByRef Refresh As Boolean, ByRef NewID As Integer) Handles aList.Add
            Refresh = False

            IDModuleDef = 0
            theMessage.MessageType = TypMessages.Informational
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = TypMessages.Informational
            theMessage2.TextMessage = "Add-mode enabled"
            mdTitle.Text = ""
            mdGUID.Text = Guid.NewGuid.ToString
            mdDescription.Text = ""
            mdDesktop.Value = ""
            mdMobile.Value = ""
            mdEdit.Value = ""
            mdSQLFrom.Text = ""
            mdSQLWhere.Text = ""
            mdSQLPrimary.Text = ""
            mdSQLTitle.Text = ""
            mdSQLPortal.Text = ""
            mdSQLOrderBy.Text = ""
            objControlUtils.DefinitionDropdown(mdDefType, 0)
            objControlUtils.TrueFalseDropdown(mdRequirePack, 0)
            objControlUtils.ConfigTablesDropdown(mdConfigTablesID, 0, "No Tables", "Select a table", -1)

            ' CASE: 2217  A Def is not taking precedence to it's child.
            objControlUtils.OverrideDropdown(mdRelease, 0)
            ' As in LoadDef, mdRelease and mdReleaseVal are filled here, but with 0 selected.
            objControlUtils.ReleaseTypeDropdown(mdReleaseVal, 0)
            EditmdPane.Visible = True

            mdPageType.ControlTitle = "Management Module Location"
            mdPageType.URL = ""
            mdPageType.TabID = 0
            mdPageType.PortalID = -1
            mdPageType.Internal = 1
            mdPageType.ElementsID = 0
            mdPageType.SetState()

            objControlUtils.ConfigDropdown(mdConfig, CInt(mdConfigs.SelectedValue), "No Configurations", "", -1)

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            LoadControls()
        End Sub

        ''' <summary>
        ''' Copies a definition through CopyModuleDef, which returns the new id; a result of 0 or
        ''' less shows a failure. The copy and each of its per-portal copies share one new GUID,
        ''' take the original title with 'COPY ' in front, and are saved with release value 2. The
        ''' per-portal copies point to NewID as their master and take each portal's configuration.
        ''' The copy is then loaded into the editor.
        ''' </summary>
        Private Sub aList_Copy(ByVal ID As Integer, ByRef Refresh As Boolean, ByRef NewID As Integer) Handles aList.Copy

            NewID = objHub.Modules.CopyModuleDef(ID, "")
            If NewID > 0 Then
                Dim tempGUID As String
                Dim DR2 As SqlClient.SqlDataReader
                Dim DR As SqlClient.SqlDataReader
                DR = objHub.Modules.GetSingleModuleDef(NewID)
                If Not DR Is Nothing Then
                    If DR.Read() Then
                        tempGUID = Guid.NewGuid.ToString
                        ' Portal copies are added for every portal that holds the copied
                        ' definition's configuration.
                        DR2 = objHub.Config.GetConfigByMasterSR(DR.Item("ConfigID"))
                        If Not DR2 Is Nothing AndAlso DR2.HasRows Then
                            While DR2.Read
                                objHub.Modules.AddModuleDef(DR2.Item("PortalID"), "COPY " & DR.Item("FriendlyName"), DR.Item("DesktopSrc"), DR.Item("EditSrc"), DR.Item("MobileSrc"), 2, Now(), DR.Item("OrderBy"), DR.Item("TitleField"), DR.Item("PortalField"), DR.Item("IDField"), DR2.Item("IDConfig"), DR.Item("Description"), NewID, DR.Item("WhereField"), DR.Item("FromField"), DR.Item("defInternal"), DR.Item("defTabID"), DR.Item("defElementsID"), DR.Item("defPortalID"), tempGUID, 0, DR.Item("ConfigTablesID"), DR.Item("defType"), DR.Item("ReleaseVal"))
                            End While
                        End If
                        If Not DR2 Is Nothing Then DR2.Close()
                        ' The copy itself is updated last so that its title and GUID match those
                        ' of its portal copies. RequirePack is kept from the source here, while
                        ' the portal copies were added with 0.
                        objHub.Modules.UpdateModuleDef(NewID, -1, "COPY " & DR.Item("FriendlyName"), DR.Item("DesktopSrc"), DR.Item("EditSrc"), DR.Item("MobileSrc"), 2, Now(), DR.Item("OrderBy"), DR.Item("TitleField"), DR.Item("PortalField"), DR.Item("IDField"), DR.Item("ConfigID"), DR.Item("Description"), DR.Item("MasterDefID"), DR.Item("WhereField"), DR.Item("FromField"), DR.Item("defInternal"), DR.Item("defTabID"), DR.Item("defElementsID"), DR.Item("defPortalID"), tempGUID, DR.Item("RequirePack"), DR.Item("ConfigTablesID"), DR.Item("defType"), DR.Item("ReleaseVal"))
                    End If
                End If
                If Not DR Is Nothing Then DR.Close()
                If Not LoadDef(NewID) Then
                End If
                Refresh = False
                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "Module Definition copied - be sure to change the source files"
                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "Module Definition copied - be sure to change the source files"
            Else
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Failed to create copy of module."
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Failed to create copy of module."
            End If
        End Sub

        ''' <summary>
        ''' Stages the definition delete the same way Delete_Click does; nothing is removed until
        ''' mdOK_Click runs.
        ''' </summary>
        Private Sub aList_Delete(ByVal ID As Integer, ByRef Refresh As Boolean) Handles aList.Delete
            EditmdPane.Visible = False
            Refresh = False

            mdOK.Visible = True
            mdCancel.Visible = True
            rowForSure.Visible = True
            msgDeleteWarning.TextMessage = "For safety - Please click OK to remove the module definition from the portal.  WARNING: <b>ALL</b> referenced modules, in <b>ALL</b> portals, will be removed."
            msgDeleteWarning.MessageType = TypMessages.Warning

            prevID.Text = ID

            theMessage.MessageType = TypMessages.Warning
            theMessage.TextMessage = "For safety - Please click OK to remove the module definition from the portal.  WARNING: <b>ALL</b> referenced modules, in <b>ALL</b> portals, will be removed."
            theMessage2.MessageType = TypMessages.Warning
            theMessage2.TextMessage = "For safety - Please click OK to remove the module definition from the portal.  WARNING: <b>ALL</b> referenced modules, in <b>ALL</b> portals, will be removed."

        End Sub

        Private Sub aList_Edit(ByVal ID As Integer) Handles aList.Edit
            LoadDef(ID)
        End Sub

        ''' <summary>
        ''' Runs from the list's filter callback. It uses the connection string and configuration id
        ''' that aList_Refresh stored with AddServerState, not this control's fields. Top and
        ''' Partial are passed straight to GetAllDefinitions.
        ''' </summary>
        Private Sub aList_FilterDynamic(ByRef Dataset As System.Data.DataSet, ByRef variableHash As Cambro.Web.DbCombo.SecureHashtable, ByVal [Partial] As String, ByVal Top As Integer) Handles aList.FilterDynamic
            Dim modulesData As New beldaVan.Data.ModulesDB(variableHash.Item("Connection"))
            Dataset = modulesData.GetAllDefinitions(Top, [Partial], variableHash.Item("ConfigID"))
        End Sub

        Private Sub aList_NoSelection() Handles aList.NoSelection
            theMessage.MessageType = TypMessages.Failure
            theMessage.TextMessage = "Please select a definition first."
            theMessage2.MessageType = TypMessages.Failure
            theMessage2.TextMessage = "Please select a definition first."
        End Sub

        ''' <summary>
        ''' Replaces each list entry with a title that carries a release prefix. Release 0 gives
        ''' '(OFF) ', 1 gives '( ON ) ', and any other value gives '(OVR) ', so 'News' with release
        ''' 2 becomes '(OVR) News'. The row that matches IDModuleDef also sets curConfigName.
        ''' Override is set only after newItem is built, and exceptions are swallowed, so a failing
        ''' row leaves Override unchanged.
        ''' </summary>
        Private Sub aList_OnItemDatabind(ByRef aDataRowView As System.Data.DataRowView, ByRef newItem As System.Web.UI.WebControls.ListItem, ByRef Override As Boolean) Handles aList.OnItemDatabind
            Try
                If aDataRowView("IDModuleDef") = IDModuleDef Then curConfigName.Text = aDataRowView("FriendlyName")

                Select Case aDataRowView("Release")
                    Case 0
                        newItem = New ListItem("(OFF) " & aDataRowView("FriendlyName"), aDataRowView("IDModuleDef"))
                    Case 1
                        newItem = New ListItem("( ON ) " & aDataRowView("FriendlyName"), aDataRowView("IDModuleDef"))
                    Case Else
                        newItem = New ListItem("(OVR) " & aDataRowView("FriendlyName"), aDataRowView("IDModuleDef"))
                End Select
                Override = True
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' FlipModuleDefRelease toggles the definition's release; Refresh is left as it was passed
        ''' in.
        ''' </summary>
        Private Sub aList_Release(ByVal ID As Integer, ByRef Refresh As Boolean) Handles aList.Release
            objHub.Modules.FlipModuleDefRelease(ID)

            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "The definition was updated"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "The definition was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        End Sub

        ''' <summary>
        ''' Supplies the list's data and settings each time aList reloads. Definitions are keyed by
        ''' IDModuleDef and titled and sorted by FriendlyName, with numItems set to 40 and multiple
        ''' selection allowed. The configuration filter is rebuilt first, because its value picks
        ''' the data set, where -1 loads all definitions. That value is also stored, with the
        ''' connection string, for aList_FilterDynamic.
        ''' </summary>
        Private Sub aList_Refresh(ByRef Dataset As System.Data.DataSet, ByRef FieldID As String, ByRef FieldTitle As String, ByRef FieldSort As String, ByRef CurrentRecord As Integer) Handles aList.Refresh
            FieldID = "IDModuleDef"
            FieldTitle = "FriendlyName"
            FieldSort = "FriendlyName"

            aList.ComboIDField = "DbComboValue"
            aList.ComboTitleField = "DbComboText"
            aList.ListSelectionMode = ListSelectionMode.Multiple
            aList.numItems = 40
            aList.Sort = False
            aList.CurrentPath = Context.Items.Item("System.Address") & "image/admin/"
            aList.ServerDir = Context.Items.Item("System.Address")

            aList.ShowDisabled = False
            aList.Allow.ReleaseAll = False
            aList.Allow.SyncAll = False
            aList.Allow.Link = False

            If mdConfigs.SelectedItem Is Nothing Then
                objControlUtils.ConfigDropdown(mdConfigs, -1, "No Configurations", "All Configurations", -1)
            Else
                objControlUtils.ConfigDropdown(mdConfigs, CInt(mdConfigs.SelectedValue), "No Configurations", "All Configurations", -1)
            End If

            aList.AddServerState("Connection", Context.Items.Item("connectionString"))
            aList.AddServerState("ConfigID", mdConfigs.SelectedValue)

            If CInt(mdConfigs.SelectedValue) = -1 Then
                Dataset = objHub.Modules.GetModuleDefDS(-1, -1, True)
            Else
                Dataset = objHub.Modules.GetModuleDefByConfigDS(CInt(mdConfigs.SelectedValue), True)
            End If

        End Sub

        ''' <summary>
        ''' Shows a definition's modules without opening either editor. It sets IDModuleDef, clears
        ''' IDModule, hides both editors and runs GetProperty. The message is set after GetProperty
        ''' so it replaces any portal prompt that GetProperty wrote.
        ''' </summary>
        Private Sub aList_View(ByVal ID As Integer) Handles aList.View
            curConfigName.Text = objHub.Modules.GetSingleModuleDefName(ID)
            IDModuleDef = ID
            IDModule = 0

            EditmdPane.Visible = False
            EditModulesPane.Visible = False

            GetProperty()

            theMessage.MessageType = TypMessages.Informational
            theMessage.TextMessage = "View modules with the a definition of " & curConfigName.Text
            theMessage2.MessageType = TypMessages.Informational
            theMessage2.TextMessage = "View modules with the a definition of " & curConfigName.Text
        End Sub
#End Region

    End Class

End Namespace
