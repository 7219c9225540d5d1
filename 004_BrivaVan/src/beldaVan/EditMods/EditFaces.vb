' Backs an administrative editor for the modules placed in page panes and for face bars and face
' groups, driven entirely by button-click handlers. ModulesList entries are either numeric module
' IDs or non-numeric pane names, and each module handler branches on IsNumeric to choose between
' editing, deleting or flipping a stored module and adding a new one into a pane. AddModule fills
' the module form with defaults and LoadModule fills it from a stored record; both then fill the
' edit-role and view-role lists from the same role query. Nearly every handler writes the same
' text to the paired theMessage and theMessage2 controls, shows SystemMSG1 and SystemMSG2, and
' ends with SetReturn for either the module or the face state.
#Region " Imports "

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

#End Region

Namespace beldaVan.EditMods
    Partial Public Class EditFaces
        Inherits PortalModuleControl

        ''' <summary>
        ''' Dispatches on mdFocus: 1 redirects to the module editor page with the clicked item's
        ''' CommandArgument as mid, 0 refills FaceGroups and opens the face editor in place, and 2
        ''' or any other number does nothing. sender is used late-bound, so CommandArgument is
        ''' resolved at run time, and a non-numeric mdFocus value makes CInt throw.
        ''' </summary>
        Public Sub Title_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Select Case CInt(mdFocus.SelectedValue)
                Case 1
                    Try
                        ' Response.Redirect with a single argument ends the response by throwing
                        ' ThreadAbortException, which is why the call sits inside this Try.
                        Response.Redirect(Context.Items("System.Address") & "EditDefault.aspx?EditOps=EditModules&mid=" & sender.CommandArgument)
                    Catch exc As Exception
                        ' The abort thrown by the redirect is expected, so only other exceptions
                        ' are published, together with information taken from the current Context.
                        If exc.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                            ExceptionManager.Publish(exc, BrivaVan.AdditionalInfo.SetInfo(Context))
                        End If
                    End Try
                Case 0
                    ' FaceGroups is rebuilt before EditFace runs, so the face editor opens with a
                    ' freshly filled group list; the CommandArgument must be numeric for CInt.
                    beldaVan.Core.Support.DropDowns.FaceSelectDropdown(FaceGroups, 1)
                    EditFace(CInt(sender.CommandArgument))
                Case 2
            End Select
        End Sub

        ''' <summary>
        ''' Opens the upload table and copies the target path from the clicked control's
        ''' CommandArgument onto btnUpload, so that the upload button's own click later knows which
        ''' file is being replaced.
        ''' </summary>
        Sub Upload_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            'Label the upload table and save which module ID to save to
            tblUpload.Visible = True
            btnUpload.CommandArgument = sender.CommandArgument
            theMessage.MessageType = TypMessages.PendingChanges
            theMessage.TextMessage = "Enter in the template below - and press update."
            theMessage2.MessageType = TypMessages.PendingChanges
            theMessage2.TextMessage = "Enter in the template below - and press update."

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            ' Only the file name is shown: a CommandArgument of "skins/blue/face.ascx" displays as
            ' "face.ascx".
            labelString.Text = "You are requesting to upload " & System.IO.Path.GetFileName(sender.CommandArgument) & ".  Locate the file locally that you want to place online."
        End Sub

#Region "     MODULES EDITOR     "

        ''' <summary>
        ''' Hides the module editor without saving anything and reports the cancel in both message
        ''' controls.
        ''' </summary>
        Private Sub cancelModules_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelModules.Click
            EditModulesPane.Visible = False
            theMessage.setMessage("The operation was canceled", TypMessages.Cancelled)
            theMessage2.setMessage("The operation was canceled", TypMessages.Cancelled)
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(EditState.ModuleChange)
        End Sub

#Region "     ADD FACES     "

        ''' <summary>
        ''' Both face panes are hidden, whichever one was open, so this handler and
        ''' cancelFaceGroup_Click behave identically.
        ''' </summary>
        Private Sub cancelFaceBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelFaceBar.Click
            EditFaceBarPane.Visible = False
            EditFaceGroupPane.Visible = False
            theMessage.MessageType = TypMessages.Cancelled
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = TypMessages.Cancelled
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(EditState.FaceChange)
        End Sub

        ''' <summary>
        ''' Mirrors cancelFaceBar_Click because FaceBarAddBtn_Click opens either the face bar pane
        ''' or the face group pane, and either cancel button must close both.
        ''' </summary>
        Private Sub cancelFaceGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelFaceGroup.Click
            EditFaceBarPane.Visible = False
            EditFaceGroupPane.Visible = False
            theMessage.MessageType = TypMessages.Cancelled
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = TypMessages.Cancelled
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(EditState.FaceChange)
        End Sub

#End Region

        ''' <summary>
        ''' Resets the module form for a new record; curModulesID "0" marks add mode, as opposed to
        ''' the stored ID that LoadModule writes. PaneName defaults to "ContentPane" when the caller
        ''' has no pane entry selected.
        ''' </summary>
        Private Sub AddModule(Optional ByVal PaneName As String = "ContentPane")

            curModulesID.Text = "0"
            theMessage.MessageType = TypMessages.PendingChanges
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = TypMessages.PendingChanges
            theMessage2.TextMessage = "Add-mode enabled"
            EditModulesPane.Visible = True

            With objControlUtils
                ' With -1 as the selection, mType ends with whatever entry ModuleDropdown leaves
                ' selected, and that selection decides which definition's defaults are read
                ' further down.
                .ModuleDropdown(mType, -1, -1, CInt(FacePortals.SelectedValue), "No Modules", "", False)
                .MovableDropdown(mMovable, 0)
                .CollapsibleDropdown(mCollapsible, 0)
                .AlignDropdown(mTitleAlign, -1, "Select alignment")
                .VAlignDropdown(mTitleVAlign, -1, "Select verticle alignment")
                .ReleaseDropdown(mRelease, 0, False, "Internal Only", "")
            End With

            mCreateByUser.Text = portalModule.CurrentUser.UserID
            mCreateDate.Text = Now()
            mWrapper.Value = "dModulePlain.ascx"
            mTitle.Text = ""
            mCache.Text = ""
            mWidth.Text = "100%"
            mHeight.Text = ""
            mHRvalue.Text = "0"
            mCSSbody.Text = ""
            mCSStitle.Text = ""
            mTitleVisible.Checked = False
            beldaVan.Core.Support.DropDowns.LoginDropdown(mRequireLogin, -1, "Select login")
            mSingleSelect.Checked = True
            ' Keeps the select mode consistent with mSingleSelect, which was just set to checked.
            SetSelect(True, 0)
            mItemID.Text = "0"
            mItemSelect.Text = ""
            With objControlUtils
                ' SectionPortal must be filled here, before the definition defaults are read,
                ' because the item selector below takes its portal from
                ' SectionPortal.SelectedValue.
                .PortalDropdown(SectionPortal, ReturnInt(SectionPortal.SelectedValue, portalModule.PortalID), "No Portals", False, CInt(Context.Items("Common.PortalID")))
            End With

            Dim dbDefData As SqlDataReader, dbPortData As SqlDataReader
            '   Get a specific Modules' deafults
            dbDefData = objHub.Modules.GetSingleModuleDef(CInt(mType.SelectedValue))
            If dbDefData IsNot Nothing Then
                If dbDefData.Read Then

                    ' Configures the item selector from the definition's ID, source, portal,
                    ' order, where and title fields, scoped to the section portal chosen above.
                    mItemSelect.SetSectionData(-1, dbDefData("IDField"), dbDefData("FromField"), -1, "", "", dbDefData("PortalField"), dbDefData("OrderBy"), dbDefData("WhereField"), CInt(SectionPortal.SelectedValue), dbDefData("TitleField"), -1, True, True, beldaVan.Control.DbCombo.LimitType.ChildSort, "SuggestedFlag", dbDefData("ReleaseVal"))

                End If
            End If
            ' Closes the definition reader before the role readers are opened.
            If dbDefData IsNot Nothing Then dbDefData.Close()
            mPaneName.Text = PaneName
            mOrder.Text = "999"
            mImgBody.Text = ""
            mImgTitle.Text = ""
            mImage.Text = ""

            ' Edit-role list for the FacePortals portal: an "All Users" entry with value "ALL"
            ' comes first, followed by one entry per role, valued by its role code; in add mode no
            ' edit role is preselected.
            dbPortData = objHub.User.GetRolesSR(CInt(FacePortals.SelectedValue))
            Dim mListItem As ListItem
            mEditRoles.Items.Clear()
            mListItem = New ListItem
            mListItem.Text = "All Users"
            mListItem.Value = "ALL"
            mEditRoles.Items.Add(mListItem)
            While dbPortData.Read
                mListItem = New ListItem
                mListItem.Text = dbPortData("RoleName")
                mListItem.Value = dbPortData("RoleCode").ToString
                mEditRoles.Items.Add(mListItem)
            End While
            If dbPortData IsNot Nothing Then dbPortData.Close()

            ' A second reader runs the same role query because the first one is forward-only and
            ' already closed.
            Dim dbOtherFaceData As SqlDataReader = objHub.User.GetRolesSR(CInt(FacePortals.SelectedValue))
            mViewRoles.Items.Clear()
            Dim mOtherListItem As ListItem
            mOtherListItem = New ListItem
            mOtherListItem.Text = "All Users"
            mOtherListItem.Value = "ALL"
            ' Unlike edit roles, a new module is visible to all users by default.
            mOtherListItem.Selected = True
            mViewRoles.Items.Add(mOtherListItem)

            While dbOtherFaceData.Read
                mOtherListItem = New ListItem
                mOtherListItem.Text = dbOtherFaceData("RoleName")
                mOtherListItem.Value = dbOtherFaceData("RoleCode").ToString
                mViewRoles.Items.Add(mOtherListItem)
            End While
            If dbOtherFaceData IsNot Nothing Then dbOtherFaceData.Close()

            SetReturn(EditState.ModuleChange)
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            ' Switches the module editor to the tab at index 1 once the form is filled.
            tabModule.SelectedTab = 1

        End Sub


        ''' <summary>
        ''' A numeric selection is a module ID and adds into the default pane; a non-numeric one is
        ''' a pane name and adds into that pane. Selecting "LeftPane" therefore adds to LeftPane,
        ''' while selecting "42" or nothing adds to ContentPane.
        ''' </summary>
        Private Sub ModulesAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ModulesAddBtn.Click
            If ModulesList.SelectedItem Is Nothing Then
                AddModule()
            Else
                If IsNumeric(ModulesList.SelectedValue) Then
                    AddModule()
                Else
                    AddModule(ModulesList.SelectedValue)
                End If
            End If
        End Sub


        ''' <summary>
        ''' Only a module ID is deleted. A pane-name entry, which is not numeric, gets the same
        ''' message as no selection.
        ''' </summary>
        Private Sub ModulesDeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ModulesDeleteBtn.Click
            If Not ModulesList.SelectedItem Is Nothing AndAlso IsNumeric(ModulesList.SelectedValue) Then
                objHub.Modules.DeleteModules(CInt(ModulesList.SelectedValue))
                theMessage.MessageType = TypMessages.Saved
                theMessage.TextMessage = "Module deleted"
                theMessage2.MessageType = TypMessages.Saved
                theMessage2.TextMessage = "Module deleted"
            Else
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a module to delete first"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a module to delete first"
                ' Only the failure path hides the editor pane; after a successful delete the pane
                ' keeps its current visibility.
                EditModulesPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(EditState.ModuleChange)
        End Sub

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Loads the given module
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Private Sub LoadModule(ByVal TheID As Integer)

            ' RetPort starts at -1 and stays -1 unless ReadModuleTitle changes it through a ByRef
            ' parameter; it later chooses both the selector's portal and the SectionPortal
            ' selection.
            Dim dbModules As SqlDataReader
            Dim RetPort As Integer = -1
            dbModules = objHub.Modules.GetSingleModules(TheID)
            Try
            ' AndAlso ensures Read is only called on a reader that exists; a missing reader or an
            ' empty result both fall through to the error branch.
            If dbModules IsNot Nothing AndAlso dbModules.Read Then

                ' Stores the module's real ID, so a later save can tell an edit apart from add
                ' mode, where this field holds "0".
                curModulesID.Text = dbModules("IDModules")

                With objControlUtils
                    .ModuleDropdown(mType, CInt(dbModules("ModuleDefID")), -1, CInt(FacePortals.SelectedValue), "No Modules", "Select a module", False)
                    .AlignDropdown(mTitleAlign, CInt(dbModules("ModuleAlign")), "Select alignment")
                    .VAlignDropdown(mTitleVAlign, CInt(dbModules("ModuleVAlign")), "Select verticle alignment")
                End With

                mTitle.Text = dbModules("ModuleTitle")
                mCache.Text = dbModules("CacheTime")
                mWidth.Text = dbModules("ModuleWidth")
                mHeight.Text = dbModules("ModuleHeight")
                mHRvalue.Text = dbModules("hrSep")
                mCSSbody.Text = dbModules("cssBody")
                mCSStitle.Text = dbModules("cssTitle")
                mTitleVisible.Checked = dbModules("TitleVisible")
                mWrapper.Value = dbModules("WrapperSrc")
                beldaVan.Core.Support.DropDowns.MovableDropdown(mMovable, CInt(dbModules("Movable")))
                beldaVan.Core.Support.DropDowns.CollapsibleDropdown(mCollapsible, CInt(dbModules("Collapsible")))
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(mRelease, CInt(dbModules("Release")), False, "Internal Only", "")
                mCreateByUser.Text = dbModules("CreatedByUsersID")
                mCreateDate.Text = dbModules("CreatedDate")
                beldaVan.Core.Support.DropDowns.LoginDropdown(mRequireLogin, CInt(dbModules("ShowMobile")), "Select login")
                mSingleSelect.Checked = dbModules("SingleItem")
                ' The select mode follows the stored SingleItem flag, so the form opens in the
                ' same mode the module was saved with.
                SetSelect(dbModules("SingleItem"), 0)
                mItemID.Text = dbModules("ModItemID")
                mPaneName.Text = dbModules("PaneName")
                mOrder.Text = dbModules("ModuleOrder")
                ' A ModuleDefID of 0 or less means no definition is chosen, so every section-item
                ' control is disabled and a prompt is shown instead.
                If dbModules("ModuleDefID") > 0 Then
                    'make sure that the selected module has what is required for the section control
                    If dbModules("FromField") = "" Or dbModules("TitleField") = "" Or dbModules("IDField") = "" Then
                        rowSingleMessage.Visible = True
                        singleMessage.TextMessage = "The Definition must include the necessary SQL fields to allow for listing of the items in the dropdown below."
                        singleMessage.MessageType = TypMessages.Failure
                    Else
                        rowSingleMessage.Visible = False
                    End If
                    SectionPortal.Enabled = True
                    SectionFilter.Enabled = True
                    mItemID.Enabled = True
                    mItemSelect.Enabled = True

                    '   get the module's filter
                    mItemSelect.Text = objHub.Modules.ReadModuleTitle(CStr(dbModules("FromField")), CStr(dbModules("TitleField")), CStr(dbModules("IDField")), CInt(mItemID.Text), CStr(dbModules("PortalField")), RetPort)
                    ' Unlike AddModule, the selector is scoped to RetPort, the value left after
                    ' the title lookup, rather than to SectionPortal's current selection.
                    mItemSelect.SetSectionData(-1, dbModules("IDField"), dbModules("FromField"), -1, "", "", dbModules("PortalField"), dbModules("OrderBy"), dbModules("WhereField"), RetPort, dbModules("TitleField"), -1, True, True, beldaVan.Control.DbCombo.LimitType.ChildSort, "SuggestedFlag", dbModules("ReleaseVal"))
                Else
                    rowSingleMessage.Visible = True
                    singleMessage.TextMessage = "Select a module definition first."
                    singleMessage.MessageType = TypMessages.Failure
                    SectionPortal.Enabled = False
                    mItemSelect.Enabled = False
                    SectionFilter.Enabled = False
                    mItemID.Enabled = False
                End If

                ' Runs after both branches, so a module without a definition gets SectionPortal
                ' built with RetPort still at -1.
                objControlUtils.PortalDropdown(SectionPortal, RetPort, "No Portals", False, CInt(Context.Items("Common.PortalID")))
                mImgBody.Text = dbModules("ModuleImgBody") : mImgTitle.Text = dbModules("ModuleImgTitle") : mImage.Text = dbModules("ModuleImage")

                Dim dbPortData As SqlDataReader
                dbPortData = objHub.User.GetRolesSR(CInt(FacePortals.SelectedValue))
                Dim mListItem As ListItem
                mEditRoles.Items.Clear()
                mListItem = New ListItem
                mListItem.Text = "All Users"
                mListItem.Value = "ALL"
                ' "ALL" is matched by substring. A role is ticked only when its code is one of the
                ' ';'-separated entries, so with stored roles "12;" the roles coded "1" and "2" are
                ' not. The view roles below are matched the same way.
                If CStr(dbModules("AuthorizedEditRoles")).LastIndexOf("ALL") > -1 Then mListItem.Selected = True
                mEditRoles.Items.Add(mListItem)
                While dbPortData.Read
                    mListItem = New ListItem
                    mListItem.Text = dbPortData("RoleName")
                    mListItem.Value = dbPortData("RoleCode").ToString
                    mEditRoles.Items.Add(mListItem)
                    If Array.IndexOf(CStr(dbModules("AuthorizedEditRoles")).Split(";"c), mListItem.Value) > -1 Then mListItem.Selected = True
                End While
                If dbPortData IsNot Nothing Then dbPortData.Close()
                ' A fresh reader for the view roles, because the edit-role reader has already been
                ' consumed and closed.
                Dim dbOtherFaceData As SqlDataReader = objHub.User.GetRolesSR(CInt(FacePortals.SelectedValue))
                mViewRoles.Items.Clear()
                Dim mOtherListItem As ListItem
                mOtherListItem = New ListItem
                mOtherListItem.Text = "All Users"
                mOtherListItem.Value = "ALL"
                If CStr(dbModules("AuthorizedViewRoles")).LastIndexOf("ALL") > -1 Then mOtherListItem.Selected = True
                mViewRoles.Items.Add(mOtherListItem)

                While dbOtherFaceData.Read
                    mOtherListItem = New ListItem
                    mOtherListItem.Text = dbOtherFaceData("RoleName")
                    mOtherListItem.Value = dbOtherFaceData("RoleCode").ToString
                    mViewRoles.Items.Add(mOtherListItem)
                    If Array.IndexOf(CStr(dbModules("AuthorizedViewRoles")).Split(";"c), mOtherListItem.Value) > -1 Then mOtherListItem.Selected = True
                End While
                If dbOtherFaceData IsNot Nothing Then dbOtherFaceData.Close()

                tabModule.SelectedTab = 1
                EditModulesPane.Visible = True
                theMessage.MessageType = TypMessages.PendingChanges
                theMessage.TextMessage = "module edit-mode enabled."
                theMessage2.MessageType = TypMessages.PendingChanges
                theMessage2.TextMessage = "module edit-mode enabled."
            Else
                ' Reached when the reader is Nothing or has no row; the editor pane is hidden so
                ' that no stale values can be edited.
                theMessage.MessageType = TypMessages.Critical
                theMessage.TextMessage = "Error reading the module."
                theMessage2.MessageType = TypMessages.Critical
                theMessage2.TextMessage = "Error reading the module."
                EditModulesPane.Visible = False
            End If
            Finally
                ' Closed after both branches, and after an exception, so the reader is always released.
                If dbModules IsNot Nothing Then dbModules.Close()
            End Try
        End Sub

        ''' <summary>
        ''' A selected module ID loads that module for editing, while a selected pane name opens an
        ''' empty form to add a module into that pane; with no selection only the failure message is
        ''' shown.
        ''' </summary>
        Private Sub ModulesEditBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ModulesEditBtn.Click
            If ModulesList.SelectedItem Is Nothing Then
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a module to edit first"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a module to edit first"
                EditModulesPane.Visible = False
            Else
                If IsNumeric(ModulesList.SelectedValue) Then
                    LoadModule(CInt(ModulesList.SelectedValue))
                Else
                    AddModule(ModulesList.SelectedValue)
                End If
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(EditState.ModuleChange)
        End Sub

        ''' <summary>
        ''' Toggles the release state of the selected module with -1 as the second argument.
        ''' SystemMSG1 and SystemMSG2 are shown only on success here, unlike the delete handler,
        ''' which shows them in both cases.
        ''' </summary>
        Private Sub ModulesReleaseBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ModulesReleaseBtn.Click
            If Not ModulesList.SelectedItem Is Nothing AndAlso IsNumeric(ModulesList.SelectedValue) Then
                objHub.Modules.FlipModulesRelease(CInt(ModulesList.SelectedValue), -1)
                theMessage.MessageType = TypMessages.Saved
                theMessage.TextMessage = "The item was updated"
                theMessage2.MessageType = TypMessages.Saved
                theMessage2.TextMessage = "The item was updated"
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "Please select a item to enable/disable"
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "Please select a item to enable/disable"
            End If
            SetReturn(EditState.ModuleChange)
        End Sub

        ''' <summary>
        ''' Shared results method for the DbCombo control, marked by the ResultsMethod attribute; it
        ''' needs no page instance and hands the request straight to GetSectionData.
        ''' </summary>
        <Cambro.Web.DbCombo.ResultsMethod(True)> _
        Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object
            Return beldaVan.Control.DbCombo.GetSectionData(args)
        End Function

        ''' <summary>
        ''' A FaceGroups value of 0 means no group is chosen, so the face group form opens to create
        ''' a group; any other value opens the face bar form to add a bar under that group. Only one
        ''' of the two panes is left visible.
        ''' </summary>
        Private Sub FaceBarAddBtn_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles FaceBarAddBtn.Click

            curFaceBarID.Text = "0"
            theMessage.MessageType = TypMessages.PendingChanges
            theMessage.TextMessage = "Add-mode enabled"
            theMessage2.MessageType = TypMessages.PendingChanges
            theMessage2.TextMessage = "Add-mode enabled"
            EditFaceBarPane.Visible = True

            curFaceBarID.Text = "0"

            If CInt(FaceGroups.SelectedValue) = 0 Then
                EditFaceBarPane.Visible = False
                EditFaceGroupPane.Visible = True

                fgIName.Text = ""
                fgTitle.Text = ""
                fgDescription.Text = ""
                fgFilePath.Text = "skins/"
                ' objControlUtils is cast to DropDowns to reach SkinDropdown, with no skin
                ' preselected in the current FacePortals portal.
                CType(objControlUtils, beldaVan.Core.Support.DropDowns).SkinDropdown(fgSkinsID, -1, CInt(FacePortals.SelectedValue), "No Skins", "Default Skin")
                ' New face groups start with release value 2 in the release dropdown.
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(fgRelease, 2, True, "Internal Only", "")
                fgImgFile.Text = ""
                ' Each add generates a new GUID, so two groups created one after another never
                ' share an identifier.
                fgGUID.Text = Guid.NewGuid.ToString
            Else
                EditFaceBarPane.Visible = True
                EditFaceGroupPane.Visible = False
                fbPageTop.Text = "0"
                fbPageOnLoad.Text = ""
                fbLayoutSrc.Value = ""
                fbPageOnRefresh.Text = ""
                fbDesktopStart.Value = ""
                fbMobileStart.Value = ""
                fbDescription.Text = ""
                ' For a bar, an empty skin choice is labelled "Use face group's", meaning the bar
                ' takes its skin from its group.
                CType(objControlUtils, beldaVan.Core.Support.DropDowns).SkinDropdown(fbDefaultSkinsID, -1, CInt(FacePortals.SelectedValue), "Use face group's", "Use face group's")
                beldaVan.Core.Support.DropDowns.ReleaseDropdown(fbRelease, 2, True, "Internal Only", "")
                fbImgFile.Text = ""
                ' The face bar also gets a new GUID on every add, just as the face group does.
                fbGUID.Text = Guid.NewGuid.ToString
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(EditState.FaceChange)
        End Sub

#End Region

    End Class

End Namespace
