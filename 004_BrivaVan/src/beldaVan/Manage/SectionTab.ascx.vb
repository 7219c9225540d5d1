' Hosts four loader controls inside tabs of an Infragistics UltraWebTab and shows or hides each
' tab by its loader's result for the module's single item. Page_Init obtains a shared utilities
' object, and SetSectionTab finds the tab-hosted controls by ID. Page_Load and the checkbox
' handler then run the loaders in a fixed order: table, graph, submit, request. The order matters
' because the graph receives the data set passed through the table load, and the last three read
' the table control's currentEnum.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports PriteLix.Support
Imports PriteLix.Support.Support
Imports PriteLix.SupportModule.Support

Imports Infragistics.WebUI.UltraWebNavigator
Imports Infragistics.WebUI.UltraWebTab
Imports Infragistics.WebUI.Shared
Imports beldaVan.Core
Imports beldaVan.DataLayer
Imports beldaVan.Utilities

Imports ActiveUp.WebControls

Namespace beldaVan.Manage
	Public Class SectionTab
		Inherits PortalModuleControl

#Region "Web Form Designer Generated Code"

		'This call is required by the Web Form Designer.
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

		End Sub
		Protected WithEvents tabSection As Infragistics.WebUI.UltraWebTab.UltraWebTab
		Protected WithEvents sgcControl As beldaVan.Control.SectionGraphControl
		Protected WithEvents stcControl As beldaVan.Control.SectionTableControl
		Protected WithEvents srcControl As beldaVan.Control.SectionRequestControl

		Protected WithEvents sscControl As beldaVan.Control.SectionSubmitControl
		Protected WithEvents sectionIgnore As System.Web.UI.WebControls.CheckBox

		'NOTE: The following placeholder declaration is required by the Web Form Designer.
		'Do not delete or move it.
		Private designerPlaceholderDeclaration As Object

		Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
			'CODEGEN: This method call is required by the Web Form Designer
			'Do not modify it using the code editor.
			InitializeComponent()

			' Reuses the object stored under the key System.Utilities if there is one. Otherwise
			' it builds one from the connection string in Context.Items plus the request objects,
			' and keeps the instance SetObject returns. A connection string must already be
			' present in Context.Items.
			If Not portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then
				objPageUtils = CType(portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Context.Items("connectionString"), String), Context, Request, Application, Server), 0), beldaVan.Support.Utilities)
			End If
		End Sub

#End Region

		Private currentEnum As Integer
		Private objUtils As PriteLix.Support.DBConvertNulls
		Private objPageUtils As beldaVan.Support.Utilities

		''' <summary>
		''' Each call overwrites the four fields with what FindControl returns from the tab. A
		''' control that is not found leaves its field Nothing, and the callers test for that before
		''' loading.
		''' </summary>
		Private Sub SetSectionTab()
			objPageUtils.SetInfragistics(tabSection, "")
			sgcControl = tabSection.FindControl("sgcControl")
			stcControl = tabSection.FindControl("stcControl")
			sscControl = tabSection.FindControl("sscControl")
			srcControl = tabSection.FindControl("srcControl")
			' The checkbox is looked up only while the field is unset. If it is still missing, a
			' detached, checked box stands in so the loaders always get a flag.
			If sectionIgnore Is Nothing Then
				sectionIgnore = tabSection.FindControl("sectionIgnore")
			End If
			If sectionIgnore Is Nothing Then
				sectionIgnore = New CheckBox
				sectionIgnore.Checked = True
			End If
		End Sub
		Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
			If Not Page.IsPostBack Then
				If portalModule.ModuleConfiguration.SingleItem Then
					SetSectionTab()
					Dim dsReturn As DataSet
					Dim errorString As String
					' A tab's visibility follows its loader's Boolean result. A control not found
					' leaves its tab as the markup set it.
					If Not stcControl Is Nothing Then
						If stcControl.LoadTable(portalModule.ModuleConfiguration.ItemID, dsReturn, errorString, sectionIgnore.Checked) Then
							tabSection.Tabs.FromKey("Table").Visible = True
						Else
							tabSection.Tabs.FromKey("Table").Visible = False
						End If
					End If

					If Not sgcControl Is Nothing Then
						' dsReturn is passed on exactly as the table load left it.
						If sgcControl.LoadGraph(dsReturn, stcControl.currentEnum, errorString, sectionIgnore.Checked) Then
							tabSection.Tabs.FromKey("Graph").Visible = True
						Else
							tabSection.Tabs.FromKey("Graph").Visible = False
						End If
					End If

					If Not sscControl Is Nothing Then
						If sscControl.LoadEnum(stcControl.currentEnum, errorString, sectionIgnore.Checked) Then
							tabSection.Tabs.FromKey("Submit").Visible = True
						Else
							tabSection.Tabs.FromKey("Submit").Visible = False
						End If
					End If

					If Not srcControl Is Nothing Then
						If srcControl.LoadEnum(stcControl.currentEnum, errorString, sectionIgnore.Checked) Then
							tabSection.Tabs.FromKey("Request").Visible = True
						Else
							tabSection.Tabs.FromKey("Request").Visible = False
						End If
					End If

					' An empty setting leaves the size unchanged. Otherwise the Unit constructor
					' parses the text, so "300px" gives 300 pixels.
					If ModuleConfiguration.ModuleHeight.Length > 0 Then tabSection.Height = New Web.UI.WebControls.Unit(ModuleConfiguration.ModuleHeight)
					If ModuleConfiguration.ModuleWidth.Length > 0 Then tabSection.Width = New Web.UI.WebControls.Unit(ModuleConfiguration.ModuleWidth)
				Else
					Visible = False
				End If
			ElseIf portalModule.ModuleConfiguration.SingleItem Then
				' On postbacks only the field references are restored and nothing is reloaded. A
				' reload happens in the change handler, which runs after Load.
				SetSectionTab()
			End If
		End Sub
		''' <summary>
		''' SetSectionTab is called again before the reload. The field references would
		''' otherwise not point at the tab's controls.
		''' </summary>
		Private Sub sectionIgnore_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sectionIgnore.CheckedChanged
			SetSectionTab()
			Dim dsReturn As DataSet
			Dim errorString As String
			If Not stcControl Is Nothing Then
				If stcControl.LoadTable(portalModule.ModuleConfiguration.ItemID, dsReturn, errorString, sectionIgnore.Checked) Then
					tabSection.Tabs.FromKey("Table").Visible = True
				Else
					tabSection.Tabs.FromKey("Table").Visible = False
				End If
			End If

			If Not sgcControl Is Nothing Then
				If sgcControl.LoadGraph(dsReturn, stcControl.currentEnum, errorString, sectionIgnore.Checked) Then
					tabSection.Tabs.FromKey("Graph").Visible = True
				Else
					tabSection.Tabs.FromKey("Graph").Visible = False
				End If
			End If

			If Not sscControl Is Nothing Then
				If sscControl.LoadEnum(stcControl.currentEnum, errorString, sectionIgnore.Checked) Then
					tabSection.Tabs.FromKey("Submit").Visible = True
				Else
					tabSection.Tabs.FromKey("Submit").Visible = False
				End If
			End If

			If Not srcControl Is Nothing Then
				If srcControl.LoadEnum(stcControl.currentEnum, errorString, sectionIgnore.Checked) Then
					tabSection.Tabs.FromKey("Request").Visible = True
				Else
					tabSection.Tabs.FromKey("Request").Visible = False
				End If
			End If

			If ModuleConfiguration.ModuleHeight.Length > 0 Then tabSection.Height = New Web.UI.WebControls.Unit(ModuleConfiguration.ModuleHeight)
			If ModuleConfiguration.ModuleWidth.Length > 0 Then tabSection.Width = New Web.UI.WebControls.Unit(ModuleConfiguration.ModuleWidth)

		End Sub
		''' <summary>
		''' Initialised at construction, before Init runs, so it always refers to this control.
		''' </summary>
		Private portalModule As PortalModuleControl = Me

	End Class

End Namespace
