' Drives the page-listing grid of a management module. It rebinds the grid on refresh and on sort,
' formats each bound row, and handles the edit and delete image buttons on each row. Every rebind
' goes through PageListings, after which the refresh and sort handlers hide the edit table and
' show the list table using inline display styles. Each row's buttons carry that row's IDElements
' value in CommandArgument, and Edit_Click and Delete_Click read it back. Editing loads the
' element into gPanel and LoadPage, while deleting clears gPanel and resets IDElements to -1.
Imports beldaVan.Core.Support
Imports beldaVan.Core.Data
Imports BrivaVan.Data
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace BrivaVan.Manage

    Partial Public Class Page
        Inherits beldaVan.PortalModuleControl

#Region " Local Variables "

#End Region

#Region " Repage "

        ''' <summary>
        ''' Both the grid's page index and PageIndex are reset to 0 before rebinding, so a refresh
        ''' always returns to the first page.
        ''' </summary>
        Private Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click
            EnumGrid.CurrentPageIndex = 0
            PageIndex = 0
            PageListings()
            tblPageEdit.Attributes.Add("style", "display:none;")
            tblPageList.Attributes.Add("style", "display:block;")

        End Sub

#End Region

#Region " Sort of Grid List "

        Private Sub Sort_Grid2(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand

            ' The clicked column's sort expression is kept in the curSort label before rebinding;
            ' unlike Repage, the current page index is left unchanged.
            curSort.Text = e.SortExpression
            PageListings()
            tblPageEdit.Attributes.Add("style", "display:none;")
            tblPageList.Attributes.Add("style", "display:block;")

        End Sub

#End Region

#Region " Current Info "

        Private Sub EnumGrid_ItemDataBound(ByVal Sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles EnumGrid.ItemDataBound
            ' Only data rows are formatted, because header, footer and pager items do not contain
            ' these templated controls.
            If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
                Dim eCkBox As CheckBox = e.Item.FindControl("eCheck")
                Dim eImg As Label
                Dim eEditImg As ImageButton
                Dim eDelImg As ImageButton
                Dim eLayout As HyperLink
                Dim eReview As HyperLink
                Dim eSelect As HyperLink = e.Item.FindControl("eSelect")
                Dim eStatus As Label = e.Item.FindControl("eStatus")
                Dim eState As Label = e.Item.FindControl("eState")
                Dim eTitle As HyperLink = e.Item.FindControl("eTitle")
                eImg = e.Item.FindControl("eDate")
                eEditImg = e.Item.FindControl("eEdit")
                eLayout = e.Item.FindControl("eLayout")
                eReview = e.Item.FindControl("eReview")
                eDelImg = e.Item.FindControl("eDelete")

                Select DataBinder.Eval(e.Item.DataItem, "Release")
                    Case 1 : eStatus.Text = "Internal"
                    Case 0 : eStatus.Text = "Not Released"
                    Case Else : eStatus.Text = "External"
                End Select

                eStatus.ToolTip = DataBinder.Eval(e.Item.DataItem, "IDElements")

                'Multiedit handler
                If mMultiEdit.EnableFunctions Then
                    eCkBox.Visible = True
                    eSelect.Visible = False
                Else
                    eCkBox.Visible = False
                    eSelect.Visible = True
                    If IDElements = DataBinder.Eval(e.Item.DataItem, "IDElements") Then
                        eSelect.ImageUrl = objPageUtils.BuildImagePath("admin/star.gif", False, beldaVan.Core.Support.NothingTypes.NoImage, False, "")
                    End If
                End If

                e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")

                ' The onmouseout handler restores the CSS class for the row's type, ItemStyle for
                ' plain rows and AlternatingItemStyle for alternating ones, which undoes the
                ' SelectColor hover.
                If e.Item.ItemType = ListItemType.Item Then
                    e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
                End If

                eTitle.Text = DataBinder.Eval(e.Item.DataItem, "ElName")
                eTitle.ToolTip = DataBinder.Eval(e.Item.DataItem, "ElName")

                eTitle.NavigateUrl = objPageUtils.SectionTypes.Section("Element", True).PrintLink(DataBinder.Eval(e.Item.DataItem, "IDElements"), -1, -1, False)
                eStatus.Text = beldaVan.Core.Support.DropDowns.ReleasePrint(DataBinder.Eval(e.Item.DataItem, "Release"))
                eState.Text = beldaVan.Core.Support.DropDowns.ReviewStatusPrint(DataBinder.Eval(e.Item.DataItem, "ElStatus"))
                eImg.Text = DataBinder.Eval(e.Item.DataItem, "LastUpdated")

                eEditImg.ImageUrl = objPageUtils.BuildImagePath("admin/open.gif", False, beldaVan.Core.Support.NothingTypes.NoImage, False, "")
                eEditImg.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDElements")
                eLayout.ImageUrl = objPageUtils.BuildImagePath("admin/layout.gif", False, beldaVan.Core.Support.NothingTypes.NoImage, False, "")
                ' The layout and review links open popups through client-side script functions.
                ' Each URL is built from the System.Address entry in the request's Context items
                ' plus the row's IDElements.
                eLayout.NavigateUrl = "javascript:launchWindowPAGE('" & Me.Context.Items.Item("System.Address") & "EditModules/EditLayout.aspx?ID=" & DataBinder.Eval(e.Item.DataItem, "IDElements") & "','PAGE');"
                eReview.ImageUrl = objPageUtils.BuildImagePath("admin/review.gif", False, beldaVan.Core.Support.NothingTypes.NoImage, False, "")
                eReview.NavigateUrl = "javascript:launchWindowREV('" & Me.Context.Items.Item("System.Address") & "EditModules/EditReviewer.aspx?ID=" & DataBinder.Eval(e.Item.DataItem, "IDElements") & "','Rev');"
                eDelImg.ImageUrl = objPageUtils.BuildImagePath("admin/delete.gif", False, beldaVan.Core.Support.NothingTypes.NoImage, False, "")
                eDelImg.CommandArgument = DataBinder.Eval(e.Item.DataItem, "IDElements")
                ' The click handler returns the result of confirm, so cancelling the dialog stops
                ' the postback and nothing is deleted.
                eDelImg.Attributes.Add("onClick", "Javascript:return confirm('Are you sure?');")
            End If
        End Sub

#End Region

#Region " Edit / Delete "

        Public Sub Edit_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)

            ' CommandArgument holds the IDElements value set during ItemDataBound. A non-numeric
            ' value skips loading and shows a MustBeSelected message instead.
            Dim eID As String = sender.CommandArgument
            If IsNumeric(eID) Then
                ' If LoadElement fails, the NoInfo panel is shown in place of the edit details; in
                ' both cases the grid is relisted afterwards.
                If gPanel.LoadElement(CType(eID, Integer), "", False) Then
                    IsInfo.Visible = True
                    NoInfo.Visible = False
                    LoadPage(eID)
                    setMessage("Edit-Mode for Page.", beldaVan.TypMessages.Information)
                    tblPageList.Attributes.Add("style", "display:none;")
                    tblPageEdit.Attributes.Add("style", "display:block;")
                    ' Both tables stay rendered on the server, and the inline display styles set
                    ' above decide which one the browser shows.
                    tblPageEdit.Visible = True
                    tblPageList.Visible = True
                    tablePanel.Attributes.Add("style", "display:block;")
                Else
                    IsInfo.Visible = False
                    NoInfo.Visible = True
                End If
                PageListings()
            Else
                setMessage("Unknown item to select.", beldaVan.TypMessages.MustBeSelected)
            End If
            ' The message areas are made visible whatever the outcome, so any message set above is
            ' displayed.
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        End Sub

        Public Sub Delete_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)

            Dim eID As String = sender.CommandArgument
            If IsNumeric(eID) Then
                ' After a successful delete, gPanel is loaded with -1 and IDElements is set to -1,
                ' so no row is starred and the edit table is hidden. A failed delete changes
                ' nothing and sets no message.
                If objHub.Element.DeleteElements(eID) Then
                    gPanel.LoadElement(-1, "", False)
                    IDElements = -1
                    IsInfo.Visible = False
                    NoInfo.Visible = True
                    PageListings()
                    tblPageEdit.Visible = False
                End If
            Else
                setMessage("Unknown Page to select.", beldaVan.TypMessages.MustBeSelected)
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        End Sub

#End Region

    End Class

End Namespace
