' Sets up the page that edits faces and their modules. At Init it reads three shared helpers from
' portalModule, or builds and stores them there. At Load it first points the control fields at the
' controls inside the tab control and adds their handlers. On the first request it then reads the
' query string, shows a cache-flush notice when asked, and loads the properties of the requested
' item. SetReturn reloads the properties of either the current modules record or the current face
' bar, based on the section it is given.
Imports beldaVan.Support
Imports System.ComponentModel
Imports System.Web.UI

Namespace beldaVan.EditMods

    Partial Public Class EditFaces
        Inherits PortalModuleControl

        ''' <summary>
        ''' Many of these fields are reassigned in SetModuleTab to the controls found inside
        ''' tabModule, so the handlers for those controls are added there with AddHandler rather
        ''' than through Handles clauses.
        ''' </summary>
        Protected WithEvents ModulesCreateBtn As Global.System.Web.UI.WebControls.ImageButton
        Protected WithEvents tabModule As Global.Infragistics.WebUI.UltraWebTab.UltraWebTab
        Protected WithEvents tblUpload As Global.System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents SectionPortal As Global.System.Web.UI.WebControls.DropDownList
        Protected WithEvents SectionFilter As Global.System.Web.UI.WebControls.DropDownList
        Protected WithEvents rowFilterMessage As Global.System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents mWrapper As Global.beldaVan.Control.FileControl
        Protected WithEvents mMovable As Global.System.Web.UI.WebControls.DropDownList
        Protected WithEvents mCollapsible As Global.System.Web.UI.WebControls.DropDownList
        Protected WithEvents helpImage As Global.System.Web.UI.WebControls.HyperLink
        Protected WithEvents theMessage As Global.beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG1 As Global.System.Web.UI.WebControls.Panel
        Protected WithEvents curModuleID As Global.System.Web.UI.WebControls.Label
        Protected WithEvents curFaceBarID As Global.System.Web.UI.WebControls.Label
        Protected WithEvents FaceBarDeleteBtn As Global.System.Web.UI.WebControls.ImageButton
        Protected WithEvents curModulesID As Global.System.Web.UI.WebControls.Label
        Protected WithEvents ModulesDeleteBtn As Global.System.Web.UI.WebControls.ImageButton
        Protected WithEvents mType As Global.System.Web.UI.WebControls.DropDownList
        Protected WithEvents mCache As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents mTitle As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents mCSStitle As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents mPaneName As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents mOrder As Global.System.Web.UI.WebControls.Label
        Protected WithEvents mTitleVisible As Global.System.Web.UI.WebControls.CheckBox
        Protected WithEvents mTitleAlign As Global.System.Web.UI.WebControls.DropDownList
        Protected WithEvents mTitleVAlign As Global.System.Web.UI.WebControls.DropDownList
        Protected WithEvents mWidth As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents mHeight As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents mCSSbody As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents mHRvalue As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents mViewRoles As Global.System.Web.UI.WebControls.CheckBoxList
        Protected WithEvents mEditRoles As Global.System.Web.UI.WebControls.CheckBoxList
        Protected WithEvents mRequireLogin As Global.System.Web.UI.WebControls.DropDownList
        Protected WithEvents mSingleSelect As Global.System.Web.UI.WebControls.CheckBox
        Protected WithEvents mItemID As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents singleMessage As Global.beldaVan.Control.MessageControl
        Protected WithEvents mRelease As Global.System.Web.UI.WebControls.DropDownList
        Protected WithEvents mCreateByUser As Global.System.Web.UI.WebControls.Label
        Protected WithEvents mCreateDate As Global.System.Web.UI.WebControls.Label
        Protected WithEvents updateModules As Global.System.Web.UI.WebControls.LinkButton
        Protected WithEvents cancelModules As Global.System.Web.UI.WebControls.LinkButton
        Protected WithEvents EditModulesPane As Global.System.Web.UI.WebControls.Panel
        Protected WithEvents theMessage2 As Global.beldaVan.Control.MessageControl
        Protected WithEvents SystemMSG2 As Global.System.Web.UI.WebControls.Panel
        Protected WithEvents tblFaceBar As Global.System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblFaceItem As Global.System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents rowSingleMessage As Global.System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents fbGUID As Global.System.Web.UI.WebControls.Label
        Protected WithEvents fgGUID As Global.System.Web.UI.WebControls.Label
        Protected WithEvents mItemSelect As Global.beldaVan.Control.DbCombo
        Protected WithEvents mImgTitle As Global.beldaVan.Support.ImageControl
        Protected WithEvents mImgBody As Global.beldaVan.Support.ImageControl
        Protected WithEvents mImage As Global.beldaVan.Support.ImageControl
        Protected WithEvents fbImgFile As Global.beldaVan.Support.ImageControl
        Protected WithEvents fgImgFile As Global.beldaVan.Support.ImageControl

        ''' <summary>
        ''' These helpers are set in Page_Init and shared through portalModule under fixed keys, so
        ''' every later step of the request relies on them being set.
        ''' </summary>
        Private objControlUtils As Global.beldaVan.Support.DropDowns
        Private objPageUtils As Global.beldaVan.Support.Utilities
        Private objHub As BrivaVan.Data.Hub

#Region "Web Form Designer Generated Code"
        'Required by the Web Form Designer
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            ' ReadObject returns False when nothing is stored under the key; a new helper is then
            ' built from Context.Items("connectionString"), and the object returned by SetObject
            ' is kept, so the same instance is reused from then on.
            If Not portalModule.ReadObject("System.Dropdowns", GetType(Support.DropDowns), objControlUtils, 0) Then objControlUtils = portalModule.SetObject("System.Dropdowns", New Support.DropDowns(Context.Items("connectionString"), Context, Request), 0)
            If Not portalModule.ReadObject("System.Utilities", GetType(Support.Utilities), objPageUtils, 0) Then objPageUtils = portalModule.SetObject("System.Utilities", New Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
            If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")), 0)

        End Sub

#End Region

        ''' <summary>
        ''' Page_Load relies on Page_Init having filled objPageUtils. SetModuleTab must run before
        ''' anything reads the nested tab controls.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

            ' The browser confirm returns false when the user cancels, which stops the image
            ' button from posting back, so nothing is deleted or created.
            FaceBarDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            ModulesDeleteBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")
            ModulesCreateBtn.Attributes.Add("onClick", "javascript:return confirm('Are you sure?');")

            ' This runs on every request, postbacks included, because the handlers added with
            ' AddHandler are not kept between requests and must exist before change events are
            ' raised after Load.
            SetModuleTab()

            ' The filter message row starts hidden on every request, and only code later in the
            ' request can show it.
            rowFilterMessage.Visible = False

            ' Editor Help
            If objPageUtils.ReturnHelpEditLink(helpImage) Then
                ' The key stops the help launch script from being registered more than once for
                ' the page.
                If Not Page.IsStartupScriptRegistered("launchEditHelp") Then Page.RegisterStartupScript("launchEditHelp", objPageUtils.Scripts.launchEditHelp())
            End If

            ' Query string values are read only on the first request; postbacks keep the values
            ' already held in the controls.
            If Not Page.IsPostBack Then
                tblUpload.Visible = False
                ' Integer.Parse throws when itemid is not a whole number, so a bad query string
                ' fails the page instead of falling back to zero.
                If Not Request.Item("itemid") Is Nothing Then itemId = Integer.Parse(Request.Item("itemid"))
                ' The parsed Integer is stored back as text, so Mid=07 becomes "7" in curModuleID.
                If Not Request.Item("Mid") Is Nothing Then curModuleID.Text = Integer.Parse(Request.Item("Mid"))
                ' Only the presence of the FLUSH key counts; its value is ignored, and the same
                ' confirmation is shown on both message panels.
                If Not Request.Item("FLUSH") Is Nothing Then
                    theMessage.MessageType = TypMessages.Confirmation
                    theMessage.TextMessage = "The state cache has been flushed."
                    theMessage2.MessageType = TypMessages.Confirmation
                    theMessage2.TextMessage = "The state cache has been flushed."
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                End If

                ' GetProperty is called even when itemId is zero, but EditFace runs only for a
                ' positive id.
                GetProperty(itemId, 0, 0)
                If itemId > 0 Then EditFace(itemId)
            End If

        End Sub

        ''' <summary>
        ''' Each control is found by its ID inside tabModule. A control that gets AddHandler must
        ''' exist in the tab, because FindControl returns Nothing for a missing ID and adding a
        ''' handler to Nothing throws.
        ''' </summary>
        Private Sub SetModuleTab()


            ' SetInfragistics is applied to the tab control before any of its child controls are
            ' looked up.
            objPageUtils.SetInfragistics(tabModule, "")
            rowFilterMessage = tabModule.FindControl("rowFilterMessage")
            mType = tabModule.FindControl("mType")
            ' mType_SelectedIndexChanged is attached here on each request so that a change in the
            ' dropdown posted back by the browser reaches it.
            AddHandler mType.SelectedIndexChanged, AddressOf mType_SelectedIndexChanged

            mMovable = tabModule.FindControl("mMovable")
            mCollapsible = tabModule.FindControl("mCollapsible")
            mTitleAlign = tabModule.FindControl("mTitleAlign")
            mTitleVAlign = tabModule.FindControl("mTitleVAlign")
            mRelease = tabModule.FindControl("mRelease")
            mCreateByUser = tabModule.FindControl("mCreateByUser")
            mCreateDate = tabModule.FindControl("mCreateDate")

            ' Setup BELDANIA Tab
            mWrapper = tabModule.FindControl("mWrapper")

            ' Setup CSS Tab
            mTitle = tabModule.FindControl("mTitle")
            ' The CSS tab controls hold the layout values that are edited, such as cache, width,
            ' height and the CSS class names.
            mCache = tabModule.FindControl("mCache")
            mWidth = tabModule.FindControl("mWidth")
            mHeight = tabModule.FindControl("mHeight")
            mHRvalue = tabModule.FindControl("mHRvalue")
            mCSSbody = tabModule.FindControl("mCSSbody")
            mCSStitle = tabModule.FindControl("mCSStitle")
            mTitleVisible = tabModule.FindControl("mTitleVisible")

            ' Setup Security Tab
            mRequireLogin = tabModule.FindControl("mRequireLogin")
            ' The single-select checkbox and the item combo both post changes that are handled in
            ' this class, so both need handlers here.
            mSingleSelect = tabModule.FindControl("mSingleSelect")
            AddHandler mSingleSelect.CheckedChanged, AddressOf mSingleSelect_CheckedChanged
            mItemID = tabModule.FindControl("mItemID")
            mItemSelect = tabModule.FindControl("mItemSelect")
            AddHandler mItemSelect.SelectedItemChanged, AddressOf mItemSelect_SelectedItemChanged

            ' SectionPortal and SectionFilter each get a handler, so a change in either list is
            ' handled on postback.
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

            ' The single-item message row and its message control are looked up here with the
            ' other controls inside the tab.
            rowSingleMessage = tabModule.FindControl("rowSingleMessage")
            singleMessage = tabModule.FindControl("singleMessage")

        End Sub

        ''' <summary>
        ''' With no argument, aSection is 0. The modules branch needs both a numeric curModulesID
        ''' and aSection equal to Modules; VB evaluates both sides of And, which does no harm here.
        ''' </summary>
        Private Sub SetReturn(Optional ByVal aSection As Integer = 0)

            If IsNumeric(curModulesID.Text) And aSection = Modules Then
                GetProperty(CType(curModulesID.Text, Integer), 0, Modules)
            Else
                ' In every other case the face bar is reloaded; CType throws when
                ' curFaceBarID.Text is empty or not numeric, so a face bar id must already be set.
                GetProperty(CType(curFaceBarID.Text, Integer), 0, 0)
            End If

        End Sub

    End Class

End Namespace
