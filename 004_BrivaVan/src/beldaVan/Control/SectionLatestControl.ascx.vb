' Lists the latest items of one section type in a DataGrid, with per-row links and, for editors, a
' checkbox that marks an item as ignored. On Init, shared Utilities and Hub objects are taken from
' the portal settings or created and stored there. A parent calls a LoadTable overload before this
' control's Load on the first request; otherwise Page_Load hides the control. LoadTable binds the
' grid and loads the section's ignore list into dvSection, and ItemDataBound then fills each row
' using the section type's field names. Check_Ignore adds or deletes an ignore record and rebinds
' the grid using the ID and enum kept in view state.
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Messaging
Imports beldaVan.Data
Imports beldaVan.Configuration
Imports beldaVan.Settings

Imports PriteLix.Support.CommonSupport

Imports beldaVan.Core.Support
Namespace beldaVan.Control
	Public Class SectionLatestControl
		Inherits UserControl

		''' <summary>
		''' Stored in ViewState under a key prefixed with UniqueID, so several instances on one page
		''' don't collide and the value survives the postback that Check_Ignore handles. Returns 0
		''' when never set.
		''' </summary>
		Public Property currentID() As Integer
			Get
				Return CInt(ViewState(Me.UniqueID & "_currentID"))
			End Get
			Set(ByVal Value As Integer)
				ViewState(Me.UniqueID & "_currentID") = Value
			End Set
		End Property

		''' <summary>
		''' Stored the same way as currentID; ItemDataBound and Check_Ignore use it to pick the
		''' section type.
		''' </summary>
		Public Property currentEnum() As Integer
			Get
				Return CInt(ViewState(Me.UniqueID & "_currentEnum"))
			End Get
			Set(ByVal Value As Integer)
				ViewState(Me.UniqueID & "_currentEnum") = Value
			End Set
		End Property

		Protected WithEvents sectionGrid As DataGrid
		''' <summary>
		''' Ignore records for the current section. LoadTable builds it and ItemDataBound filters it
		''' row by row; it stays Nothing until LoadTable binds data.
		''' </summary>
		Dim dvSection As DataView

		Dim HasLoaded As Boolean

		''' <summary>
		''' Holds the ObeyIgnore argument of the last LoadTable call.
		''' </summary>
		Dim bObeyIgnore As Boolean

		Dim objUtils As PriteLix.Support.DBConvertNulls
		Dim objPageUtils As Support.Utilities
		Dim objHub As BrivaVan.Data.Hub

		Dim _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)

#Region " Web Form Designer Generated Code "

		'This call is required by the Web Form Designer.
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

		End Sub

		Private designerPlaceholderDeclaration As System.Object

		Private Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Init
			'CODEGEN: This method call is required by the Web Form Designer
			'Do not modify it using the code editor.
			InitializeComponent()

			SetObjects()

		End Sub


#End Region


		Private _IsLoaded As Boolean = False
		Private Sub SetObjects()
			If Not _IsLoaded Then

				_IsLoaded = True

				If Not _portalSettings.ReadObject("System.Utilities", GetType(Support.Utilities), objPageUtils, 0) Then
					objPageUtils = CType(_portalSettings.SetObject("System.Utilities", New Support.Utilities(CType(Context.Items("connectionString"), String), Context, Context.Request, Context.Application, Context.Server), 0), Support.Utilities)
				End If
				If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then objHub = CType(_portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(CType(Context.Items("connectionString"), String)), 0), BrivaVan.Data.Hub)

				If sectionGrid Is Nothing Then sectionGrid = New DataGrid

			End If
		End Sub

		Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
			If Not Page.IsPostBack Then
				objPageUtils.ScanExistingImages(Me.Controls)

				If Not HasLoaded Then
					sectionGrid.Visible = False
					Me.Visible = False
				End If
			End If
		End Sub

		''' <summary>
		''' Returns True only when rows were bound. TheID is saved to view state first so
		''' Check_Ignore can reload the same section. Title and DefineDS are ByRef and hand back the
		''' section title and the bound rows. Exceptions are published and the result stays False.
		''' </summary>
		Function LoadTable(ByVal TheID As Integer, Optional ByRef DefineDS As DataSet = Nothing, Optional ByRef Title As String = "", Optional ByVal ObeyIgnore As Boolean = True) As Boolean
			LoadTable = False
			Try
				currentID = TheID
				HasLoaded = True

				bObeyIgnore = ObeyIgnore

				If TheID <> 0 Then
					Dim drConfig As SqlDataReader = objHub.Config.GetSingleConfigSections(TheID)
					Try
					If Not drConfig Is Nothing AndAlso drConfig.Read Then
						currentEnum = CInt(drConfig("EnumValue"))

						Title = _portalSettings.SectionTypes.Section(currentEnum).Title
						If Not _portalSettings.SectionTypes.Section(currentEnum).RecordStats Then
							If _portalSettings.EditMode(Me, False) Then Title = Title & "(not recorded)"
							Return False
						End If

						' Asks the section type for its latest items, passing the grid's PageSize
						' as the first argument along with the caller's ObeyIgnore flag.
						DefineDS = _portalSettings.SectionTypes.Section(currentEnum).GetSectionLatest(sectionGrid.PageSize, True, ObeyIgnore)

						If Not DefineDS Is Nothing AndAlso DefineDS.Tables.Count > 0 AndAlso DefineDS.Tables(0).Rows.Count > 0 Then
							' Loaded before DataBind because ItemDataBound reads dvSection while
							' each row is bound.
							Dim dsSection As DataSet = objHub.Stat.GetSectionIgnoreDS(currentEnum, False)
							dvSection = New DataView(dsSection.Tables(0))

							sectionGrid.DataSource = DefineDS
							sectionGrid.DataBind()
							sectionGrid.Visible = True
							LoadTable = True
						Else
							sectionGrid.Visible = False
							LoadTable = False
						End If
					Else
						sectionGrid.Visible = False
						LoadTable = False
					End If
					Finally
					' Runs on every path, including the early Return when stats are not recorded.
					If Not drConfig Is Nothing Then drConfig.Close()
					End Try
				Else
					sectionGrid.Visible = False
					LoadTable = False
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
			End Try
		End Function

		''' <summary>
		''' Binds rows the caller has already fetched. This overload leaves currentID unchanged, so
		''' Check_Ignore reloads whatever ID the other overload last saved.
		''' </summary>
		Function LoadTable(ByVal DefineDS As DataSet, ByVal enumID As Integer, Optional ByRef Title As String = "", Optional ByVal ObeyIgnore As Boolean = True) As Boolean
			LoadTable = False
			Try
				HasLoaded = True

				currentEnum = enumID

				bObeyIgnore = ObeyIgnore

				Title = _portalSettings.SectionTypes.Section(currentEnum).Title
				If Not _portalSettings.SectionTypes.Section(currentEnum).RecordStats Then
					If _portalSettings.EditMode(Me, False) Then Title = Title & "(not recorded)"
					Return False
				End If

				If Not DefineDS Is Nothing AndAlso DefineDS.Tables.Count > 0 AndAlso DefineDS.Tables(0).Rows.Count > 0 Then
					Dim dsSection As DataSet = objHub.Stat.GetSectionIgnoreDS(currentEnum, False)
					dvSection = New DataView(dsSection.Tables(0))

					sectionGrid.DataSource = DefineDS
					sectionGrid.DataBind()
					sectionGrid.Visible = True
					LoadTable = True
				Else
					sectionGrid.Visible = False
					LoadTable = False
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
			End Try
		End Function

		Private Sub sectionGrid_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles sectionGrid.ItemDataBound
			Try
				' Only data rows are filled here; header, footer and separator rows are skipped.
				If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
					Dim cbIgnore As CheckBox = CType(e.Item.FindControl("sCheck"), CheckBox)

					Dim hlSection As HyperLink = CType(e.Item.FindControl("sTitle"), HyperLink)
					Dim hlEdit As HyperLink = CType(e.Item.FindControl("editLink"), HyperLink)
					Dim lDate As Label = CType(e.Item.FindControl("sDate"), Label)

                    'new mouse over function to high light datagrid rows
                    e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
                    ' Mouse-out restores the row's own CSS class: plain rows use ItemStyle and
                    ' alternating rows use AlternatingItemStyle.
                    If e.Item.ItemType = ListItemType.Item Then
                        e.Item.Attributes.Add("onmouseout", "this.className='" & sectionGrid.ItemStyle.CssClass & "'")
                    Else ' if alter row
                        e.Item.Attributes.Add("onmouseout", "this.className='" & sectionGrid.AlternatingItemStyle.CssClass & "'")
                    End If

					If Not cbIgnore Is Nothing Then
						If Not _portalSettings.EditMode(Me, False) Then
							cbIgnore.Visible = False
						Else
							cbIgnore.Visible = True
							If Not dvSection Is Nothing Then
								' Filters the ignore list to this row's item, using the section
								' type's ID field name. The ToolTip then carries the ID that
								' Check_Ignore needs. For an ignored item it holds the
								' IDSectionIgnore of the record to delete; otherwise it holds the
								' item's own ID to add, so item 42, not ignored, gets ToolTip
								' "42".
								dvSection.RowFilter = "ItemID=" & DataBinder.Eval(e.Item.DataItem, _portalSettings.SectionTypes.Section(currentEnum).IDField)
								If dvSection.Count > 0 Then
									cbIgnore.Checked = True
									cbIgnore.ToolTip = CStr(dvSection(0)("IDSectionIgnore"))
								Else
									cbIgnore.Checked = False
									cbIgnore.ToolTip = CStr(DataBinder.Eval(e.Item.DataItem, _portalSettings.SectionTypes.Section(currentEnum).IDField))
								End If
								' Cleared so the shared view is not left filtered when the next
								' row is bound.
								dvSection.RowFilter = ""
							End If
						End If
					End If

					If Not hlSection Is Nothing Then
						hlSection.Text = CStr(DataBinder.Eval(e.Item.DataItem, _portalSettings.SectionTypes.Section(currentEnum).TitleField))
						' PrintLink receives the item's ID plus the fixed arguments -1, -1 and
						' False.
						hlSection.NavigateUrl = _portalSettings.SectionTypes.Section(currentEnum).PrintLink(CInt(DataBinder.Eval(e.Item.DataItem, _portalSettings.SectionTypes.Section(currentEnum).IDField)), -1, -1, False)
					End If

					If Not lDate Is Nothing Then
						' Shows the short date, while the tooltip keeps the full value.
						lDate.Text = CDate(DataBinder.Eval(e.Item.DataItem, _portalSettings.SectionTypes.Section(currentEnum).DateField)).ToShortDateString
						lDate.ToolTip = CStr(DataBinder.Eval(e.Item.DataItem, _portalSettings.SectionTypes.Section(currentEnum).DateField))
					End If

					' Edit links are set only for users in the SYS role. The query part is
					' Code=ID, so a Code of "x" and an ID of 42 give "x=42".
					If Security.UserProfile.IsInRole("SYS") Then
						If Not hlEdit Is Nothing Then
							hlEdit.NavigateUrl = CType(objPageUtils.BuildLink(_portalSettings.SectionTypes.Section(currentEnum).EditLink, _portalSettings.SectionTypes.Section(currentEnum).Code & "=" & DataBinder.Eval(e.Item.DataItem, _portalSettings.SectionTypes.Section(currentEnum).IDField)), String)
						End If
					End If
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
			End Try
		End Sub

		''' <summary>
		''' Handles the row checkbox, which arrives as sender. A checked box records a new ignore
		''' entry for the item ID held in its ToolTip, stamped with the current user and time. An
		''' unchecked box deletes the ignore record whose ID is in the ToolTip; ReturnInt is given
		''' -1 as its fallback. The grid is then rebuilt from currentID so the checkboxes show the
		''' change.
		''' </summary>
		Sub Check_Ignore(ByVal sender As Object, ByVal e As System.EventArgs)
			Dim thisCheck As CheckBox = CType(sender, CheckBox)

			If thisCheck.Checked = True Then
                objHub.Stat.AddSectionIgnore(_portalSettings.CurrentUser.UserID, Now, currentEnum, PortalSettings.ReturnInt(thisCheck.ToolTip, -1), CType(1, Short))
            Else
                objHub.Stat.DeleteSectionIgnore(PortalSettings.ReturnInt(thisCheck.ToolTip, -1))
			End If

			LoadTable(currentID)
		End Sub

	End Class
End Namespace
