' Creates portal pages for each released page setting of the configuration whose ID is in curcfID,
' records each outcome back on that setting, and shows success and error counts in both message
' controls. Whether a row gets a new page depends on its IsValid flag and on whether ModuleDefID
' is -1. Rows whose required module or element already exists are counted without creating
' anything. Released rows with IsValid = 0 and a module definition reuse the first existing
' element in the selected portal before falling back to MakePage. The other handlers show the site
' root path or rebuild the section listing.
Imports beldaVan
Imports beldaVan.MonitorModule
Imports beldaVan.UserModule
Imports beldaVan.ElementModule
Imports beldaVan.ModulesModule
Imports ActiveUp.WebControls
Imports System.Drawing
Imports Infragistics.WebUI.WebDataInput
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports CuteWebUI
Imports Telerik.WebControls


Namespace beldaVan.EditMods

Partial Class EditConfig
    Inherits PortalModuleControl

#Region " Private Members "
#End Region

#Region " Event Handlers "
    Private Sub PagesCreateBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PagesCreateBtn.Click
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True
        Dim objPages As SqlClient.SqlDataReader = Nothing
        ' success and errors count rows across the whole loop; counter is reset for each row that
        ' queries elements by module definition.
        Dim success As Integer = 0
        Dim errors As Integer = 0
        Dim counter As Integer = 0
        ' MakePage results above zero count as created; zero or negative means failure, and the
        ' row is then written back with tab -1 and flag 0.
        Dim TabID As Integer = -1

        Try
            objPages = objHub.Config.GetConfigPagesSR(curcfID.Text)

            If Not objPages Is Nothing AndAlso objPages.HasRows Then

                Do While objPages.Read
                    ' The plain And evaluates both columns. Rows whose Release is not 1 match
                    ' neither branch, so they are skipped and not counted.
                    If (objPages("Release") = 1 And Not (objPages("IsValid") = 0)) Then
                        If objPages("ModuleDefID") <> -1 Then
                            ' If the required module already verifies for this element, the row
                            ' counts as a success with no page made and no setting update.
                            If Not objHub.Modules.VerifyRequiredModule(objPages("ModuleDefID"), objPages("elid")) Then
                                TabID = MakePage(objPages("Title"), CInt(cfPortals.SelectedValue), objPages("ModuleDefID"), objPages("FriendlyName"))
                                If TabID > 0 Then
                                    ' On success the new TabID goes in the fourth argument with
                                    ' flag 1, while the second and third stay -1.
                                    objHub.Config.UpdateConfigPagesShort(objPages("IDConfigPages"), -1, -1, TabID, 1)
                                    success += 1
                                Else
                                    objHub.Config.UpdateConfigPagesShort(objPages("IDConfigPages"), -1, -1, -1, 0)
                                    errors += 1
                                End If
                            Else
                                success += 1
                            End If
                        Else

                            ' Valid rows without a module definition depend only on whether the
                            ' element in elid already exists.
                            If Not objHub.Element.IsElementsExists(objPages("elid")) Then
                                TabID = MakePage(objPages("Title"), CInt(cfPortals.SelectedValue), objPages("ModuleDefID"), objPages("FriendlyName"))
                                If TabID > 0 Then
                                    objHub.Config.UpdateConfigPagesShort(objPages("IDConfigPages"), -1, -1, TabID, 1)
                                    success += 1
                                Else
                                    objHub.Config.UpdateConfigPagesShort(objPages("IDConfigPages"), -1, -1, -1, 0)
                                    errors += 1
                                End If
                            Else
                                success += 1
                            End If
                        End If
                    ElseIf objPages("Release") = 1 Then
                        ' With no module definition there is nothing to look up, so a page is
                        ' always attempted.
                        If objPages("ModuleDefID") = -1 Then
                            TabID = MakePage(objPages("Title"), CInt(cfPortals.SelectedValue), objPages("ModuleDefID"), objPages("FriendlyName"))
                            If TabID > 0 Then
                                objHub.Config.UpdateConfigPagesShort(objPages("IDConfigPages"), -1, -1, TabID, 1)
                                success += 1
                            Else
                                objHub.Config.UpdateConfigPagesShort(objPages("IDConfigPages"), -1, -1, -1, 0)
                                errors += 1
                            End If
                        Else
                            Dim ObjElementsByModuleDefID As SqlClient.SqlDataReader
                            ' Looks for elements of this module definition in the portal selected
                            ' in cfPortals.
                            ObjElementsByModuleDefID = objHub.Modules.GetElementsByModuleDefID(objPages("ModuleDefID"), CInt(cfPortals.SelectedValue))
                            Try
                            If Not ObjElementsByModuleDefID Is Nothing AndAlso ObjElementsByModuleDefID.HasRows Then
                                counter = 0
                                Do While ObjElementsByModuleDefID.Read
                                    ' Only the first element row is used: its TabID fills both the
                                    ' second and third arguments, and IDElements takes the slot
                                    ' that other branches fill with a new TabID. Later rows only
                                    ' advance counter, so three matching elements still add one
                                    ' success.
                                    If counter = 0 Then
                                        objHub.Config.UpdateConfigPagesShort(objPages("IDConfigPages"), CType(ObjElementsByModuleDefID("TabID"), Integer), CType(ObjElementsByModuleDefID("TabID"), Integer), ObjElementsByModuleDefID("IDElements"), 1)
                                        success += 1
                                    End If
                                    counter += 1
                                Loop
                                If counter > 0 Then
                                Else
                                    TabID = MakePage(objPages("Title"), CInt(cfPortals.SelectedValue), objPages("ModuleDefID"), objPages("FriendlyName"))
                                    If TabID > 0 Then
                                        objHub.Config.UpdateConfigPagesShort(objPages("IDConfigPages"), -1, -1, TabID, 1)
                                        success += 1
                                    Else
                                        objHub.Config.UpdateConfigPagesShort(objPages("IDConfigPages"), -1, -1, -1, 0)
                                        errors += 1
                                    End If
                                End If
                            Else
                                TabID = MakePage(objPages("Title"), CInt(cfPortals.SelectedValue), objPages("ModuleDefID"), objPages("FriendlyName"))
                                If TabID > 0 Then
                                    objHub.Config.UpdateConfigPagesShort(objPages("IDConfigPages"), -1, -1, TabID, 1)
                                    success += 1
                                Else
                                    objHub.Config.UpdateConfigPagesShort(objPages("IDConfigPages"), -1, -1, -1, 0)
                                    errors += 1
                                End If
                            End If
                            Finally
                            If Not ObjElementsByModuleDefID Is Nothing Then
                                ObjElementsByModuleDefID.Close()
                            End If
                            End Try
                        End If
                    End If
                Loop
                ' The Success type is set even when errors is above zero. For example, two created
                ' pages and one MakePage returning 0 show "Success = 2, Error = 1".
                theMessage.MessageType = beldaVan.TypMessages.Success
                theMessage2.MessageType = beldaVan.TypMessages.Success
                theMessage.TextMessage = "Page settings updated: Success = " & success & ", Error = " & errors
                theMessage2.TextMessage = "Page settings updated: Success = " & success & ", Error = " & errors
            Else
                ' Reached when the reader is Nothing or returns no rows.
                theMessage.MessageType = beldaVan.TypMessages.Warning
                theMessage.TextMessage = "The configuration does not have any page settings"

                theMessage2.MessageType = beldaVan.TypMessages.Warning
                theMessage2.TextMessage = "The configuration does not have any page settings"
            End If
        Catch ex As Exception
            ' The exception is published, not rethrown, so the handler still reaches SetReturn.
            ' Counts gathered so far are not shown.
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
        Finally
            If Not objPages Is Nothing Then
                objPages.Close()
            End If
        End Try

        ' Runs after the success path, the warning path or a caught exception.
        SetReturn(1, -1)
    End Sub

    Private Sub readDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles readDir.Click
        ' MapPath("\") resolves the site root to its physical folder for display in sValue.
        sValue.Text = Me.Server.MapPath("\")
    End Sub

    ''' <summary>
    ''' Changing the portal, filtering and updating all rebuild the list through SectionListings.
    ''' </summary>
    Private Sub cfPortalList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cfPortalList.SelectedIndexChanged
        SectionListings()
    End Sub

    Private Sub filterbutton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles filterbutton.Click
        SectionListings()
    End Sub

    Private Sub updatebutton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles updatebutton.Click
        SectionListings()
    End Sub

#End Region

#Region " Form Elements "

#End Region


End Class


End Namespace
