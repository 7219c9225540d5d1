' When the focus selection changes, this handler hides the editing panes and tables, recounts
' glossary entries for the portal chosen in PortalList (narrowed by the item filter when one is
' selected), then calls SetReturn; any exception is published instead of being rethrown.
Imports System
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports beldaVan.Core
Imports System.Web.UI.HtmlControls
Imports Cambro.Web.DbCombo
Imports System.Threading.Thread
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Infragistics.WebUI.WebDataInput
Imports Infragistics.WebUI.UltraWebGrid
Imports Infragistics.WebUI.UltraWebChart
Imports PriteLix

Namespace BrivaVan.EditMods
	Partial Public Class EditGlossary
		Inherits beldaVan.PortalModuleControl

#Region " Private Substances "

#End Region

		Private Sub curGlossaryFocus_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles curGlossaryFocus.SelectedIndexChanged
			Try
				EditlistGlossaryPane.Visible = False
				EditGlossaryPane.Visible = False
				tblLink.Visible = False
				tblItem.Visible = False
				tblTable.Visible = False

				' With no filter item selected, -1 is passed in place of a filter value.
				If itemFilter.SelectedItem Is Nothing Then
					' CInt throws if the portal value isn't numeric; the catch below publishes
					' that exception and leaves GlossaryCount unchanged.
					GlossaryCount.Text = CStr(objHub.Glossary.CountGlossary(CInt(PortalList.SelectedValue), -1))
				Else
					GlossaryCount.Text = CStr(objHub.Glossary.CountGlossary(CInt(PortalList.SelectedValue), CInt(itemFilter.SelectedValue)))
				End If
				Me.SetReturn(0, -3)

			Catch objException As System.Exception
				' Fail silently
				ExceptionManager.Publish(objException, AdditionalInfo.SetInfo(Me.Context))
			End Try
		End Sub
	End Class
End Namespace
