' Shows one configured glossary list as a paged, filterable word grid with an alphabet bar, a
' type-filter dropdown and a type-ahead lookup box. Page_Init reads or creates the shared
' dropdown, utility and data-hub helpers that later steps rely on. On the first request Page_Load
' calls BindGlossaryData directly. On postbacks it first recovers the filter and the letter from
' the hidden labels and posted fields, then rebuilds the lookup box's server state.
' BindGlossaryData reads the list settings, fills the labels that carry state across postbacks,
' loads the words and pages the grid. Its DataBind then raises wordGrid_ItemDataBound for each
' row, which uses the dvWords view loaded just before binding.
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel

Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports beldaVan.Core.Support
Imports beldaVan.Support

Imports beldaVan.Core.Support.NothingTypes
Imports BrivaVan
Imports beldaVan.Control
Imports PriteLix.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.Desktop

	Public Class Glossary
		Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

		'This call is required by the Web Form Designer.
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

		End Sub

		Protected WithEvents lblUnFilter As System.Web.UI.WebControls.HyperLink
		Protected WithEvents CurListType As System.Web.UI.WebControls.Label
		Protected WithEvents CurTreeID As System.Web.UI.WebControls.Label
        Protected WithEvents CurItemID As System.Web.UI.WebControls.Label
		Protected WithEvents CommonURL As System.Web.UI.WebControls.Label
		Protected WithEvents varChar As System.Web.UI.WebControls.Label
        Protected WithEvents igFilter As System.Web.UI.WebControls.Label
        Protected WithEvents rowChar As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents AlphaControl As beldaVan.Control.AlphaList
		Protected WithEvents curPortalID As System.Web.UI.WebControls.Label
		Protected WithEvents LookupTerms As beldaVan.Control.DbCombo

        Protected WithEvents lblNodeTitle As System.Web.UI.WebControls.Label
        Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
        Protected WithEvents RecordCount As System.Web.UI.WebControls.Label

        Protected WithEvents theChar As System.Web.UI.WebControls.Label
        Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
		Protected WithEvents lblNoRecords_2 As System.Web.UI.WebControls.HyperLink
        Protected WithEvents wordGrid As System.Web.UI.WebControls.DataGrid
        Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
		Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
		Protected WithEvents wordFilter As System.Web.UI.WebControls.DropDownList
		Protected WithEvents wordbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents curFilter As System.Web.UI.WebControls.Label
        Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton

        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlContainerControl

        Protected WithEvents cntGlossary As System.Web.UI.HtmlControls.HtmlTable

        Private designerPlaceholderDeclaration As System.Object
#End Region

		''' <summary>
		''' Id of a single selected word. Zero means none, so BindGlossaryData loads the whole list;
		''' any other value makes it load only that word.
		''' </summary>
		Dim mvarIID As Integer = 0

        ''' <summary>
        ''' Exposed as Object, so assigning a value converts it implicitly to the Integer backing
        ''' field.
        ''' </summary>
        Public Property IID() As Object
            Get
                Return mvarIID
            End Get
            Set(ByVal Value As Object)
                mvarIID = Value
            End Set
        End Property

		''' <summary>
		''' Kept in ViewState under a key prefixed with this control's UniqueID, so two instances on
		''' one page keep separate page positions. Before anything is stored, the read returns
		''' Nothing, which converts to 0.
		''' </summary>
		Public Property PageIndex() As Integer
			Get
				Return ViewState(Me.UniqueID & "_PageIndex")
			End Get
			Set(ByVal Value As Integer)
				ViewState(Me.UniqueID & "_PageIndex") = Value
			End Set
        End Property


#Region "  Private Variables  "

		Dim Achar As String = ""
		Dim cssHighlight As String = ""
		Dim KeyValue As String = ""

		Dim tTreeItemID As Integer = 0
		Dim ItemID As Integer = 0
		Protected mConnection As String = Me.Context.Items("connectionString")
		Dim ResultCount As Integer = 0

        Dim dvWords As DataView
        Dim objUtils As PriteLix.Support.DBConvertNulls
        Dim objControlUtils As beldaVan.Support.DropDowns
        Dim objHub As BrivaVan.Data.Hub

#End Region

#Region "  Page Events  "

        ''' <summary>
        ''' Alias of this control typed as the base module class, used to reach the shared object
        ''' store, section types and module configuration.
        ''' </summary>
        Private portalModule As beldaVan.PortalModuleControl = Me
        Dim objPageUtils As beldaVan.Support.Utilities
        Private ddTypes As DropDownList
		Private Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Init

			'CODEGEN: This method call is required by the Web Form Designer
			'Do not modify it using the code editor.
			InitializeComponent()

            ' Each helper is looked up by name first. Only when ReadObject reports it missing is a
            ' new one built, and the value returned by SetObject is kept. All three must exist
            ' before Page_Load and BindGlossaryData run, because both use them without checks.
            If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils) Then
                objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(Context.Items("connectionString"), Context, Request))
            End If

            If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils) Then
                objPageUtils = portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server))
            End If
		
            If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub) Then
                objHub = Me.portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(Context.Items("connectionString")))
            End If
        End Sub

        Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Dim thedefID As Integer = -1
            Dim intCounter As Integer
            Dim Element As String
            Try
                If Not Page.IsPostBack Then

					portalModule.Utilities.ScanExistingImages(Controls)

					' A numeric value in the query variable named by the Word section's code
					' selects a single word to display.
					If IsNumeric(Request(portalModule.SectionTypes.section("Word").Code)) Then mvarIID = Request(portalModule.SectionTypes.section("Word").Code)

					' A numeric Filter query value becomes the initial type filter. Anything else
					' binds with the default of -1, meaning no filter.
					If Not Request("Filter") Is Nothing AndAlso IsNumeric(Request("Filter")) Then
                        BindGlossaryData(Request("Filter"))
                    Else
                        BindGlossaryData()
                    End If

                Else
                    If IsNumeric(Request(portalModule.SectionTypes.section("Word").Code)) Then mvarIID = Request(portalModule.SectionTypes.section("Word").Code)
                    ' curFilter holds the filter stored on the first request. A non-numeric value
                    ' falls back to -1.
                    If IsNumeric(curFilter.Text) Then
                        thedefID = curFilter.Text
                    Else
                        thedefID = -1
                    End If

                    ' When the list's igFilter setting is not -1, the visible filter dropdown is
                    ' hidden and the filter comes from any posted field whose key contains
                    ' "ccFilter" after its first character. Each such key triggers its own rebind.
                    If igFilter.Text <> "-1" Then
                        For intCounter = 0 To Request.Form.Keys.Count - 1
                            If Request.Form.Keys(intCounter).ToString.LastIndexOf("ccFilter") > 0 Then
                                If IsNumeric(Request.Form(intCounter)) Then
                                    thedefID = Request.Form(intCounter)
                                    BindGlossaryData(thedefID)
                                Else
                                    BindGlossaryData()
                                End If
                            End If
                        Next
                    End If

                    ' varChar is empty when the list hides the alphabet bar, so the link path and
                    ' current letter are only rebuilt when a letter variable exists.
                    If varChar.Text <> "" Then
                        Element = Request.Url.Query
                        ' With a filter in force, the query is rebuilt as the query minus any
                        ' Filter variable plus "Filter=" and the id. For example, id 5 gives the
                        ' remaining query followed by "Filter=5".
                        If Not thedefID = -1 Then Element = objPageUtils.removeVar(Request.Url.Query, "Filter", True, True) & "Filter=" & thedefID
                        ' If the letter variable is absent from the URL, the letter links use the
                        ' query as is. Otherwise that variable is removed first, so each letter
                        ' link does not carry the old letter.
                        If Request.Url.AbsoluteUri.LastIndexOf(varChar.Text) = -1 Then
                            AlphaControl.linkPath = Request.Url.Scheme & Uri.SchemeDelimiter & Request.Url.Authority & Request.Url.AbsolutePath & Element
                        Else
                            AlphaControl.linkPath = Request.Url.Scheme & Uri.SchemeDelimiter & Request.Url.Authority & Request.Url.AbsolutePath & objPageUtils.removeVar(Element, varChar.Text, True)
                        End If
                        If Not Request(varChar.Text) Is Nothing Then
                            AlphaControl.CurrentChar = Request(varChar.Text)
                        End If
                    End If

                    ' The lookup box's server state is rebuilt from the hidden labels on each
                    ' postback. BindGlossaryData fills it only on the first request, and
                    ' DbComboMethod can read nothing else.
                    LookupTerms.ServerDir = Me.Context.Items("System.Address")

                    LookupTerms.ClearAllServerState()
                    LookupTerms.AddServerState("Connection", Me.Context.Items("connectionString"))
                    LookupTerms.AddServerState("PortalID", curPortalID.Text)
                    LookupTerms.AddServerState("GlobalType", portalModule.SectionTypes.section("Glossary").GlobalType)
                    LookupTerms.AddServerState("ItemFilter", thedefID)
                    LookupTerms.AddServerState("TreeItemID", CurItemID.Text)
                    LookupTerms.AddServerState("TreeListID", CurTreeID.Text)
                    LookupTerms.AddServerState("ListType", CurListType.Text)
                    LookupTerms.SaveServerState()

                    ' DbCombo calls this shared method by name on the given type to fetch matching
                    ' words as the user types.
                    LookupTerms.ServerMethod = "DbComboMethod"
                    ' Specify the class implementing the method
                    LookupTerms.ServerType = "beldaVan.Glossary.DbComboMethod"

                End If
            Catch ex As Exception
                ' This is where you may choose to handle the error in your error management strategy
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                Return

            End Try

        End Sub

#End Region


        ''' <summary>
        ''' Central binding routine. It reads the list settings, sets the filter, letter, lookup and
        ''' no-records UI, loads the words and configures paging. aFilter is a glossary type id, and
        ''' -1 means no type filter.
        ''' </summary>
        Sub BindGlossaryData(Optional ByVal aFilter As Integer = -1)
            Dim tempFilter As Integer = 6
            Dim intCounter As Integer = 0
            Dim ii As Integer = -1
            Dim ListItem As ListItem
            Dim theList As SqlDataReader
            Dim ds As DataSet
            Dim dsWords As DataSet
            Dim dr As DataRow

            Try

                ' The list is read only when the module is configured for a single item. Otherwise
                ' theList stays Nothing and the "Unknown List" branch runs.
                If portalModule.ModuleConfiguration.SingleItem Then theList = objHub.Glossary.GetSingleglossaryList(portalModule.ModuleConfiguration.ItemID)

                If Not theList Is Nothing Then

                    If theList.Read() Then
                        ' A positive StartItemID ties the tree id to the module's item. Otherwise
                        ' -1 is stored.
                        If theList("StartItemID") > 0 Then
                            CurTreeID.Text = portalModule.ModuleConfiguration.ItemID
                        Else
                            CurTreeID.Text = "-1"
                        End If

                        ' With no common URL and a non-internal link, CommonURL stays empty and
                        ' the also-see links fall back to the Word section's PrintLink.
                        If theList("CommonURL") = "" And Not CBool(theList("wrdInternal")) Then
                            CommonURL.Text = ""
                        Else
                            CommonURL.Text = objPageUtils.BuildLink(theList("wrdInternal"), 0, 0, theList("wrdElementsID"), theList("wrdTabID"), theList("CommonURL"), theList("wrdPortalID"), theList("AppendVars"))
                            Dim EndChar As String
                            ' The built link is made ready for one more query variable. For
                            ' example, "page.aspx" becomes "page.aspx?" and "page.aspx?a=1"
                            ' becomes "page.aspx?a=1&". A link already ending in ? or & is kept as
                            ' is, and then the Define section code and "=" are appended.
                            If CommonURL.Text.ToString.EndsWith("?") Then
                                EndChar = CommonURL.Text.ToString
                            ElseIf CommonURL.Text.ToString.EndsWith("&") Then
                                EndChar = CommonURL.Text.ToString
                            Else
                                If CommonURL.Text.ToString.IndexOf("?") > 0 Then
                                    EndChar = CommonURL.Text.ToString & "&"
                                Else
                                    EndChar = CommonURL.Text.ToString & "?"
                                End If
                            End If
                            CommonURL.Text = EndChar & portalModule.SectionTypes.section("Define").Code & "="
                        End If

                        ' igFilter is stored in a label so Page_Load can test it on postback. A
                        ' value of -1 shows the user-facing type filter; any other value hides it.
                        igFilter.Text = theList("igFilter")
                        cssHighlight = theList("cssHighlight")

                        If theList("igFilter") = -1 Then
                            wordFilter.Visible = True
                            wordbutton.Visible = True
                        Else
                            wordFilter.Visible = False
                            wordbutton.Visible = False
                        End If

                        tempFilter = theList("GlossaryTypeID")
                        Dim tPortalID As Integer
                        ' A PortalID of -2 means the current portal, read from the request context
                        ' with -1 passed as ReturnInt's fallback.
                        If theList("PortalID") = -2 Then
                            tPortalID = ReturnInt(Me.Context.Items("Common.PortalID"), -1)
                        Else
                            tPortalID = theList("PortalID")
                        End If
                        curPortalID.Text = tPortalID
                        ' Fills wordFilter with the types under the list's GlossaryTypeID, passing
                        ' aFilter and the "All Types" caption.
                        objControlUtils.GlobalTypeDropdown(tempFilter, aFilter, wordFilter, tPortalID, "All Types")

                        ddTypes = New DropDownList
                        objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.section("Glossary").GlobalType, -1, ddTypes, tPortalID, "Unknown", True)

                        ' ShowChar 0 hides the alphabet row. ShowChar 1 builds a letter variable
                        ' that includes the glossary section value and this list's id, so it is
                        ' distinct per list. Any other value uses the plain "chr" variable.
                        Select Case theList("ShowChar")
                            Case Is = 0
                                rowChar.Visible = False
                                varChar.Text = ""
                            Case Is = 1
                                rowChar.Visible = True
                                varChar.Text = "chr:" & portalModule.SectionTypes.section("Glossary").Value & ":" & theList("IDGlossaryList")
                                AlphaControl.CharVariable = "chr:" & portalModule.SectionTypes.section("Glossary").Value & ":" & theList("IDGlossaryList")
                            Case Else
                                rowChar.Visible = True
                                varChar.Text = "chr"
                                AlphaControl.CharVariable = "chr"
                        End Select


                        ' On the first request the current letter starts empty. It is only taken
                        ' from the query when the letter variable appears in the URL, and that
                        ' variable is then stripped from the letter links.
                        If Not Page.IsPostBack Then
                            AlphaControl.CurrentChar = ""
                            If Request.Url.AbsoluteUri.LastIndexOf(varChar.Text) = -1 Then
                                AlphaControl.linkPath = Request.Url.AbsoluteUri
                            Else
                                AlphaControl.linkPath = Request.Url.Scheme & Uri.SchemeDelimiter & Request.Url.Authority & Request.Url.AbsolutePath & objPageUtils.removeVar(Request.Url.Query, varChar.Text)
                                If Not Request(varChar.Text) Is Nothing Then
                                    AlphaControl.CurrentChar = Request(varChar.Text)
                                End If
                            End If
                        End If

                        ' "ALL", in any case, means no letter restriction.
                        If AlphaControl.CurrentChar.ToUpper = "ALL" Then AlphaControl.CurrentChar = ""
                        beldaVan.Core.Support.DropDowns.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), theList("numElements"), 5, " items/page")
                        ' A list Filter of -1 lets the user's aFilter apply. The no-records text
                        ' then names the selected type, and with a letter it also names that
                        ' letter, HTML-encoded.
                        If theList("Filter") = -1 Then
                            ii = aFilter
                            If Not aFilter = -1 Then
                                If AlphaControl.CurrentChar = "" Then
                                    lblNoRecords_1.Text = "There currently are no """ & wordFilter.SelectedItem.Text & """ words in this section.<br>Try removing your filter to locate additional words in this section."
                                Else
                                    lblNoRecords_1.Text = "There currently are no """ & wordFilter.SelectedItem.Text & """ words that begin with " & HttpUtility.HtmlEncode(AlphaControl.CurrentChar) & " in this section.<br>Try removing your filter to locate additional words in this section."
                                End If
                                lblNoRecords_2.Text = "<br><br>Try performing an advanced search if you are unable to locate what you are looking for."
                                lblNoRecords_2.NavigateUrl = objPageUtils.BuildLink(Context.Items("Common.Search"))
                            End If
                        Else
                            ' A fixed list filter overrides the user's choice and hides the filter
                            ' controls. If that value is not among the dropdown items, the
                            ' dropdown's selected item supplies the type name for the message.
                            ii = theList("Filter")
                            ListItem = wordFilter.Items.FindByValue(CStr(ii))
                            If ListItem Is Nothing Then ListItem = wordFilter.SelectedItem
                            If AlphaControl.CurrentChar = "" Then
                                lblNoRecords_1.Text = "There currently are no """ & ListItem.Text & """ words in this section."
                            Else
                                lblNoRecords_1.Text = "There currently are no """ & ListItem.Text & """ words that begin with " & HttpUtility.HtmlEncode(AlphaControl.CurrentChar) & " in this section."
                            End If
                            lblNoRecords_2.Text = "<br><br>Try performing an advanced search if you are unable to locate what you are looking for."
                            lblNoRecords_2.NavigateUrl = objPageUtils.BuildLink(Context.Items("Common.Search"))
                            wordFilter.Visible = False
                            wordbutton.Visible = False
                        End If
                        ' With no type filter in effect, the generic no-records text replaces any
                        ' type-specific text set above.
                        If ii = -1 Then
                            If AlphaControl.CurrentChar = "" Then
                                lblNoRecords_1.Text = "There currently are no words in this section."
                            Else
                                lblNoRecords_1.Text = "There currently are no words that begin with " & HttpUtility.HtmlEncode(AlphaControl.CurrentChar) & " in this section."
                            End If
                            lblNoRecords_2.Text = "<br><br>Try performing an advanced search if you are unable to locate what you are looking for."
                            lblNoRecords_2.NavigateUrl = objPageUtils.BuildLink(Context.Items("Common.Search"))
                        End If

                        ' The "show all" link is the current URL with the iid variable removed.
                        lblUnFilter.NavigateUrl = Request.Url.Scheme & Uri.SchemeDelimiter & Request.Url.Authority & Request.Url.AbsolutePath & objPageUtils.removeVar(Request.Url.Query, "iid")

                        ' KeyValue names a query variable. A numeric value there replaces
                        ' StartItemID as the tree item passed to the word query and stored in
                        ' CurItemID. A selected single word (mvarIID nonzero) still takes
                        ' precedence and shows the unfilter link.
                        If Not Request(theList("KeyValue")) Is Nothing AndAlso IsNumeric(Request(theList("KeyValue"))) Then
                            If Not mvarIID = 0 Then
                                dsWords = objHub.Glossary.GetSingleGlossaryDataSet(mvarIID)
                                lblUnFilter.Visible = True
                            Else
                                lblUnFilter.Visible = False
                                dsWords = objHub.Glossary.GetAllGlossary(portalModule.SectionTypes.section("Glossary").GlobalType, 0, AlphaControl.CurrentChar, tPortalID, Request(theList("KeyValue")), ii, theList("ListType"), False, False, CurTreeID.Text, portalModule.SectionTypes.section("Glossary").Value)
                            End If
                            CurItemID.Text = Request(theList("KeyValue"))
                        Else
                            If Not mvarIID = 0 Then
                                lblUnFilter.Visible = True
                                dsWords = objHub.Glossary.GetSingleGlossaryDataSet(mvarIID)
                            Else
                                lblUnFilter.Visible = False
                                dsWords = objHub.Glossary.GetAllGlossary(portalModule.SectionTypes.section("Glossary").GlobalType, 0, AlphaControl.CurrentChar, tPortalID, theList("StartItemID"), ii, theList("ListType"), False, False, CurTreeID.Text, portalModule.SectionTypes.section("Glossary").Value)
                            End If
                            CurItemID.Text = theList("StartItemID")
                        End If
                        CurListType.Text = theList("ListType")

                        ' The filter and lookup state are stored only on the first request. On
                        ' postbacks Page_Load rebuilds the lookup state, and curFilter keeps the
                        ' value stored here.
                        If Not Page.IsPostBack Then
                            curFilter.Text = ii

                            LookupTerms.ServerDir = Me.Context.Items("System.Address")

                            LookupTerms.ClearAllServerState()
                            LookupTerms.AddServerState("Connection", Me.Context.Items("connectionString"))
                            LookupTerms.AddServerState("PortalID", curPortalID.Text)
                            LookupTerms.AddServerState("GlobalType", portalModule.SectionTypes.section("Glossary").GlobalType)
                            LookupTerms.AddServerState("ItemFilter", ii)
                            LookupTerms.AddServerState("TreeItemID", CurItemID.Text)
                            LookupTerms.AddServerState("TreeListID", CurTreeID.Text)
                            LookupTerms.AddServerState("ListType", CurListType.Text)
                            LookupTerms.SaveServerState()

                            LookupTerms.ServerMethod = "DbComboMethod"
                            ' Specify the class implementing the method
                            LookupTerms.ServerType = "beldaVan.Glossary.DbComboMethod"

                        End If

                        lblNodeTitle.Text = theList("Title")

                        wordGrid.DataSource = dsWords

                        ' Row count of the first result table, which drives the found-word text
                        ' and the no-records display.
                        Dim sResultCount As String
                        sResultCount = dsWords.Tables(0).Rows.Count
                        ResultCount = CType(sResultCount, Integer)
                        lblPageCount.Visible = True
                        RecordCount.Visible = True

                        ' One row gives "1 word found" and 23 rows give "23 words found". Zero
                        ' rows hide the grid and counts and show both no-records labels.
                        If ResultCount > 0 Then
                            If ResultCount = 1 Then
                                RecordCount.Text = ResultCount & " word found"
                            Else
                                RecordCount.Text = ResultCount & " words found"
                            End If
                            lblNoRecords_1.Visible = False
                            lblNoRecords_2.Visible = False
                            wordGrid.Visible = True
                        Else
                            lblPageCount.Visible = False
                            If Not Request.QueryString("cNode") = "" Then
                                lblNoRecords_1.Visible = True
                                lblNoRecords_2.Visible = True
                            End If
                            RecordCount.Visible = False
                            lblNoRecords_1.Visible = True
                            lblNoRecords_2.Visible = True
                            wordGrid.Visible = False
                        End If

                        ' Loads the portal's glossary words as a lookup view.
                        ' wordGrid_ItemDataBound uses it to turn AlsoSee ids into titled links, so
                        ' it must be set before DataBind below.
                        ds = objHub.Glossary.GetAllGlossary(portalModule.SectionTypes.section("Glossary").GlobalType, 0, "", tPortalID, 0, -1, 3, False, False, 0, 0)
                        dvWords = New DataView(ds.Tables(0))

                        If Not Page.IsPostBack Then
                            wordGrid.PageSize = theList("numElements")
                            wordGrid.CurrentPageIndex = 0
                        Else
                            ' On postback the page size is the per-page dropdown multiplier times
                            ' numElements. For example, 2 × 10 gives 20 rows per page. A
                            ' non-numeric selection falls back to numElements.
                            If IsNumeric(ps.SelectedValue) Then
                                wordGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * theList("numElements")
                            Else
                                wordGrid.PageSize = theList("numElements")
                            End If

                            ' A filter different from the stored curFilter restarts at page 0.
                            ' Otherwise the saved page is clamped to the last page. For example,
                            ' 23 words at 10 per page give 3 pages, so a saved index of 5 becomes
                            ' 2. With 0 words, Max keeps the total at 1 and the index becomes 0.
                            If CInt(curFilter.Text) <> ii Then
                                PageIndex = 0
                            Else
                                Dim pageTotal As Integer = Math.Max(1, CInt(Math.Ceiling(ResultCount / wordGrid.PageSize)))
                                If PageIndex >= pageTotal Then PageIndex = pageTotal - 1
                            End If

                            wordGrid.CurrentPageIndex = PageIndex

                        End If
                        wordGrid.DataBind()

                        ' Previous and first links are hidden on page 0, next and last on the
                        ' final page. A single page hides all four. The label reads, for example,
                        ' "Page 2 of 4 - " for index 1 of 4 pages.
                        If theList("ShowPaging") Then
                            If wordGrid.CurrentPageIndex <> 0 Then
                                Firstbutton.Visible = True
                                Prevbutton.Visible = True
                            Else
                                Firstbutton.Visible = False
                                Prevbutton.Visible = False
                            End If
                            If wordGrid.CurrentPageIndex <> wordGrid.PageCount - 1 Then
                                Nextbutton.Visible = True
                                Lastbutton.Visible = True
                            Else
                                Nextbutton.Visible = False
                                Lastbutton.Visible = False
                            End If

                            lblPageCount.Text = "Page " & wordGrid.CurrentPageIndex + 1 & " of " & wordGrid.PageCount & " - "
                            PageOptions.Visible = True
                            ps.Visible = True
                            updatebutton.Visible = True
                        Else
                            ' Without paging, the page and record count labels are hidden.
                            lblPageCount.Visible = False
                            RecordCount.Visible = False
                        End If

                    Else
                        ' No row for the configured list id: the title reports an unknown list and
                        ' the alphabet row is hidden.
                        lblNodeTitle.Text = "Unknown List"
                        rowChar.Visible = False
                    End If

                    theList.Close()
                Else
                    lblNodeTitle.Text = "Unknown List"
                    rowChar.Visible = False
                End If
                Return

            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                ' After a failure the grid's page index is reset to 0 so a later bind starts from
                ' the first page.
                wordGrid.CurrentPageIndex = 0
            Finally
                If Not theList Is Nothing Then
                    theList.Close()
                    theList = Nothing
                End If

            End Try

        End Sub

        ''' <summary>
        ''' Runs without a page instance when the lookup box asks for matches, so every input comes
        ''' from the server state saved by the control. The typed text and the row limit take the
        ''' letter and count positions that BindGlossaryData passes.
        ''' </summary>
        <Cambro.Web.DbCombo.ResultsMethod(True)> _
        Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object

            'Use the Top and Query properties to 
            'filter the data you return
            Dim db As New BrivaVan.Data.GlossaryDB(CStr(args.ServerState("Connection")))
            Return db.GetAllGlossary(CInt(args.ServerState("GlobalType")), args.Top, args.Query, CInt(args.ServerState("PortalID")), CInt(args.ServerState("TreeItemID")), CInt(args.ServerState("ItemFilter")), CInt(args.ServerState("ListType")), False, False, CInt(args.ServerState("TreeListID")), 0)

        End Function

        ''' <summary>
        ''' Each pager link's CommandArgument chooses the move. "next" and "prev" stop at the ends;
        ''' for example, with 4 pages, "next" on index 3 stays 3. "last" jumps to PageCount - 1, and
        ''' any other argument goes to page 0. The rebind uses the stored filter.
        ''' </summary>
        Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
            Dim arg As String = sender.CommandArgument
            Select Case arg
                Case "next" : If PageIndex < (wordGrid.PageCount - 1) Then PageIndex += 1
                Case "prev" : If PageIndex > 0 Then PageIndex -= 1
                Case "last" : PageIndex = wordGrid.PageCount - 1
                Case Else : PageIndex = 0
            End Select
            BindGlossaryData(curFilter.Text)
        End Sub

        ''' <summary>
        ''' Restarts at page 0 and rebinds with the filter dropdown's current value, converted to
        ''' Integer.
        ''' </summary>
        Sub Repage(ByVal sender As Object, ByVal e As EventArgs)
            wordGrid.CurrentPageIndex = 0
            PageIndex = 0
            BindGlossaryData(wordFilter.SelectedValue)

        End Sub


		Sub wordGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs)
            Dim Element As String
            Dim dropDown As String = ""
            Dim arrWords As System.Array
            Dim strCommon As String
            strCommon = ""

            ' Only data rows are decorated; header, footer and pager rows are skipped.
            If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
                ' With a highlight class configured, hovering swaps the row to that class, and
                ' leaving restores the grid's normal or alternating item class to match the row
                ' type.
                If cssHighlight.Length <> 0 Then
                    e.Item.Attributes.Add("onmouseover", "this.className='" & cssHighlight & "'")

                    If e.Item.ItemType = ListItemType.Item Then
                        e.Item.Attributes.Add("onmouseout", "this.className='" & wordGrid.ItemStyle.CssClass.ToString() & "'")
                    Else
                        e.Item.Attributes.Add("onmouseout", "this.className='" & wordGrid.AlternatingItemStyle.CssClass.ToString() & "'")
                    End If

                End If
                Dim hlinkElement As HyperLink = CType(e.Item.FindControl("editWord"), System.Web.UI.WebControls.HyperLink)
                Dim lblTitle As Label = CType(e.Item.FindControl("lblWord"), System.Web.UI.WebControls.Label)
                Dim lblDefinition As Label = CType(e.Item.FindControl("lblDefinition"), System.Web.UI.WebControls.Label)
                Dim lblAlsoSee As Label = CType(e.Item.FindControl("lblAlsoSee"), System.Web.UI.WebControls.Label)
                Dim rowAlso As HtmlControls.HtmlTableRow = CType(e.Item.FindControl("rowAlso"), System.Web.UI.HtmlControls.HtmlTableRow)

                ' Editors get an edit icon linking to the glossary edit page with the word's
                ' IDGlossary and this module's id.
                If IsEditable Then
                    hlinkElement.ImageUrl = portalModule.Utilities.BuildImagePath("admin/edit.gif")
                    hlinkElement.NavigateUrl = Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditGlossary&iid=" & DataBinder.Eval(e.Item.DataItem, "IDGlossary") & "&mid=" & portalModule.IDModules.ToString
                    hlinkElement.Visible = True
                Else
                    hlinkElement.Visible = False
                End If
                ' Title precedence is AltTitle, then Title, then Word. When tTreeItemID is 0,
                ' AltTitle is skipped.
                If tTreeItemID <> 0 Then
                    If DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "AltTitle"), DBConvertNulls.DBDataTypes.DBString) = "" Then
                        If DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), DBConvertNulls.DBDataTypes.DBString) = "" Then
                            lblTitle.Text = DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Word"), DBConvertNulls.DBDataTypes.DBString)
                        Else
                            lblTitle.Text = DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), DBConvertNulls.DBDataTypes.DBString)
                        End If
                    Else
                        lblTitle.Text = DataBinder.Eval(e.Item.DataItem, "AltTitle")
                    End If
                Else    ' if tTreeItemID = 0 then item is not in a list (in a list search)

                    If DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), DBConvertNulls.DBDataTypes.DBString) = "" Then
                        lblTitle.Text = DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Word"), DBConvertNulls.DBDataTypes.DBString)
                    Else
                        lblTitle.Text = DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Title"), DBConvertNulls.DBDataTypes.DBString)
                    End If

                End If

                ' An empty converted Define value shows a fixed message instead of a blank
                ' definition.
                If DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "Define"), DBConvertNulls.DBDataTypes.DBString) = "" Then
                    lblDefinition.Text = "No definition on file."
                Else
                    lblDefinition.Text = DataBinder.Eval(e.Item.DataItem, "Define")
                End If

                ' AlsoSee holds comma-separated word ids. Each id is matched in dvWords, and each
                ' match appends "&nbsp;<a href=...>Title</a>,". For example, "12,15" with both
                ' found yields two links. If no id matches, the row stays hidden.
                If DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "AlsoSee"), DBConvertNulls.DBDataTypes.DBString) = "" Then
                    rowAlso.Visible = False
                Else
                    Dim i As Integer
                    Dim stCommon As String = DataBinder.Eval(e.Item.DataItem, "AlsoSee")
                    If stCommon.Length > 0 Then
                        rowAlso.Visible = False
                        arrWords = stCommon.Split(",")

                        For i = arrWords.GetLowerBound(0) To arrWords.GetUpperBound(0)
                            If Not dvWords Is Nothing Then
                                dvWords.RowFilter = "IDGlossary=" & arrWords(i)
                                If dvWords.Count > 0 Then
                                    rowAlso.Visible = True
                                    ' Links use the list's common URL plus the id when one was
                                    ' built, otherwise the Word section's PrintLink for that id.
                                    If CommonURL.Text = "" Then
                                        Element = portalModule.SectionTypes.section("Word").PrintLink(dvWords(0)("IDGlossary"))
                                    Else
                                        Element = CommonURL.Text & dvWords(0)("IDGlossary")
                                    End If
                                    lblAlsoSee.Text = lblAlsoSee.Text & "&nbsp;<a href=""" & Element & """>" & dvWords(0)("Title") & "</a>,"
                                End If
                            Else
                                lblAlsoSee.Text = ""
                            End If
                        Next
						' Removes the comma that follows the last appended link.
						If rowAlso.Visible = True Then lblAlsoSee.Text = Left(lblAlsoSee.Text, lblAlsoSee.Text.Length - 1)
					End If

                End If

            End If
        End Sub

		''' <summary>
		''' Choosing an entry with a value selects that single word for the rebind. Typed text
		''' without a value is kept in Achar. Either way, the grid is rebound with the current type
		''' filter.
		''' </summary>
		Private Sub LookupTerms_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LookupTerms.SelectedItemChanged
			' The user selected a new item from the dropdown list
			If LookupTerms.Value <> "" Then
				mvarIID = LookupTerms.Value
			Else
				Achar = LookupTerms.Text
			End If
			BindGlossaryData(wordFilter.SelectedValue)

		End Sub

	End Class

End Namespace
