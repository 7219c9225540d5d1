' Handles the edit buttons and selectors of a portal administration control that maintains face
' groups, faces and modules through the data calls on objHub. FaceGroups decides what FaceBarList
' holds: when its value is 0 the list items are face groups, and otherwise they are faces, so
' delete, edit and release each branch on it. curFaceBarID is shared by the face and face group
' editors, and a value of "" or "0" makes the next save add a record rather than update one. Most
' handlers write the same text to both theMessage and theMessage2, show both message panels, and
' end by calling SetReturn with 0 or Modules.
#Region " Namespaces "
Imports System
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.Mail
Imports System.Xml.Schema
Imports beldaVan.Core
Imports beldaVan.Security
Imports beldaVan.Support
Imports beldaVan.Data
#End Region

Namespace beldaVan.EditMods
    Partial Public Class EditFaces
        Inherits PortalModuleControl

        ''' <summary>
        ''' Deletes either a face group or a face, depending on FaceGroups, and then resets
        ''' curFaceBarID to "0" so a later save through a still-filled editor adds a record instead
        ''' of updating the deleted ID.
        ''' </summary>
        Private Sub FaceBarDeleteBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles FaceBarDeleteBtn.Click
            ' Both checks are needed: with nothing selected there is no value to read, and
            ' IsNumeric stops CInt from throwing on a non-numeric list value.
            If Not FaceBarList.SelectedItem Is Nothing AndAlso IsNumeric(FaceBarList.SelectedValue) Then
                ' A FaceGroups value of 0 means FaceBarList is listing face groups, so the
                ' selected ID is a face group ID; any other value means it is a face ID.
                If CInt(FaceGroups.SelectedValue) = 0 Then
                    objHub.Element.DeleteFaceGroups(CInt(FaceBarList.SelectedValue))
                    theMessage.MessageType = TypMessages.Success
                    theMessage.TextMessage = "Face Group deleted"
                    theMessage2.MessageType = TypMessages.Success
                    theMessage2.TextMessage = "Face Group deleted"
                Else
                    objHub.Element.DeleteFaces(CInt(FaceBarList.SelectedValue))
                    theMessage.MessageType = TypMessages.Success
                    theMessage.TextMessage = "Face deleted"
                    theMessage2.MessageType = TypMessages.Success
                    theMessage2.TextMessage = "Face deleted"
                End If
                curFaceBarID.Text = "0"
            Else
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a FaceBar list to delete first"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a FaceBar list to delete first"
                ' Only the face editor pane is hidden here; the face group pane keeps whatever
                ' visibility it already had.
                EditFaceBarPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(0)
        End Sub

        ''' <summary>
        ''' Loads one face into the face editor controls and shows that pane while hiding the group
        ''' pane, so only one editor is open at a time. Called from FaceBarEditBtn_Click when
        ''' FaceBarList holds faces.
        ''' </summary>
        Private Sub EditFace(ByVal TheID As Integer)
            EditFaceBarPane.Visible = True
            EditFaceGroupPane.Visible = False
            Dim dr As SqlDataReader = objHub.Element.GetSingleFaces(TheID)
            ' A null reader or an empty result (dr.Read returning False) both take the warning
            ' branch and close the face editor.
            If Not dr Is Nothing AndAlso dr.Read Then
                'populate data from stored procedure
                curFaceBarID.Text = dr("IDFaces")
                fbTitle.Text = CStr(dr("Title"))
                fbPageTop.Text = CStr(dr("PageTop"))
                fbPageOnLoad.Text = CStr(dr("PageOnLoad"))
                fbPageOnRefresh.Text = CStr(dr("PageOnRefresh"))
                ' Directory is cleared before Value is set on each of the three picker controls,
                ' so the stored value is applied with no base directory.
                fbDesktopStart.Directory = ""
                fbDesktopStart.Value = CStr(dr("DesktopStart"))
                fbLayoutSrc.Directory = ""
                fbLayoutSrc.Value = CStr(dr("LayoutSrc"))
                fbMobileStart.Directory = ""
                fbMobileStart.Value = CStr(dr("MobileStart"))
                fbDescription.Text = CStr(dr("Description"))
                ' The skin list is built for the portal chosen in FacePortals, with the stored
                ' DefaultSkinsID preselected; "Use face group's" is passed as both extra captions.
                objControlUtils.SkinDropdown(fbDefaultSkinsID, CInt(dr("DefaultSkinsID")), CInt(FacePortals.SelectedValue), "Use face group's", "Use face group's")
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(fbRelease, CInt(dr("Release")), True, "Internal Only", "")
                fbImgFile.Text = dr("imgFile")
                fbGUID.Text = CStr(dr("fGUID"))
                EditFaceBarPane.Visible = True
                theMessage.MessageType = TypMessages.Information
                theMessage.TextMessage = "FaceBar edit-mode enabled."
                theMessage2.MessageType = TypMessages.Information
                theMessage2.TextMessage = "FaceBar edit-mode enabled."
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Error reading the Face."
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Error reading the Face."
                EditFaceBarPane.Visible = False
            End If
            ' The reader is closed on both the success and failure paths; it is not closed if an
            ' exception escapes from the field reads above.
            If Not dr Is Nothing Then dr.Close()
        End Sub

        ''' <summary>
        ''' Opens the matching editor for the selected list item. Face groups are loaded inline
        ''' here, while faces are delegated to EditFace.
        ''' </summary>
        Private Sub FaceBarEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles FaceBarEditBtn.Click
            If Not FaceBarList.SelectedItem Is Nothing AndAlso IsNumeric(FaceBarList.SelectedValue) Then
                If CInt(FaceGroups.SelectedValue) = 0 Then
                    ' The panes are switched before the read, so if the read fails the failure
                    ' branch has to hide both of them again.
                    EditFaceBarPane.Visible = False
                    EditFaceGroupPane.Visible = True
                    Dim dr As SqlDataReader = objHub.Element.GetSingleFaceGroups(CInt(FaceBarList.SelectedValue))
                    If Not dr Is Nothing AndAlso dr.Read Then
                        'populate data from stored procedure
                        curFaceBarID.Text = dr("IDFaceGroups")
                        fgIName.Text = CStr(dr("iName"))
                        fgTitle.Text = CStr(dr("Title"))
                        fgDescription.Text = CStr(dr("Description"))
                        fgFilePath.Text = CStr(dr("FilePath"))
                        beldaVan.Core.Support.DropDowns.ReleaseDropdown(fgRelease, CInt(dr("Release")), True, "Internal Only", "")
                        ' In this call the two captions differ ("No Skins" and "Default to
                        ' portal"), unlike the face editor, which passes the same caption twice.
                        objControlUtils.SkinDropdown(fgSkinsID, CInt(dr("SkinsID")), CInt(FacePortals.SelectedValue), "No Skins", "Default to portal")
                        fgImgFile.Text = dr("imgFile")
                        fgGUID.Text = CStr(dr("fgGUID"))
                        theMessage.MessageType = TypMessages.Information
                        theMessage.TextMessage = "Face Group edit-mode enabled."
                        theMessage2.MessageType = TypMessages.Information
                        theMessage2.TextMessage = "Face Group edit-mode enabled."
                    Else
                        theMessage.MessageType = TypMessages.Warning
                        theMessage.TextMessage = "Error reading the Face Group."
                        theMessage2.MessageType = TypMessages.Warning
                        theMessage2.TextMessage = "Error reading the Face Group."
                        EditFaceBarPane.Visible = False
                        EditFaceGroupPane.Visible = False
                    End If
                    If Not dr Is Nothing Then dr.Close()
                Else
                    EditFace(CInt(FaceBarList.SelectedValue))
                End If
            Else
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a FaceBar to edit first"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a FaceBar to edit first"
                EditFaceBarPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(0)
        End Sub

        ''' <summary>
        ''' Saves the module editor. A blank or "0" curModulesID adds a module; otherwise the module
        ''' with that ID is updated.
        ''' </summary>
        Private Sub updateModules_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateModules.Click
            ' A missing title exits before anything is saved. On this path SystemMSG1 and
            ' SystemMSG2 are not made visible by this method.
            If mTitle.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "You must enter a title"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "You must enter a title"
                Exit Sub
            End If
            ' The module is attached to the face chosen in curFaceList; CInt throws if that list
            ' has no numeric selection.
            Dim updMenu As Integer = CInt(curFaceList.SelectedValue)
            Dim theEditRoles As String = ""
            Dim dw As ListItem
            ' Selected role values are joined with a trailing separator. For example, selecting
            ' "Admins" and "Editors" gives "Admins;Editors;", and no selection gives "".
            For Each dw In mEditRoles.Items
                If dw.Selected Then theEditRoles &= dw.Value & ";"
            Next
            Dim theViewRoles As String = ""
            For Each dw In mViewRoles.Items
                If dw.Selected Then theViewRoles &= dw.Value & ";"
            Next
            ' Non-numeric numeric fields fall back to "0" so the CInt conversions in the add and
            ' update calls cannot throw on them.
            If Not IsNumeric(mItemID.Text) Then mItemID.Text = "0"
            If Not IsNumeric(mHRvalue.Text) Then mHRvalue.Text = "0"
            If Not IsNumeric(mOrder.Text) Then mOrder.Text = "0"
            If Not IsNumeric(mCache.Text) Then mCache.Text = "0"
            ' A blank or invalid creator defaults to the current user's ID, and a non-date
            ' creation date defaults to the current time. Only the update call reads these two
            ' fields back.
            If Not IsNumeric(mCreateByUser.Text) Then mCreateByUser.Text = CurrentUser.UserID
            If Not IsDate(mCreateDate.Text) Then mCreateDate.Text = Now()
            ' On add, the order argument is fixed at 999, creator and date come from CurrentUser
            ' and Now, and the returned ID is stored in curModulesID so a second save updates the
            ' same module. On update, mOrder and the stored creator and date are sent instead.
            If curModulesID.Text = "" Or curModulesID.Text = "0" Then
                'add new module
                curModulesID.Text = CStr(objHub.Modules.AddModules(updMenu, CInt(mType.SelectedValue), 999, mPaneName.Text, mTitle.Text, theEditRoles, CInt(mCache.Text), CInt(mRequireLogin.SelectedValue), CStr(mImage.Text), -1, theViewRoles, CStr(mImgTitle.Text), CStr(mImgBody.Text), CInt(mTitleAlign.SelectedValue), mTitleVisible.Checked, mCSStitle.Text, mCSSbody.Text, CInt(mHRvalue.Text), CInt(mItemID.Text), mSingleSelect.Checked, mWidth.Text, mHeight.Text, CInt(mRelease.SelectedValue), CurrentUser.UserID, Now(), CInt(mCollapsible.SelectedValue), CInt(mMovable.SelectedValue), mWrapper.Value, CInt(mTitleVAlign.SelectedValue)))
            Else
                'update the module
                objHub.Modules.UpdateModules(CInt(curModulesID.Text), updMenu, CInt(mType.SelectedValue), CInt(mOrder.Text), mPaneName.Text, mTitle.Text, theEditRoles, CInt(mCache.Text), CInt(mRequireLogin.SelectedValue), CStr(mImage.Text), -1, theViewRoles, CStr(mImgTitle.Text), CStr(mImgBody.Text), CInt(mTitleAlign.SelectedValue), mTitleVisible.Checked, mCSStitle.Text, mCSSbody.Text, CInt(mHRvalue.Text), CInt(mItemID.Text), mSingleSelect.Checked, mWidth.Text, mHeight.Text, CInt(mRelease.SelectedValue), CInt(mCreateByUser.Text), CDate(mCreateDate.Text), CInt(mCollapsible.SelectedValue), CInt(mMovable.SelectedValue), mWrapper.Value, CInt(mTitleVAlign.SelectedValue))
            End If
            EditModulesPane.Visible = False
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "The module was updated"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "The module was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(Modules)
        End Sub

        ''' <summary>
        ''' Saves the face editor. It adds a face when curFaceBarID is blank or "0" and updates it
        ''' otherwise, and in both cases it saves the face to the portal selected in FacePortals.
        ''' </summary>
        Private Sub updateFaceBar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateFaceBar.Click
            If fbTitle.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "You must enter a title"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "You must enter a title"
                Exit Sub
            End If
            ' PageTop falls back to 0 so that CInt(fbPageTop.Text) in either call cannot throw.
            If Not IsNumeric(fbPageTop.Text) Then fbPageTop.Text = "0"
            If Not (curFaceBarID.Text = "" Or curFaceBarID.Text = "0") Then
                'update the faces
                objHub.Element.UpdateFaces(CInt(curFaceBarID.Text), CurrentUser.UserID, Now(), fbTitle.Text, fbDescription.Text, CInt(FacePortals.SelectedValue), CInt(fbRelease.SelectedValue), fbDesktopStart.Value, fbMobileStart.Value, CInt(fbDefaultSkinsID.SelectedValue), CInt(fbPageTop.Text), fbPageOnLoad.Text, fbPageOnRefresh.Text, fbLayoutSrc.Value, fbGUID.Text, CStr(fbImgFile.Text))
            Else
                'add new faces
                curFaceBarID.Text = CStr(objHub.Element.AddFaces(CurrentUser.UserID, Now(), fbTitle.Text, fbDescription.Text, CInt(FacePortals.SelectedValue), CInt(fbRelease.SelectedValue), fbDesktopStart.Value, fbMobileStart.Value, CInt(fbDefaultSkinsID.SelectedValue), CInt(fbPageTop.Text), fbPageOnLoad.Text, fbPageOnRefresh.Text, fbLayoutSrc.Value, fbGUID.Text, CStr(fbImgFile.Text)))
            End If
            EditFaceBarPane.Visible = False
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "The FaceBar was updated"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "The FaceBar was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(0)
        End Sub

        ''' <summary>
        ''' Validates and saves the face group editor, creating its folder on disk when it does not
        ''' exist yet. Each validation failure sets a message and exits before any save.
        ''' </summary>
        Private Sub updateFaceGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateFaceGroup.Click
            ' A non-numeric ID is treated as a new group, which keeps the CInt calls in the
            ' duplicate comparison and the add-or-update choice from throwing.
            If Not IsNumeric(curFaceBarID.Text) Then curFaceBarID.Text = "0"
            If fgIName.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "You must enter a name"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "You must enter a name"
                Exit Sub
            End If
            Dim dupCheck As Integer
            If fgFilePath.Text.Length > 0 Then
                ' The duplicate lookup uses the path exactly as typed, before the slash
                ' normalisation below.
                dupCheck = objHub.Element.IsFaceGroupDuplicate(fgFilePath.Text, CInt(FacePortals.SelectedValue))
                ' The prefix test ignores case, so "Skins/blue" passes, while "content/blue" and
                ' "/skins/blue" are rejected.
                If Not (fgFilePath.Text.ToLower.StartsWith("skins/")) Then
                    theMessage.MessageType = TypMessages.Failure
                    theMessage.TextMessage = "It is asked that you place all face groups under the skins/ location - to ensure no conflicts"
                    theMessage2.MessageType = TypMessages.Failure
                    theMessage2.TextMessage = "It is asked that you place all face groups under the skins/ location - to ensure no conflicts"
                    Exit Sub
                ElseIf dupCheck > 0 And dupCheck <> CInt(curFaceBarID.Text) Then
                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "The location is already being used by another face group - please select a different location"
                    theMessage2.MessageType = TypMessages.Warning
                    theMessage2.TextMessage = "The location is already being used by another face group - please select a different location"
                    Exit Sub
                ElseIf Not System.IO.Directory.Exists(Server.MapPath(objPageUtils.SmartMap("", fgFilePath.Text, True))) Then
                    'ensure directory exists
                    Try
                        System.IO.Directory.CreateDirectory(Server.MapPath(objPageUtils.SmartMap("", fgFilePath.Text, True)))
                    Catch ex As Exception
                        theMessage.MessageType = TypMessages.Failure
                        theMessage.TextMessage = "Error create directory for new files to exist"
                        theMessage2.MessageType = TypMessages.Failure
                        theMessage2.TextMessage = "Error create directory for new files to exist"
                        Exit Sub
                    End Try
                    'create the graph 'image' directory
                    Try
                        ' The separator is added only when it is missing. For example,
                        ' "skins/blue" becomes "skins/blue/chartimages", and "skins/blue/" becomes
                        ' "skins/blue/chartimages" as well.
                        If fgFilePath.Text.EndsWith("/") Then
                            System.IO.Directory.CreateDirectory(Server.MapPath(objPageUtils.SmartMap("", fgFilePath.Text & "chartimages", True)))
                        Else
                            System.IO.Directory.CreateDirectory(Server.MapPath(objPageUtils.SmartMap("", fgFilePath.Text & "/chartimages", True)))
                        End If
                    Catch ex As Exception
                        theMessage.MessageType = TypMessages.Failure
                        theMessage.TextMessage = "Error create directory for new files to exist"
                        theMessage2.MessageType = TypMessages.Failure
                        theMessage2.TextMessage = "Error create directory for new files to exist"
                        Exit Sub
                    End Try
                End If
            Else
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "You must select a path for the location of new files"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "You must select a path for the location of new files"
                Exit Sub
            End If
            ' A blank title takes the group's name.
            If fgTitle.Text.Length = 0 Then fgTitle.Text = fgIName.Text
            ' The stored path always uses forward slashes and ends in "/". For example,
            ' "skins\blue" is saved as "skins/blue/".
            fgFilePath.Text = fgFilePath.Text.Replace("\", "/")
            If Not fgFilePath.Text.EndsWith("/") Then fgFilePath.Text = fgFilePath.Text & "/"
            ' Any positive ID updates the group; 0 adds one and stores the returned ID, so a
            ' second save updates instead of duplicating.
            If CInt(curFaceBarID.Text) > 0 Then
                'update the face group
                objHub.Element.UpdateFaceGroups(CInt(curFaceBarID.Text), CurrentUser.UserID, Now(), fgIName.Text, fgTitle.Text, fgDescription.Text, CInt(FacePortals.SelectedValue), fgFilePath.Text, CInt(fgRelease.SelectedValue), CStr(fgImgFile.Text), fgGUID.Text, CInt(fgSkinsID.SelectedValue))
            Else
                'add new face group
                curFaceBarID.Text = CStr(objHub.Element.AddFaceGroups(CurrentUser.UserID, Now(), fgIName.Text, fgTitle.Text, fgDescription.Text, CInt(FacePortals.SelectedValue), fgFilePath.Text, CInt(fgRelease.SelectedValue), CStr(fgImgFile.Text), fgGUID.Text, CInt(fgSkinsID.SelectedValue)))
            End If
            EditFaceGroupPane.Visible = False
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "The face group was updated"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "The face group was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(0)
        End Sub

        ''' <summary>
        ''' Sends the selected ID to the release call for a face group or a face, choosing the same
        ''' way as delete and edit, and does not reload or alter either editor.
        ''' </summary>
        Private Sub FaceBarReleaseBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles FaceBarReleaseBtn.Click
            If Not FaceBarList.SelectedItem Is Nothing AndAlso IsNumeric(FaceBarList.SelectedValue) Then
                If CInt(FaceGroups.SelectedValue) = 0 Then
                    objHub.Element.FlipFaceGroupsRelease(CInt(FaceBarList.SelectedValue))
                    theMessage.MessageType = TypMessages.Success
                    theMessage.TextMessage = "The group was updated"
                    theMessage2.MessageType = TypMessages.Success
                    theMessage2.TextMessage = "The group was updated"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                Else
                    objHub.Element.FlipFacesRelease(CInt(FaceBarList.SelectedValue))
                    theMessage.MessageType = TypMessages.Success
                    theMessage.TextMessage = "The face was updated"
                    theMessage2.MessageType = TypMessages.Success
                    theMessage2.TextMessage = "The face was updated"
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                End If
            Else
                ' On the failure path the message panels are not made visible here, unlike in the
                ' delete and edit handlers.
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a FaceBar to enable/disable"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a FaceBar to enable/disable"
            End If
            SetReturn(0)
        End Sub

        ''' <summary>
        ''' Open face, face group and module editors are closed because their data belongs to the previous
        ''' portal.
        ''' </summary>
        Private Sub FacePortals_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FacePortals.SelectedIndexChanged
            theMessage.MessageType = TypMessages.Information
            theMessage.TextMessage = "Switched Portals"
            theMessage2.MessageType = TypMessages.Information
            theMessage2.TextMessage = "Switched Portals"
            EditFaceBarPane.Visible = False
            EditFaceGroupPane.Visible = False
            EditModulesPane.Visible = False
            SetReturn(0)
        End Sub

        Private Sub ModulesDefaultPage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModulesDefaultPage.CheckedChanged
            ' Changing the default page checkbox only passes Modules to SetReturn; no data is
            ' changed.
            SetReturn(Modules)
        End Sub

        ''' <summary>
        ''' The same handler serves both curFacePath and curFaceList, and only passes Modules to
        ''' SetReturn.
        ''' </summary>
        Private Sub curFaceList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles curFacePath.SelectedIndexChanged, curFaceList.SelectedIndexChanged
            SetReturn(Modules)
        End Sub

        ''' <summary>
        ''' Changing module type clears the chosen item, because an item ID picked for the old type
        ''' does not apply to the new one. The cleared ID of "0" is what updateModules_Click will
        ''' save unless another item is picked.
        ''' </summary>
        Private Sub mType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mType.SelectedIndexChanged
            If IsNumeric(mType.SelectedValue) Then SetSelect(mSingleSelect.Checked, CInt(mType.SelectedValue))
            mItemID.Text = "0"
            mItemSelect.Text = ""
            SetReturn(Modules)
        End Sub

        ''' <summary>
        ''' Rebuilds the item selector's data source from the definition of the current module type,
        ''' scoped to the portal chosen in SectionPortal. If the definition is missing or returns no
        ''' row, the selector is left unchanged.
        ''' </summary>
        Private Sub SectionFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SectionFilter.SelectedIndexChanged
            'reset the mItemSelect data object
            Dim drMod As SqlDataReader
            ' CInt throws here if mType has no numeric selection, since no IsNumeric guard is
            ' applied as in the other handlers.
            drMod = objHub.Modules.GetSingleModuleDef(CInt(mType.SelectedValue))
            If Not drMod Is Nothing Then
                If drMod.Read Then
                    ' The table, key, title, portal, filter, order and release settings all come
                    ' from the module definition row; the remaining arguments are fixed values.
                    mItemSelect.SetSectionData(-1, CStr(drMod("IDField")), CStr(drMod("FromField")), -1, "", "", CStr(drMod("PortalField")), CStr(drMod("OrderBy")), CStr(drMod("WhereField")), CInt(SectionPortal.SelectedValue), CStr(drMod("TitleField")), -1, True, True, 3, "SuggestedFlag", CInt(drMod("ReleaseVal")))
                End If
            End If
            If Not drMod Is Nothing Then drMod.Close()
        End Sub

        ''' <summary>
        ''' Copies the picked item into mItemID for updateModules_Click to save, but only while the
        ''' module editor is open. This method declares no Handles clause, so it runs only if it is
        ''' wired to the selector elsewhere.
        ''' </summary>
        Private Sub mItemSelect_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            If EditModulesPane.Visible Then
                ' mItemSelect.Value is copied as text; updateModules_Click turns a non-numeric
                ' value into "0" before saving.
                mItemID.Text = mItemSelect.Value
                If IsNumeric(mType.SelectedValue) Then SetSelect(mSingleSelect.Checked, CInt(mType.SelectedValue))
                SetReturn(Modules)
            End If
        End Sub

        ''' <summary>
        ''' Refreshes the selector through SetSelect using the checkbox state and the current type.
        ''' The IsNumeric guard skips the refresh when no numeric type is selected.
        ''' </summary>
        Private Sub mSingleSelect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mSingleSelect.CheckedChanged
            If IsNumeric(mType.SelectedValue) Then SetSelect(mSingleSelect.Checked, CInt(mType.SelectedValue))
        End Sub

    End Class
End Namespace
