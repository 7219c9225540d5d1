' Builds the paged listing grid for the configuration editor, showing configuration sections,
' settings or pages depending on the focus dropdown. SectionListings refreshes the portal, focus
' and configuration filter dropdowns, loads a DataSet for the chosen focus, filters and sorts it
' through a DataView, binds it to EnumGrid, and sets the count labels and pager buttons. The
' pager, page-size and sort handlers each change grid state, such as CurrentPageIndex or the sort
' text in curSort, and then call SectionListings again, so the grid is rebuilt in one place.
' During binding, EnumGrid_ItemDataBound fills each row's labels for the current focus and marks
' rows whose Name, Code or EnumValue repeats an earlier row, using the UniqueName, UniqueCode and
' UniqueVal dictionaries kept on the class.
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace beldaVan.EditMods

    Partial Public Class EditConfig
        Inherits PortalModuleControl

#Region " Public Members "

#End Region

#Region " Private Procedures "

        ''' <summary>
        ''' Rebuilds the whole listing from the current control values, so the handlers below must
        ''' set the page index or sort before they call it. Any exception is published with the
        ''' request context through ExceptionManager and is not rethrown, so the page still renders
        ''' with whatever was set before the failure.
        ''' </summary>
        Private Sub SectionListings()
            Try
                'Grab all the Portals for the dropdown
                If cfPortalList.SelectedItem Is Nothing Then
                    ' case where the is no selection and the page is the first instance.
                    objControlUtils.PortalDropdown(cfPortalList, -1, "No Portals", True, -1)
                Else
                    ' Repopulates the portal list and passes the current selection back so the
                    ' user's choice survives the rebuild; on the first pass -1 is passed because
                    ' nothing is selected yet.
                    objControlUtils.PortalDropdown(cfPortalList, CType(cfPortalList.SelectedValue, Integer), "No Portals", True, -1)
                End If

                If cfFocus.SelectedItem Is Nothing Then
                    ' case where the is no selection and the page is the first instance.
                    beldaVan.Core.Support.DropDowns.ConfigTypeSelectDropdown(cfFocus, 0)
                Else
                    ' Focus falls back to 0 on first load, which the Select Case below handles as
                    ' sections through Case Else.
                    beldaVan.Core.Support.DropDowns.ConfigTypeSelectDropdown(cfFocus, CType(cfFocus.SelectedValue, Integer))
                End If

                Dim ds As DataSet
                ' Focus 1 loads settings and 2 loads pages, both for the selected configuration;
                ' any other value loads the complete sections list. Every branch must assign ds
                ' because the DataView below reads its first table.
                Select Case CType(cfFocus.SelectedValue, Integer)
                    Case 1
                        If artFilter.SelectedItem Is Nothing Then
                            ' case where the is no selection and the page is the first instance.
                            objControlUtils.ConfigDropdown(artFilter, -1, "No Configurations", "All Configuarations", CType(cfPortalList.SelectedValue, Integer))
                        Else
                            ' A value of -1 stands for all configurations, both here and in the
                            ' row filter applied below.
                            objControlUtils.ConfigDropdown(artFilter, ReturnInt(artFilter.SelectedValue, -1), "No Configurations", "All Configuarations", CType(cfPortalList.SelectedValue, Integer))
                        End If
                        ds = objHub.Config.GetConfigSettingsDS(ReturnInt(artFilter.SelectedValue, -1))
                    Case 2
                        If artFilter.SelectedItem Is Nothing Then
                            ' case where the is no selection and the page is the first instance.
                            objControlUtils.ConfigDropdown(artFilter, -1, "No Configurations", "All Configuarations", CType(cfPortalList.SelectedValue, Integer))
                        Else
                            objControlUtils.ConfigDropdown(artFilter, ReturnInt(artFilter.SelectedValue, -1), "No Configurations", "All Configuarations", CType(cfPortalList.SelectedValue, Integer))
                        End If
                        ' The module list is filled only for the pages focus;
                        ' EnumGrid_ItemDataBound looks up each row's ModuleDefID in modList to
                        ' show the module name.
                        objControlUtils.ModuleDropdown(modList, -1, ReturnInt(cfPortalList.SelectedValue, -1), -1, "None required", "All Modules", True)
                        ds = objHub.Config.GetConfigPagesDS(ReturnInt(artFilter.SelectedValue, -1))
                    Case Else
                        If artFilter.SelectedItem Is Nothing Then
                            ' case where the is no selection and the page is the first instance.
                            objControlUtils.ConfigDropdown(artFilter, -1, "No Configurations", "All Configuarations", -1)
                        Else
                            ' For sections the configuration dropdown gets -1 as its portal
                            ' argument instead of the selected portal.
                            objControlUtils.ConfigDropdown(artFilter, ReturnInt(artFilter.SelectedValue, -1), "No Configurations", "All Configuarations", -1)
                        End If
                        ds = objHub.Config.GetCompleteConfigSectionsDS(True)
                End Select

                'Bind data to the DataSet
                Dim dv As New DataView(ds.Tables(0))


                ' An empty row filter keeps every row; otherwise only rows of the chosen
                ' configuration remain, e.g. a selected value of 5 gives the filter "ConfigID=5".
                If ReturnInt(artFilter.SelectedValue, -1) = -1 Then
                    dv.RowFilter = ""
                Else
                    dv.RowFilter = "ConfigID=" & artFilter.SelectedValue
                End If

                ' curSort holds the last sort expression set by Sort_Grid, so the sort order
                ' carries across pager and page-size postbacks.
                dv.Sort = curSort.Text
                EnumGrid.DataSource = dv
                Dim dvc As Integer = dv.Count

                'Adjust UI elements based on results found
                lblPageCount.Visible = True
                RecordCount.Visible = True
                ' ResultCount comes from the filtered view before paging, so it counts rows across
                ' all pages, not just the visible one.
                ResultCount = dvc
                If ResultCount > 0 Then
                    ' The noun is chosen by focus and its plural by count, e.g. 1 row under focus
                    ' 2 reads "1 page found" and 3 rows under sections read "3 sections found".
                    Select Case CType(cfFocus.SelectedValue, Integer)
                        Case 1
                            If ResultCount = 1 Then
                                RecordCount.Text = dvc & " setting found"
                            Else
                                RecordCount.Text = dvc & " settings found"
                            End If
                        Case 2
                            If ResultCount = 1 Then
                                RecordCount.Text = dvc & " page found"
                            Else
                                RecordCount.Text = dvc & " pages found"
                            End If
                        Case Else
                            If ResultCount = 1 Then
                                RecordCount.Text = dvc & " section found"
                            Else
                                RecordCount.Text = dvc & " sections found"
                            End If
                    End Select

                    lblNoRecords_1.Visible = False
                    lblNoRecords_2.Visible = False
                    EnumGrid.Visible = True
                Else
                    ' With no rows, the grid and count labels are hidden and both no-records
                    ' labels are shown instead.
                    lblPageCount.Visible = False
                    RecordCount.Visible = False
                    lblNoRecords_1.Visible = True
                    lblNoRecords_2.Visible = True
                    EnumGrid.Visible = False
                End If

                'Set the per page dropdown
                beldaVan.Core.Support.DropDowns.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")

                'Set up Pages, either first time or not of page loads for pageing
                If Not Page.IsPostBack Then
                    ' The first load always starts at page 0 with 10 rows per page.
                    EnumGrid.PageSize = 10
                    EnumGrid.CurrentPageIndex = 0
                Else
                    If IsNumeric(ps.SelectedValue) Then
                        ' On postback the page-size dropdown value is multiplied by 10, e.g. a
                        ' value of 3 gives 30 rows per page.
                        EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
                    Else
                        EnumGrid.PageSize = 10
                    End If
                End If


                'Finally Bind the data to the grid
                EnumGrid.DataBind()

                'Show/Hide page controls

                'First Button & Previous Button           
                If EnumGrid.CurrentPageIndex <> 0 Then
                    Firstbutton.Visible = True
                    Prevbutton.Visible = True
                Else
                    Firstbutton.Visible = False
                    Prevbutton.Visible = False
                End If
                'Next and Last Button
                If EnumGrid.CurrentPageIndex <> EnumGrid.PageCount - 1 Then
                    ' Next and Last hide on the final page; with 3 pages, index 2 equals PageCount
                    ' - 1 and hides them.
                    Nextbutton.Visible = True
                    Lastbutton.Visible = True
                Else
                    Nextbutton.Visible = False
                    Lastbutton.Visible = False
                End If
                ' The label shows a one-based page number, e.g. index 0 of 3 pages reads "Page 1
                ' of 3 - ".
                lblPageCount.Text = "Page " & (EnumGrid.CurrentPageIndex + 1) & " of " & EnumGrid.PageCount & " - "

                'Finally show the page controls
                PageOptions.Visible = True
                ps.Visible = True
                updatebutton.Visible = True

            Catch ex As Exception
                ' publish the exception
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

#End Region

#Region " Page Events and Controls "


#Region " Pager Functions "
        'Pager Controls

        ''' <param name="sender">Accepts the values Prev, Next, First or Last</param>
        ''' <param name="e">System.EventArgs</param>
        ''' <remarks>Upon initiation by the user controling the EnumGrid.PageIndex, subsequent control button events as well as label text display is controled based on position.</remarks>
        Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
            'Set the PageIndex property to display that page selected by the user
            Dim arg As String = CStr(sender.CommandArgument)
            ' The clicked button's CommandArgument picks the move. "next" and "prev" are bounded
            ' so the index stays between 0 and PageCount - 1, "last" jumps to the final page, and
            ' any other argument returns to page 0.
            Select Case arg
                Case "next" : If EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1) Then EnumGrid.CurrentPageIndex += 1
                Case "prev" : If EnumGrid.CurrentPageIndex > 0 Then EnumGrid.CurrentPageIndex -= 1
                Case "last" : EnumGrid.CurrentPageIndex = (EnumGrid.PageCount - 1)
                Case Else : EnumGrid.CurrentPageIndex = 0
            End Select
            ' The grid is rebound so the new index takes effect and the pager buttons and page
            ' label are recomputed.
            SectionListings()
        End Sub

#End Region

        ''' <param name="sender">System.object</param>
        ''' <param name="e">ps.SelectedIndexChanged Event</param>
        ''' <remarks>Set's pages paged to 0 and returns the user back to the first page of results.</remarks>
        Sub Repage(ByVal sender As Object, ByVal e As EventArgs)
            ' Resetting to page 0 before rebinding keeps the index from pointing past the last
            ' page when a larger page size lowers the page count.
            EnumGrid.CurrentPageIndex = 0
            SectionListings()
        End Sub

        ''' <summary>
        ''' Sorting applies only when the focus is 0, the sections view. Otherwise both message
        ''' controls show a warning and the grid is left as it is.
        ''' </summary>
        Public Sub Sort_Grid(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs)
            ' Sort functionality for the datagrid
            If CType(cfFocus.SelectedValue, Integer) = 0 Then
                ' The expression is stored in curSort, which SectionListings applies to the
                ' DataView before binding.
                curSort.Text = e.SortExpression
                SectionListings()
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Sorting only applicable for sections"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Sorting only applicable for sections"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            End If
        End Sub

        ''' <summary>
        ''' Fills each data row's controls for the current focus and flags duplicates; the item-type
        ''' check skips header, footer and pager rows. Errors are published and swallowed, as in
        ''' SectionListings.
        ''' </summary>
        Public Sub EnumGrid_ItemDataBound(ByVal Sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)
            'Set custom functions for each ItemType in the datagrid

            Try
                'Find the item type for a row which we will populate according to our specifications
                If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then

                    'Declare Each Object type that will be updated from PortalLibrary
                    Dim Release As Label = e.Item.FindControl("eStatus")
                    Dim Section As Label = e.Item.FindControl("eSection")
                    Dim Value As HyperLink = e.Item.FindControl("eValue")
                    Dim Code As Label = e.Item.FindControl("eCode")
                    Dim EditLink As LinkButton = e.Item.FindControl("eTitle")
                    Dim Name As Label = e.Item.FindControl("eName")
                    Dim ConfigID As Label = e.Item.FindControl("eConfig")
                    Dim [cType] As Label = e.Item.FindControl("eGlobalType")

                    ' Change the values of the ListItem Objects according to their original values.
                    If Not DataBinder.Eval(e.Item.DataItem, "Release") = 0 Then
                        ' Any nonzero Release value shows "On" and zero shows "Off".
                        Release.Text = "On"
                    Else
                        Release.Text = "Off"
                    End If
                    'set mouse over and color change of hightlighted row.
                    e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
                    If e.Item.ItemType = ListItemType.Item Then
                        ' The mouseout handler restores the CSS class of the row's own style, so
                        ' alternating rows return to their striping after the hover highlight.
                        e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.ItemStyle.CssClass.ToString & "'")
                    Else
                        e.Item.Attributes.Add("onmouseout", "this.className='" & EnumGrid.AlternatingItemStyle.CssClass.ToString & "'")
                    End If


                    Name.Text = CType(DataBinder.Eval(e.Item.DataItem, "Name"), String)
                    ' UniqueName keeps the first grid item seen for each name, and a later row
                    ' with the same name looks that item up so both rows can be marked. With three
                    ' rows of one name, the first row is marked together with each later one.
                    If Not UniqueName.ContainsKey(CType(DataBinder.Eval(e.Item.DataItem, "Name"), String)) Then
                        UniqueName.Add(CType(DataBinder.Eval(e.Item.DataItem, "Name"), String), e.Item)
                    Else
                        Dim dgi As DataGridItem = CType(UniqueName.Item(CType(DataBinder.Eval(e.Item.DataItem, "Name"), String)), Global.System.Web.UI.WebControls.DataGridItem)
                        Dim tmpLbl As Label = CType(dgi.FindControl("eName"), Label)
                        ' And binds tighter than Or, so duplicate names are always marked under
                        ' focus 0, and under other focuses only when a single configuration is
                        ' filtered.
                        If CType(cfFocus.SelectedValue, Integer) = 0 Or CType(cfFocus.SelectedValue, Integer) <> 0 And ReturnInt(artFilter.SelectedValue, -1) <> -1 Then
                            tmpLbl.ForeColor = Color.Red
                            Name.ForeColor = Color.Red
                            tmpLbl.ToolTip = "Names can not overlap in the system. " & tmpLbl.Text & " conflicts with " & Name.Text
                            Name.ToolTip = "Names can not overlap in the system. " & tmpLbl.Text & " conflicts with " & Name.Text
                        End If
                    End If

                    EditLink.Text = CType(DataBinder.Eval(e.Item.DataItem, "Title"), String)

                    Select Case CType(cfFocus.SelectedValue, Integer)
                        Case 1 'Settings
                            ' For settings, the numeric cType column is turned into display text,
                            ' and the Required and IsNew flags become text labels.
                            Section.Text = CType(beldaVan.Core.Support.DropDowns.ConfigTypesPrint(CType(DataBinder.Eval(e.Item.DataItem, "cType"), Integer)), String)
                            Value.Text = CType(DataBinder.Eval(e.Item.DataItem, "aValue"), String)
                            If DataBinder.Eval(e.Item.DataItem, "Required") = 0 Then
                                Code.Text = "No Required"
                            Else
                                Code.Text = "Required"
                            End If
                            If DataBinder.Eval(e.Item.DataItem, "IsNew") = 0 Then
                                ConfigID.Text = " - "
                            Else
                                ConfigID.Text = "NEW"
                            End If
                            [cType].Text = ""
                        Case 2 'Pages
                            ' FindByValue matches the ModuleDefID against the modList values
                            ' filled in SectionListings; with no match the row shows "Unknown
                            ' module".
                            Dim modText As ListItem = modList.Items.FindByValue(CType(DataBinder.Eval(e.Item.DataItem, "ModuleDefID"), String))
                            If modText Is Nothing Then
                                Section.Text = "Unknown module"
                            Else
                                Section.Text = modText.Text
                            End If
                            ' An elid above zero builds a link from tabid and elid, e.g. tabid 7
                            ' and elid 12 give the query "tabid=7&elid=12"; otherwise the link is
                            ' cleared.
                            If DataBinder.Eval(e.Item.DataItem, "elid") > 0 Then
                                Value.Text = "link"
                                Value.NavigateUrl = objPageUtils.BuildLink("tabid=" & DataBinder.Eval(e.Item.DataItem, "tabid") & "&elid=" & DataBinder.Eval(e.Item.DataItem, "elid"), "", False, False)
                            Else
                                Value.Text = "no page"
                                Value.NavigateUrl = ""
                            End If

                            Code.Text = CType(DataBinder.Eval(e.Item.DataItem, "elid"), String)
                            If DataBinder.Eval(e.Item.DataItem, "IsValid") = 0 Then
                                ConfigID.Text = "Not Valid"
                            Else
                                ConfigID.Text = "Valid"
                            End If
                            [cType].Text = ""
                        Case Else 'Config
                            ' The edit link carries the section ID as its command argument and the
                            ' ConfigID as its command name, so a command handler can read both
                            ' from the clicked row.
                            EditLink.CommandArgument = CType(DataBinder.Eval(e.Item.DataItem, "IDConfigSections"), String)
                            EditLink.CommandName = CType(DataBinder.Eval(e.Item.DataItem, "ConfigID"), String)
                            Code.Text = CType(DataBinder.Eval(e.Item.DataItem, "Code"), String)
                            ' Codes use the same first-seen dictionary pattern as names, but
                            ' duplicates are always marked under this focus.
                            If Not UniqueCode.ContainsKey(CType(DataBinder.Eval(e.Item.DataItem, "Code"), String)) Then
                                UniqueCode.Add(CType(DataBinder.Eval(e.Item.DataItem, "Code"), String), e.Item)
                            Else
                                Dim dgi As DataGridItem = CType(UniqueCode.Item(CType(DataBinder.Eval(e.Item.DataItem, "Code"), String)), Global.System.Web.UI.WebControls.DataGridItem)
                                Dim tmpLbl As Label = CType(dgi.FindControl("eCode"), Label)
                                tmpLbl.ForeColor = Color.Red
                                Code.ForeColor = Color.Red
                                tmpLbl.ToolTip = "Codes can not overlap in the system. " & tmpLbl.Text & " conflicts with " & Code.Text
                                Code.ToolTip = "Codes can not overlap in the system. " & tmpLbl.Text & " conflicts with " & Code.Text
                            End If
                            Value.Text = CType(DataBinder.Eval(e.Item.DataItem, "EnumValue"), String)
                            ' Duplicate EnumValues use UniqueVal in the same way; the earlier
                            ' row's value control is a HyperLink, so it is cast to that type.
                            If Not UniqueVal.ContainsKey(CType(DataBinder.Eval(e.Item.DataItem, "EnumValue"), String)) Then
                                UniqueVal.Add(CType(DataBinder.Eval(e.Item.DataItem, "EnumValue"), String), e.Item)
                            Else
                                Dim dgi As DataGridItem = CType(UniqueVal.Item(CType(DataBinder.Eval(e.Item.DataItem, "EnumValue"), String)), Global.System.Web.UI.WebControls.DataGridItem)
                                Dim tmpLbl As HyperLink = CType(dgi.FindControl("eValue"), HyperLink)
                                tmpLbl.ForeColor = Color.Red
                                Value.ForeColor = Color.Red
                                tmpLbl.ToolTip = "Values can not overlap in the system. " & tmpLbl.Text & " conflicts with " & Value.Text
                                Value.ToolTip = "Values can not overlap in the system. " & tmpLbl.Text & " conflicts with " & Value.Text
                            End If
                            Section.Text = CType(DataBinder.Eval(e.Item.DataItem, "ConfigTitle"), String)
                            ConfigID.Text = CType(DataBinder.Eval(e.Item.DataItem, "ConfigLink"), String)
                            If Context.Items(DataBinder.Eval(e.Item.DataItem, "ConfigLink")) Is Nothing AndAlso Context.Items(DataBinder.Eval(e.Item.DataItem, "ConfigLink")) = "" Then
                                ' The configuration does not exist
                                ConfigID.ForeColor = Color.Red
                                ConfigID.ToolTip = "Config link has not been set in the system or is not released."
                            End If
                            ' Only the sections branch fills the global type label; the settings
                            ' and pages branches set it to an empty string.
                            [cType].Text = CType(DataBinder.Eval(e.Item.DataItem, "GlobalTitle"), String)
                    End Select

                End If
            Catch ex As Exception
                ' publish the exception
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
            End Try
        End Sub
#End Region

    End Class


End Namespace
