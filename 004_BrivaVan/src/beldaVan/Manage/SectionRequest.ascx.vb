' Shows the request list for the module's single configured item through an embedded loader
' control. The header row is shown when LoadRequest returns True, and the empty-set row otherwise.
' Page_Load reloads on every request, postbacks included. Posted checkbox state is already applied
' by the time Load runs, so a checkbox change triggers two loads with the same flag: one in
' Page_Load and one in the change handler, which runs after Load.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports PriteLix.Support
Imports PriteLix.Support.Support
Imports PriteLix.SupportModule.Support
Imports ActiveUp.WebControls
Imports beldaVan.Utilities
Imports beldaVan.Core

Namespace beldaVan.Manage

	Public Class SectionRequest
		Inherits PortalModuleControl

#Region "Web Form Designer Generated Code"

		'This call is required by the Web Form Designer.
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

		End Sub
		Protected WithEvents sectionTitle As System.Web.UI.WebControls.Label
		Protected WithEvents rowEmtpySet As System.Web.UI.HtmlControls.HtmlContainerControl
		Protected WithEvents rowHeader As System.Web.UI.HtmlControls.HtmlContainerControl
		Protected WithEvents sectionIgnore As System.Web.UI.WebControls.CheckBox
		Protected WithEvents srcControl As beldaVan.Control.SectionRequestControl
		'NOTE: The following placeholder declaration is required by the Web Form Designer.
		'Do not delete or move it.
		Private designerPlaceholderDeclaration As Object

		Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
			'CODEGEN: This method call is required by the Web Form Designer
			'Do not modify it using the code editor.
			InitializeComponent()

			' Fallbacks keep later calls from failing when the markup lacks a control. They are
			' not added to the control tree here, so they do not render.
			If sectionTitle Is Nothing Then
				sectionTitle = New Label
			End If

			If rowHeader Is Nothing Then
				rowHeader = New HtmlTableRow
			End If
			If rowEmtpySet Is Nothing Then
				rowEmtpySet = New HtmlTableRow
			End If
			If srcControl Is Nothing Then
				srcControl = New beldaVan.Control.SectionRequestControl
			End If
			If sectionIgnore Is Nothing Then
				sectionIgnore = New CheckBox
				' An absent checkbox defaults to checked, so LoadRequest then receives True.
				sectionIgnore.Checked = True
			End If
		End Sub

#End Region

		Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
			If portalModule.ModuleConfiguration.SingleItem Then
				If srcControl.LoadRequest(portalModule.ModuleConfiguration.ItemID, sectionTitle.Text, sectionIgnore.Checked) Then
					rowHeader.Visible = True
					rowEmtpySet.Visible = False
				Else
					rowHeader.Visible = False
					rowEmtpySet.Visible = True
				End If
			Else
				' Hides the whole module when it is not bound to a single item. The change handler
				' does not repeat this check.
				Visible = False
			End If
		End Sub
		Private Sub sectionIgnore_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sectionIgnore.CheckedChanged
			If srcControl.LoadRequest(portalModule.ModuleConfiguration.ItemID, sectionTitle.Text, sectionIgnore.Checked) Then
				rowHeader.Visible = True
				rowEmtpySet.Visible = False
			Else
				rowHeader.Visible = False
				rowEmtpySet.Visible = True
			End If
		End Sub
		''' <summary>
		''' Set at construction, before Init, so it always refers to this control instance.
		''' </summary>
		Private portalModule As PortalModuleControl = Me

	End Class

End Namespace
