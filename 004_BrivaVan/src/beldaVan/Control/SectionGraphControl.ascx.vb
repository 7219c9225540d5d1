' Renders a bar chart of status counts for one section type inside a user control, using a
' contained graph control. On Init it takes the shared Utilities and Hub objects from the portal
' settings, or creates and stores them if absent, so every later step can use them. A parent must
' call one of the two LoadGraph overloads before this control's Load runs on the first request;
' otherwise Page_Load hides both the chart and the control. Each overload resolves the section
' type's title and skips sections that don't record stats. It then builds a results set with
' BuildTypeDS and passes it to the chart.
Option Explicit On

Imports System
Imports System.Data
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports Infragistics.WebUI.UltraWebChart
Imports Infragistics.UltraChart.Shared.Styles

Imports beldaVan.Messaging
Imports beldaVan.Data
Imports beldaVan.Configuration
Imports beldaVan.Settings

Imports PriteLix.Support.CommonSupport

Imports beldaVan.Core.Support
Namespace beldaVan.Control
	Public Class SectionGraphControl
		Inherits UserControl

		''' <summary>
		''' Section type enum, either read from the config row or passed in; it indexes
		''' PortalSettings.SectionTypes.Section. As a plain field it is not kept across postbacks.
		''' </summary>
		Public currentEnum As Integer

		Protected WithEvents gcControl As BrivaVan.Control.GraphControl

		''' <summary>
		''' Set by either LoadGraph overload; Page_Load checks it to decide whether to hide the
		''' control.
		''' </summary>
		Dim HasLoaded As Boolean

		Dim objUtils As PriteLix.Support.DBConvertNulls
		Dim objPageUtils As Support.Utilities
		Dim objHub As BrivaVan.Data.Hub

		''' <summary>
		''' Read from the request's Items when the control is constructed, so the portal settings
		''' must already be in HttpContext.Items by then.
		''' </summary>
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
		''' <summary>
		''' Guarded by _IsLoaded, so repeated calls reuse the objects already fetched. ReadObject
		''' fills the ByRef variable when a shared instance exists under the key. Otherwise a new
		''' instance is built from the request's connection string and stored, so other controls
		''' using the same keys share it.
		''' </summary>
		Private Sub SetObjects()
			If Not _IsLoaded Then

				_IsLoaded = True

				If Not _portalSettings.ReadObject("System.Utilities", GetType(Support.Utilities), objPageUtils, 0) Then
					objPageUtils = CType(_portalSettings.SetObject("System.Utilities", New Support.Utilities(CType(Context.Items("connectionString"), String), Context, Context.Request, Context.Application, Context.Server), 0), Support.Utilities)
				End If
				If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then objHub = CType(_portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(CType(Context.Items("connectionString"), String)), 0), BrivaVan.Data.Hub)

				' Falls back to a new graph control when the markup supplied none, so the
				' LoadGraph calls below always have a chart to set.
				If gcControl Is Nothing Then gcControl = New BrivaVan.Control.GraphControl

			End If
		End Sub

		Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
			' Runs only on the first request; on postback the visibility restored from view state
			' is kept.
			If Not Page.IsPostBack Then
				objPageUtils.ScanExistingImages(Me.Controls)

				If Not HasLoaded Then
					gcControl.Visible = False
					Me.Visible = False
				End If
			End If
		End Sub

		''' <summary>
		''' Returns True only when a chart was bound. Title and DefineDS are ByRef, so the caller
		''' gets back the section title and the child global types that fed the chart. An ID of 0
		''' hides the chart. Exceptions are published and the function then returns False.
		''' </summary>
		Function LoadGraph(ByVal TheID As Integer, Optional ByRef DefineDS As DataSet = Nothing, Optional ByRef Title As String = "", Optional ByVal ObeyIgnore As Boolean = True) As Boolean
			LoadGraph = False
			Try
				HasLoaded = True

				If TheID <> 0 Then
					Dim drConfig As SqlDataReader = objHub.Config.GetSingleConfigSections(TheID)
					Try
					' The Finally below closes the reader on every path, including the early
					' Return.
					If Not drConfig Is Nothing AndAlso drConfig.Read Then
						currentEnum = CInt(drConfig("EnumValue"))

						Title = _portalSettings.SectionTypes.Section(currentEnum).Title
						If Not _portalSettings.SectionTypes.Section(currentEnum).RecordStats Then
							' In edit mode a title such as "Orders" becomes "Orders(not
							' recorded)"; other users get the plain title. In both cases no chart
							' is drawn.
							If _portalSettings.EditMode(Me, False) Then Title = Title & "(not recorded)"
							Return False
						End If

						DefineDS = objHub.GlobalType.GetChildGlobalTypesDS(CInt(drConfig("GlobalType")), _portalSettings.IDPortal, True, True)
    
						If Not DefineDS Is Nothing AndAlso DefineDS.Tables.Count > 0 AndAlso DefineDS.Tables(0).Rows.Count > 0 Then
							Dim dsResults As DataSet
							If objPageUtils.BuildTypeDS(DefineDS, dsResults, currentEnum, True, True, ObeyIgnore) Then
								' A section titled "Orders" yields a chart headed "Orders by
								' Status".
								gcControl.LoadGraph(dsResults, ChartType.BarChart, Title & " by Status", "")

								gcControl.Visible = True
                                LoadGraph = True
                            Else
                                gcControl.Visible = False
                            End If
						Else
							gcControl.Visible = False
							LoadGraph = False
						End If
					Else
						gcControl.Visible = False
						LoadGraph = False
					End If
					Finally
					If Not drConfig Is Nothing Then drConfig.Close()
					End Try
				Else
					gcControl.Visible = False
					LoadGraph = False
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
			End Try
		End Function

		''' <summary>
		''' Works like the ID overload, but the caller supplies the definition rows and the enum
		''' directly, so the config lookup is skipped.
		''' </summary>
		Function LoadGraph(ByVal DefineDS As DataSet, ByVal enumID As Integer, Optional ByRef Title As String = "", Optional ByVal ObeyIgnore As Boolean = True) As Boolean
			LoadGraph = False
			Try
				HasLoaded = True

				currentEnum = enumID

				Title = _portalSettings.SectionTypes.Section(currentEnum).Title
				If Not _portalSettings.SectionTypes.Section(currentEnum).RecordStats Then
					If _portalSettings.EditMode(Me, False) Then Title = Title & "(not recorded)"
					Return False
				End If

				If Not DefineDS Is Nothing AndAlso DefineDS.Tables.Count > 0 AndAlso DefineDS.Tables(0).Rows.Count > 0 Then
					Dim dsResults As DataSet
					If objPageUtils.BuildTypeDS(DefineDS, dsResults, currentEnum, True, True, ObeyIgnore) Then
						gcControl.LoadGraph(dsResults, ChartType.BarChart, Title & " by Status", "")

						gcControl.Visible = True
                        LoadGraph = True
                    Else
                        gcControl.Visible = False
                    End If
				Else
					gcControl.Visible = False
					LoadGraph = False
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
			End Try
		End Function

	End Class
End Namespace
