' Handles the multi-edit toolbar and list filters for the page list. The multi-edit control's
' events delete the checked rows, turn on the delete and Excel buttons, and export the selected
' portal's pages to an Excel sheet. Each handler that changes what is listed calls PageListings to
' rebuild the grid and sets the display style of the list and edit tables so the list stays
' visible. Results go through setMessage and the two SystemMSG panels. The Excel handler reports
' back through its ByRef arguments and sets Cancel whenever the export cannot go ahead.
#Region "NameSpace"
Imports System
Imports System.Data.SqlClient
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports Infragistics.WebUI.UltraWebGrid
Imports MiveVo
Imports BrivaVan.Utilities

Imports Culture = System.Globalization

Imports beldaVan.Data.Permissions
Imports beldaVan.Constants
Imports beldaVan
Imports beldaVan.Support
Imports beldaVan.Enums
Imports System.Web.Mail
#End Region

Namespace BrivaVan.Manage
#Region "Class Page"
    Partial Class Page
        Inherits beldaVan.PortalModuleControl

#Region "Declarations"
#End Region

#Region "Form Events"
#Region "AfterDelete"

        ''' <summary>
        ''' Deletes the element of every checked row, using the id held in that row's eDelete
        ''' CommandArgument. Each row has its own Try, so a failing row is counted and published
        ''' while the loop goes on; a row without the checkbox throws and is counted the same way.
        ''' With five rows checked and one delete returning False, intProblems ends at 1 and the
        ''' failure message is shown, although the other four were deleted.
        ''' </summary>
        Private Sub mMultiEdit_DeleteAll() Handles mMultiEdit.DeleteAll
            Dim intProblems As Integer = 0
            Try
                Dim dgiItem As DataGridItem
                For Each dgiItem In Me.EnumGrid.Items
                    Try
                        Dim blnResult As Boolean
                        Dim cbxSelect As CheckBox = CType(dgiItem.FindControl("eCheck"), CheckBox)
                        If cbxSelect.Checked = True Then
                            Dim ibtnDelete As ImageButton = CType(dgiItem.FindControl("eDelete"), ImageButton)
                            blnResult = objHub.Element.DeleteElements(CType(ibtnDelete.CommandArgument, Integer))
                            If blnResult = False Then
                                intProblems += 1
                            End If
                        End If
                    Catch ex As Exception
                        intProblems += 1
                        ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                    End Try
                Next dgiItem
                If intProblems > 0 Then
                    setMessage("Some Pages failed to delete.", TypMessages.Failure)

                Else
                    setMessage("All Pages deleted.", CType(-1, TypMessages))
                End If
                Me.tablePanel.Attributes.Add("style", "display:block;")
                ' The grid is rebuilt after deleting so removed pages drop out of the list.
                Call PageListings()
                Me.SystemMSG1.Visible = True
                Me.SystemMSG2.Visible = True
            Catch ex As Exception

                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub
#End Region

#Region "Activate"
        ''' <summary>
        ''' Sets which toolbar buttons the control shows for this list, only Delete and Excel, then
        ''' shows the list.
        ''' </summary>
        Private Sub mMultiEdit_ActivateFunctions() Handles mMultiEdit.ActivateFunctions
            mMultiEdit.ShowParent = False
            mMultiEdit.ShowDelete = True
            mMultiEdit.ShowExcel = True
            mMultiEdit.ShowLink = False
            Me.tablePanel.Attributes.Add("style", "display:block;")
            Me.tblPageList.Attributes.Add("style", "display:block;")
            Call PageListings()

        End Sub
#End Region

#Region "filter the Page"

        ''' <summary>
        ''' Hides any earlier message, rebuilds the list for the current filter and shows the list
        ''' table in place of the edit table.
        ''' </summary>
        Private Sub filterbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles filterbutton.Click
            Me.SystemMSG1.Visible = False
            Me.SystemMSG2.Visible = False
            PageListings()
            Me.tblPageEdit.Attributes.Add("style", "display:none;")
            Me.tblPageList.Attributes.Add("style", "display:block;")
        End Sub

#End Region

#Region "PortalList_SelectedIndexChanged"

        ''' <summary>
        ''' Takes the same steps as the filter button, so a portal change refreshes the list at
        ''' once.
        ''' </summary>
        Private Sub PortalList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortalList.SelectedIndexChanged
            Me.SystemMSG1.Visible = False
            Me.SystemMSG2.Visible = False
            PageListings()
            Me.tblPageEdit.Attributes.Add("style", "display:none;")
            Me.tblPageList.Attributes.Add("style", "display:block;")
        End Sub
#End Region
#End Region

#Region "Mobile Edit Events"
#Region "Excel Document Retrieve Overrides"
        ''' <summary>
        ''' Errors are reported through setMessage, and every error path also sets Cancel to
        ''' True. The reader is closed on every path.
        ''' </summary>
        Private Sub mMultiEdit_RequestExcelDoc(ByRef excelDoc As String, ByRef zipFilename As String, ByRef zipName As String, ByRef Cancel As Boolean) Handles mMultiEdit.RequestExcelDoc
            Dim dReader As SqlDataReader = Nothing
            Try
                ' Create the appropriate Excel sheet
                Dim objExcel As New ExcelObject(excelDoc, True)
                ' With errors not raised, the code relies on the Boolean results of Open and
                ' AppendReader, which are checked below.
                objExcel.RaiseErrors = False
                If objExcel.Open(excelDoc, True, Nothing, True) = False Then
                    setMessage("Excel document failed to create", _
                     TypMessages.Failure)
                    Cancel = True
                    Return
                End If
                ' Put the appropriate file name onto the zipFilename variable
                zipName = "Page"

                ' Append the appropriate data
                dReader = objHub.Element.GetElementsSR(-1, CType(PortalList.SelectedValue, Integer), True, False)
                ' Only the selected portal's pages are exported. CType throws on a non-numeric
                ' selection, which the Catch reports as an unknown error. An empty result cancels
                ' the export instead of sending an empty sheet.
                If dReader Is Nothing = False AndAlso dReader.HasRows = True Then
                    If objExcel.AppendReader("Elements", dReader, True) = False Then
                        setMessage("Error exporting Pages", _
                         TypMessages.Failure)
                        Cancel = True
                        Return
                    End If
                Else
                    setMessage("No Pages found = please add one user manually before retrieving via excel.", _
                     TypMessages.Failure)
                    Cancel = True
                    Return
                End If

            Catch ex As Exception

                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                setMessage("Unknown error: " & ex.Message, _
                 TypMessages.Failure)
                Cancel = True
            Finally
                If dReader IsNot Nothing Then
                    dReader.Close()
                End If
            End Try
        End Sub
#End Region
#End Region

    End Class

#End Region

End Namespace
