' Renders a portal title bar (title link, optional description and an image in one of four
' positions) from a title-bar record, or an editing panel for users allowed to edit it. Page_Init
' obtains shared DropDowns, Utilities and Hub helpers, and Page_Load chooses which record ID to
' show and passes it to GetTitle. GetTitle reads the record through objHub and toggles the
' visibility, alignment and CSS of the layout controls. In the editing panel, setTitle_Click
' renames, creates or reassigns a title bar, clearing the page configuration cache after a
' reassignment. adminTitle_Click hands the selected record to the module's edit page.
Option Explicit On 

Imports PriteLix
Imports PriteLix.Core
Imports PriteLix.Security
Imports PriteLix.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace BrivaVan.Desktop

	Public Class TitleBar
		Inherits beldaVan.PortalModuleControl

		Protected WithEvents titleImage3 As System.Web.UI.WebControls.HyperLink
		Protected WithEvents titleImage4 As System.Web.UI.WebControls.HyperLink
		Protected WithEvents imgCell3 As System.Web.UI.HtmlControls.HtmlTableRow
		Protected WithEvents imgCell4 As System.Web.UI.HtmlControls.HtmlTableRow
		Protected WithEvents rowTitle As System.Web.UI.HtmlControls.HtmlTableRow
		Protected WithEvents clearMessage As System.Web.UI.WebControls.Button
		Protected WithEvents theMessage As beldaVan.Control.MessageControl
		Protected WithEvents SystemMSG1 As System.Web.UI.HtmlControls.HtmlTable
		Protected WithEvents theDropdown As System.Web.UI.WebControls.DropDownList
		Protected WithEvents editTitle As System.Web.UI.WebControls.TextBox
		Protected WithEvents setTitle As System.Web.UI.WebControls.Button
		Protected WithEvents adminTitle As System.Web.UI.WebControls.Button
		Protected WithEvents showTitle As System.Web.UI.WebControls.Panel
		Protected WithEvents titleImage As System.Web.UI.WebControls.HyperLink
		Protected WithEvents theTitle As System.Web.UI.WebControls.HyperLink
		Protected WithEvents theDesc As System.Web.UI.WebControls.Label
		Protected WithEvents titleImage2 As System.Web.UI.WebControls.HyperLink
		Protected WithEvents tblComplete As System.Web.UI.HtmlControls.HtmlTable
		Protected WithEvents imgCell As System.Web.UI.HtmlControls.HtmlTableCell
		Protected WithEvents cellTitle As System.Web.UI.HtmlControls.HtmlTableCell
		Protected WithEvents rowDesc As System.Web.UI.HtmlControls.HtmlTableRow
		Protected WithEvents cellDesc As System.Web.UI.HtmlControls.HtmlTableCell
		Protected WithEvents imgCell2 As System.Web.UI.HtmlControls.HtmlTableCell

		''' <summary>
		''' Zero means no explicit record was requested, and Page_Load then falls back to the module
		''' or element configuration.
		''' </summary>
		Private _SelectedIndex As Integer = 0
		Public ItemID As Integer

		''' <summary>
		''' Must be set before Load runs, because Page_Load reads the backing field only on the
		''' first, non-postback request.
		''' </summary>
		Property SelectedIndex() As Integer
			Get
				Return _SelectedIndex
			End Get
			Set(ByVal Value As Integer)
				_SelectedIndex = Value
			End Set
		End Property

		Private objUtils As DBConvertNulls
		Private objControlUtils As beldaVan.Support.DropDowns
		Private objPageUtils As beldaVan.Support.Utilities
		Private objHub As BrivaVan.Data.Hub

		''' <summary>
		''' Alias to this control typed as the base class, used throughout to reach the base members
		''' (ReadObject, SetObject, settings and current user).
		''' </summary>
		Private portalModule As beldaVan.PortalModuleControl = Me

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

			' Each helper is looked up under a fixed key; when ReadObject returns False, a new
			' instance built from the connection string in Context.Items is registered with
			' SetObject, and the returned object is used. These must exist before Load, since
			' GetTitle and the click handlers call them.
			If portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) = False Then objControlUtils = CType(portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CStr(Context.Items("connectionString")), Context, Request), 0), beldaVan.Support.DropDowns)
			If portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) = False Then objPageUtils = CType(portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CStr(Context.Items("connectionString")), Context, Request, Application, Server), 0), beldaVan.Support.Utilities)
			If portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) = False Then objHub = CType(portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(CStr(Context.Items("connectionString"))), 0), BrivaVan.Data.Hub)
		End Sub

#End Region

		''' <summary>
		''' Builds the title only on the first request; on postbacks the controls keep their state
		''' and the click handlers do the work.
		''' </summary>
		Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
			Try
				If Not Page.IsPostBack Then
					' Runs before GetTitle, so the image scan sees the controls as they are in the
					' markup.
					portalModule.Utilities.ScanExistingImages(Me.Controls)
					SystemMSG1.Visible = False
					' ID priority: an explicit SelectedIndex, then the module's own item when it
					' holds a single item, otherwise the title bar assigned to the active element.
					' For example, SelectedIndex 0 with SingleItem True and ItemID 12 loads record
					' 12.
					If _SelectedIndex <> 0 Then
						GetTitle(_SelectedIndex)
					Else
						If portalModule.ModuleConfiguration.SingleItem Then
							GetTitle(portalModule.ModuleConfiguration.ItemID)
						Else
							GetTitle(portalModule.PortalSettings.ActiveElement.TitleBarID)
						End If
					End If
				Else
					' Any message shown by a handler on the previous request is hidden again here;
					' the handlers run after Load and can re-show it.
					SystemMSG1.Visible = False
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
			End Try

		End Sub

		''' <summary>
		''' An ID above zero loads that record; zero or below shows either an empty editing panel
		''' for editors or a blank placeholder bar. Every control is null-checked, so a markup
		''' template may leave out any of them.
		''' </summary>
		Private Sub GetTitle(ByVal theID As Integer)
			Dim dr As SqlClient.SqlDataReader = Nothing
			Try
				If theID > 0 Then
					dr = objHub.TitleBar.GetSingleTitleBar(theID)
					' A missing reader or no row hides the whole table instead of drawing an empty
					' bar.
					If Not dr Is Nothing AndAlso dr.Read Then
						' VB's And binds tighter than Or, so this reads as (SYS role and
						' StateModule nonzero) or (ViewModules at least 1 and StateModule nonzero
						' and in the module's edit roles). And and Or do not short-circuit, so
						' every role check runs each time.
						If beldaVan.Security.UserProfile.IsInRole("SYS") And portalModule.PortalSettings.CurrentUser.StateModule <> 0 Or portalModule.CurrentUser.ViewModules >= 1 And portalModule.PortalSettings.CurrentUser.StateModule <> 0 And beldaVan.Security.UserProfile.IsInRoles(portalModule.ModuleConfiguration.AuthorizedEditRoles) Then
							If Not theTitle Is Nothing Then theTitle.Visible = False
							If Not rowDesc Is Nothing Then rowDesc.Visible = False
							If Not imgCell Is Nothing Then imgCell.Visible = False
							If Not imgCell2 Is Nothing Then imgCell2.Visible = False
							If Not imgCell3 Is Nothing Then imgCell3.Visible = False
							If Not imgCell4 Is Nothing Then imgCell4.Visible = False
							If Not rowTitle Is Nothing Then rowTitle.Visible = True
							If Not tblComplete Is Nothing Then tblComplete.Visible = True
							If Not showTitle Is Nothing Then showTitle.Visible = True
							' The dropdown is filled with theID so the editor sees the current
							' title bar; "New title -> " is passed as the label text for creating
							' a new entry.
							If Not theDropdown Is Nothing Then objControlUtils.TitleDropdown(theDropdown, theID, portalModule.PortalID, "New title -> ", "New title -> ")
							If Not editTitle Is Nothing Then editTitle.Text = ""
						Else
							' Release drives visibility for viewers: 0 hides the bar through
							' NoTitle, values above 1 also push the title and description into the
							' page meta tags, and 1 renders the bar without touching the meta
							' tags.
							If dr.Item("Release") = 0 Then
								' The reader is closed here because the jump to NoTitle skips the
								' Close after the If block.
								If Not dr Is Nothing Then dr.Close()
								GoTo NoTitle
							ElseIf dr.Item("Release") > 1 Then
								portalModule.PortalSettings.ActiveElement.MetaTag.SetTitle(CType(dr.Item("Title"), String), beldaVan.appendOps.Replace)
								If CType(dr.Item("ShowDesc"), Boolean) Then portalModule.PortalSettings.ActiveElement.MetaTag.SetDescription(CType(dr.Item("Description"), String), beldaVan.appendOps.Replace)
							End If
							If Not theTitle Is Nothing Then theTitle.Visible = True
							If Not rowDesc Is Nothing Then rowDesc.Visible = True
							If Not tblComplete Is Nothing Then tblComplete.Visible = True
							If Not showTitle Is Nothing Then showTitle.Visible = False
							If Not theTitle Is Nothing Then
								If CType(dr.Item("ShowTitle"), Boolean) Then
									If Not rowTitle Is Nothing Then rowTitle.Visible = True
									' The URL is set before the image cases below, which copy
									' theTitle.NavigateUrl onto whichever image link is shown.
									If dr.Item("tURL") <> "" Then theTitle.NavigateUrl = CType(dr.Item("tURL"), String)
									theTitle.Text = CType(dr.Item("Title"), String)
								Else
									If Not rowTitle Is Nothing Then rowTitle.Visible = False
								End If
							End If
							If Not cellTitle Is Nothing Then
								' txtAlign 2 centres and 1 right-aligns; any other value,
								' including 0, aligns left. The description cell uses the same
								' mapping.
								Select Case dr.Item("txtAlign")
									Case 2
										cellTitle.Align = "Center"
									Case 1
										cellTitle.Align = "Right"
									Case Else
										cellTitle.Align = "Left"
								End Select
							End If
							If Not theDesc Is Nothing Then
								If CType(dr.Item("ShowDesc"), Boolean) Then
									theDesc.Text = CType(dr.Item("Description"), String)
									If Not rowDesc Is Nothing Then rowDesc.Visible = True
								Else
									If Not rowDesc Is Nothing Then rowDesc.Visible = False
								End If
							End If
							If Not cellTitle Is Nothing Then
								If dr.Item("cssText") <> "" Then cellTitle.Attributes.Add("CLASS", CType(dr.Item("cssText"), String))
							End If
							If Not cellDesc Is Nothing Then
								Select Case dr.Item("txtAlign")
									Case 2
										cellDesc.Align = "Center"
									Case 1
										cellDesc.Align = "Right"
									Case Else
										cellDesc.Align = "Left"
								End Select
								If dr.Item("cssDesc") <> "" Then cellDesc.Attributes.Add("CLASS", CType(dr.Item("cssDesc"), String))
							End If
							' One image CSS class is applied to all four image cells, so it holds
							' whichever position ends up visible.
							If dr.Item("cssImage") <> "" Then
								If Not imgCell Is Nothing Then imgCell.Attributes.Add("CLASS", CType(dr.Item("cssImage"), String))
								If Not imgCell2 Is Nothing Then imgCell2.Attributes.Add("CLASS", CType(dr.Item("cssImage"), String))
								If Not imgCell3 Is Nothing Then imgCell3.Attributes.Add("CLASS", CType(dr.Item("cssImage"), String))
								If Not imgCell4 Is Nothing Then imgCell4.Attributes.Add("CLASS", CType(dr.Item("cssImage"), String))
							End If
							' An image is shown only when ShowImage is set and a file name is
							' present; otherwise all four image cells are hidden.
							If CType(dr.Item("ShowImage") And dr.Item("imageFile") <> "", Boolean) Then
								' A width of 0 leaves the cell width as it is in the markup; only
								' imgCell and imgCell2 take the width.
								If dr.Item("imgWidth") <> 0 Then
									If Not imgCell2 Is Nothing Then imgCell2.Width = CType(dr.Item("imgWidth"), String)
									If Not imgCell Is Nothing Then imgCell.Width = CType(dr.Item("imgWidth"), String)
								End If
								' imgAlign chooses one of four positions, each with its own cell
								' and hyperlink. For example, 2 shows imgCell3 with titleImage3
								' and hides the other three. Only values 0 to 3 are handled here.
								Select Case dr.Item("imgAlign")
									Case 0
										If Not imgCell3 Is Nothing Then imgCell3.Visible = False
										If Not imgCell4 Is Nothing Then imgCell4.Visible = False
										If Not imgCell2 Is Nothing Then imgCell2.Visible = False
										If Not imgCell Is Nothing Then imgCell.Visible = True
										If Not titleImage Is Nothing Then
											If Not theTitle Is Nothing Then titleImage.NavigateUrl = theTitle.NavigateUrl
											' The file name is turned into a URL by
											' BuildImagePath, and the same call is used for each
											' of the four positions.
											titleImage.ImageUrl = CType(objPageUtils.BuildImagePath(CType(dr.Item("imageFile"), String), False, beldaVan.Core.Support.NothingTypes.None, False, ""), String)
										End If
									Case 1
										If Not imgCell3 Is Nothing Then imgCell3.Visible = False
										If Not imgCell4 Is Nothing Then imgCell4.Visible = False
										If Not imgCell2 Is Nothing Then imgCell2.Visible = True
										If Not imgCell Is Nothing Then imgCell.Visible = False
										If Not titleImage2 Is Nothing Then
											If Not theTitle Is Nothing Then titleImage2.NavigateUrl = theTitle.NavigateUrl
											titleImage2.ImageUrl = CType(objPageUtils.BuildImagePath(CType(dr.Item("imageFile"), String), False, beldaVan.Core.Support.NothingTypes.None, False, ""), String)
										End If
									Case 2
										If Not imgCell3 Is Nothing Then imgCell3.Visible = True
										If Not imgCell4 Is Nothing Then imgCell4.Visible = False
										If Not imgCell2 Is Nothing Then imgCell2.Visible = False
										If Not imgCell Is Nothing Then imgCell.Visible = False
										If Not titleImage3 Is Nothing Then
											If Not theTitle Is Nothing Then titleImage3.NavigateUrl = theTitle.NavigateUrl
											titleImage3.ImageUrl = CType(objPageUtils.BuildImagePath(CType(dr.Item("imageFile"), String), False, beldaVan.Core.Support.NothingTypes.None, False, ""), String)
										End If
									Case 3
										If Not imgCell3 Is Nothing Then imgCell3.Visible = False
										If Not imgCell4 Is Nothing Then imgCell4.Visible = True
										If Not imgCell2 Is Nothing Then imgCell2.Visible = False
										If Not imgCell Is Nothing Then imgCell.Visible = False
										If Not titleImage4 Is Nothing Then
											If Not theTitle Is Nothing Then titleImage4.NavigateUrl = theTitle.NavigateUrl
											titleImage4.ImageUrl = CType(objPageUtils.BuildImagePath(CType(dr.Item("imageFile"), String), False, beldaVan.Core.Support.NothingTypes.None, False, ""), String)
										End If
								End Select
							Else
								If Not imgCell Is Nothing Then imgCell.Visible = False
								If Not imgCell2 Is Nothing Then imgCell2.Visible = False
								If Not imgCell3 Is Nothing Then imgCell3.Visible = False
								If Not imgCell4 Is Nothing Then imgCell4.Visible = False
							End If
						End If
					Else
						If Not tblComplete Is Nothing Then tblComplete.Visible = False
					End If
					' Every path where a record was requested ends here, so the code below runs
					' only for IDs of zero or less.
					If Not dr Is Nothing Then dr.Close()
					Exit Sub
				End If
				' This is the same editor test as above without the SYS clause. The dropdown is
				' filled with -1, so no existing title bar is marked as the current one.
				If portalModule.CurrentUser.ViewModules >= 1 And portalModule.PortalSettings.CurrentUser.StateModule <> 0 And beldaVan.Security.UserProfile.IsInRoles(portalModule.ModuleConfiguration.AuthorizedEditRoles) Then
					If Not theTitle Is Nothing Then theTitle.Visible = False
					If Not rowDesc Is Nothing Then rowDesc.Visible = False
					If Not imgCell Is Nothing Then imgCell.Visible = False
					If Not imgCell2 Is Nothing Then imgCell2.Visible = False
					If Not imgCell3 Is Nothing Then imgCell3.Visible = False
					If Not imgCell4 Is Nothing Then imgCell4.Visible = False

					If Not tblComplete Is Nothing Then tblComplete.Visible = True
					If Not showTitle Is Nothing Then showTitle.Visible = True
					If Not theDropdown Is Nothing Then objControlUtils.TitleDropdown(theDropdown, -1, portalModule.PortalID, "New title -> ", "New title -> ")
					If Not editTitle Is Nothing Then editTitle.Text = ""
					Exit Sub
				End If
' Placeholder state: the table stays visible with a non-breaking space as the title, so the layout
' keeps its height while nothing is shown. rowTitle is left as it was.
NoTitle:
				If Not showTitle Is Nothing Then showTitle.Visible = False
				If Not theTitle Is Nothing Then theTitle.Text = "&nbsp;"
				If Not rowDesc Is Nothing Then rowDesc.Visible = False
				If Not imgCell Is Nothing Then imgCell.Visible = False
				If Not imgCell2 Is Nothing Then imgCell2.Visible = False
				If Not imgCell3 Is Nothing Then imgCell3.Visible = False
				If Not imgCell4 Is Nothing Then imgCell4.Visible = False

				If Not tblComplete Is Nothing Then tblComplete.Visible = True
			Catch ex As Exception
				' The reader may still be open if an exception came while reading fields, so it is
				' closed before the error is published.
				If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
				' ThreadAbortException, which ASP.NET raises when a request is ended, is not
				' reported as an error.
				If ex.GetType IsNot GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
			End Try
		End Sub

		''' <summary>
		''' There are four cases, by whether text was typed and whether the dropdown value is
		''' positive: rename the selected bar, create a new bar, assign the selected bar, or warn
		''' that a title is needed.
		''' </summary>
		Private Sub setTitle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles setTitle.Click
			Try

				Dim newTitleID As Integer
				If editTitle.Text.Length > 0 Then
					' A non-numeric SelectedValue makes CType throw, and the exception goes to the
					' Catch below.
					If CType(theDropdown.SelectedValue, Integer) > 0 Then
						' A rename changes only the title text, with the current user and time; on
						' success the dropdown is refilled with the same selection so it shows the
						' new text.
						If Not objHub.TitleBar.UpdateTitleBarShort(CType(theDropdown.SelectedValue, Integer), portalModule.CurrentUser.UserID, Now(), editTitle.Text) Then
							SystemMSG1.Visible = True
							showTitle.Visible = False
							theMessage.MessageType = beldaVan.TypMessages.UserAlert
							theMessage.TextMessage = "Error updating titlebar module"
						Else
							If Not theDropdown Is Nothing Then objControlUtils.TitleDropdown(theDropdown, CType(theDropdown.SelectedValue, Integer), portalModule.PortalID, "New title -> ", "New title -> ")
						End If

					Else
						' A new bar starts with default CSS class names, not shown (the two False
						' flags), alignment 0 and the portal ID; an ID above zero is taken as
						' success.
						newTitleID = objHub.TitleBar.AddTitleBar(portalModule.CurrentUser.UserID, Now(), -1, editTitle.Text, 0, "", 0, "", False, False, "ItemHeading", "ItemSubTitle", "ItemImage", 0, "", 1, portalModule.PortalID, True)
						If newTitleID > 0 Then
							' The new bar is linked to the module item for single-item modules,
							' otherwise to the active element, the same split Page_Load uses when
							' choosing the ID.
							If portalModule.ModuleConfiguration.SingleItem Then
								objHub.Modules.UpdateModuleItem(portalModule.IDModules, newTitleID)
							Else
								objHub.Element.UpdateElementsTitleBarID(portalModule.PortalSettings.ActiveElement.ElementID, newTitleID)
							End If
							' The cached configuration for the element is dropped so the next
							' request reads the new assignment. The start element is also cached
							' under key 0, so that entry is cleared as well.
							objPageUtils.RemoveCache("Config:" & PortalSettings.ActiveElement.ElementID)
							If PortalSettings.ActiveElement.IsStart Then objPageUtils.RemoveCache("Config:" & 0)
							' Re-renders straight away, because Page_Load does not call GetTitle
							' on postback.
							GetTitle(newTitleID)
						Else
							SystemMSG1.Visible = True
							showTitle.Visible = False
							theMessage.MessageType = beldaVan.TypMessages.UserAlert
							theMessage.TextMessage = "Error creating titlebar module"
						End If
					End If
				Else
					' With no text typed, a positive selection only reassigns an existing bar;
					' unlike a create, the current display is not rebuilt on this request.
					If CType(theDropdown.SelectedValue, Integer) > 0 Then
						If portalModule.ModuleConfiguration.SingleItem Then
							objHub.Modules.UpdateModuleItem(portalModule.IDModules, CType(theDropdown.SelectedValue, Integer))
						Else
							objHub.Element.UpdateElementsTitleBarID(portalModule.PortalSettings.ActiveElement.ElementID, CType(theDropdown.SelectedValue, Integer))
						End If
						objPageUtils.RemoveCache("Config:" & PortalSettings.ActiveElement.ElementID)
						If PortalSettings.ActiveElement.IsStart Then objPageUtils.RemoveCache("Config:" & 0)
					Else
						SystemMSG1.Visible = True
						showTitle.Visible = False
						theMessage.MessageType = beldaVan.TypMessages.AlertMessage
						theMessage.TextMessage = "You must enter a title to create a titlebar module"
					End If
				End If
				' Reached after every branch, so the text box is empty after each attempt,
				' successful or not.
				editTitle.Text = ""
			Catch ex As Exception
				If ex.GetType IsNot GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
			End Try
		End Sub

		''' <summary>
		''' Undoes the message state set by setTitle_Click, bringing the editing panel back.
		''' </summary>
		Private Sub clearMessage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles clearMessage.Click
			showTitle.Visible = True
			SystemMSG1.Visible = False
		End Sub

		Private Sub adminTitle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles adminTitle.Click
			Try

				' Builds the edit page address from EditSrc and the site address, then adds the
				' selected dropdown value as itemid. Response.Redirect ends the request with a
				' ThreadAbortException, which the filter below keeps from being published.
				Response.Redirect(beldaVan.Core.Support.Utilities.prepPath(ModuleConfiguration.EditSrc, CType(Context.Items("System.Address"), String), "/") & "&itemid=" & theDropdown.SelectedValue)

			Catch ex As Exception
				If ex.GetType IsNot GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
			End Try
		End Sub

	End Class

End Namespace
