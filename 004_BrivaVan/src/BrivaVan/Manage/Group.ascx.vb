' Runs an admin screen for editing groups and their items. On Init, SetObjects fetches or creates
' the shared utility, dropdown and hub objects, and every later step depends on them. On Load, the
' tab controls are looked up by ID and the show/hide scripts and images are set up. On the first
' request only, the lists are hidden and BindData reads the group ID from the request, fills the
' group panel when the ID is positive, and then calls GroupListings. curGroupID holds the current
' group; "-1" means add mode. Exceptions in Load and BindData are published and not rethrown.
Imports System.Xml
Imports System.Web

Imports Cambro.Web.DbCombo
Imports PriteLix.ActiveUp.Mail
Imports Infragistics.WebUI.UltraWebNavigator
Imports Infragistics.WebUI.UltraWebGrid
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support


Namespace BrivaVan.Manage

    Partial Public Class Group
        Inherits beldaVan.PortalModuleControl

#Region " Variables "
        ''' <summary>
        ''' These controls sit inside the tabItem container, so the page does not bind them at parse
        ''' time; SetTabItem fills them on each request with FindControl. A missing ID leaves the
        ''' field Nothing.
        ''' </summary>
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

        ''' <summary>
        ''' These images and gPanel are bound straight from the markup by ID. SetFlip sets their
        ''' image URLs, and BindData may replace imgPanel's URL after loading a group.
        ''' </summary>
        Protected WithEvents imgPanel As System.Web.UI.WebControls.Image
        Protected WithEvents imgUListing As System.Web.UI.WebControls.Image
        Protected WithEvents imgIItem As System.Web.UI.WebControls.Image
        Protected WithEvents imgIListing As System.Web.UI.WebControls.Image
        Protected WithEvents gPanel As BrivaVan.Control.GroupPanel
#End Region

#Region " Control Events "
        ''' <summary>
        ''' InitializeComponent runs first, then SetObjects. SetObjects must finish before
        ''' Page_Load, because SetTabItem, SetTabGroup and SetFlip all call objPageUtils.
        ''' </summary>
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            InitializeComponent()

            SetObjects()
        End Sub

        ''' <summary>
        ''' _IsLoaded makes this body run once per control instance, even if it is called again.
        ''' </summary>
        Private Sub SetObjects()
            If Not _IsLoaded Then
                _IsLoaded = True

                'Check if connection isn't established, then pass db connection to objects.
                If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                    Me.objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CStr(Context.Items("connectionString")), Me.Context, Me.Request), 0)
                End If

                If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
                    Me.objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CStr(Context.Items("connectionString")), Me.Context, Me.Request), 0)
                End If

                ' The hub gets only the connection string, while the other two objects also get
                ' the current Context and Request.
                If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                    Me.objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(CStr(Context.Items("connectionString"))), 0)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Because this is Shared, it cannot reach instance fields such as objPageUtils. It only
        ''' passes the combo's arguments to GetSectionData and returns what that gives back.
        ''' </summary>
        <ResultsMethod(True)> _
        Public Shared Function DbComboMethod(ByVal args As ServerMethodArgs) As Object
            Return beldaVan.Control.DbCombo.GetSectionData(args)
        End Function
#End Region

#Region " Internal Function"
        ''' <summary>
        ''' Prepares tabItem with SetInfragistics before searching it, then copies each item-editor
        ''' control into its field. Any field whose ID is not found becomes Nothing, and it fails
        ''' later when used.
        ''' </summary>
        Private Sub SetTabItem()
            'Set Infragistics Objects
            objPageUtils.SetInfragistics(tabItem, "")

            'General Item Dropdowns
            iHighlightCSS = CType(tabItem.FindControl("iHighlightCSS"), beldaVan.Support.CssControl)
            iCssName = CType(tabItem.FindControl("iCssName"), beldaVan.Support.CssControl)
            iCssDesc = CType(tabItem.FindControl("iCssDesc"), beldaVan.Support.CssControl)
            iCssImage = CType(tabItem.FindControl("iCssImage"), beldaVan.Support.CssControl)

            iAppendVars = CType(tabItem.FindControl("iAppendVars"), System.Web.UI.WebControls.TextBox)
            iIcon = CType(tabItem.FindControl("iIcon"), beldaVan.Support.ImageControl)
            iSelectType = CType(tabItem.FindControl("iSelectType"), beldaVan.Support.SectionControl)
            iPageSelect = CType(tabItem.FindControl("iPageSelect"), beldaVan.Support.PageControl)

            'Item Authentification
            iShortTitle = CType(tabItem.FindControl("iShortTitle"), System.Web.UI.WebControls.TextBox)
            iSort = CType(tabItem.FindControl("iSort"), System.Web.UI.WebControls.Label)
            iRelease = CType(tabItem.FindControl("iRelease"), System.Web.UI.WebControls.DropDownList)

            'Item Description
            iURL = CType(tabItem.FindControl("iURL"), System.Web.UI.WebControls.TextBox)
            iDescription = CType(tabItem.FindControl("iDescription"), System.Web.UI.WebControls.TextBox)
        End Sub

        ''' <summary>
        ''' Works like SetTabItem for the group tab. Page_Load calls it on every request, postbacks
        ''' included, so the fields always point at the current control tree.
        ''' </summary>
        Private Sub SetTabGroup()
            'Set Infragistics Objects
            objPageUtils.SetInfragistics(tabGroup, "")

            'Group Authentification
            gPortalID = CType(tabGroup.FindControl("gPortalID"), System.Web.UI.WebControls.DropDownList)
            gTitle = CType(tabGroup.FindControl("gTitle"), System.Web.UI.WebControls.TextBox)
            gIName = CType(tabGroup.FindControl("gIName"), System.Web.UI.WebControls.TextBox)
            gIcon = CType(tabGroup.FindControl("gIcon"), beldaVan.Support.ImageControl)
            gImgName = CType(tabGroup.FindControl("gImgName"), beldaVan.Support.ImageControl)

            gCellPadding = CType(tabGroup.FindControl("gCellPadding"), System.Web.UI.WebControls.TextBox)
            gCellSpacing = CType(tabGroup.FindControl("gCellSpacing"), System.Web.UI.WebControls.TextBox)
            gCssHighlight = CType(tabGroup.FindControl("gCssHighlight"), beldaVan.Support.CssControl)
            gAltColor1 = CType(tabGroup.FindControl("gAltColor1"), beldaVan.Support.CssControl)
            gAltColor2 = CType(tabGroup.FindControl("gAltColor2"), beldaVan.Support.CssControl)

            'Legacy CSS Dropdowns
            gCssName = CType(tabGroup.FindControl("gCssName"), beldaVan.Support.CssControl)
            gCssDesc = CType(tabGroup.FindControl("gCssDesc"), beldaVan.Support.CssControl)
            gCssImage = CType(tabGroup.FindControl("gCssImage"), beldaVan.Support.CssControl)

            gShowHeader = CType(tabGroup.FindControl("gShowHeader"), System.Web.UI.WebControls.CheckBox)
            gShowImage = CType(tabGroup.FindControl("gShowImage"), System.Web.UI.WebControls.CheckBox)
            gAutoActivate = CType(tabGroup.FindControl("gAutoActivate"), System.Web.UI.WebControls.CheckBox)

            'Group Fields
            gSelectType = CType(tabGroup.FindControl("gSelectType"), beldaVan.Support.SectionControl)
            gGroupSections = CType(tabGroup.FindControl("gGroupSections"), System.Web.UI.WebControls.DropDownList)
            gGroupElements = CType(tabGroup.FindControl("gGroupElements"), System.Web.UI.WebControls.CheckBox)

            'Group View
            gNameField = CType(tabGroup.FindControl("gNameField"), System.Web.UI.WebControls.TextBox)
            gNameWidth = CType(tabGroup.FindControl("gNameWidth"), System.Web.UI.WebControls.TextBox)
            gShowTitle = CType(tabGroup.FindControl("gShowTitle"), System.Web.UI.WebControls.CheckBox)

            gDescField = CType(tabGroup.FindControl("gDescField"), System.Web.UI.WebControls.TextBox)
            gDescWidth = CType(tabGroup.FindControl("gDescWidth"), System.Web.UI.WebControls.TextBox)
            gShowDescription = CType(tabGroup.FindControl("gShowDescription"), System.Web.UI.WebControls.CheckBox)

            gNumElements = CType(tabGroup.FindControl("gNumElements"), System.Web.UI.WebControls.TextBox)
            gShowPaging = CType(tabGroup.FindControl("gShowPaging"), System.Web.UI.WebControls.CheckBox)

            'Group Description
            gSort = CType(tabGroup.FindControl("gSort"), System.Web.UI.WebControls.Label)
            gDescription = CType(tabGroup.FindControl("gDescription"), System.Web.UI.WebControls.TextBox)

            'Admin
            gRelease = CType(tabGroup.FindControl("gRelease"), System.Web.UI.WebControls.DropDownList)
            gViewRoles = CType(tabGroup.FindControl("gViewRoles"), System.Web.UI.WebControls.CheckBoxList)
        End Sub

        ''' <summary>
        ''' Each script is registered under a fixed key and checked first. Other instances on the
        ''' same page therefore do not emit the same script twice.
        ''' </summary>
        Private Sub SetFlip()
            'Create Scripts for Flipping Bars and Lists
            If Not Page.IsStartupScriptRegistered("flipBarScript") Then _
                Page.RegisterStartupScript("flipBarScript", objPageUtils.Scripts.flipBar("", "misc/expBar.gif", "misc/colBar.gif"))
            If Not Page.IsStartupScriptRegistered("flipListScript") Then _
                Page.RegisterStartupScript("flipListScript", objPageUtils.Scripts.flipList())
            If Not Page.IsStartupScriptRegistered("flipFilterScript") Then _
                Page.RegisterStartupScript("flipFilterScript", objPageUtils.Scripts.flipFilter())
            If Not Page.IsStartupScriptRegistered("flipFindScript") Then _
                Page.RegisterStartupScript("flipFindScript", objPageUtils.Scripts.flipFind())

            'Sets Flipping buttons for Group Filter
            switchFilter.NavigateUrl = "javascript:flipFilter('" & itemList.ClientID & "','" & imgFilter.ClientID & "');"
            itemList.Attributes.Add("style", "display:none;")
            imgFilter.ImageUrl = objPageUtils.BuildImagePath("admin/showFilter.gif", False, NothingTypes.None, False, "")

            'Sets Flipping buttons for Item Find
            switchFind.NavigateUrl = "javascript:flipFind('" & groupList.ClientID & "','" & imgFind.ClientID & "');"
            groupList.Attributes.Add("style", "display:none;")
            imgFind.ImageUrl = objPageUtils.BuildImagePath("admin/showFind.gif", False, NothingTypes.None, False, "")

            'Set Flipping button for Group Table
            showPanel.NavigateUrl = "javascript:flipBar('" & tablePanel.ClientID & "','" & imgPanel.ClientID & "');"
            ' Chooses the panel's first state from curGroupID. For example, "5" shows the panel
            ' with the collapse image, while "-1", "0" or "abc" hides it with the expand image. On
            ' a first request this runs before BindData sets curGroupID, so BindData opens the
            ' panel itself after a group loads.
            If IsNumeric(curGroupID.Text) AndAlso CInt(curGroupID.Text) > 0 Then
                tablePanel.Attributes.Add("style", "display:block;")
                imgPanel.ImageUrl = objPageUtils.BuildImagePath("misc/colBar.gif", False, NothingTypes.None, False, "")
            Else
                tablePanel.Attributes.Add("style", "display:none;")
                imgPanel.ImageUrl = objPageUtils.BuildImagePath("misc/expBar.gif", False, NothingTypes.None, False, "")
            End If

            'Set Flipping buttons for Group Element  List
            showGroupListing.NavigateUrl = "javascript:flipList('" & tblGroupEdit.ClientID & "','" & tblGroupList.ClientID & "');"
            imgUListing.ImageUrl = objPageUtils.BuildImagePath("admin/previewList.gif", False, NothingTypes.None, False, "")

            'Set Flipping buttons for Item Element List
            showItemListing.NavigateUrl = "javascript:flipList('" & tblItemEdit.ClientID & "','" & tblItemList.ClientID & "');"
            imgIListing.ImageUrl = objPageUtils.BuildImagePath("admin/previewList.gif", False, NothingTypes.None, False, "")

            'New and Save Groups
            addGroup.ImageUrl = objPageUtils.BuildImagePath("admin/new.gif", False, NothingTypes.None, False, "")
            addItem.ImageUrl = objPageUtils.BuildImagePath("admin/new.gif", False, NothingTypes.None, False, "")

            imgIItem.ImageUrl = objPageUtils.BuildImagePath("admin/previewList.gif", False, NothingTypes.None, False, "")
            ' This link swaps the group list with the item list. The other two flipList links swap
            ' an editor with its list.
            showIItemListing.NavigateUrl = "javascript:flipList('" & tblGroupList.ClientID & "','" & tblItemList.ClientID & "');"

            updateGroup.ImageUrl = objPageUtils.BuildImagePath("admin/save.gif", False, NothingTypes.None, False, "")
            cancelGroup.ImageUrl = objPageUtils.BuildImagePath("admin/cancel.gif", False, NothingTypes.None, False, "")


            updateItem.ImageUrl = objPageUtils.BuildImagePath("admin/save.gif", False, NothingTypes.None, False, "")

            cancelItem.ImageUrl = objPageUtils.BuildImagePath("admin/cancel.gif", False, NothingTypes.None, False, "")

            'Set Paging Images
            Firstbutton.ImageUrl = objPageUtils.BuildImagePath("misc/first.gif", False, NothingTypes.None, False, "")
            Prevbutton.ImageUrl = objPageUtils.BuildImagePath("misc/prev.gif", False, NothingTypes.None, False, "")
            Nextbutton.ImageUrl = objPageUtils.BuildImagePath("misc/next.gif", False, NothingTypes.None, False, "")
            Lastbutton.ImageUrl = objPageUtils.BuildImagePath("misc/last.gif", False, NothingTypes.None, False, "")

            ' Item navigation starts disabled and shows the "Off" images. Nothing in SetFlip turns
            ' it back on.
            prevItem.ImageUrl = objPageUtils.BuildImagePath("misc/prevOff.gif", False, NothingTypes.None, False, "") : prevItem.Enabled = False
            nextItem.ImageUrl = objPageUtils.BuildImagePath("misc/nextOff.gif", False, NothingTypes.None, False, "") : nextItem.Enabled = False

            FirstIbutton.ImageUrl = objPageUtils.BuildImagePath("misc/first.gif", False, NothingTypes.None, False, "")
            PrevIbutton.ImageUrl = objPageUtils.BuildImagePath("misc/prev.gif", False, NothingTypes.None, False, "")
            NextIbutton.ImageUrl = objPageUtils.BuildImagePath("misc/next.gif", False, NothingTypes.None, False, "")
            LastIbutton.ImageUrl = objPageUtils.BuildImagePath("misc/last.gif", False, NothingTypes.None, False, "")
        End Sub

        ''' <summary>
        ''' Hides the group editor, the item list and the item editor. tblGroupList and tablePanel
        ''' are not touched. curItemID is reset to -1 so no item stays selected.
        ''' </summary>
        Private Sub CloseLists()
            'Closes Lists by hidding them from the visitor
            tblGroupEdit.Visible = False
            tblItemList.Visible = False
            tblItemEdit.Visible = False
            curItemID.Text = -1
        End Sub

        ''' <summary>
        ''' An empty message hides both message areas. Any other text is shown in both areas with
        ''' the same type, which defaults to Failure. The call reads aMessage.Length, so it expects
        ''' a string that is not Nothing.
        ''' </summary>
        Public Sub setMessage(ByVal aMessage As String, Optional ByVal typMessage As beldaVan.TypMessages = beldaVan.TypMessages.Failure)
            If aMessage.Length = 0 Then
                SystemMSG1.Visible = False
                SystemMSG2.Visible = False
            Else
                SystemMSG1.Visible = True
                theMessage.TextMessage = aMessage
                theMessage.MessageType = typMessage
                SystemMSG2.Visible = True
                theMessage2.TextMessage = aMessage
                theMessage2.MessageType = typMessage
            End If
        End Sub

        ''' <summary>
        ''' Any exception from setup is published with the request context and then swallowed, so
        ''' the page still renders from whatever state it reached.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                'Initialize TabSet for entry into Groups
                SetTabGroup()
                SetTabItem()

                'Setup Scripts for expanding and collapsing bars
                SetFlip()

                ' The first-request setup runs only when the page is not posting back. On
                ' postbacks the controls keep their state from view state.
                If Not Page.IsPostBack Then
                    'Hide Information Messages
                    SystemMSG1.Visible = False
                    SystemMSG2.Visible = False

                    'Ensures that Group and Item Lists and Editors are hidden.
                    CloseLists()

                    'Binds data to associations grid
                    BindData()
                End If
            Catch exc As Exception
                ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
            End Try

        End Sub
#End Region

#Region " Initializing Group Data "
        ''' <summary>
        ''' Page_Load calls this only when the page is not posting back, so the IsPostBack check
        ''' below is always passed on that path.
        ''' </summary>
        Private Sub BindData()
            Try
                ' The request key is the Code of the "Group" section type. For example, a value of
                ' "12" becomes curGroupID "12". A missing key or a non-numeric value leaves
                ' curGroupID as it was.
                If Not Page.IsPostBack Then
                    'If the Page is not in postback then
                    If _
                        Not Me.Request(portalModule.SectionTypes.Section("Group").Code) Is Nothing _
                        AndAlso IsNumeric(Me.Request(portalModule.SectionTypes.Section("Group").Code)) Then

                        'If data is passed for a Group then query database and set fields for that group.
                        curGroupID.Text = Me.Request(portalModule.SectionTypes.Section("Group").Code)
                    End If
                End If

                ' For a positive ID, LoadGroup fills gPanel. Only when it returns True is the
                ' panel opened with the collapse image and IsInfo shown. If it returns False, the
                ' panel keeps the state SetFlip gave it, and IsInfo and NoInfo stay unchanged.
                If IsNumeric(curGroupID.Text) AndAlso CInt(curGroupID.Text) > 0 Then
                    'If a Group ID is present then populate data
                    If gPanel.LoadGroup(CInt(curGroupID.Text), "", False) Then
                        tablePanel.Attributes.Add("style", "display:block;")
                        imgPanel.ImageUrl = objPageUtils.BuildImagePath("misc/colBar.gif", False, NothingTypes.None, False, "")
                        IsInfo.Visible = True : NoInfo.Visible = False     'Shows Group Panel if in Edit Mode.
                    End If
                Else
                    'if a Group ID is not present then set to "Add Mode"
                    curGroupID.Text = "-1"
                    IsInfo.Visible = False : NoInfo.Visible = True         '  Sets Warning Message, not Edit Mode.
                End If

                ' The listings are built in both edit mode and add mode, after curGroupID is
                ' settled.
                GroupListings()
            Catch exc As Exception
                ' Failures here are published without being rethrown, just as in Page_Load.
                ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub
#End Region

    End Class

End Namespace
