Imports System.Web
Imports System.Web.Mail
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Web.Services

Imports beldaVan
Imports beldaVan.SupportModule
Imports beldaVan.Data
Imports beldaVan.Support
Imports beldaVan.Membership
Imports beldaVan.CMS

Namespace beldaVan.EditMods

Partial Class EditFaces
	Inherits PortalModuleControl

	' Module-wide variables

#Region "Alias Enumerations"

	' This enumeration allows for cleaner alias for the dropdown list

#End Region

#Region "Required Objects"

#End Region

#Region "Controls"

#End Region

	' Given a file, this function will parse out each XControl
	Public Function ParseIDs(ByVal aFilename As String) As beldaVan.Core.Support.KeyedList
		' This function will parse and return the IDs of controls contained in a face file, by scanning for tags with an ID attribute
		' The expected effect is to return the IDs in a keyed list to load the DataGrid

		Dim RetArray As New beldaVan.Core.Support.KeyedList
		Dim strRc As String = ""

		' Get the control file
		Dim srC As StreamReader

		' Any read or parse error is passed on to the caller rather than returning a partial or
		' empty list.
		Try
			' Read in the design file
			srC = File.OpenText(aFilename)
			strRc = srC.ReadToEnd
			srC.Close()

			' Let's look for the xcontrols contained and add components
			Dim m As Match
			Dim matches As MatchCollection
			' The ID pattern is case-insensitive, and the greedy "<.*" means only the last ID= on
			' each line is captured. The group keeps one leading character plus word characters,
			' so ID="Header" yields "Header (with a leading quote) before cleanup.
			Dim strFindModuleID As New Regex("<.*(?i:ID=)(?<result>.\w+)\s*")

			matches = strFindModuleID.Matches(strRc)
			If matches.Count > 0 Then
				For Each m In matches
					Dim aItem As String = m.Groups("result").Captures(0).Value()
					If Not aItem Is Nothing Then
						' The captured quote is turned into a space and trimmed away, so "Header
						' becomes Header.
						aItem = aItem.Replace(ControlChars.Quote, Chr(32)).Trim()
						' Add it to the dictionary (fastest to check if exists before add)
						If Not RetArray.ContainsKey(aItem) Then
							RetArray.Add(aItem, "")
						End If
					End If
				Next
			End If
		Finally
			srC = Nothing
		End Try

		Return RetArray

	End Function

	Private Sub ModuleListing()
		' Builds a list of existing configs
		Dim RowFilter As String

		Dim dsMod As System.Data.DataSet
		Dim dvMod As DataView

		' On the first build nothing is selected yet, so -1 (All Configurations) is preselected.
		If ConfigFilter.SelectedItem Is Nothing Then
			objControlUtils.ConfigDropdown(ConfigFilter, -1, "No Configurations", "All Configuarations", FacePortals.SelectedValue)
		Else
			objControlUtils.ConfigDropdown(ConfigFilter, ConfigFilter.SelectedValue, "No Configurations", "All Configuarations", FacePortals.SelectedValue)
		End If
		' mdFocus values: 0 = templates, 1 = modules (the Modules constant), 2 = user controls.
		Select Case CInt(mdFocus.SelectedValue)
			Case Modules ' module
				ConfigFilter.Enabled = True
				ModTypes.Enabled = True
				dsMod = objHub.Modules.GetModuleDefDS(CType(ConfigFilter.SelectedValue, Integer), FacePortals.SelectedValue, True)
				dvMod = New DataView(dsMod.Tables(0))
				' -1 stands for all configurations, so no row filter is applied.
				If CInt(ConfigFilter.SelectedValue) = -1 Then
					dvMod.RowFilter = ""
				Else
					dvMod.RowFilter = "ConfigID=" & ConfigFilter.SelectedValue
				End If
				lblNoRecords_1.Text = "no modules located"
			Case 0 ' template
				ConfigFilter.Enabled = False
				ModTypes.Enabled = False
				lblNoRecords_1.Text = "no templates located"
				dsMod = objHub.Element.GetFacesDS(CType(FacePortals.SelectedValue, Integer), True)
				dvMod = New DataView(dsMod.Tables(0))
			Case 2 ' control
				ConfigFilter.Enabled = False
				ModTypes.Enabled = False
				lblNoRecords_1.Text = "no controls located"
				Dim strTemp As String
				strTemp = Server.MapPath(objPageUtils.SmartMap("", "/controls", True))
				' The folder is created when absent, so the file listing always has a directory to
				' scan.
				If Not Directory.Exists(strTemp) Then Directory.CreateDirectory(strTemp)
				objPageUtils.BuildFileDS(strTemp, dsMod, "*.ascx")
				dvMod = New DataView(dsMod.Tables(0))
		End Select
		' An empty sort text leaves the view in source order.
		dvMod.Sort = curSort.Text
		EnumGrid.DataSource = dvMod
		Dim ResultCount As Integer = dvMod.Count

		lblPageCount.Visible = True
		RecordCount.Visible = True
		' This copies the local count into the class-level field, which the local variable
		' shadows.
		Me.ResultCount = ResultCount

		' Enum the results based on the selection made to the Drop-down box.
		If Me.ResultCount > 0 Then
			' Record enumeration has occured
			Select Case CInt(mdFocus.SelectedValue)
				Case 1
					If Me.ResultCount = 1 Then
						RecordCount.Text = ResultCount & " module found"
					Else
						RecordCount.Text = ResultCount & " modules found"
					End If
				Case 0
					If Me.ResultCount = 1 Then
						RecordCount.Text = ResultCount & " template found"
					Else
						RecordCount.Text = ResultCount & " templates found"
					End If
				Case 2
					If Me.ResultCount = 1 Then
						RecordCount.Text = ResultCount & " control found"
					Else
						RecordCount.Text = ResultCount & " controls found"
					End If
			End Select
			lblNoRecords_1.Visible = False
			lblNoRecords_2.Visible = False
			EnumGrid.Visible = True
		Else
			' No Records located.  Set the label appropriate
			lblPageCount.Visible = False
			RecordCount.Visible = False
			lblNoRecords_1.Visible = True
			lblNoRecords_2.Visible = True
			EnumGrid.Visible = False
		End If

		' The per-page dropdown holds a multiplier of 10 rows. For example, a selected value of 3
		' gives PageSize 30.
		objControlUtils.PerPageDropdown(ps, ReturnInt(ps.SelectedValue, 0), 10, 5, " items/page")

		' Populate the results on the page
		If Not Page.IsPostBack Then
			EnumGrid.PageSize = 10
			EnumGrid.CurrentPageIndex = 0
		Else
			If IsNumeric(ps.SelectedValue) Then
				EnumGrid.PageSize = ReturnInt(ps.SelectedValue, 1) * 10
			Else
				EnumGrid.PageSize = 10
			End If
		End If
		' PageCount is only correct after binding, so the pager visibility and page text below
		' must follow DataBind.
		EnumGrid.DataBind()

		If EnumGrid.CurrentPageIndex <> 0 Then
			Firstbutton.Visible = True
			Prevbutton.Visible = True
		Else
			Firstbutton.Visible = False
			Prevbutton.Visible = False
		End If
		If EnumGrid.CurrentPageIndex <> EnumGrid.PageCount - 1 Then
			Nextbutton.Visible = True
			Lastbutton.Visible = True
		Else
			Nextbutton.Visible = False
			Lastbutton.Visible = False
		End If

		' For example: "Page 2 of 5 - ".
		lblPageCount.Text = "Page " & CStr(EnumGrid.CurrentPageIndex + 1) & " of " & CStr(EnumGrid.PageCount) & " - "

		' Show components
		PageOptions.Visible = True
		ps.Visible = True
		updatebutton.Visible = True

	End Sub

	' This event handles the First, Last, Next and Previous button.

	Private Sub PagerButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Firstbutton.Click, Prevbutton.Click, Nextbutton.Click, Lastbutton.Click
		' This is late-bound on the sender. It expects "next", "prev" or "last"; any other value
		' goes to the first page.
		Dim arg As String = sender.CommandArgument
		Select Case arg
			Case "next"
				If (EnumGrid.CurrentPageIndex < (EnumGrid.PageCount - 1)) Then
					EnumGrid.CurrentPageIndex += 1
				End If
			Case "prev"
				If (EnumGrid.CurrentPageIndex > 0) Then
					EnumGrid.CurrentPageIndex -= 1
				End If
			Case "last"
				EnumGrid.CurrentPageIndex = EnumGrid.PageCount - 1
			Case Else
				EnumGrid.CurrentPageIndex = 0
		End Select
		SetReturn(0)
	End Sub

	'This sub routine handles when a user applies the filters or the page size.
	Private Sub Repage(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click, filterbutton.Click
		' Filtering or resizing can shrink PageCount, and the DataGrid rejects a current page
		' index beyond it, so the grid returns to the first page.
		EnumGrid.CurrentPageIndex = 0
		SetReturn(0)
	End Sub

	' This sub routine handles when a user clicks the column header to sort by column

	Private Sub Sort_Grid(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles EnumGrid.SortCommand
		' The sort expression is kept in a label so it carries across postbacks. Clicking the same
		' column again does not reverse the order.
		curSort.Text = e.SortExpression
		SetReturn(0)
	End Sub

End Class
End Namespace
