' Searches glossary entries for words the user types and shows the matches in a paged repeater.
' Page_Load gets the dropdown and data helpers from the cache, and on the first request
' BindSearchData fills the folder, type and date lists. searchQuery_Click strips HTML from the
' typed text, stores the words as a comma-separated list in the hiddenSearch label and calls
' BindResultData. BindResultData splits that list into theSearch, queries
' Hub.Glossary.SearchAllWords, sorts the rows by occurrence and pages them. The pageIndex and
' pageCount labels carry paging state between postbacks; the pager handlers change pageIndex and
' run BindResultData again. resultRepeater_OnItemDataBound reads theSearch and StartNumber, so
' both must be set before the repeater is bound.
Imports beldaVan.Support
Imports beldaVan
Imports beldaVan.Core.Support
Imports PriteLix.Support
Imports BrivaVan.Data
Imports Cambro.Web.DbCombo
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Text
Imports System.Web

Namespace BrivaVan.Search

    ''' <summary>
    ''' Portal module holding the glossary search form, the results repeater and its pager.
    ''' </summary>
    Public Class Glossary
        Inherits beldaVan.PortalModuleControl

        '''<summary>
        '''The hiddenSearch control.
        '''</summary>
        Protected WithEvents hiddenSearch As Label

        '''<summary>
        '''The pageIndex control.
        '''</summary>
        Protected WithEvents pageIndex As Label

        '''<summary>
        '''The pageCount control.
        '''</summary>
        Protected WithEvents pageCount As Label

        '''<summary>
        '''The searchTitle control.
        '''</summary>
        Protected WithEvents searchTitle As Label

        '''<summary>
        '''The searchShow control.
        '''</summary>
        Protected WithEvents searchShow As LinkButton

        '''<summary>
        '''The searchText control.
        '''</summary>
        Protected WithEvents searchText As TextBox

        '''<summary>
        '''The searchCriteria control.
        '''</summary>
        Protected WithEvents searchCriteria As DropDownList

        '''<summary>
        '''The searchFolder control.
        '''</summary>
        Protected WithEvents searchFolder As DropDownList

        '''<summary>
        '''The searchType control.
        '''</summary>
        Protected WithEvents searchType As DropDownList

        '''<summary>
        '''The searchDate control.
        '''</summary>
        Protected WithEvents searchDate As DropDownList

        '''<summary>
        '''The searchQuestion control.
        '''</summary>
        Protected WithEvents searchQuestion As CheckBox

        '''<summary>
        '''The searchBody control.
        '''</summary>
        Protected WithEvents searchBody As CheckBox

        '''<summary>
        '''The theMessage control.
        '''</summary>
        Protected WithEvents theMessage As beldaVan.Control.MessageControl

        '''<summary>
        '''The searchQuery control.
        '''</summary>
        Protected WithEvents searchQuery As Button

        '''<summary>
        '''The resultsTitle control.
        '''</summary>
        Protected WithEvents resultsTitle As Label

        '''<summary>
        '''The lblPageCount control.
        '''</summary>
        Protected WithEvents lblPageCount As Label

        '''<summary>
        '''The RecordCount control.
        '''</summary>
        Protected WithEvents RecordCount As Label

        '''<summary>
        '''The resultRepeater control.
        '''</summary>
        Protected WithEvents resultRepeater As Repeater

        '''<summary>
        '''The noMessage control.
        '''</summary>
        Protected WithEvents noMessage As Label

        '''<summary>
        '''The ps control.
        '''</summary>
        Protected WithEvents ps As DropDownList

        '''<summary>
        '''The updatebutton control.
        '''</summary>
        Protected WithEvents updatebutton As LinkButton

        '''<summary>
        '''The Firstbutton control.
        '''</summary>
        Protected WithEvents Firstbutton As LinkButton

        '''<summary>
        '''The Prevbutton control.
        '''</summary>
        Protected WithEvents Prevbutton As LinkButton

        '''<summary>
        '''The Nextbutton control.
        '''</summary>
        Protected WithEvents Nextbutton As LinkButton

        '''<summary>
        '''The Lastbutton control.
        '''</summary>
        Protected WithEvents Lastbutton As LinkButton

        '''<summary>
        '''The rowSearchData control.
        '''</summary>
        Protected WithEvents rowSearchData As HtmlTableRow

        '''<summary>
        '''The rowFolder control.
        '''</summary>
        Protected WithEvents rowFolder As HtmlTableRow

        '''<summary>
        '''The rowType control.
        '''</summary>
        Protected WithEvents rowType As HtmlTableRow

        '''<summary>
        '''The rowSearchReply control.
        '''</summary>
        Protected WithEvents rowSearchReply As HtmlTableRow

        '''<summary>
        '''The rowResultHeader control.
        '''</summary>
        Protected WithEvents rowResultHeader As HtmlTableRow

        '''<summary>
        '''The rowNoResult control.
        '''</summary>
        Protected WithEvents rowNoResult As HtmlTableRow

        '''<summary>
        '''The rowResultFooter control.
        '''</summary>
        Protected WithEvents rowResultFooter As HtmlTableRow

        '''<summary>
        '''The PageOptions control.
        '''</summary>
        Protected WithEvents PageOptions As HtmlTable

        Protected WithEvents preNum As Label

        ''' <summary>
        ''' Row count of the last query; used only to build the "words found" text.
        ''' </summary>
        Dim ResultCount As Integer
        ''' <summary>
        ''' Folder preselected in the folder tree; -1 is passed to TreeDropdown as the selected
        ''' folder.
        ''' </summary>
        Dim _SelectFolder As Integer = -1
        ''' <summary>
        ''' Search words split from hiddenSearch by BindResultData and read for every bound row to
        ''' highlight each word in the definition.
        ''' </summary>
        Dim theSearch As String()
        'Variables
        Dim StartNumber As Integer = 0

        'Utilities
        Dim objUtils As DBConvertNulls
        ''' <summary>
        ''' Filled in Page_Load from the cache, or created and cached there, so handlers that run
        ''' after Load can use it.
        ''' </summary>
        Dim objControlUtils As beldaVan.Support.DropDowns
        ''' <summary>
        ''' Data hub reached through Glossary.SearchAllWords; like objControlUtils it is only set in
        ''' Page_Load.
        ''' </summary>
        Dim objHub As Hub

        ''' <summary>
        ''' Alias of the control itself, used to reach ModuleConfiguration and SectionTypes.
        ''' </summary>
        Dim portalModule As PortalModuleControl = Me

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
        End Sub

#End Region

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' Put user code to initialize the page here
            Try

                ' ReadObject returns False when the key is not cached; the helper is then built
                ' from the connection string in Context.Items and stored under the same key, so
                ' later requests reuse it.
                If Me.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils) = False Then
                    'the object does not exist is cache
                    objControlUtils = Me.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Request), 0)
                End If

                If Me.ReadObject("System.Hub", GetType(Hub), objHub) = False Then
                    'the object does not exist is cache
                    objHub = Me.SetObject("System.Hub", New Hub(CType(Me.Context.Items("connectionString"), String)), 0)
                End If

                ' The form is only set up on the first request; on postback the dropdowns keep
                ' their items through view state and the event handlers rebind the results.
                If Not Me.Page.IsPostBack Then
                    ' A single-item module roots the folder tree at its ItemID and shows the type
                    ' and folder rows; otherwise 0 is passed and those rows stay hidden.
                    If portalModule.ModuleConfiguration.SingleItem = True Then
                        BindSearchData(Me.portalModule.ModuleConfiguration.ItemID)
                    Else
                        BindSearchData(0)
                    End If
                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try

        End Sub

        ''' <summary>
        ''' Shared server method for the DbCombo control; it reads the connection string and portal
        ''' id from the ServerState hashtable and returns at most args.Top users matching
        ''' args.Query.
        ''' </summary>
        <ResultsMethodAttribute(True)> _
            Public Shared Function DbComboMethod(ByVal args As ServerMethodArgs) As Object
            Dim objUtils As beldaVan.Data.UsersDB = New beldaVan.Data.UsersDB(CType(CType(args.ServerState, Hashtable)("Connection"), String))
            Return objUtils.GetAllUsers(args.Top, args.Query, CType(CType(args.ServerState, Hashtable)("PortalID"), Integer), 0, -1)
        End Function

#Region "Search"

        ''' <summary>
        ''' Resets the search panel and fills its dropdowns for root TheID; a non-empty Query is
        ''' copied into the text box and searched at once, otherwise every result row is hidden.
        ''' </summary>
        Public Sub BindSearchData(ByVal TheID As Integer, Optional ByVal Query As String = "")
            searchTitle.Visible = True
            searchShow.Visible = False
            rowSearchData.Visible = True
            If TheID <> 0 Then
                ' The type list is filled from the global type of the "Glossary" section, with an
                ' "All Types" entry, for the current portal.
                objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Glossary").GlobalType, -1, searchType, PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1), "All Types", False, False)
                rowType.Visible = True
                rowFolder.Visible = True
            Else
                'Folder
                rowType.Visible = False
                rowFolder.Visible = False
            End If

            ' The folder tree is always filled, rooted at TheID, with _SelectFolder preselected
            ' and an "All Folders" entry.
            objControlUtils.TreeDropdown(searchFolder, _SelectFolder, TheID, True, PortalModuleControl.ReturnInt(Context.Items("Common.PortalID"), -1), "", "All Folders", -1, False)
            'Date
            beldaVan.Core.Support.DropDowns.DateRangeDropdown(searchDate, 0)

            ' Length converts implicitly to Boolean, so any non-zero length runs the search.
            If Query.Length Then
                searchText.Text = Query
                BindResultData()
            Else

                'Results
                rowResultHeader.Visible = False
                resultRepeater.Visible = False
                rowNoResult.Visible = False
                rowResultFooter.Visible = False
            End If
        End Sub

        ''' <summary>
        ''' Runs the search from the current form state and hiddenSearch, then binds one page of
        ''' results and sets the pager, counts and titles to match.
        ''' </summary>
        Sub BindResultData()
            ' Dropdowns with no numeric selection leave these defaults in place: type 0, folder
            ' -1.
            Dim TSearchCriteria As Integer = -1
            Dim TSearchType As Integer = 0
            Dim TsearchDate As Date
            Dim TSearchFolder As Integer = -1
            Dim TSearchFirstName As Integer = -1
            Dim TSearchFirstNameIndex As Integer = -1
            Dim TSearchLastName As String = "N/A"
            Dim TSearchTitle As Boolean = False
            Dim TSearchAttachment As Boolean = False
            Dim TSearchBody As Boolean = False
            Dim TSearchPortal As Boolean = False

            'Set Search Parameters
            'Search Type
            If Not searchType.SelectedValue Is Nothing Then
                ' IsNumeric keeps an empty or text selection from failing in the Integer
                ' conversion.
                If IsNumeric(searchType.SelectedValue) Then
                    TSearchType = CType(searchType.SelectedValue, Integer)
                End If
            End If

            'Search Folder
            If Not searchFolder.SelectedValue Is Nothing Then
                If IsNumeric(searchFolder.SelectedValue) Then
                    TSearchFolder = CType(searchFolder.SelectedValue, Integer)
                End If
            End If

            TSearchFirstNameIndex = -1

            ' Splitting keeps the spaces that searchQuery_Click adds after commas; "red fox"
            ' becomes "red, fox" and then {"red", " fox"}, and the row binder trims each word.
            theSearch = hiddenSearch.Text.Split(","c)
            rowResultHeader.Visible = True
            rowResultFooter.Visible = True

            ' Start time for the elapsed-time message shown after binding.
            TsearchDate = Now
            ' A criteria value of 1 passes False as the first argument and any other value passes
            ' True; the date value and the portal id from Context.Items are converted to Integer.
            Dim Results As DataSet = objHub.Glossary.SearchAllWords( _
                 CType(IIf(CType(searchCriteria.SelectedValue, Double) = 1, False, True), Boolean), searchQuestion.Checked, searchBody.Checked, False, TSearchFolder, TSearchType, TSearchFirstNameIndex, _
                 CType(searchDate.SelectedValue, Integer), CType(Me.Context.Items("Common.PortalID"), Integer), False, theSearch)

            If IsNothing(Results.Tables(0)) = False Then
                ' Rows.Count converts to Boolean, so zero rows take the "No results" branch below.
                If Results.Tables(0).Rows.Count Then

                    'Build Result
                    Dim objPds As PagedDataSource = New PagedDataSource
                    Dim dv As DataView = New DataView(Results.Tables(0))
                    ' Sorting by Occurence descending puts the entries with the most hits on the
                    ' first page.
                    dv.Sort = "Occurence DESC"
                    Dim RecordBegin As Integer = 0
                    Dim RecordEnd As Integer = 0
                    Dim Count As Integer = dv.Count
                    lblPageCount.Visible = True
                    RecordCount.Visible = True
                    ResultCount = Count
                    If ResultCount > 0 Then
                        If ResultCount = 1 Then
                            RecordCount.Text = ResultCount.ToString() & " word found"
                        Else
                            RecordCount.Text = ResultCount.ToString() & " words found"
                        End If
                    Else
                        lblPageCount.Visible = False
                        RecordCount.Visible = False
                    End If

                    'Per Page
                    beldaVan.Core.Support.DropDowns.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")

                    'Paged
                    objPds.DataSource = dv
                    objPds.AllowPaging = True
                    ' An empty or non-numeric index, as before the first search, is reset to "0"
                    ' so the pager handlers can parse it.
                    If IsNumeric(pageIndex.Text) = False Then pageIndex.Text = "0"
                    ' On a first request, reached through BindSearchData with a query, the page
                    ' size is fixed at 10 and paging starts at the first page.
                    If Not Page.IsPostBack Then
                        objPds.PageSize = 10
                        objPds.CurrentPageIndex = 0
                    Else
                        ' On postback the per-page value is multiplied by 10: a ps value of 2
                        ' gives 20 rows per page, and the fallback argument 1 gives 10.
                        objPds.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
                        ' An index past the last page resets to the first; 25 rows at 10 per page
                        ' make 3 pages, so a stored index of 4 becomes 0.
                        If ReturnInt(pageIndex.Text, 0) >= objPds.PageCount Then
                            objPds.CurrentPageIndex = 0
                        Else
                            objPds.CurrentPageIndex = ReturnInt(pageIndex.Text, 0)
                        End If
                    End If
                    ' The page count is kept in a label so PagerButtonClick can bound "next" and
                    ' "last" on the next postback.
                    pageCount.Text = objPds.PageCount
                    ' Number of the first row on the page; page index 1 with 20 rows per page
                    ' starts at 21.
                    StartNumber = (objPds.CurrentPageIndex * objPds.PageSize) + 1

                    'Results Add
                    If Count > 0 Then
                        rowNoResult.Visible = False
                        resultRepeater.Visible = True

                        ' First and Previous show on every page but the first.
                        If Not objPds.CurrentPageIndex = 0 Then
                            Firstbutton.Visible = True
                            Prevbutton.Visible = True
                        Else
                            Firstbutton.Visible = False
                            Prevbutton.Visible = False
                        End If

                        ' Next and Last hide on the last page; with one page, index 0 equals
                        ' PageCount - 1, so all four buttons are hidden.
                        If Not objPds.CurrentPageIndex = objPds.PageCount - 1 Then
                            Nextbutton.Visible = True
                            Lastbutton.Visible = True
                        Else
                            Nextbutton.Visible = False
                            Lastbutton.Visible = False
                        End If
                        ' Zero-based index shown one-based, e.g. "Page 2 of 3 - ".
                        lblPageCount.Text = "Page " & (objPds.CurrentPageIndex + 1).ToString() & " of " & objPds.PageCount.ToString() & " - "

                        PageOptions.Visible = True
                        ps.Visible = True
                        pageCount.Text = objPds.PageCount

                        ' DataBind raises ItemDataBound for each row of the page, which uses
                        ' theSearch and StartNumber set above.
                        resultRepeater.DataSource = objPds
                        resultRepeater.DataBind()

                        ' Elapsed seconds cover both the query and the binding.
                        resultsTitle.Text = "The search took " & (Now.Subtract(TsearchDate).TotalMilliseconds / 1000) & " Seconds"

                        ' After a successful search the parameter rows collapse and the title
                        ' shows a summary; searchShow toggles them back.
                        rowSearchData.Visible = False
                        searchShow.Text = "(Show Search Parameters)"
                        PrintTitle()
                        searchShow.Visible = True
                    Else
                        lblPageCount.Text = "No results"
                        PageOptions.Visible = True
                        Firstbutton.Visible = False
                        Prevbutton.Visible = False
                        Nextbutton.Visible = False
                        Lastbutton.Visible = False

                        rowNoResult.Visible = True
                        resultRepeater.Visible = False
                    End If
                Else
                    'No results
                    lblPageCount.Text = "No results"
                    PageOptions.Visible = True
                    Firstbutton.Visible = False
                    Prevbutton.Visible = False
                    Nextbutton.Visible = False
                    Lastbutton.Visible = False

                    rowNoResult.Visible = True
                    resultRepeater.Visible = False
                End If
            Else
                'No results
                lblPageCount.Text = "No results"
                PageOptions.Visible = True
                Firstbutton.Visible = False
                Prevbutton.Visible = False
                Nextbutton.Visible = False
                Lastbutton.Visible = False

                rowNoResult.Visible = True
                resultRepeater.Visible = False
            End If
        End Sub

        ''' <summary>
        ''' Fills each result row: hover colouring, a definition cut to 1000 characters with each
        ''' search word wrapped in a tag, and the running row number.
        ''' </summary>
        Public Sub resultRepeater_OnItemDataBound(ByVal Sender As Object, ByVal e As RepeaterItemEventArgs)
            Dim manipulator As New HTMLManipulator
            Try
                ' Header, footer and separator items have no data, so they are skipped.
                If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then

                    Dim resultSearch As beldaVan.Control.SearchControl = CType(e.Item.FindControl("resultSearch"), beldaVan.Control.SearchControl)
                    Dim resultRow As HtmlTableCell = CType(e.Item.FindControl("rowResult"), HtmlTableCell)
                    Dim ClassHolder As Label = CType(e.Item.FindControl("ClassHolder"), Label)

                    ' On hover the cell takes SelectColor; on mouse out it returns to the
                    ' ClassHolder label's CssClass, or to SearchControl when the item has no such
                    ' label.
                    resultRow.Attributes.Add("onmouseover", "this.className='SelectColor'")
                    If IsNothing(ClassHolder) Then
                        resultRow.Attributes.Add("onmouseout", "this.className='SearchControl'")
                    Else
                        resultRow.Attributes.Add("onmouseout", "this.className='" + ClassHolder.CssClass.ToString() + "'")
                    End If

                    Dim FormatTag As New Hashtable
                    Dim Definition As String = ""

                    ' The definition is cut to 1000 characters before tagging, so only that part
                    ' is shown and highlighted.
                    If CType(DataBinder.Eval(e.Item.DataItem, "Define"), String).Length > 1000 Then
                        Definition = Microsoft.VisualBasic.Left(CType(DataBinder.Eval(e.Item.DataItem, "Define"), String), 1000)
                    Else
                        Definition = CType(DataBinder.Eval(e.Item.DataItem, "Define"), String)
                    End If


                    ' Each pass wraps one search word in an "a" tag inside the already tagged
                    ' definition, so the tags build up across words.
                    For i As Integer = theSearch.GetLowerBound(0) To theSearch.GetUpperBound(0)
                        ' Hashtable.Add fails on a key that already exists, so the attributes are
                        ' cleared before being added again for each word.
                        FormatTag.Clear()
                        FormatTag.Add("title", "Word(s) occured " & DataBinder.Eval(e.Item.DataItem, "Occurence") & " time(s)")
                        FormatTag.Add("class", "searchwords")
                        ' The word is trimmed of spaces first, because the split list keeps the
                        ' space after each comma.
                        Definition = HTMLManipulator.TagIt("a", theSearch(i).Trim(" "c), Definition, New String() {"a", "option"}, FormatTag)
                    Next

                    ' Passes the row number, title, occurrence count and tagged definition; "N/A"
                    ' and empty strings fill the remaining slots.
                    resultSearch.SetSearch(StartNumber, _
                        CType(DataBinder.Eval(e.Item.DataItem, "Title"), String), _
                        "", "N/A", "", "", CType(DataBinder.Eval(e.Item.DataItem, "Occurence"), Integer), "N/A", Definition, -1)
                    ' Numbers the next row on the page one higher.
                    StartNumber += 1
                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        ''' <summary>
        ''' The command argument is read late-bound from the clicked button. "next" and "prev" stay
        ''' inside 0 to pageCount - 1, "last" jumps to the end, and any other value goes to page 0;
        ''' at index 2 of 3 pages "next" leaves the index at 2.
        ''' </summary>
        Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click

            Dim arg As String = sender.CommandArgument
            Select Case arg
                Case ("next")
                    If CType(pageIndex.Text, Integer) < (CType(pageCount.Text, Integer) - 1) Then pageIndex.Text = (CType(pageIndex.Text, Integer) + 1)
                Case ("prev")
                    If CType(pageIndex.Text, Integer) > 0 Then pageIndex.Text = CType(pageIndex.Text, Integer) - 1
                Case ("last")
                    pageIndex.Text = CType(pageCount.Text, Integer) - 1
                Case Else
                    pageIndex.Text = 0
            End Select
            ' The search runs again with the words kept in hiddenSearch, so the same results are
            ' paged.
            BindResultData()
        End Sub

        ''' <summary>
        ''' Restarts at page 0, since the old index may not exist under a new page size.
        ''' </summary>
        Public Sub Repage(ByVal sender As Object, ByVal e As EventArgs)
            pageIndex.Text = 0
            BindResultData()
        End Sub

        ''' <summary>
        ''' Takes the new index from the grid's page-change arguments and rebinds.
        ''' </summary>
        Public Sub ReplyList_Paged(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs)
            pageIndex.Text = e.NewPageIndex
            BindResultData()
        End Sub

        Private Sub searchQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles searchQuery.Click

            Dim utils As New beldaVan.Support.Utilities("")
            ' HTML tags are stripped before the text is used or echoed back in the box.
            searchText.Text = beldaVan.Core.Support.Utilities.ClearHTMLTags(searchText.Text)

            ' Text that is empty after stripping only shows an information message; no search
            ' runs.
            If searchText.Text.Length = 0 Then
                theMessage.TextMessage = "You must enter at least one word to perform a search."
                theMessage.MessageType = TypMessages.Information
            Else

                ' The string value is compared with 2 by implicit conversion; value 2 keeps the
                ' whole text as one phrase.
                Select Case searchCriteria.SelectedValue
                    Case 2
                        'Exact, ok
                        hiddenSearch.Text = searchText.Text
                    Case Else
                        'All or any word
                        Dim sb As New StringBuilder
                        ' Splitting on single spaces turns double spaces into empty entries, so
                        ' "red  fox" becomes "red, , fox".
                        Dim checked As Array = searchText.Text.Split(" "c)
                        For i As Integer = 0 To checked.GetUpperBound(0)
                            sb.Append(checked.GetValue(i) & ", ")
                        Next
                        ' Removes the trailing ", ": "red, fox, " becomes "red, fox".
                        hiddenSearch.Text = Left(sb.ToString, sb.ToString.Length - 2)
                End Select
                BindResultData()
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Toggles the parameter rows by the link's current text; hiding puts the search summary
        ''' back in the title.
        ''' </summary>
        Private Sub searchShow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles searchShow.Click
            If searchShow.Text = "(Hide Search Parameters)" Then
                searchShow.Text = "(Show Search Parameters)"
                PrintTitle()
                rowSearchData.Visible = False
            Else
                searchShow.Text = "(Hide Search Parameters)"
                If Not IsNothing(searchTitle) Then searchTitle.Text = "Search Parameters"
                rowSearchData.Visible = True
            End If
        End Sub

        ''' <summary>
        ''' Builds the collapsed title from the criteria, the words, the folder, the date range and
        ''' the checked fields, e.g. "...(red, fox) in All Folders from ... with Title,
        ''' Description".
        ''' </summary>
        Private Sub PrintTitle()
            If Not IsNothing(searchTitle) Then
                Dim sCriteria As String
                ' sCriteria starts as Nothing; VB concatenation and Len treat Nothing as an empty
                ' string.
                If searchQuestion.Checked = True Then sCriteria = " Title,"
                If searchBody.Checked = True Then sCriteria = sCriteria & " Description,"
                ' Drops the last comma, so " Title, Description," becomes " Title, Description";
                ' with neither box checked the part stays empty.
                If Len(sCriteria) > 0 Then sCriteria = Left(sCriteria, sCriteria.Length - 1)
                searchTitle.Text = searchCriteria.SelectedItem.Text & "(" & hiddenSearch.Text & ") in " & searchFolder.SelectedItem.Text & " from " & searchDate.SelectedItem.Text & " with " & sCriteria
            End If
        End Sub

    End Class

End Namespace
