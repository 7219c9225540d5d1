' Lists a portal's pages in a sortable, paged grid and formats each row. It also lets the user
' select or delete a page, computes order numbers for page and module lists, and redirects to the
' bar and skin editors. Sorting, filtering and paging all end in syncPages. syncPages refetches
' elements for the type in enumList and the portal in PortalList, applies the sort held in
' curSort, sizes pages from ps, binds EnumGrid and sets the pager buttons. The labels curSort and
' curPageBarID carry state across postbacks, and EnumGrid.CurrentPageIndex must be set before
' syncPages rebinds.
Imports System
Imports System.Collections
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports beldaVan.Control
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports beldaVan.Data
Imports beldaVan.Support
Imports System.Data.SqlClient
Imports BrivaVan
Imports BrivaVan.UserProfile
Imports BrivaVan.Data
Imports PriteLix.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace beldaVan.EditMods
    Partial Public Class EditPage
        Inherits PortalModuleControl

        ''' <summary>
        ''' Row count from the most recent syncPages call; it drives the singular or plural count
        ''' text and the empty-result layout.
        ''' </summary>
        Private ResultCount As Integer

        Private objPageUtils As beldaVan.Support.Utilities
        ''' <summary>
        ''' Data access entry point used for element and module queries and deletes throughout this
        ''' class.
        ''' </summary>
        Private objHub As BrivaVan.Data.Hub

        Protected WithEvents lblNoRecords_1 As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' Shown alongside lblNoRecords_1 only when syncPages finds zero rows, despite being a
        ''' HyperLink.
        ''' </summary>
        Protected WithEvents lblNoRecords_2 As System.Web.UI.WebControls.HyperLink
        Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
        Protected WithEvents RecordCount As System.Web.UI.WebControls.Label
        Protected WithEvents ps As System.Web.UI.WebControls.DropDownList
        Protected WithEvents updatebutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Firstbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Prevbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Nextbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents Lastbutton As System.Web.UI.WebControls.LinkButton
        Protected WithEvents PageOptions As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents enumList As System.Web.UI.WebControls.DropDownList
        ''' <summary>
        ''' Holds the current sort expression as text so it survives postbacks; syncPages assigns it
        ''' straight to DataView.Sort, and an empty value leaves the view unsorted.
        ''' </summary>
        Protected WithEvents curSort As System.Web.UI.WebControls.Label
        Protected WithEvents EnumGrid As System.Web.UI.WebControls.DataGrid
        Protected WithEvents pTitleBar As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pTabList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pStatusBar As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pMenuBar As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pFacesID As System.Web.UI.WebControls.DropDownList
        Protected WithEvents pSkinsID As System.Web.UI.WebControls.DropDownList
        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        ''' <summary>
        ''' Holds the id of the page currently being edited; row binding compares it with each row's
        ''' IDElements to pick the highlighted row.
        ''' </summary>
        Protected WithEvents curPageBarID As System.Web.UI.WebControls.Label
        Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents TabList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents EditPagePane As System.Web.UI.WebControls.Panel
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl

        ' this Function was moved from viewPage to create persistent data on configuration 
        ' page so that users don't have to set the order every time changes are made to the 
        ' relative order of pages
        Function GetPages() As ArrayList
            ' Any failure is published, and the function then returns Nothing, so callers must
            ' allow for a missing list.
            Try
                Dim intOrder As Integer = 0
                Dim theList As New ArrayList

                ' This local reader hides the ps dropdown field for the rest of the method.
                Dim ps As SqlDataReader = objHub.Element.GetElementsSR(CInt(TabList.SelectedValue), CInt(PortalList.SelectedValue), True, False)
                Dim item As PageItem

                Try
                While ps.Read
                    item = New PageItem
                    ' Release is read as a Boolean here, so any nonzero value, including 1 which
                    ' the grid shows as HID, is prefixed "( ON )".
                    If CBool(ps("Release")) Then
                        item.PageTitle = "( ON ) " & ps("ElName")
                    Else
                        item.PageTitle = "(OFF) " & ps("ElName")
                    End If
                    item.IsVisible = CBool(ps("Release"))
                    item.ElementId = CInt(ps("IDElements"))
                    item.TabID = CInt(ps("TabID"))
                    ' Orders are assigned 0, 2, 4 and so on in reader order; OrderPages later
                    ' renumbers them with odd values.
                    item.PageOrder = intOrder
                    theList.Add(item)

                    intOrder += 2
                End While
                Finally
                ' Closing in Finally releases the connection even if a row fails to convert.
                ps.Close()
                End Try

                Return theList
            Catch exc As Exception
                ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Function

        ''' <summary>
        ''' Sorts by the items' own comparison, then renumbers 1, 3, 5 and so on, so three modules
        ''' end with orders 1, 3 and 5; the gap of 2 leaves a free value between neighbours.
        ''' </summary>
        Sub OrderModules(ByVal list As ArrayList)
            Dim intIndex As Integer = 1
            list.Sort()
            For Each Item As ModuleItem In list
                Item.ModuleOrder = intIndex

                intIndex += 2
            Next
        End Sub

        ''' <summary>
        ''' Same renumbering as OrderModules but for PageItem lists. After GetPages gives 0, 2, 4,
        ''' sorting and renumbering yields 1, 3, 5.
        ''' </summary>
        Sub OrderPages(ByVal list As ArrayList)
            Dim intIndex As Integer = 1
            list.Sort()
            For Each Item As PageItem In list
                Item.PageOrder = intIndex

                intIndex += 2
            Next
        End Sub

        ''' <summary>
        ''' Hides the edit pane and clears curPageBarID so no grid row stays highlighted for the
        ''' removed page. The page's modules are deleted before the page element itself. Both
        ''' message controls report success only if both deletes return without an exception.
        ''' </summary>
        Private Sub DeletePage(ByVal TheID As Integer)
            Try
                EditPagePane.Visible = False
                curPageBarID.Text = ""
                objHub.Modules.DeleteAllModules(TheID)
                objHub.Element.DeleteElements(TheID)
                theMessage.MessageType = TypMessages.Complete
                theMessage.TextMessage = "The page has been removed."
                theMessage2.MessageType = TypMessages.Complete
                theMessage2.TextMessage = "The page has been removed."
            Catch Exc As Exception
                ExceptionManager.Publish(Exc, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Public Sub Sort_Grid(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs)
            ' Only the expression is stored; clicking the same column again reapplies it, with no
            ' change of direction.
            curSort.Text = e.SortExpression
            syncPages()
        End Sub

        Public Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As DataGridItemEventArgs)
            Try
                ' Header, footer and pager rows are skipped, since only data rows carry the named
                ' child controls and a DataItem.
                If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                    Dim eVisible As Label = e.Item.FindControl("eVisible")
                    Dim eTitle As LinkButton = e.Item.FindControl("eTitle")
                    Dim eType As HyperLink = e.Item.FindControl("eType")
                    Dim eReturn As Label = e.Item.FindControl("eReturn")
                    Dim eLogin As Label = e.Item.FindControl("eLogin")
                    Dim eSecure As Label = e.Item.FindControl("eSecure")
                    Dim eStatus As Label = e.Item.FindControl("eStatus")
                    Dim eDelete As LinkButton = e.Item.FindControl("eDelete")
                    ' The confirm result is returned to the click, so choosing Cancel stops the
                    ' delete postback.
                    eDelete.Attributes.Add("onClick", "javascript:return confirm('Are you sure? All modules will be deleted on page!');")

                    ' The selected page's row keeps SelectColor permanently. Other rows only take
                    ' it on hover, and mouseout restores the item or alternating class so striping
                    ' stays intact.
                    If IsNumeric(curPageBarID.Text) AndAlso CInt(curPageBarID.Text) = DataBinder.Eval(e.Item.DataItem, "IDElements") Then
                        e.Item.CssClass = "SelectColor"
                    Else
                        e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
                        If e.Item.ItemType = ListItemType.Item Then
                            e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString() & "'")
                        Else
                            e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString() & "'")
                        End If
                    End If

                    ' Release 0 shows OFF and 1 shows HID; every other value, such as 2, shows
                    ' VIS.
                    Select Case DataBinder.Eval(e.Item.DataItem, "Release")
                        Case 0
                            eVisible.Text = "OFF"
                        Case 1
                            eVisible.Text = "HID"
                        Case Else
                            eVisible.Text = "VIS"
                    End Select

                    ' DB nulls are turned into strings, and empty titles get HTML-escaped
                    ' placeholders so the angle brackets render as text.
                    Dim theTitle As String = DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "ElName"), DBConvertNulls.DBDataTypes.DBNullString)
                    Dim theTabTitle As String = DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "TabName"), DBConvertNulls.DBDataTypes.DBNullString)
                    If IsNothing(theTitle) OrElse theTitle.Length = 0 Then
                        theTitle = "&lt; blank title &gt;"
                    End If
                    If IsNothing(theTabTitle) OrElse theTabTitle.Length = 0 Then
                        theTabTitle = "&lt; tab removed &gt;"
                    End If
                    ' The tab name is appended only when no filter is selected or the filter value
                    ' is -1. For example, a page "Contact" on tab "Main" then reads "Contact
                    ' (Main)".
                    If Not IsNothing(enumList.SelectedItem) AndAlso CDbl(enumList.SelectedValue) <> -1 Then
                        eTitle.Text = theTitle
                    Else
                        eTitle.Text = theTitle & " (" & theTabTitle & ")"
                    End If
                    eTitle.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDElements")

                    ' LinkInternal 0 with a URL links straight to that URL. LinkInternal 0 without
                    ' a URL links to the page itself, for example TabID 3 and IDElements 12 give
                    ' "tabid=3&elid=12". Any other LinkInternal builds a content link from the
                    ' row's link fields.
                    If DataBinder.Eval(e.Item.DataItem, "LinkInternal") = 0 Then
                        If DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "ElURL"), DBConvertNulls.DBDataTypes.DBNullString) <> "" Then
                            eType.NavigateUrl = DataBinder.Eval(e.Item.DataItem, "ElURL")
                            eType.Text = "External URL"
                        Else
                            eType.NavigateUrl = objPageUtils.BuildLink("tabid=" & DataBinder.Eval(e.Item.DataItem, "TabID") & "&elid=" & DataBinder.Eval(e.Item.DataItem, "IDElements"), "", False, False)
                            eType.Text = "Page Link"
                        End If
                    Else
                        eType.NavigateUrl = objPageUtils.BuildLink(CBool(DataBinder.Eval(e.Item.DataItem, "LinkInternal")), CInt(DataBinder.Eval(e.Item.DataItem, "ElType")), CInt(DataBinder.Eval(e.Item.DataItem, "ElItemID")), CInt(DataBinder.Eval(e.Item.DataItem, "LinkelID")), CInt(DataBinder.Eval(e.Item.DataItem, "LinkTabID")), DBConvertNulls.CDBNull(DataBinder.Eval(e.Item.DataItem, "ElURL"), DBConvertNulls.DBDataTypes.DBNullString), CInt(DataBinder.Eval(e.Item.DataItem, "LinkPortalID")), "", False)
                        eType.Text = "Content Link"
                    End If

                    ' For ReturnTo, RequireLogin and IsSecure, 0 shows No and any other value
                    ' shows Yes.
                    If DataBinder.Eval(e.Item.DataItem, "ReturnTo") = 0 Then
                        eReturn.Text = "No"
                    Else
                        eReturn.Text = "Yes"
                    End If

                    If DataBinder.Eval(e.Item.DataItem, "RequireLogin") = 0 Then
                        eLogin.Text = "No"
                    Else
                        eLogin.Text = "Yes"
                    End If

                    If DataBinder.Eval(e.Item.DataItem, "IsSecure") = 0 Then
                        eSecure.Text = "No"
                    Else
                        eSecure.Text = "Yes"
                    End If

                    ' Status 1 is Reviewed and 2 is Approved; every other status falls through to
                    ' New/Request.
                    Select Case DataBinder.Eval(e.Item.DataItem, "ElStatus")
                        Case 1
                            eStatus.Text = "Reviewed"
                        Case 2
                            eStatus.Text = "Approved"
                        Case Else
                            eStatus.Text = "New/Request"
                    End Select

                    ' The delete and title buttons both carry the element id, which their click
                    ' handlers check as numeric before use.
                    eDelete.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDElements")
                End If
            Catch exc As Exception
                ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        ' ** Refresh the data if the user selects another filter
        Private Sub enumList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles enumList.SelectedIndexChanged
            syncPages()
        End Sub

        ' ** This procedure rebinds the data and re-pages the grid
        Private Sub syncPages()
            Try
                ' Each call refetches from the data layer rather than reusing earlier results, so
                ' filter, sort and paging always reflect current data.
                Dim objPages As DataSet = objHub.Element.GetElementsByTypeDS(CInt(enumList.SelectedValue), CInt(PortalList.SelectedValue), True, True)

                Dim theView As DataView = New DataView(objPages.Tables(0))
                theView.Sort = curSort.Text
                EnumGrid.DataSource = theView

                Dim intCount As Integer = theView.Count

                lblPageCount.Visible = True
                RecordCount.Visible = True

                ResultCount = intCount

                ' With zero rows the counts and grid are hidden and the no-records controls shown.
                ' The paging controls below are still made visible.
                If ResultCount > 0 Then
                    If ResultCount = 1 Then
                        RecordCount.Text = intCount & " page found"
                    Else
                        RecordCount.Text = intCount & " pages found"
                    End If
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

                ' **  Determines what record to start with '
                beldaVan.Core.Support.DropDowns.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")

                If Me.Page.IsPostBack = False Then
                    ' **  Set the default to the number of RowsPerPageux
                    ' **  Determines how many pages to view per time based on number
                    ' **  of pages per page.
                    EnumGrid.PageSize = 10
                    ' On first load the grid starts at page 0 with 10 rows per page.
                    EnumGrid.CurrentPageIndex = 0
                Else
                    If IsNumeric(ps.SelectedValue) Then
                        ' The dropdown value is multiplied by 10, so a selected value of 3 gives
                        ' 30 rows per page; a non-numeric value falls back to 10.
                        EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
                    Else
                        EnumGrid.PageSize = 10
                    End If
                End If

                ' PageSize is set before binding so that PageCount, used just below, reflects the
                ' chosen size.
                EnumGrid.DataBind()

                ' **  Handle Paging Options '
                If EnumGrid.CurrentPageIndex <> 0 Then
                    Firstbutton.Visible = True
                    Prevbutton.Visible = True
                Else
                    Firstbutton.Visible = False
                    Prevbutton.Visible = False
                End If
                ' Next and Last are hidden on the final page, and First and Prev on page 0.
                If EnumGrid.CurrentPageIndex <> (EnumGrid.PageCount - 1) Then
                    Nextbutton.Visible = True
                    Lastbutton.Visible = True
                Else
                    Nextbutton.Visible = False
                    Lastbutton.Visible = False
                End If
                ' The index is zero-based, so index 1 of 5 pages reads "Page 2 of 5 - ".
                lblPageCount.Text = "Page " & EnumGrid.CurrentPageIndex + 1 & " of " & EnumGrid.PageCount & " - "

                PageOptions.Visible = True
                ps.Visible = True
                updatebutton.Visible = True
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        ' ** Paging using <<Prev and Next>> buttons
        Public Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
            ' CommandArgument is read late-bound from sender, so every handled button must expose
            ' it.
            Dim TheText As String = sender.CommandArgument

            Select Case TheText
                Case "next"
                    ' Bounds use PageCount from the previous bind, keeping the index within 0 to
                    ' PageCount - 1 before rebinding.
                    If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then
                        EnumGrid.CurrentPageIndex += 1
                    End If
                Case "prev"
                    If EnumGrid.CurrentPageIndex > 0 Then
                        EnumGrid.CurrentPageIndex -= 1
                    End If
                Case "last"
                    EnumGrid.CurrentPageIndex = (EnumGrid.PageCount - 1)
                ' Any argument other than next, prev or last, including that of Firstbutton,
                ' returns to page 0.
                Case Else
                    EnumGrid.CurrentPageIndex = 0
            End Select

            syncPages()
        End Sub

        ''' <summary>
        ''' Resetting to page 0 before rebinding keeps the index valid when a larger page size
        ''' leaves fewer pages, since DataGrid rejects an index past the last page.
        ''' </summary>
        Public Sub Repage(ByVal sender As Object, ByVal e As EventArgs)
            EnumGrid.CurrentPageIndex = 0
            syncPages()
        End Sub

        Sub eTitle_Click(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Dim strMode As String = DirectCast(sender, LinkButton).CommandName
                ' LoadPage runs only when the button has a command name and a numeric element id;
                ' SetReturn runs in every case.
                If Not strMode Is Nothing AndAlso IsNumeric(DirectCast(sender, LinkButton).CommandArgument) Then
                    LoadPage(CInt(DirectCast(sender, LinkButton).CommandArgument))
                End If
                SetReturn() 'Me returns to itself
            Catch exc As Exception
                ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Sub eDelete_Click(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Dim strMode As String = DirectCast(sender, LinkButton).CommandName
                ' DeletePage runs only when the button has a command name and a numeric id, as set
                ' during row binding.
                If Not strMode Is Nothing AndAlso IsNumeric(DirectCast(sender, LinkButton).CommandArgument) Then
                    DeletePage(CInt(DirectCast(sender, LinkButton).CommandArgument))
                End If
                SetReturn() 'me returns to itself
            Catch exc As Exception
                ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        Private Sub editFaceBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles editFaceBar.Click
            Try
                ' Response.Redirect ends the request by throwing ThreadAbortException. That
                ' exception is filtered out so a normal redirect is not published as an error.
                Response.Redirect(CType(Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditFaces&itemid=" & pFacesID.SelectedValue, String))
            Catch exc As Exception
                If exc.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                    ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
                End If
            End Try
        End Sub

        Private Sub editMenuBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles editMenuBar.Click
            Try
                ' Same redirect pattern, passing the selected menu bar as itemid.
                Response.Redirect(CType(Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditMenuBar&itemid=" & pMenuBar.SelectedValue, String))
            Catch exc As Exception
                If exc.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                    ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
                End If
            End Try
        End Sub

        Private Sub editPanelBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles editPanelBar.Click
            Try
                ' Same redirect pattern, passing the selected tab as itemid.
                Response.Redirect(CType(Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditTab&itemid=" & pTabList.SelectedValue, String))
            Catch exc As Exception
                If exc.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                    ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
                End If
            End Try
        End Sub

        Private Sub editSkinBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles editSkinBar.Click
            Try
                ' Same redirect pattern, passing the selected skin as itemid.
                Response.Redirect(CType(Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditSkins&itemid=" & pSkinsID.SelectedValue, String))
            Catch exc As Exception
                If exc.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                    ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
                End If
            End Try
        End Sub

        Private Sub editStatusBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles editStatusBar.Click
            Try
                ' Same redirect pattern, passing the selected status bar as itemid.
                Response.Redirect(CType(Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditStatusBar&itemid=" & pStatusBar.SelectedValue, String))
            Catch exc As Exception
                If exc.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                    ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
                End If
            End Try
        End Sub

        Private Sub editTitleBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles editTitleBar.Click
            Try
                ' Same redirect pattern, passing the selected title bar as itemid.
                Response.Redirect(CType(Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditTitleBar&itemid=" & pTitleBar.SelectedValue, String))
            Catch exc As Exception
                If exc.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                    ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Me.Context))
                End If
            End Try
        End Sub
    End Class
End Namespace
