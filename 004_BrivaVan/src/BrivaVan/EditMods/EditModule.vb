' Serves an administration page that loads one module record by the numeric ID query value, checks
' that the current user may edit it, fills a tabbed form with its layout, caching, styling, role
' and single-item settings, and writes the edited values back through the data hub. Page_Init
' fetches shared helper objects from the portal settings, and Page_Load looks up the tab's nested
' controls on every request before any other work, so the event handlers can reach them. Module,
' definition, face and start-flag IDs are kept in view state, so postbacks such as saving,
' switching the module type or copying the definition reuse the values loaded on the first
' request. Users in the SYS role also get a dependencies tab that lists the controls referenced by
' the module's source file.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports BrivaVan.Data
Imports Microsoft.ApplicationBlocks

Namespace BrivaVan.EditMods
''' <summary>
''' Code-behind page; ASP.NET builds a new instance for each request, so only the view-state
''' properties and posted control values carry over between postbacks.
''' </summary>
Public Class EditModule
  Inherits System.Web.UI.Page
  ''' <summary>
  ''' Title markup set by LoadModule. It holds a generic title with the module ID until the access
  ''' check passes, then the HTML-encoded module title and ID, e.g. "&lt;TITLE&gt;Edit Module: News
  ''' (42)&lt;/TITLE&gt;" for module 42 titled News.
  ''' </summary>
  Public PageDefs As String = ""
  Private objUtils As PriteLix.Support.DBConvertNulls
  Private objControlUtils As beldaVan.Support.DropDowns
  Private objHub As Data.Hub
  Private objPageUtils As beldaVan.Support.Utilities
  ''' <summary>
  ''' Read from the request items while the page object is being constructed, so the
  ''' "PortalSettings" entry must already be in HttpContext.Items before this page is created; every
  ''' later step depends on it.
  ''' </summary>
  Private _portalSettings As beldaVan.Settings.PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), beldaVan.Settings.PortalSettings)

  ''' <summary>
  ''' Master definition ID resolved by LoadModule and replaced by the copy handler. It is kept in
  ''' view state under a key prefixed with the page's UniqueID, so SetDropdown and
  ''' sourceFile_FileCopy can use it on postbacks. CInt of a missing entry gives 0.
  ''' </summary>
  Property IDModuleDef() As Integer
    Get
      Return CInt(Me.ViewState(Me.UniqueID & "_IDModuleDef"))
    End Get
    Set(ByVal Value As Integer)
      Me.ViewState(Me.UniqueID & "_IDModuleDef") = Value
    End Set
  End Property

  ''' <summary>
  ''' Desktop source path of the current definition, saved when a SYS user loads or switches the
  ''' module, so a change in faceFocus can list the controls of the same file again.
  ''' </summary>
  Public Property ModuleFile() As String
    Get
      Return CStr(Me.ViewState(Me.UniqueID & "_ModuleFile"))
    End Get
    Set(ByVal Value As String)
      Me.ViewState(Me.UniqueID & "_ModuleFile") = Value
    End Set
  End Property
  ''' <summary>
  ''' Face ID read from the module row. It is not shown in the form and is passed back unchanged to
  ''' UpdateModules.
  ''' </summary>
  Public Property IDFaces() As Integer
    Get
      Return CInt(Me.ViewState(Me.UniqueID & "_IDFaces"))
    End Get
    Set(ByVal Value As Integer)
      Me.ViewState(Me.UniqueID & "_IDFaces") = Value
    End Set
  End Property
  ''' <summary>
  ''' Start flag of the module row, stored as an integer. A nonzero value makes a save also drop the
  ''' "Config:0" cache entry.
  ''' </summary>
  Public Property IsStart() As Integer
    Get
      Return CInt(Me.ViewState(Me.UniqueID & "_IsStart"))
    End Get
    Set(ByVal Value As Integer)
      Me.ViewState(Me.UniqueID & "_IsStart") = Value
    End Set
  End Property
  ''' <summary>
  ''' ID of the module being edited. It is taken from the ID query value on the first request only,
  ''' and all later access checks and saves use this stored value. A missing or non-numeric ID
  ''' leaves it at 0.
  ''' </summary>
  Public Property IDModules() As Integer
    Get
      Return CInt(Me.ViewState(Me.UniqueID & "_IDModules"))
    End Get
    Set(ByVal Value As Integer)
      Me.ViewState(Me.UniqueID & "_IDModules") = Value
    End Set
  End Property

#Region " Web Form Designer Generated Code "

  'This call is required by the Web Form Designer.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

  End Sub
  ''' <summary>
  ''' Most form fields live inside this tab control. SetModuleTab re-points the fields declared
  ''' below to the tab's children on every request.
  ''' </summary>
  Protected WithEvents tabModule As Infragistics.WebUI.UltraWebTab.UltraWebTab
  Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
  Protected WithEvents sysCSS As System.Web.UI.HtmlControls.HtmlGenericControl
  Protected WithEvents pdCSS As System.Web.UI.HtmlControls.HtmlGenericControl
  Protected WithEvents modIcon As System.Web.UI.WebControls.Image
  Protected WithEvents launchMM As System.Web.UI.WebControls.HyperLink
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
  Protected WithEvents mRequireLogin As System.Web.UI.WebControls.DropDownList
  Protected WithEvents mSingleSelect As System.Web.UI.WebControls.CheckBox
  Protected WithEvents mItemID As System.Web.UI.WebControls.TextBox
  Protected WithEvents updateModules As System.Web.UI.WebControls.Button
  Protected WithEvents theMessage2 As beldaVan.Control.MessageControl
  Protected WithEvents SystemMSG2 As System.Web.UI.WebControls.Panel
  Protected WithEvents eSource As beldaVan.Support.EditorControl
  Protected WithEvents mItemSelect As beldaVan.Control.DbCombo
  Protected WithEvents mImgTitle As beldaVan.Support.ImageControl
  Protected WithEvents mImgBody As beldaVan.Support.ImageControl
  Protected WithEvents mImage As beldaVan.Support.ImageControl
  Protected WithEvents rowFilterMessage As System.Web.UI.HtmlControls.HtmlTableRow
  Protected WithEvents SectionPortal As System.Web.UI.WebControls.DropDownList
  Protected WithEvents mRelease As System.Web.UI.WebControls.DropDownList
  Protected WithEvents singleMessage As beldaVan.Control.MessageControl
  Protected WithEvents rowSingleMessage As System.Web.UI.HtmlControls.HtmlTableRow
  Protected WithEvents mPaneName As System.Web.UI.WebControls.Label
  Protected WithEvents mOrder As System.Web.UI.WebControls.Label
  Protected WithEvents mWrapper As beldaVan.Control.FileControl
  Protected WithEvents mCollapsible As System.Web.UI.WebControls.DropDownList
  Protected WithEvents mMovable As System.Web.UI.WebControls.DropDownList
  Protected WithEvents ControlRepeater As System.Web.UI.WebControls.Repeater
  Protected WithEvents ControlMessage As beldaVan.Control.MessageControl
  Protected WithEvents tSource As System.Web.UI.WebControls.Label
  Protected WithEvents sourceFile As beldaVan.Control.FileControl
  Protected WithEvents faceFocus As System.Web.UI.WebControls.DropDownList

  Private designerPlaceholderDeclaration As System.Object

#End Region

  ''' <summary>
  ''' Runs before Load, so the three helpers are ready for SetModuleTab, LoadModule and the event
  ''' handlers.
  ''' </summary>
  Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
    'CODEGEN: This method call is required by the Web Form Designer
    'Do not modify it using the code editor.
    InitializeComponent()
    ' Each helper is looked up in the portal settings by key. It is created and stored with
    ' SetObject only when ReadObject reports it missing, and SetObject's return value becomes the
    ' field. All three are built from the connection string in the request items.
    If Not _portalSettings.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils) Then
      objControlUtils = _portalSettings.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CType(Context.Items("connectionString"), String), Context, Request))
    End If
    If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils) Then
      objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Context.Items("connectionString"), String), Context, Request, Application, Server))
    End If
    If Not _portalSettings.ReadObject("System.Hub", GetType(Data.Hub), objHub) Then
      objHub = _portalSettings.SetObject("System.Hub", New Data.Hub(Context.Items("connectionString")))
    End If
  End Sub

  ''' <summary>
  ''' SetModuleTab runs on every request, including postbacks. The nested control references and
  ''' their AddHandler wiring must be rebuilt before ASP.NET raises the change and click events,
  ''' which come after Load.
  ''' </summary>
  Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    SetModuleTab()

    ' The combo needs the site address and the full name of the Shared DbComboMethod so it can
    ' call back to the server for its item list.
    mItemSelect.ServerDir = Context.Items("System.Address")
    modIcon.ImageUrl = objPageUtils.BuildImagePath("manager/moduleIcon.gif", , , , "")
    mItemSelect.ServerType = "BrivaVan.EditMods.EditModule.DbComboMethod"
    ' Only the first request loads the record. On postbacks the fields keep their posted values,
    ' and the view-state properties supply the stored IDs.
    If Not Page.IsPostBack Then
      ' With no numeric ID, IDModules keeps its current value, which is 0 on a first request, and
      ' LoadModule is still called with it.
      If Not Request("ID") Is Nothing AndAlso IsNumeric(Request("ID")) Then
        IDModules = CInt(Request("ID"))
      End If
      LoadModule(IDModules)
      SetPageDirectives()
    End If
  End Sub

  ''' <summary>
  ''' Server callback that mItemSelect.ServerType names. It is Shared, so it needs no page instance,
  ''' and it returns whatever DbCombo.GetSectionData builds from the combo's request arguments.
  ''' </summary>
  <Cambro.Web.DbCombo.ResultsMethodAttribute(True)> _
  Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object

    Return beldaVan.Control.DbCombo.GetSectionData(args)

  End Function

  ''' <summary>
  ''' Points the page stylesheet link at the first usable skin. Skinnable pages use the user's own
  ''' skin when skins are enabled and its CSS path builds to a non-empty link. Otherwise the code
  ''' tries the active skin's CSS file, then the active element's skin file, then falls back to the
  ''' default portal.css. It returns True when it finishes; on an exception it publishes the error
  ''' and returns the default False.
  ''' </summary>
  Private Function SetPageDirectives() As Boolean
    Try
      If Not pdCSS Is Nothing Then
        If _portalSettings.CurrentUser.Skin.Enable And _portalSettings.IsSkinable AndAlso Not objPageUtils.BuildLink(_portalSettings.CurrentUser.Skin.CSSPath, "", True, True, False, False).Length = 0 Then
          ' The user's skin ID is copied into the portal settings only when it is positive.
          If _portalSettings.CurrentUser.Skin.Enable And _portalSettings.IsSkinable And _portalSettings.CurrentUser.Skin.IDSkins > 0 Then
            _portalSettings.SkinsID = _portalSettings.CurrentUser.Skin.IDSkins
          End If
          CType(pdCSS, HtmlControls.HtmlControl).Attributes("HREF") = objPageUtils.BuildLink(_portalSettings.CurrentUser.Skin.CSSPath, "", True, True, False, False)
        Else
          ' Each candidate file is checked with ValidateFile as site root plus skin path, and the
          ' same joined string becomes the link with doubled slashes collapsed. For example, root
          ' "/" plus "/skins/a.css" gives "//skins/a.css", which becomes "/skins/a.css".
          If Not _portalSettings.ValidateFile(Context.Items("System.CurrentRoot") & _portalSettings.ActiveSkin.CSSPath) Then
            If Not _portalSettings.ValidateFile(Context.Items("System.CurrentRoot") & _portalSettings.ActiveElement.ActiveSkin.CSSPath) Then
              CType(pdCSS, HtmlControls.HtmlControl).Attributes("HREF") = objPageUtils.BuildLink("portal.css", "", True, False, False, False)
            Else
              CType(pdCSS, HtmlControls.HtmlControl).Attributes("HREF") = String.Concat(Context.Items("System.CurrentRoot"), _portalSettings.ActiveElement.ActiveSkin.CSSPath).Replace("//", "/")
            End If
          Else
            CType(pdCSS, HtmlControls.HtmlControl).Attributes("HREF") = String.Concat(Context.Items("System.CurrentRoot"), _portalSettings.ActiveSkin.CSSPath).Replace("//", "/")
          End If
        End If
        CType(pdCSS, HtmlControls.HtmlControl).Attributes("TYPE") = "text/css"
        CType(pdCSS, HtmlControls.HtmlControl).Attributes("REL") = "stylesheet"
      End If
      ' Whenever the control exists, its link points at system.css, independent of which skin was
      ' chosen above.
      If Not sysCSS Is Nothing Then
        CType(sysCSS, HtmlControls.HtmlControl).Attributes("TYPE") = "text/css"
        CType(sysCSS, HtmlControls.HtmlControl).Attributes("REL") = "stylesheet"
        CType(sysCSS, HtmlControls.HtmlControl).Attributes("HREF") = objPageUtils.BuildLink("system.css", "", True, False, False, False)
      End If
      Return True
    Catch exc As Exception    ' catch any errors
      Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
    End Try
  End Function

#Region "Set module tabs"
  ''' <summary>
  ''' Replaces each declared field with the matching child found by ID inside tabModule, because
  ''' controls nested in the tab are not bound to the page fields. An ID that is not found yields
  ''' Nothing, and later use of that field fails. Handlers for mType, mSingleSelect, mItemSelect and
  ''' SectionPortal are attached here because those controls are reachable only after this lookup.
  ''' </summary>
  Private Sub SetModuleTab()
    objPageUtils.SetInfragistics(tabModule)
    rowFilterMessage = CType(tabModule.FindControl("rowFilterMessage"), HtmlControls.HtmlTableRow)
    mElements = CType(tabModule.FindControl("mElements"), DropDownList)
    mType = CType(tabModule.FindControl("mType"), DropDownList)
    AddHandler Me.mType.SelectedIndexChanged, AddressOf Me.mType_SelectedIndexChanged
    mMovable = CType(tabModule.FindControl("mMovable"), DropDownList)
    mCollapsible = CType(tabModule.FindControl("mCollapsible"), DropDownList)
    mTitleAlign = CType(tabModule.FindControl("mTitleAlign"), DropDownList)
    mTitleVAlign = CType(tabModule.FindControl("mTitleVAlign"), DropDownList)
    mRelease = CType(tabModule.FindControl("mRelease"), DropDownList)
    mWrapper = CType(tabModule.FindControl("mWrapper"), beldaVan.Control.FileControl)

    launchMM = CType(tabModule.FindControl("launchMM"), System.Web.UI.WebControls.HyperLink)

    mTitle = CType(tabModule.FindControl("mTitle"), TextBox)
    mCache = CType(tabModule.FindControl("mCache"), TextBox)
    mWidth = CType(tabModule.FindControl("mWidth"), TextBox)
    mHeight = CType(tabModule.FindControl("mHeight"), TextBox)
    mHRvalue = CType(tabModule.FindControl("mHRvalue"), TextBox)
    mCSSbody = CType(tabModule.FindControl("mCSSbody"), beldaVan.Support.CssControl)
    mCSStitle = CType(tabModule.FindControl("mCSStitle"), beldaVan.Support.CssControl)
    mTitleVisible = CType(tabModule.FindControl("mTitleVisible"), CheckBox)
    mRequireLogin = CType(tabModule.FindControl("mRequireLogin"), DropDownList)
    mSingleSelect = CType(tabModule.FindControl("mSingleSelect"), CheckBox)
    AddHandler Me.mSingleSelect.CheckedChanged, AddressOf Me.mSingleSelect_CheckedChanged
    mItemID = CType(tabModule.FindControl("mItemID"), TextBox)
    mItemSelect = CType(tabModule.FindControl("mItemSelect"), beldaVan.Control.DbCombo)
    AddHandler Me.mItemSelect.SelectedItemChanged, AddressOf Me.mItemSelect_SelectedItemChanged
    SectionPortal = CType(tabModule.FindControl("SectionPortal"), DropDownList)
    AddHandler Me.SectionPortal.SelectedIndexChanged, AddressOf Me.SectionPortal_SelectedIndexChanged
    mPaneName = CType(tabModule.FindControl("mPaneName"), Label)
    mOrder = CType(tabModule.FindControl("mOrder"), Label)
    mImgBody = CType(tabModule.FindControl("mImgBody"), beldaVan.Support.ImageControl)
    mImgTitle = CType(tabModule.FindControl("mImgTitle"), beldaVan.Support.ImageControl)
    mImage = CType(tabModule.FindControl("mImage"), beldaVan.Support.ImageControl)
    mEditRoles = CType(tabModule.FindControl("mEditRoles"), CheckBoxList)
    mViewRoles = CType(tabModule.FindControl("mViewRoles"), CheckBoxList)
    singleMessage = CType(tabModule.FindControl("singleMessage"), beldaVan.Control.MessageControl)
    rowSingleMessage = CType(tabModule.FindControl("rowSingleMessage"), HtmlControls.HtmlTableRow)
    ControlRepeater = CType(tabModule.FindControl("ControlRepeater"), Repeater)
    ControlMessage = CType(tabModule.FindControl("ControlMessage"), beldaVan.Control.MessageControl)
    tSource = CType(tabModule.FindControl("tSource"), Label)
    sourceFile = CType(Me.tabModule.FindControl("sourceFile"), beldaVan.Control.FileControl)
    faceFocus = CType(Me.tabModule.FindControl("faceFocus"), DropDownList)
  End Sub
#End Region

#Region " Setup Single Select "
  ''' <summary>
  ''' Switching the module type reconfigures the single-item selector for the newly chosen
  ''' definition. Non-numeric selected values are ignored.
  ''' </summary>
  Private Sub mType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    If IsNumeric(mType.SelectedValue) Then
      SetSelect(mSingleSelect.Checked, CInt(mType.SelectedValue))
    End If
  End Sub
  Private Sub SectionFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    SetDropdown()
  End Sub
  ''' <summary>
  ''' Ticking or clearing the single-item box enables or disables item selection for the current
  ''' type. See SetSelect for what each state resets.
  ''' </summary>
  Private Sub mSingleSelect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    If IsNumeric(mType.SelectedValue) Then
      SetSelect(mSingleSelect.Checked, CInt(mType.SelectedValue))
    End If
  End Sub
  ''' <summary>
  ''' Refreshes the combo's query settings, then copies the chosen item's value into mItemID, which
  ''' is the value updateModules_Click saves.
  ''' </summary>
  Private Sub mItemSelect_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    SetDropdown()
    mItemID.Text = mItemSelect.Value
    If IsNumeric(mType.SelectedValue) Then
      SetSelect(mSingleSelect.Checked, CInt(mType.SelectedValue))
    End If
  End Sub

  ''' <summary>
  ''' Reconfigures mItemSelect's query from the stored master definition. It uses the definition's
  ''' ID, source, portal, order, filter and title fields, the portal chosen in SectionPortal and the
  ''' definition's release value. If there is no row, the combo is left as it was. Errors are
  ''' published, and the reader is closed in Finally on every path.
  ''' </summary>
  Private Sub SetDropdown()
    Dim drItem As SqlClient.SqlDataReader = Nothing
    Try
      drItem = objHub.Modules.GetSingleModuleDef(IDModuleDef)
      If Not drItem Is Nothing Then
        If drItem.Read Then
          mItemSelect.SetSectionData(-1, _
          CStr(drItem("IDField")), _
          CStr(drItem("FromField")), -1, _
          "", "", _
          CStr(drItem("PortalField")), _
          CStr(drItem("OrderBy")), _
          CStr(drItem("WhereField")), _
          CInt(SectionPortal.SelectedValue), _
          CStr(drItem("TitleField")), -1, True, True, 3, _
          "SuggestedFlag", CInt(drItem("ReleaseVal")))
        End If
      End If
    Catch exc As Exception    ' catch any errors
      Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
    Finally
      If Not drItem Is Nothing Then drItem.Close()
    End Try
  End Sub
  ''' <summary>
  ''' Changing the portal filter clears the chosen item. The combo value and mItemID are both reset
  ''' to "0", so an item picked under another portal is not saved.
  ''' </summary>
  Private Sub SectionPortal_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    SetDropdown()
    mItemSelect.Value = "0"
    mItemSelect.Text = ""
    mItemID.Text = "0"
  End Sub
#End Region

#Region "Load The Selected Module"
  ''' <summary>
  ''' Fills the form from the module row with the given ID. With no row, it shows a read error and
  ''' hides the tabs. When the user holds none of the row's edit roles and is not SYS, it shows
  ''' access denied and hides the tabs. Otherwise it resolves the master definition, fills the
  ''' dropdowns and text fields, builds both role checklists and, for SYS users, lists the controls
  ''' of the desktop source. Both readers are closed in Finally. An exception is published and
  ''' leaves the form partly filled.
  ''' </summary>
  Private Sub LoadModule(ByVal TheID As Integer)
    Dim drItem As SqlClient.SqlDataReader = Nothing
    Dim crChecks As SqlClient.SqlDataReader = Nothing 'Collection of tab dependencies
    Dim nRows As Integer = -1
    Try
      drItem = objHub.Modules.GetSingleModules(TheID)
      If Not drItem Is Nothing AndAlso drItem.Read Then
        ' Interim title set before the access check, so a denied user gets a title with the ID but
        ' without the module name.
        PageDefs = "<TITLE>Module Control Panel: " & TheID & _
                   "                                    </TITLE>"
        IsStart = CInt(drItem("IsStart"))
        ' Access rule: any role in the row's edit-role string, or the SYS role.
        ' updateModules_Click applies the same rule again on save.
        If beldaVan.Security.UserProfile.IsInRoles(CStr(drItem("AuthorizedEditRoles"))) Or beldaVan.Security.UserProfile.IsInRole("SYS") Then
          ' The module's own definition ID is mapped to its master definition. That master ID
          ' drives the type dropdown and is stored for later SetDropdown and copy calls.
          IDModuleDef = objHub.Modules.GetMasterDefByModuleDefID(CInt(drItem("ModuleDefID")))
          objControlUtils.ModuleDropdown(mType, IDModuleDef, -1, _portalSettings.IDPortal, "No Modules", "Select a module first", False)
          ' An ElementID of -1 shows a locked dropdown labelled "Face Module" in place of the page
          ' list.
          If drItem("ElementID") = -1 Then
            beldaVan.Support.DropDowns.NoAccessDropdown(mElements, "Face Module", -1)
          Else
            objControlUtils.ElementDropdown(mElements, CInt(drItem("ElementID")), -1, _portalSettings.IDPortal, "No Pages", "", True, 0, True)
          End If
          beldaVan.Support.DropDowns.AlignDropdown(mTitleAlign, CInt(drItem("ModuleAlign")), "Select alignment")
          beldaVan.Support.DropDowns.VAlignDropdown(mTitleVAlign, CInt(drItem("ModuleVAlign")), "Select verticle alignment")
          IDFaces = CInt(drItem("FacesID"))
          ' The title is HTML-encoded before it goes into the title markup, so characters such as
          ' "<" in a module title render as text.
          PageDefs = "<TITLE>Edit Module: " & HttpUtility.HtmlEncode(drItem("ModuleTitle").ToString()) & " (" & TheID & ")</TITLE>"

          mTitle.Text() = CStr(drItem("ModuleTitle"))
          mCache.Text() = CStr(drItem("CacheTime"))
          mWidth.Text() = CStr(drItem("ModuleWidth"))
          mHeight.Text() = CStr(drItem("ModuleHeight"))
          mHRvalue.Text() = CStr(drItem("hrSep"))
          mCSSbody.Text() = CStr(drItem("cssBody"))
          mCSStitle.Text() = CStr(drItem("cssTitle"))
          mTitleVisible.Checked = CBool(drItem("TitleVisible"))
          mWrapper.Value = CStr(drItem("WrapperSrc"))
          mWrapper.DisplayCopy = False
          launchMM.ImageUrl = objPageUtils.BuildImagePath("admin/open.gif")
          launchMM.ToolTip = "Launch modules Management Module"
          ' Opens the definition editor in a new window for this module's own definition ID, not
          ' the master ID stored in IDModuleDef.
          launchMM.NavigateUrl = Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditModules&MDD=" & drItem("ModuleDefID")
          launchMM.Target = "_blank"

          beldaVan.Support.DropDowns.MovableDropdown(mMovable, CInt(drItem("Movable")))
          beldaVan.Support.DropDowns.CollapsibleDropdown(mCollapsible, CInt(drItem("Collapsible")))
          beldaVan.Support.DropDowns.ReleaseDropdown(Me.mRelease, CInt(drItem("Release")), False, "Internal Only")

          ' The login dropdown is filled from the row's ShowMobile column, and its selection is
          ' saved back by updateModules_Click as one of the integer arguments.
          beldaVan.Support.DropDowns.LoginDropdown(mRequireLogin, CInt(drItem("ShowMobile")), "Select login")


          mSingleSelect.Checked = CBool(drItem("SingleItem"))
          ' SetSelect is called without a definition ID, so when single-item is on it reads the
          ' definition selected in mType. When it is off, SetSelect sets mItemID to "0", which the
          ' next line then overwrites with the stored item ID.
          SetSelect(CBool(drItem("SingleItem")))
          mItemID.Text = CStr(drItem("ModItemID"))
          mPaneName.Text = CStr(drItem("PaneName"))
          mOrder.Text = CStr(drItem("ModuleOrder"))

          ' Item selection is offered only for a positive definition ID with a non-null FromField.
          ' An empty source, title or ID field still enables the controls but shows a warning.
          If drItem("ModuleDefID") > 0 AndAlso Not (TypeOf drItem("FromField") Is System.DBNull) Then
            If drItem("FromField") = "" Or drItem("TitleField") = "" Or drItem("IDField") = "" Then
              rowSingleMessage.Visible = True
              singleMessage.TextMessage = "The Definition must include the necessary SQL fields to allow for listing of the items in the dropdown below."
              singleMessage.MessageType = beldaVan.TypMessages.Warning
            Else
              rowSingleMessage.Visible = False
            End If
            mItemID.Enabled = True
            mItemSelect.Enabled = True

            ' Looks up the stored item's title for display in the combo. nRows starts at -1, is
            ' passed to ReadModuleTitle, and then goes to SetSectionData in the position where
            ' SetDropdown passes the chosen portal.
            mItemSelect.Text = objHub.Modules.ReadModuleTitle(CStr(drItem("FromField")), CStr(drItem("TitleField")), CStr(drItem("IDField")), mItemID.Text(), CStr(drItem("PortalField")), nRows)
            mItemSelect.SetSectionData(-1, _
            CStr(drItem("IDField")), _
            CStr(drItem("FromField")), -1, _
            "", "", _
            CStr(drItem("PortalField")), _
            CStr(drItem("OrderBy")), _
            CStr(drItem("WhereField")), nRows, _
            CStr(drItem("TitleField")), -1, True, True, 3, _
            "SuggestedFlag", CInt(drItem("ReleaseVal")))
          Else
            ' Without a usable definition, the portal filter and both item controls are disabled.
            rowSingleMessage.Visible = True
            singleMessage.TextMessage = "Select a module definition first."
            singleMessage.MessageType = beldaVan.TypMessages.Warning
            SectionPortal.Enabled = False
            mItemSelect.Enabled = False
            mItemID.Enabled = False
          End If
          objControlUtils.PortalDropdown(SectionPortal, _portalSettings.IDPortal, "No Portals", False, CInt(Context.Items("Common.PortalID")))
          mImgBody.Text = drItem("ModuleImgBody")
          mImgTitle.Text = drItem("ModuleImgTitle")
          mImage.Text = drItem("ModuleImage")

          Dim wCheck As ListItem


          ' Both role lists come from the same query for the common portal ID, with -1 given to
          ' ReturnInt as the fallback. The query runs twice because a data reader can be read
          ' forward only once.
          crChecks = objHub.User.GetRolesSR(beldaVan.Settings.PortalSettings.ReturnInt(Context.Items("Common.PortalID"), -1))
          Me.mEditRoles.Items.Clear()
          ' The "ALL" entry is added ahead of the database roles and is ticked by the same
          ' whole-entry match.
          wCheck = New ListItem
          wCheck.Text = "All Users"
          wCheck.Value = "ALL"
          ' A role is ticked when its code occurs as a whole entry in the stored string.
          ' updateModules_Click writes that string as codes each followed by ";", e.g. "ALL;ADM;".
          If (";" & CStr(drItem("AuthorizedEditRoles")) & ";").IndexOf(";ALL;") > -1 Then
            wCheck.Selected = True
          End If
          Me.mEditRoles.Items.Add(wCheck)
          ' Each role code becomes the item value, which updateModules_Click joins back into the
          ' stored string.
          Do While crChecks.Read
            wCheck = New ListItem
            wCheck.Text = CStr(crChecks("RoleName"))
            wCheck.Value = crChecks("RoleCode").ToString
            Me.mEditRoles.Items.Add(wCheck)
            If (";" & CStr(drItem("AuthorizedEditRoles")) & ";").IndexOf(";" & wCheck.Value & ";") > -1 Then
              wCheck.Selected = True
            End If
          Loop
          ' Closing here frees the reader before the second query. The Finally block closes it
          ' again, which is harmless for a closed reader.
          If Not crChecks Is Nothing Then
            crChecks.Close()
          End If
          crChecks = objHub.User.GetRolesSR(beldaVan.Settings.PortalSettings.ReturnInt(Context.Items("Common.PortalID"), -1))
          Me.mViewRoles.Items.Clear()
          wCheck = New ListItem
          wCheck.Text = "All Users"
          wCheck.Value = "ALL"
          ' View roles are matched against AuthorizedViewRoles in the same way.
          If (";" & CStr(drItem("AuthorizedViewRoles")) & ";").IndexOf(";ALL;") > -1 Then
            wCheck.Selected = True
          End If
          Me.mViewRoles.Items.Add(wCheck)
          Do While crChecks.Read
            wCheck = New ListItem
            wCheck.Text = CStr(crChecks("RoleName"))
            wCheck.Value = crChecks("RoleCode").ToString
            Me.mViewRoles.Items.Add(wCheck)
            If (";" & CStr(drItem("AuthorizedViewRoles")) & ";").IndexOf(";" & wCheck.Value & ";") > -1 Then
              wCheck.Selected = True
            End If
          Loop
          If Not crChecks Is Nothing Then
            crChecks.Close()
          End If

          ' Only SYS users can get the dependencies tab, and only when the row has a desktop
          ' source and a positive definition ID.
          If beldaVan.Security.UserProfile.IsInRole("SYS") Then
            If drItem("DesktopSrc") Is DBNull.Value = False Then
              If drItem("ModuleDefID") > 0 Then
                If Not (TypeOf drItem("DesktopSrc") Is System.DBNull) Then ModuleFile = CType(drItem("DesktopSrc"), String)
                LoadControls(ModuleFile)
                ' LoadControls catches its own errors, so the tab is still shown if listing the
                ' controls fails.
                tabModule.Tabs.FromKey("Dependencies").Visible = True
              Else
                tabModule.Tabs.FromKey("Dependencies").Visible = False
              End If
            Else
              tabModule.Tabs.FromKey("Dependencies").Visible = False
            End If
          Else
            tabModule.Tabs.FromKey("Dependencies").Visible = False
          End If
          tabModule.Visible = True
          theMessage2.setMessage("module edit-mode enabled.", beldaVan.TypMessages.Information)
        Else
          theMessage2.setMessage("Access denied to the module for editing.", beldaVan.TypMessages.Error)
          tabModule.Visible = False
        End If
      Else
        theMessage2.setMessage("Error reading the module.", beldaVan.TypMessages.Error)
        tabModule.Visible = False
      End If
      ' Closed here on the normal path; Finally closes it again on every path.
      If Not drItem Is Nothing Then
        drItem.Close()
      End If
    Catch ex As Exception    ' catch any errors
      Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
    Finally
      If Not crChecks Is Nothing Then crChecks.Close()
      If Not drItem Is Nothing Then drItem.Close()
    End Try
  End Sub

#Region " Set selctor "
  ''' <summary>
  ''' Enables or disables single-item selection. When enabled, it refreshes the portal filter,
  ''' keeping the current choice if there is one, and loads the definition named by ModuleDefID. It
  ''' then enables the item controls, points mItemSelect's query at that definition's fields, and
  ''' warns when the source, title or ID field is empty. When disabled, it hides the dependencies
  ''' tab, disables the controls, and sets both the item value and mItemID to "0", so a later save
  ''' stores item 0.
  ''' </summary>
  Private Sub SetSelect(ByVal Enable As Boolean, Optional ByVal ModuleDefID As Integer = 0)
    If Enable Then
      If SectionPortal.SelectedItem Is Nothing Then
        objControlUtils.PortalDropdown(SectionPortal, _portalSettings.IDPortal, "No Portals", False, CInt(Context.Items("Common.PortalID")))
      Else
        objControlUtils.PortalDropdown(SectionPortal, CInt(SectionPortal.SelectedValue), "No Portals", False, CInt(Context.Items("Common.PortalID")))
      End If
      ' If the portal list has no selection, nothing else changes.
      If Not SectionPortal.SelectedItem Is Nothing Then
        Dim drItem As SqlClient.SqlDataReader
        ' A ModuleDefID of 0 means the caller named no definition, so the one selected in mType is
        ' used instead.
        If ModuleDefID = 0 Then
          drItem = objHub.Modules.GetSingleModuleDef(CInt(mType.SelectedValue))
        Else
          drItem = objHub.Modules.GetSingleModuleDef(ModuleDefID)
        End If
        If Not drItem Is Nothing AndAlso drItem.Read Then
          mItemID.Enabled = True
          mItemSelect.Enabled = True
          ' Same SYS rule as in LoadModule but without the positive-ID check. ModuleFile is
          ' replaced with this definition's desktop source.
          If beldaVan.Security.UserProfile.IsInRole("SYS") Then
            If drItem("DesktopSrc") Is DBNull.Value = False Then
              ModuleFile = CType(drItem("DesktopSrc"), String)
              LoadControls(ModuleFile)
              tabModule.Tabs.FromKey("Dependencies").Visible = True
            Else
              tabModule.Tabs.FromKey("Dependencies").Visible = False
            End If
          Else
            tabModule.Tabs.FromKey("Dependencies").Visible = False
          End If

          mItemSelect.SetSectionData(-1, CStr(drItem("IDField")), drItem("FromField").ToString(), -1, "", "", CStr(drItem("PortalField")), _
          CStr(drItem("OrderBy")), CStr(drItem("WhereField")), CInt(SectionPortal.SelectedValue), CStr(drItem("TitleField")), -1, True, True, 3, "SuggestedFlag", CInt(drItem("ReleaseVal")))
          ' ToString turns a null FromField into an empty string, so a definition without a source
          ' gets the warning.
          If drItem("FromField").ToString() = "" Or drItem("TitleField") = "" Or drItem("IDField") = "" Then
            rowSingleMessage.Visible = True
            singleMessage.TextMessage = "The Definition must include the necessary SQL fields to allow for listing of the items in the dropdown below."
            singleMessage.MessageType = beldaVan.TypMessages.Warning
          Else
            rowSingleMessage.Visible = False
          End If
        Else
          tabModule.Tabs.FromKey("Dependencies").Visible = False
          singleMessage.TextMessage = "Select a module definition first."
          singleMessage.MessageType = beldaVan.TypMessages.Warning
          SectionPortal.Enabled = False
          mItemSelect.Enabled = False
        End If
        If Not drItem Is Nothing Then drItem.Close()
      End If
    Else
      tabModule.Tabs.FromKey("Dependencies").Visible = False
      SectionPortal.Enabled = False
      mItemID.Text = "0"
      mItemID.Enabled = False
      mItemSelect.Enabled = False
      mItemSelect.Value = "0"
    End If
  End Sub
#End Region

#Region "Update The Module"
  ''' <summary>
  ''' Checks edit rights again against the stored row before saving, because a save postback does
  ''' not run LoadModule. A missing row or reader leaves bCanEdit False, and the save is refused.
  ''' </summary>
  Private Sub updateModules_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateModules.Click
    Dim bCanEdit As Boolean = False
    Dim drCheck As SqlClient.SqlDataReader = objHub.Modules.GetSingleModules(IDModules)
    If Not drCheck Is Nothing Then
      Try
        If drCheck.Read Then
          bCanEdit = beldaVan.Security.UserProfile.IsInRoles(CStr(drCheck("AuthorizedEditRoles"))) Or beldaVan.Security.UserProfile.IsInRole("SYS")
        End If
      Finally
        ' Closed in Finally so the reader is released even if the role check throws.
        drCheck.Close()
      End Try
    End If
    If Not bCanEdit Then
      theMessage2.setMessage("Access denied to the module for editing.", beldaVan.TypMessages.Error)
      Exit Sub
    End If
    Dim sModuleEdit As String = ""
    Dim wItem As ListItem
    ' Rebuilds each role string from the ticked items in list order. Ticking only All Users gives
    ' "ALL;", and ticking nothing gives an empty string.
    For Each wItem In Me.mEditRoles.Items
      If wItem.Selected Then
        sModuleEdit = sModuleEdit & wItem.Value & ";"
      End If
    Next
    Dim sModuleView As String = ""
    For Each wItem In Me.mViewRoles.Items
      If wItem.Selected Then
        sModuleView = sModuleView & wItem.Value & ";"
      End If
    Next
    ' Non-numeric item, order, cache and separator values are saved as 0 rather than failing the
    ' CInt calls below.
    If Not IsNumeric(mItemID.Text) Then
      mItemID.Text = "0"
    End If
    If Not IsNumeric(mOrder.Text) Then
      mOrder.Text = "0"
    End If
    If Not IsNumeric(mCache.Text) Then
      mCache.Text = "0"
    End If
    If Not IsNumeric(mHRvalue.Text) Then
      mHRvalue.Text = "0"
    End If
    ' A blank title stops the save with a warning only, and the cache clearing below is skipped as
    ' well.
    If mTitle.Text.Length = 0 Then
      theMessage2.setMessage("You must enter a title", beldaVan.TypMessages.Warning)
    Else
      ' The dropdown values are converted with CInt, so each dropdown must hold a numeric
      ' selection. The current user's ID and Now() are sent along with the form values.
      If objHub.Modules.UpdateModules(IDModules, _
            IDFaces, _
            CInt(mType.SelectedValue), CInt(mOrder.Text), _
            mPaneName.Text, mTitle.Text, _
            sModuleEdit, CInt(mCache.Text), _
            CInt(mRequireLogin.SelectedValue), _
              mImage.Text, CInt(mElements.SelectedValue), _
            sModuleView, mImgTitle.Text, _
            mImgBody.Text, _
            CInt(mTitleAlign.SelectedValue), _
            mTitleVisible.Checked, mCSStitle.Text, _
            mCSSbody.Text, _
            CInt(mHRvalue.Text), CInt(mItemID.Text), _
            mSingleSelect.Checked, mWidth.Text, _
            mHeight.Text, CInt(mRelease.SelectedValue), _
            _portalSettings.CurrentUser.UserID, Now(), _
            CInt(mCollapsible.SelectedValue), CInt(mMovable.SelectedValue), mWrapper.Value, CInt(mTitleVAlign.SelectedValue)) Then
        ' RecordOperation logs the update against IDModules only when UpdateModules reports
        ' success.
        theMessage2.setMessage("The module was updated", beldaVan.TypMessages.Success)
        _portalSettings.RecordOperation(beldaVan.Core.Support.OperationFunction.Update, "Module control panel updated", IDModules)
      Else
        theMessage2.setMessage("The module failed", beldaVan.TypMessages.Error)
      End If
      ' Cache clearing runs whether or not the update succeeded. A page ID of 0 or less clears all
      ' element configuration. Any other value drops only that page's entry, e.g. "Config:12" for
      ' page 12, plus "Config:0" when the module is a start module.
      If IsNumeric(mElements.SelectedValue) AndAlso CInt(mElements.SelectedValue) <= 0 Then
        _portalSettings.Utilities.ClearConfigElements()
      Else
        objPageUtils.RemoveCache("Config:" & mElements.SelectedValue)
        If IsStart Then
          objPageUtils.RemoveCache("Config:0")
        End If
      End If
    End If
  End Sub
#End Region
#End Region

#Region " FileControl Handling: Depreciated "
  ''' <summary>
  ''' Lists the controls that a module source file refers to. It fills the face-group dropdown,
  ''' shows the file in sourceFile relative to the selected directory, maps the name to a physical
  ''' path, and passes that path to ParseIDs. When ParseIDs yields at least one key and
  ''' BuildControlDS builds a data set, the repeater shows one row per control with a note that
  ''' edits here do not change the definition. Otherwise the repeater is hidden and a no-controls
  ''' message is shown.
  ''' </summary>
  Private Sub LoadControls(ByVal fileName As String)
    Try
      ' On the first listing the dropdown has no selection, so an empty value is passed as the
      ' selection. Later calls pass the directory already chosen.
      If faceFocus.SelectedItem Is Nothing Then
        objControlUtils.FaceGroupDropdown(faceFocus, -1, _portalSettings.IDPortal, "Root Directory", "Root Directory", "", "/")
      Else
        objControlUtils.FaceGroupDropdown(faceFocus, -1, _portalSettings.IDPortal, "Root Directory", "Root Directory", faceFocus.SelectedValue, "/")
      End If
      tSource.Text = "Main Module"
      ' sourceFile and each repeater row use the selected face directory as their base.
      sourceFile.Directory = faceFocus.SelectedValue
      sourceFile.Value = fileName
      sourceFile.CanCopy = True
      sourceFile.DisplayEdit = True
      sourceFile.IgnorePath = "/support"
      sourceFile.DisplayAdd = False
      sourceFile.DisplayDelete = False
      ' From here on, fileName holds the physical path, not the value the caller passed in.
      fileName = Server.MapPath(objPageUtils.SmartMap(fileName, faceFocus.SelectedValue, True))
      If Not fileName Is Nothing AndAlso fileName.Length > 0 Then
        Dim lItems As beldaVan.Core.Support.KeyedList
        Dim rItems As DataSet
        ' lItems and rItems are passed unset and are read only after ParseIDs and BuildControlDS
        ' have returned True.
        If objPageUtils.ParseIDs(fileName, lItems, 0, "+", ">", "support/") AndAlso lItems.Keys.Count > 0 Then
          If objPageUtils.BuildControlDS(lItems, rItems) Then
            ControlRepeater.Visible = True
            ControlRepeater.DataSource = rItems
            ControlRepeater.DataBind()
            ControlMessage.setMessage("Changes made here are not updated on the module definition itself.  Manual editing of the definition file is required.", beldaVan.TypMessages.Information)
            ' Exit Sub skips the fallback message below. Every path that does not throw, including
            ' an empty key list, reaches that message.
            Exit Sub
          End If
        End If
      End If
      ControlRepeater.Visible = False
      ControlMessage.setMessage("No controls found or applicable", beldaVan.TypMessages.Information)
    Catch ex As Exception    ' catch any errors
      Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
    End Try
  End Sub
  ''' <summary>
  ''' Sets up only data rows; header, footer and separator items are skipped. A source that starts
  ''' with "/" sets DisableOverride, e.g. "/support/a.ascx" but not "controls/a.ascx".
  ''' </summary>
  Private Sub ControlRepeater_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles ControlRepeater.ItemDataBound
    Try
      If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
        Dim mTagName As Label = CType(e.Item.FindControl("sTagName"), Label)
        Dim mSource As beldaVan.Control.FileControl = CType(e.Item.FindControl("sSource"), beldaVan.Control.FileControl)
        mTagName.Text = CType(DataBinder.Eval(e.Item.DataItem, "TagName"), String)
        mSource.Value = CType(DataBinder.Eval(e.Item.DataItem, "Source"), String)
        mSource.DisplayCopy = False
        mSource.DisableOverride = CType(DataBinder.Eval(e.Item.DataItem, "Source"), String).StartsWith("/")
        mSource.Directory = faceFocus.SelectedValue
        mSource.DisplayEdit = True
        mSource.FilenameEdit = False
        mSource.IgnorePath = "/support"
        mSource.DisplayAdd = False
        mSource.DisplayDelete = False
        AddHandler mSource.UpdateControl, AddressOf sourceFile_UpdateControl
        AddHandler mSource.FileChange, AddressOf sourceFile_UpdateControl
      End If
    Catch exc As Exception    ' catch any errors
      Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
    End Try
  End Sub

  ''' <summary>
  ''' Changing the face directory lists the controls for the stored ModuleFile again, relative to
  ''' the new directory.
  ''' </summary>
  Private Sub faceFocus_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles faceFocus.SelectedIndexChanged
    LoadControls(Me.ModuleFile)
  End Sub
#End Region
  Private Sub sourceFile_UpdateControl() Handles sourceFile.FileChange, sourceFile.UpdateControl

  End Sub

  ''' <summary>
  ''' Handles a copy request from sourceFile. It clones the master definition with CopyModuleDef,
  ''' then adds one definition for each config row tied to the copy's ConfigID. Each added
  ''' definition uses FileName as its source and the friendly name with Ext appended, e.g. "News"
  ''' and "_copy" give "News_copy". All of them share one new GUID. The new master is then updated
  ''' with the same values, and the page switches to it: IDModuleDef, the launch link, the selector,
  ''' the type dropdown and the control list.
  ''' </summary>
  Private Sub sourceFile_FileCopy(ByVal FileName As String, ByVal Ext As String, ByVal Recursive As Boolean) Handles sourceFile.FileCopy
    Dim drItem As SqlClient.SqlDataReader = Nothing
    Dim drConfig As SqlClient.SqlDataReader = Nothing
    Try
      Dim nDefID As Integer = 0
      ' A result of 0 or less means the copy failed, and only an error message is shown.
      Dim nModID As Integer = objHub.Modules.CopyModuleDef(Me.IDModuleDef, "")
      If nModID > 0 Then
        drItem = objHub.Modules.GetSingleModuleDef(nModID)
        If Not drItem Is Nothing Then
          If drItem.Read Then
            Dim sGUID As String = Guid.NewGuid.ToString()
            drConfig = objHub.Config.GetConfigByMasterSR(CInt(drItem("ConfigID")))
            If Not drConfig Is Nothing AndAlso drConfig.HasRows Then
              Do While drConfig.Read
                ' Only the definition added for the current portal keeps its new ID in nDefID,
                ' which later selects it in the type dropdown. If no config row matches the
                ' current portal, nDefID stays 0.
                If _portalSettings.IDPortal = drConfig("PortalID") Then
                  nDefID = objHub.Modules.AddModuleDef(CInt(drConfig("PortalID")), _
                                      drItem("FriendlyName") & Ext, _
                                    FileName, drItem("EditSrc"), _
                                    drItem("MobileSrc"), _
                                     2, Now(), _
                                     drItem("OrderBy"), _
                                      drItem("TitleField"), _
                                       drItem("PortalField"), _
                                      drItem("IDField"), _
                                      CInt(drConfig("IDConfig")), drItem("Description"), _
                                      nModID, drItem("WhereField"), _
                                    drItem("FromField"), drItem("defInternal"), _
                                    CInt(drItem("defTabID")), _
                                    CInt(drItem("defElementsID")), _
                                    CInt(drItem("defPortalID")), sGUID, 0, _
                                  CInt(drItem("ConfigTablesID")), _
                                  CInt(drItem("defType")), CInt(drItem("ReleaseVal")))
                Else
                  objHub.Modules.AddModuleDef(CInt(drConfig("PortalID")), _
                                        drItem("FriendlyName") & Ext, _
                                      FileName, drItem("EditSrc"), _
                                      drItem("MobileSrc"), _
                                       2, Now(), _
                                       drItem("OrderBy"), _
                                        drItem("TitleField"), _
                                         drItem("PortalField"), _
                                        drItem("IDField"), _
                                        CInt(drConfig("IDConfig")), drItem("Description"), _
                                        nModID, drItem("WhereField"), _
                                      drItem("FromField"), drItem("defInternal"), _
                                      CInt(drItem("defTabID")), _
                                      CInt(drItem("defElementsID")), _
                                      CInt(drItem("defPortalID")), sGUID, 0, _
                                    CInt(drItem("ConfigTablesID")), _
                                    CInt(drItem("defType")), CInt(drItem("ReleaseVal")))
                End If
              Loop
            End If
            ' The config reader is closed before the update, which still reads from the open
            ' drItem. Finally closes both readers again.
            If Not drConfig Is Nothing Then drConfig.Close()
            objHub.Modules.UpdateModuleDef(nModID, -1, drItem("FriendlyName") & Ext, FileName, drItem("EditSrc"), _
                                      drItem("MobileSrc"), _
                                       2, Now(), _
                                       drItem("OrderBy"), _
                                        drItem("TitleField"), _
                                         drItem("PortalField"), _
                                        drItem("IDField"), _
                                        CInt(drItem("ConfigID")), drItem("Description"), _
                                        CInt(drItem("MasterDefID")), drItem("WhereField"), _
                                      drItem("FromField"), drItem("defInternal"), _
                                      CInt(drItem("defTabID")), _
                                      CInt(drItem("defElementsID")), _
                                      CInt(drItem("defPortalID")), sGUID, CInt(drItem("RequirePack")), _
                                    CInt(drItem("ConfigTablesID")), _
                                    CInt(drItem("defType")), CInt(drItem("ReleaseVal")))
          End If
        End If
        If Not drItem Is Nothing Then drItem.Close()
        ' IDModuleDef and the ID handed to SetSelect are the new master, so later SetDropdown and
        ' copy calls work on the copy.
        Me.IDModuleDef = nModID
        Me.launchMM.NavigateUrl = Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditModules&MDD=" & nModID

        Me.SetSelect(mSingleSelect.Checked, nModID)
        objControlUtils.ModuleDropdown(mType, nDefID, -1, _portalSettings.IDPortal, "No Modules", "Select a module first", False)
        ' The control list is built from the new FileName and the directory selected in faceFocus.
        Me.LoadControls(FileName)
        Me.theMessage2.MessageType = beldaVan.TypMessages.Success
        Me.theMessage2.TextMessage = "Module Definition copied - be sure to change the source files"
      Else

        Me.theMessage2.MessageType = beldaVan.TypMessages.Error
        Me.theMessage2.TextMessage = "Failed to create copy of module."
      End If
    Catch exc As Exception    ' catch any errors
      Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
    Finally
      If Not drConfig Is Nothing Then drConfig.Close()
      If Not drItem Is Nothing Then drItem.Close()
    End Try
  End Sub
End Class
End Namespace
