' Displays a paged, styled list of links that belong to one group. LoadGroup(Integer) finds the
' group row, either in the cached "Group" section or through the hub's single-group reader, and
' passes it to LoadGroup(DataRowView). That overload checks access, copies the group's titles,
' images, widths, styles and table settings into fields and controls, and then calls
' GroupListings. GroupListings pages the link rows through a PagedDataSource and binds the
' repeater, whose ItemDataBound handler styles each row from those fields. The group id and page
' index live in ViewState, so the pager and resize postbacks reload everything through
' LoadGroup(IDGroup). SetObjects must run before any of this, because the helper objects start as
' Nothing.
Imports beldaVan.Support.errManagement
Imports NetAspect = Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports beldaVan.Core.Support
Imports beldaVan.Support

Namespace BrivaVan.Control
	''' <summary>
	''' A user control that is loaded by calling LoadGroup, which can be called more than once per
	''' request because pager clicks call it again.
	''' </summary>
	Public Class GroupListControl
        Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

        ''' <summary>
        ''' Rebuilt on every GroupListings call. PagerButtonClick reads its CurrentPageIndex and
        ''' PageCount to work out the next page, so it holds whatever the last GroupListings run in
        ''' this request left there.
        ''' </summary>
        Dim dv As System.Web.UI.WebControls.PagedDataSource
        ''' <summary>
        ''' The number of link rows in the sorted view for the whole group, not just the current
        ''' page. It drives the "item(s) found" label.
        ''' </summary>
        Private ResultCount As Integer
        ''' <summary>
        ''' Column widths copied from the group row. ItemDataBound applies them to each item's cells
        ''' only when they are greater than zero.
        ''' </summary>
        Dim widthName As Integer
        Dim widthDesc As Integer
        ''' <summary>
        ''' When True, ItemDataBound passes each item's description text to the glossary
        ''' auto-activation call.
        ''' </summary>
        Dim autoActivate As Boolean
        ''' <summary>
        ''' Group-wide CSS classes for the title, description and image cells. Each is used only
        ''' when the item row's own class column is empty.
        ''' </summary>
        Dim cssName As String
        Dim cssDesc As String
        Dim cssImage As String
        ''' <summary>
        ''' The base page size taken from the group row. GroupListings replaces 0 with 10, and on
        ''' postbacks it multiplies this by the per-page dropdown value.
        ''' </summary>
        Dim numElements As Integer
        ''' <summary>
        ''' Two class names that ItemDataBound alternates between rows, which gives the striped
        ''' look.
        ''' </summary>
        Dim AltColor1 As String
        Dim AltColor2 As String
        Dim HasLoaded As Boolean
        ''' <summary>
        ''' Switched after each styled row. It starts False, so the first bound row gets AltColor2,
        ''' the second AltColor1, and so on.
        ''' </summary>
        Dim FlipStyle As Boolean
        ''' <summary>
        ''' A group-wide hover class. A row's own cssHighlight value takes precedence over it.
        ''' </summary>
        Dim cssHighlight As String
        Dim objUtils As PriteLix.Support.DBConvertNulls
        Dim objHub As BrivaVan.Data.Hub
        Dim objControlUtils As beldaVan.Support.DropDowns
        Dim objPageUtils As beldaVan.Support.Utilities
        ''' <summary>
        ''' Read from the request items when the control is constructed. It provides the cached
        ''' helper objects and the section types used for lookups and titles.
        ''' </summary>
        Private _portalSettings As beldaVan.Settings.PortalSettings = HttpContext.Current.Items("PortalSettings")

        ''' <summary>
        ''' Stored in ViewState under the control's UniqueID, so several instances on one page keep
        ''' separate values. When nothing is stored, the getter returns 0, which LoadGroup treats as
        ''' "no group".
        ''' </summary>
        Public Property IDGroup() As Integer
            Get
                Return ViewState(Me.UniqueID & "_IDGroup")
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_IDGroup") = Value
            End Set
        End Property

        ''' <summary>
        ''' The getter creates the title label if it is missing. The setter replaces the label only
        ''' when one already exists, so an assignment made while the field is still Nothing is
        ''' ignored.
        ''' </summary>
        Public Property SetTitle() As Label
            Get
                If lblNodeTitle Is Nothing Then
                    lblNodeTitle = New Label
                End If
                Return lblNodeTitle
            End Get
            Set(ByVal Value As Label)

                If Not lblNodeTitle Is Nothing Then
                    lblNodeTitle = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Written by PagerButtonClick and read by GroupListings only on postbacks. On a first
        ''' request the page always starts at 0 whatever is stored here.
        ''' </summary>
        Public Property PageIndex() As Integer
            Get
                Return ViewState(Me.UniqueID & "_PageIndex")
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_PageIndex") = Value
            End Set
        End Property

		'NOTE: The following placeholder declaration is required by the Web Form Designer.
		'Do not delete or move it.
		Private designerPlaceholderDeclaration As System.Object

		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()	'handle gui controls here.

		End Sub

#End Region

#Region " Private Declairations "
		''' <summary>
		''' Guards SetObjects so its work runs once per control instance, even though Init and both
		''' LoadGroup overloads call it.
		''' </summary>
		Private _IsLoaded As Boolean = False
#End Region

		Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'Put user code to initialize the page here
            InitializeComponent()
            ' Runs at Init so the helper objects are ready before Page_Load uses objPageUtils.
            SetObjects()
        End Sub

        ''' <summary>
        ''' Gets the shared Dropdowns, Utilities and Hub helpers from the portal settings under
        ''' fixed keys, and builds and stores each one only when ReadObject reports it missing. It
        ''' then creates a new instance for every control field that is still Nothing, so the later
        ''' code can set properties on them without checking.
        ''' </summary>
        Private Sub SetObjects()
            If Not _IsLoaded Then
                _IsLoaded = True
                ' ReadObject fills the ByRef variable and returns True on a hit. On a miss,
                ' SetObject stores the newly built object and its return value is kept. All three
                ' helpers are built from the connection string in Context.Items.
                If Not _portalSettings.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
                    objControlUtils = _portalSettings.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Context.Request), 0)
                End If
                If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
                    objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Context.Request, Context.Application, Context.Server), 0)
                End If
                If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                    objHub = _portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")), 0)
                End If
                If headerTitle Is Nothing Then headerTitle = New Label
                If headerDescription Is Nothing Then headerDescription = New Label
                If tblGroup Is Nothing Then tblGroup = New HtmlTable
                If rowHeader Is Nothing Then rowHeader = New HtmlTableRow
                If cellHicon Is Nothing Then cellHicon = New HtmlTableCell
                If cellHtitle Is Nothing Then cellHtitle = New HtmlTableCell
                If cellHdesc Is Nothing Then cellHdesc = New HtmlTableCell
                If iconGroup Is Nothing Then iconGroup = New Image
                If rowDescription Is Nothing Then rowDescription = New HtmlTableRow
                If rowImage Is Nothing Then rowImage = New HtmlTableRow
                If lblNodeTitle Is Nothing Then lblNodeTitle = New Label
                If lblDescription Is Nothing Then lblDescription = New Label
                If imgGroup Is Nothing Then imgGroup = New Image
                If lblPageCount Is Nothing Then lblPageCount = New Label
                If RecordCount Is Nothing Then RecordCount = New Label
                If lblNoRecords_1 Is Nothing Then lblNoRecords_1 = New Label
                If lblNoRecords_2 Is Nothing Then lblNoRecords_2 = New HyperLink
                If GroupRepeater Is Nothing Then GroupRepeater = New Repeater
                If ps Is Nothing Then ps = New DropDownList
                If updatebutton Is Nothing Then updatebutton = New LinkButton
                If Firstbutton Is Nothing Then Firstbutton = New LinkButton
                If Prevbutton Is Nothing Then Prevbutton = New LinkButton
                If Nextbutton Is Nothing Then Nextbutton = New LinkButton
                If Lastbutton Is Nothing Then Lastbutton = New LinkButton
                If rowTitle Is Nothing Then rowTitle = New HtmlTableRow
                If PageOptions Is Nothing Then PageOptions = New HtmlTableRow
            End If
        End Sub

		''' <summary>
		''' The flip-display script is registered under one key, so several instances of this
		''' control add it to the page only once.
		''' </summary>
		Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            If Not Page.IsStartupScriptRegistered("flipDisplayScript") Then
                Page.RegisterStartupScript("flipDisplayScript", objPageUtils.Scripts.flipDisplay())
            End If
            If Not Page.IsPostBack Then
                ' Image scanning runs only on the first request, not on postbacks.
                objPageUtils.ScanExistingImages(Me.Controls)
            End If
        End Sub

        ''' <summary>
        ''' Returns False for an id of zero or less, or for an id that cannot be found. Otherwise it
        ''' returns whatever the DataRowView overload returns. The group id is saved to ViewState
        ''' first, so pager postbacks can reload the same group even when no group is found.
        ''' </summary>
        Public Function LoadGroup(ByVal GroupID As Integer) As Boolean
            ' Initialize at True
            Dim bolLoadGroup As Boolean = True
            SetObjects()
            ' Set Group ID Now
            Me.IDGroup = GroupID

            ' Now we check if group exists
            Dim srGroupItem As DataRowView
            Dim existsGroup As Boolean = False
            ' An id of zero or less skips both lookups and leaves the controls as they are.
            If Me.IDGroup > 0 Then
                HasLoaded = True
                ' The cached section is tried first. ReadSection fills srGroupItem by reference
                ' when it finds the row.
                existsGroup = _portalSettings.SectionTypes.Section("Group", True).ReadSection(Me.IDGroup, srGroupItem)
                If existsGroup Then
                    bolLoadGroup = LoadGroup(srGroupItem)
                Else
                    ' On a cache miss, one row is read from the database, stored in the section
                    ' cache by StoreSingleSection, and the stored row is then loaded. Later calls
                    ' for the same id can therefore hit the cache.
                    Dim drGroup As SqlClient.SqlDataReader
                    drGroup = objHub.Group.GetSingleGroups(Me.IDGroup)
                    If Not drGroup Is Nothing AndAlso drGroup.Read Then
                        bolLoadGroup = LoadGroup(_portalSettings.SectionTypes.Section("Group", True).StoreSingleSection(drGroup, False))
                    Else
                        If Not lblNodeTitle Is Nothing Then lblNodeTitle.Text = "Group not found"
                        iconGroup.Visible = False
                        imgGroup.Visible = False
                        bolLoadGroup = False
                    End If
                    ' The reader is closed in both the found and the not-found branches.
                    If Not drGroup Is Nothing Then drGroup.Close()
                End If
            Else
                bolLoadGroup = False
            End If

            Return bolLoadGroup
        End Function

		''' <summary>
		''' Fills the control only when AllowAccess returns -2 or lower, and returns True only in
		''' that case. If access is refused or an exception is thrown, the function falls through
		''' and returns the default False. Exceptions are published rather than rethrown.
		''' </summary>
		Public Function LoadGroup(ByRef srGroup As DataRowView) As Boolean
			Try
                SetObjects()
                Dim objUser As beldaVan.Security.UserProfile = Context.Items("System.User")
                Dim AccessCode As Integer = 0
                If objUser.AllowAccess(_portalSettings.SectionTypes.Section("Group").Value, CType(srGroup("IDGroups"), Integer), objUser.UserID, CType(srGroup("AuthorizedViewRoles"), String), False, False, 0, 0, "", False, True) <= -2 Then


                    If Not lblNodeTitle Is Nothing Then lblNodeTitle.Text = CType(srGroup("Title"), String)
                    If Not rowTitle Is Nothing Then rowTitle.Visible = CBool(srGroup("ShowTitle"))
                    If Not lblDescription Is Nothing Then lblDescription.Text = CType(srGroup("Description"), String)
                    If Not rowDescription Is Nothing Then rowDescription.Visible = CBool(srGroup("ShowDesc"))
                    ' The image row's visibility below reads imgGroup.Visible as it stands after
                    ' this BuildImagePath call.
                    If Not imgGroup Is Nothing Then imgGroup.ImageUrl = objPageUtils.BuildImagePath(CStr(srGroup("imgName")), imgGroup.Visible, NothingTypes.NonSpecific, False, "")
                    If Not iconGroup Is Nothing Then iconGroup.ImageUrl = objPageUtils.BuildImagePath(CStr(srGroup("gIcon")), iconGroup.Visible, NothingTypes.NonSpecific, False, "")
                    ' The image row is shown only if the image is visible and the group's
                    ' ShowImage flag is set.
                    If Not rowImage Is Nothing Then
                        If imgGroup.Visible Then
                            rowImage.Visible = CBool(srGroup("ShowImage"))
                        Else
                            rowImage.Visible = False
                        End If
                    End If

                    ' Set Column Widths
                    If Not cellHtitle Is Nothing Then
                        ' The header cell width is set only for a positive NameWidth, so 0 keeps
                        ' the width from the markup. widthName is stored either way and is reused
                        ' for each item's title cell.
                        If TypeOf cellHtitle Is HtmlTableCell AndAlso srGroup("NameWidth") > 0 Then
                            CType(cellHtitle, HtmlTableCell).Width = CStr(srGroup("NameWidth"))
                        End If
                        widthName = CInt(srGroup("NameWidth"))
                    End If
                    If Not headerTitle Is Nothing Then headerTitle.Text = CType(srGroup("NameField"), String)
                    If Not cellHdesc Is Nothing Then
                        If TypeOf cellHdesc Is HtmlTableCell AndAlso srGroup("DescWidth") > 0 Then
                            CType(cellHdesc, HtmlTableCell).Width = CStr(srGroup("DescWidth"))
                        End If
                        widthDesc = CInt(srGroup("DescWidth"))
                    End If
                    If Not headerDescription Is Nothing Then headerDescription.Text = CType(srGroup("DescField"), String)
                    ' Set Table Stuff Here
                    numElements = CInt(srGroup("numElements"))
                    cssName = CStr(srGroup("cssName"))
                    cssDesc = CStr(srGroup("cssDesc"))
                    cssImage = CStr(srGroup("cssImage"))
                    AltColor1 = CStr(srGroup("AltColor1"))
                    AltColor2 = CStr(srGroup("AltColor2"))
                    cssHighlight = CStr(srGroup("cssHighlight"))
                    autoActivate = CBool(srGroup("autoActivate"))
                    ' rowHeader is used here without a null check, which relies on SetObjects
                    ' having created it.
                    rowHeader.Visible = CBool(srGroup("ShowHeader"))
                    If Not tblGroup Is Nothing Then
                        If TypeOf tblGroup Is HtmlTable Then
                            CType(tblGroup, HtmlTable).CellPadding = CType(srGroup("cellPadding"), Integer)
                            CType(tblGroup, HtmlTable).CellSpacing = CType(srGroup("cellSpacing"), Integer)
                        End If
                    End If

                    ' Loads Datagrid up
                    GroupListings()
                    Return True
                End If
            Catch ex As System.Exception
                NetAspect.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
		End Function

#Region " Build up the pager"
		'********************************************************************
		'Pager controls
		'********************************************************************
		Private Sub GroupListings()

			'First load up the dataset and load it up into our datagrid
            Dim dsGroup As DataSet = objHub.Group.GetGroupLinkDS(IDGroup, True)
            ' Uses the first table of the returned dataset, sorted by its "Sort" column, so the
            ' paging follows that order.
            Dim dvGroup As New DataView(dsGroup.Tables(0))
            dvGroup.Sort = "Sort"
            dv = New PagedDataSource
            ResultCount = dvGroup.Count
            RecordCount.Visible = True
            ' Produces singular or plural text. For example, 1 row gives "1 item found" and 7 rows
            ' give "7 items found". With zero rows the label is hidden.
            If ResultCount > 0 Then
                If ResultCount = 1 Then
                    RecordCount.Text = ResultCount & " item found"
                Else
                    RecordCount.Text = ResultCount & " items found"
                End If
            Else
				RecordCount.Visible = False
			End If
            If numElements = 0 Then numElements = 10
            ' Rebuilds the per-page dropdown around its current selection, which becomes 0 if it
            ' cannot be parsed, using numElements as the base count.
            beldaVan.Core.Support.DropDowns.PerPageDropdown(ps, beldaVan.Settings.PortalSettings.ReturnInt(ps.SelectedValue, 0), numElements, 20, " items/page")
            dv.DataSource = dvGroup
            dv.AllowPaging = True
            ' On a first request a page holds numElements rows and starts at page 0. On a postback
            ' the page size is the dropdown value (1 if it cannot be parsed) times numElements.
            ' For example, a value of 3 with numElements 10 gives 30 rows per page.
            If Not Page.IsPostBack Then
                dv.PageSize = numElements
                dv.CurrentPageIndex = 0
            Else
                dv.PageSize = beldaVan.Settings.PortalSettings.ReturnInt(ps.SelectedValue, 1) * numElements
                ' Keeps the stored index inside the page range after the page size grows. For
                ' example, 45 rows at 30 per page give a PageCount of 2, so a stored PageIndex of
                ' 3 becomes page 1.
                If PageIndex >= dv.PageCount Then
                    dv.CurrentPageIndex = dv.PageCount - 1
                Else
                    dv.CurrentPageIndex = PageIndex
                End If
            End If

            ' dv.Count is the number of rows on the current page. Zero here means the group has no
            ' links.
            If dv.Count > 0 Then
                GroupRepeater.Visible = True
                'Needed to be placed here because some people add properites after it loads
                'that changes the outcome of the picture size outcome
                If dv.CurrentPageIndex <> 0 Then
                    Firstbutton.Visible = True
                    Prevbutton.Visible = True
                    Firstbutton.CommandArgument = "0"
                    Prevbutton.CommandArgument = "prev"
                Else
                    Firstbutton.Visible = False
                    Prevbutton.Visible = False
                End If
                ' Next and Last are shown only when the current page is before the last one.
                If dv.CurrentPageIndex < dv.PageCount - 1 Then
                    Nextbutton.Visible = True
                    Lastbutton.Visible = True
                    Nextbutton.CommandArgument = "next"
                    Lastbutton.CommandArgument = "last"
                Else
                    Nextbutton.Visible = False
                    Lastbutton.Visible = False
                End If
                PageOptions.Visible = True
                ps.Visible = True
                lblNoRecords_1.Visible = False
                GroupRepeater.DataSource = dv
                GroupRepeater.DataBind()
            Else
                ' With no rows, the pager row stays visible but every navigation button is hidden,
                ' and the no-records label is shown instead of the repeater.
                PageOptions.Visible = True
                Firstbutton.Visible = False
                Prevbutton.Visible = False
                Nextbutton.Visible = False
                Lastbutton.Visible = False
                lblNoRecords_1.Visible = True
                GroupRepeater.Visible = False
            End If
        End Sub

		''' <summary>
		''' Turns the clicked button's CommandArgument into a new PageIndex, then reloads the group
		''' so that GroupListings applies it. "next" and "prev" move only within range. For example,
		''' on page 1 of 3 pages "next" sets 2, and on page 0 "prev" changes nothing. "last" sets
		''' PageCount-1, and any other value, including "0", resets to the first page.
		''' </summary>
		Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
			' The CommandArgument is read through late binding on sender, which works because only
			' LinkButtons are wired to this handler.
			Dim arg As String = CStr(sender.CommandArgument)
			Select Case arg
				Case "next" : If dv.CurrentPageIndex < (dv.PageCount - 1) Then PageIndex = dv.CurrentPageIndex + 1
                Case "prev" : If dv.CurrentPageIndex > 0 Then PageIndex = dv.CurrentPageIndex - 1
                Case "last" : PageIndex = dv.PageCount - 1
                Case Else : PageIndex = 0
            End Select
            LoadGroup(IDGroup)
        End Sub

        ''' <summary>
        ''' Reloading recomputes the page size from the per-page dropdown. GroupListings then clamps
        ''' the stored page index to the new page count.
        ''' </summary>
        Private Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click
            LoadGroup(IDGroup)
        End Sub

        Private Sub GroupRepeater_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles GroupRepeater.ItemDataBound
            Dim strURL As String
            Try
                ' Header, footer and separator items are skipped. Only data rows are styled.
                If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                    Dim mainIcon As HyperLink = e.Item.FindControl("groupIcon")
                    Dim medIcon As HyperLink = e.Item.FindControl("groupMedIcon")
                    Dim titleLink As HyperLink = e.Item.FindControl("groupTitle")
                    Dim descLabel As Label = e.Item.FindControl("groupDescription")
                    Dim rowContainer As HtmlContainerControl = e.Item.FindControl("rowRepeater")
                    Dim cellImage As HtmlContainerControl = e.Item.FindControl("cellImage")
                    Dim cellTitle As HtmlContainerControl = e.Item.FindControl("cellTitle")
                    Dim cellDesc As HtmlContainerControl = e.Item.FindControl("cellDesc")

                    Try
                        rowContainer = e.Item.FindControl("rowRepeater")

                        ' Hover handlers are added only when a group-level or row-level highlight
                        ' class exists. The onmouseout class must match the class assigned just
                        ' below, which is why both tests read FlipStyle before it is switched.
                        If Not IsNothing(rowContainer) Then
                            'Sets up Highlight
                            If cssHighlight.Length > 0 Or CStr(DataBinder.Eval(e.Item.DataItem, "cssHighlight")).Length > 0 Then
                                'If item highlight is longer than the original cssHighlight then use it.
                                If CStr(DataBinder.Eval(e.Item.DataItem, "cssHighlight")).Length > 0 Then
                                    rowContainer.Attributes.Add("onmouseover", "this.className='" & DataBinder.Eval(e.Item.DataItem, "cssHighlight") & "'")
                                Else
                                    rowContainer.Attributes.Add("onmouseover", "this.className='" & cssHighlight & "'")
                                End If

                                If FlipStyle Then
                                    rowContainer.Attributes.Add("onmouseout", "this.className='" & AltColor1 & "'")
                                Else
                                    rowContainer.Attributes.Add("onmouseout", "this.className='" & AltColor2 & "'")
                                End If
                            End If
                            If FlipStyle Then
                                rowContainer.Attributes.Add("class", AltColor1)
                            Else
                                rowContainer.Attributes.Add("class", AltColor2)
                            End If
                            ' Switched only when the row container exists, so templates without
                            ' "rowRepeater" do not affect the striping.
                            FlipStyle = Not FlipStyle
                        End If
                    Catch ex As System.Exception
                        ' A styling failure is published and binding continues with the cell and
                        ' link setup below.
                        NetAspect.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                    End Try

                    ' When the template has a title cell, the class and width go on the cell.
                    ' Otherwise the class goes on the title hyperlink. In both cases the row's own
                    ' cssName overrides the group default.
                    If Not cellTitle Is Nothing Then
                        If DataBinder.Eval(e.Item.DataItem, "cssName") <> "" Then
                            cellTitle.Attributes.Add("CLASS", CStr(DataBinder.Eval(e.Item.DataItem, "cssName")))
                        ElseIf Not cssName Is Nothing Then
                            If cssName.Length > 0 Then
                                cellTitle.Attributes.Add("CLASS", cssName)
                            End If
                        End If
                        If TypeOf cellTitle Is HtmlTableCell AndAlso widthName > 0 Then
                            CType(cellTitle, HtmlTableCell).Width = CStr(widthName)
                        End If
                    Else
                        If Not titleLink Is Nothing Then
                            If DataBinder.Eval(e.Item.DataItem, "cssName") <> "" Then
                                titleLink.CssClass = CStr(DataBinder.Eval(e.Item.DataItem, "cssName"))
                            ElseIf Not cssName Is Nothing Then
                                If cssName.Length > 0 Then
                                    titleLink.CssClass = cssName
                                End If
                            End If
                        End If
                    End If
                    ' Uses the same precedence as the title. The row's cssDesc wins, then the
                    ' group's cssDesc, and the width is applied only to a table cell when
                    ' widthDesc is greater than zero.
                    If Not cellDesc Is Nothing Then
                        If DataBinder.Eval(e.Item.DataItem, "cssDesc") <> "" Then
                            cellDesc.Attributes.Add("CLASS", CStr(DataBinder.Eval(e.Item.DataItem, "cssDesc")))
                        Else
                            If cssDesc.Length > 0 Then
                                cellDesc.Attributes.Add("CLASS", cssDesc)
                            End If
                        End If
                        If TypeOf cellDesc Is HtmlTableCell AndAlso widthDesc > 0 Then
                            CType(cellDesc, HtmlTableCell).Width = CStr(widthDesc)
                        End If
                    Else
                        If Not descLabel Is Nothing Then
                            If DataBinder.Eval(e.Item.DataItem, "cssDesc") <> "" Then
                                descLabel.CssClass = CStr(DataBinder.Eval(e.Item.DataItem, "cssDesc"))
                            ElseIf Not cssDesc Is Nothing Then
                                If cssDesc.Length > 0 Then
                                    descLabel.CssClass = cssDesc
                                End If
                            End If
                        End If
                    End If

                    ' The image cell takes the row's cssImage if it is set, otherwise the group's
                    ' cssImage when that is non-empty.
                    If Not cellImage Is Nothing Then
                        If DataBinder.Eval(e.Item.DataItem, "cssImage") <> "" Then
                            cellImage.Attributes.Add("CLASS", CStr(DataBinder.Eval(e.Item.DataItem, "cssImage")))
                        ElseIf cssImage.Length > 0 Then
                            cellImage.Attributes.Add("CLASS", cssImage)
                        End If
                    End If

                    ' ShortTitle is used as the title when it is present. A title is derived only
                    ' when ShortTitle is empty and GroupType is positive.
                    Dim strTitle As String = CStr(DataBinder.Eval(e.Item.DataItem, "ShortTitle"))

                    If DataBinder.Eval(e.Item.DataItem, "GroupType") > 0 And strTitle.Length = 0 Then
                        ' A GroupItemID of zero or less links to the whole section, so the title
                        ' becomes "All " followed by the section title. Otherwise the specific
                        ' item's title is looked up.
                        If DataBinder.Eval(e.Item.DataItem, "GroupItemID") <= 0 Then
                            strTitle = "All " & _portalSettings.SectionTypes.Section(CInt(DataBinder.Eval(e.Item.DataItem, "GroupType")), True).Title
                        Else
                            strTitle = _portalSettings.SectionTypes.Section(CInt(DataBinder.Eval(e.Item.DataItem, "GroupType")), True).GetSectionTitle(CInt(DataBinder.Eval(e.Item.DataItem, "GroupItemID")), "")
                        End If
                    End If

                    ' Built once from the row's link fields and shared by the icon and the title
                    ' link, so both point to the same target.
                    strURL = objPageUtils.BuildLink(CBool(DataBinder.Eval(e.Item.DataItem, "gInternal")), CInt(DataBinder.Eval(e.Item.DataItem, "GroupType")), CInt(DataBinder.Eval(e.Item.DataItem, "GroupItemID")), CInt(DataBinder.Eval(e.Item.DataItem, "gElementsID")), CInt(DataBinder.Eval(e.Item.DataItem, "gTabID")), CStr(DataBinder.Eval(e.Item.DataItem, "gURL")), CInt(DataBinder.Eval(e.Item.DataItem, "gPortalID")), CStr(DataBinder.Eval(e.Item.DataItem, "AppendVars")), True)

                    If Not mainIcon Is Nothing Then
                        ' The icon's tooltip is set to the same title as the link text.
                        mainIcon.ImageUrl = objPageUtils.BuildImagePath(CStr(DataBinder.Eval(e.Item.DataItem, "gIcon")), mainIcon.Visible, NothingTypes.NonSpecific, False, "")
                        mainIcon.ToolTip = strTitle
                        mainIcon.NavigateUrl = strURL
                    End If

                    If Not titleLink Is Nothing Then
                        titleLink.Text = strTitle
                        titleLink.NavigateUrl = strURL
                    End If

                    If Not descLabel Is Nothing Then
                        descLabel.Text = CType(DataBinder.Eval(e.Item.DataItem, "Description"), String)
                        If autoActivate Then
                            'This is where autoActivate would lie
                            objHub.Glossary.AutoActivateText(descLabel.Text, _portalSettings.SectionTypes, "a", CInt(Context.Items("System.PortalID")), "linkwords", New String() {"a", "option"})
                        End If
                    End If
                End If
            Catch ex As System.Exception
                ' Any failure in this row is published and swallowed, so the remaining rows still
                ' bind.
                NetAspect.ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub
#End Region

    End Class
End Namespace
