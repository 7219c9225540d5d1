Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan
Imports BrivaVan.AdditionalInfo

Imports beldaVan.Core.Support
Imports beldaVan.Support

Namespace beldaVan.EditMods
Partial Public Class EditFaces
    Inherits PortalModuleControl

    Private Sub SetSelect(ByVal Enable As Boolean, Optional ByVal ModuleDefID As Integer = 0)
        Dim dbResults As System.Data.SqlClient.SqlDataReader

        If Enable = True Then
            objControlUtils.PortalDropdown(SectionPortal, ReturnInt(SectionPortal.SelectedValue, portalModule.PortalID), "No Portals", False, CInt(Context.Items("Common.PortalID")))


            If Not (SectionPortal.SelectedItem Is Nothing) Then

                If ModuleDefID = 0 Then
                    dbResults = objHub.Modules.GetSingleModuleDef(mType.SelectedValue)
                Else
                    dbResults = objHub.Modules.GetSingleModuleDef(ModuleDefID)
                End If
                Try
                If Not (dbResults Is Nothing) AndAlso dbResults.Read Then
                    SectionPortal.Enabled = True
                    SectionFilter.Enabled = True
                    mItemID.Enabled = True
                    mItemSelect.Enabled = True
                    mItemSelect.SetSectionData(-1, dbResults.Item("IDField"), dbResults.Item("FromField"), -1, "", "", dbResults.Item("PortalField"), dbResults.Item("OrderBy"), dbResults.Item("WhereField"), CInt(SectionPortal.SelectedValue), dbResults.Item("TitleField"), -1, True, True, TypeOptions.SuggestedList, "SuggestedFlag", dbResults.Item("ReleaseVal"))
                    If dbResults.Item("FromField") = "" Or dbResults.Item("TitleField") = "" Or dbResults.Item("IDField") = "" Then
                        rowSingleMessage.Visible = True
                        singleMessage.TextMessage = "The Definition must include the necessary SQL fields to allow for listing of the items in the dropdown below."
                        singleMessage.MessageType = TypMessages.Notification
                    Else
                        rowSingleMessage.Visible = False
                    End If

                Else
                    singleMessage.TextMessage = "Select a module definition first."
                    singleMessage.MessageType = TypMessages.Notification
                    SectionPortal.Enabled = False
                    mItemSelect.Enabled = False


                End If
                Finally
                If Not (dbResults Is Nothing) Then dbResults.Close()
                End Try
            End If





        Else
            SectionPortal.Enabled = False
            SectionFilter.Enabled = False
            mItemID.Text = "0"
            mItemID.Enabled = False
            mItemSelect.Enabled = False
            mItemSelect.Value = "0"
        End If


    End Sub

    Private Sub SectionPortal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SectionPortal.SelectedIndexChanged
        Dim dbResults As System.Data.SqlClient.SqlDataReader

        dbResults = objHub.Modules.GetSingleModuleDef(mType.SelectedValue)

        If Not (dbResults Is Nothing) AndAlso dbResults.Read Then
            mItemSelect.SetSectionData(-1, dbResults.Item("IDField"), dbResults.Item("FromField"), -1, "", "", dbResults.Item("PortalField"), dbResults.Item("OrderBy"), dbResults.Item("WhereField"), CInt(SectionPortal.SelectedValue), dbResults.Item("TitleField"), -1, True, True, TypeOptions.SuggestedList, "SuggestedFlag", dbResults.Item("ReleaseVal"))
        End If
        If Not (dbResults Is Nothing) Then dbResults.Close()

        mItemID.Text = "0"
        mItemSelect.Value = "0"
        mItemSelect.Text = ""

    End Sub

    Private Sub FaceGroups_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FaceGroups.SelectedIndexChanged

        EditFaceBarPane.Visible = False
        EditModulesPane.Visible = False
        SetReturn(0)

    End Sub

    Private Sub ModTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModTypes.SelectedIndexChanged

        EnumGrid.CurrentPageIndex = 0
        SetReturn(0)

    End Sub

    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Dim strFileName As String
        Dim strVirtualPath As String

        Try
            Dim strMessage As String = ""

            'Check if file was selected
            If FileUpload.PostedFile Is Nothing = False Then

                strFileName = System.IO.Path.GetFileName(FileUpload.PostedFile.FileName)
                strVirtualPath = btnUpload.CommandArgument
                If (strVirtualPath.StartsWith("/") = False) Then
                    strVirtualPath = "/" + strVirtualPath
                End If

                If (Len(strFileName)) = 0 Then
                    theMessage.MessageType = TypMessages.Notification
                    theMessage.TextMessage = "Please click on the 'Browse' button to select a file to upload."
                    theMessage2.MessageType = TypMessages.Notification
                    theMessage2.TextMessage = "Please click on the 'Browse' button to select a file to upload."
                    Exit Sub
                End If

                'Save new file
                Dim strPath As String = Server.MapPath(strVirtualPath)

                Try
                    FileUpload.PostedFile.SaveAs(strPath)

                    theMessage.MessageType = TypMessages.Confirmation
                    theMessage.TextMessage = "File upload successful."
                    theMessage2.MessageType = TypMessages.Confirmation
                    theMessage2.TextMessage = "File upload successful."
                    tblUpload.Visible = False

                    ModuleListing()
                Catch ex As Exception
                    ExceptionManager.Publish(ex, SetInfo(Context))
                    theMessage.MessageType = TypMessages.Failure
                    theMessage.TextMessage = "Error uploading file. " + ex.Message + "<br>Virtual Path: " + strVirtualPath
                    theMessage2.MessageType = TypMessages.Failure
                    theMessage2.TextMessage = "Error uploading file. " + ex.Message + "<br>Virtual Path: " + strVirtualPath
                End Try

            Else

                theMessage.setMessage("Please click on the 'Browse' button to select a file to upload.", TypMessages.Notification)
                theMessage2.MessageType = TypMessages.Notification
                theMessage2.TextMessage = "Please click on the 'Browse' button to select a file to upload."
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex, SetInfo(Context))
        End Try
        SystemMSG1.Visible = True
        SystemMSG2.Visible = True

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        tblUpload.Visible = False
    End Sub

    Private Sub btnFlush_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlush.Click
        Try

            'Redirect to the edit page for this skin
            Response.Redirect(CStr(Me.Context.Items.Item("System.Address") & "EditDefault.aspx?EditOps=EditFaces&FLUSH=1"))
        Catch ex As Exception
            If ex.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                ExceptionManager.Publish(ex, SetInfo(Context))
            End If
            '  Don't publish the exception - for some reason a threadAbortException is caught here... 
        End Try

    End Sub

    Private Sub fgFocus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgFocus.SelectedIndexChanged
        SetReturn(0)
    End Sub
    Private Sub mdFocus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mdFocus.SelectedIndexChanged
        SetReturn(0)
    End Sub

    Private Sub ModulesCreateBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ModulesCreateBtn.Click
        Dim dbArgs As System.Data.SqlClient.SqlDataReader
        Dim intCounter As Integer
        Dim strSQLObject As String
        Dim strFilePath As String

        Try
            dbArgs = objHub.Element.GetSingleFaces(CInt(curFaceList.SelectedValue))

            intCounter = 0

            If Not (dbArgs Is Nothing) AndAlso dbArgs.Read Then
                strFilePath = Server.MapPath(objPageUtils.SmartMap(dbArgs.Item("DesktopStart"), curFacePath.SelectedValue, True))
                'Parse the document here
                'Parse
                Dim keyCodes As KeyedList = ParseIDs(strFilePath)

                strSQLObject = ""
                If keyCodes.Keys.Count > 0 Then
                    ' Get list of modules that are already present on faceID
                    Dim modulesDS As DataSet = objHub.Modules.GetModulesByFacesIDDS(curFaceList.SelectedValue)
                    Dim modulesDV As New DataView(modulesDS.Tables(0))
                    For Each strSQLObject In keyCodes.Keys
                        ' check if module exists
                        modulesDV.RowFilter = "PaneName='" + strSQLObject.Replace("'", "''") + "'"
                        If modulesDV.Count = 0 Then
                            If CreateIDType(strSQLObject) Then
                                intCounter += 1
                                objHub.Modules.AddModules(curFaceList.SelectedValue, -1, 999, strSQLObject, strSQLObject, "SYS", 0, 0, "", -1, "ALL", "", "", 0, False, "", "", 0, 0, False, "", "", ModuleState.Draft, portalModule.CurrentUser.UserID, Now(), 0, 0, "dModulePlain.ascx", 0)
                            End If
                        End If
                        modulesDV.RowFilter = ""
                    Next
                    If intCounter > 0 Then
                        SetReturn(0)
                        theMessage.setMessage(CStr(intCounter) & " new modules added", TypMessages.Confirmation)
                        theMessage2.setMessage(CStr(intCounter) & " new modules added", TypMessages.Confirmation)
                    Else
                        theMessage.setMessage("No new modules added", TypMessages.Warning)
                        theMessage2.setMessage("No new modules added", TypMessages.Warning)
                    End If
                Else
                    theMessage.setMessage("No IDs found in face", TypMessages.Notification)
                    theMessage2.setMessage("No IDs found in face", TypMessages.Notification)
                End If
            Else
                theMessage.setMessage("can not locate file on server", TypMessages.Notification)
                theMessage2.setMessage("can not locate file on server", TypMessages.Notification)
            End If

        Catch ex As System.Exception
            ExceptionManager.Publish(ex, SetInfo(Context))
        Finally
            If Not (dbArgs Is Nothing) Then dbArgs.Close()
            If Not (dbArgs Is Nothing) Then dbArgs = Nothing
        End Try
    End Sub


End Class
End Namespace
