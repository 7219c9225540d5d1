' Event handlers for an edit screen that adds and deletes configurations, and the sections,
' settings and pages that belong to them. Each handler works by switching panes and input rows on
' or off and by resetting input controls and the text-box IDs that track the current record, where
' "0" means add mode. Each handler except the configuration-cancel one writes the same text to
' both message controls and makes both message panels visible. Adding or deleting a setting,
' section or page is refused unless cfPortals is set to -1, the all-portals choice. Deleting a
' whole configuration takes two clicks: CFDeleteBtn_Click stores the ID in prevID and shows an
' OK/Cancel row, then cfOK_Click deletes it or cfCancel_Click clears prevID.
Imports System
Imports System.Configuration
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports beldaVan.Support
Imports beldaVan.Core.Support
Imports beldaVan.Data
Imports beldaVan.Control
Imports beldaVan.Web.Services
Imports beldaVan.eaRequest
Imports beldaVan.Security
Imports Infragistics.WebUI.WebSchedule

Namespace beldaVan.EditMods

    Partial Public Class EditConfig
        Inherits beldaVan.PortalModuleControl

#Region "Config Tables"

        ''' <summary>
        ''' Has no Handles clause, so it must be wired to the clicked control from markup. sender is
        ''' used late-bound, so the sender must expose CommandName and CommandArgument. CommandName
        ''' becomes the current configuration ID and CommandArgument is passed to LoadSections. If
        ''' any step throws, both message controls show the exception text, and the message panels
        ''' are shown either way.
        ''' </summary>
        Public Sub Edit_Click(ByVal sender As Object, ByVal e As EventArgs)
            Try
                ' Reloads cfPortals before the sections are loaded. The add and delete handlers
                ' below read its SelectedValue, where -1 is the all-portals choice.
                objControlUtils.PortalDropdown(cfPortals, -1, "No Portals", True, -1)
                curcfID.Text = sender.CommandName
                SetReturn(1, -1)
                LoadSections(sender.CommandArgument)
            Catch exc As Exception
                theMessage.MessageType = beldaVan.TypMessages.Fail
                theMessage.TextMessage = exc.Message
                theMessage2.MessageType = beldaVan.TypMessages.Fail
                theMessage2.TextMessage = exc.Message
            End Try

            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

        End Sub

        ''' <summary>
        ''' Hides only the pages pane and reports the cancel. Nothing is saved or deleted, and
        ''' curPagesID is left as it was.
        ''' </summary>
        Private Sub cancelPages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelPages.Click
            EditPagesPane.Visible = False
            theMessage.MessageType = beldaVan.TypMessages.Info
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = beldaVan.TypMessages.Info
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(1, -1)
        End Sub

        ''' <summary>
        ''' Same as the pages cancel, but for the sections pane. curSectionsID is left unchanged.
        ''' </summary>
        Private Sub cancelSections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelSections.Click
            EditSectionsPane.Visible = False
            theMessage.MessageType = beldaVan.TypMessages.Info
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = beldaVan.TypMessages.Info
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(1, -1)
        End Sub

        ''' <summary>
        ''' Same pattern for the settings pane. curSettingsID keeps whatever ID or add-mode marker
        ''' it held.
        ''' </summary>
        Private Sub cancelSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelSettings.Click
            EditSettingsPane.Visible = False
            theMessage.MessageType = beldaVan.TypMessages.Info
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = beldaVan.TypMessages.Info
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(1, -1)
        End Sub

        ''' <summary>
        ''' Cancels the configuration pane. Like the other configuration-level handlers, it passes 0
        ''' to SetReturn where the section, setting and page handlers pass 1.
        ''' </summary>
        Private Sub cancelCF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelcf.Click
            EditcfPane.Visible = False
            theMessage.MessageType = beldaVan.TypMessages.Info
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = beldaVan.TypMessages.Info
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(0, -1)
        End Sub

        Private Sub SettingsAddBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles SettingsAddBtn.Click
            ' CInt throws if SelectedValue is empty or not numeric. Only -1 opens add mode; any
            ' real portal ID falls to the refusal branch.
            If CInt(cfPortals.SelectedValue) = -1 Then
                ' Unlocks the type, name, title, required and description inputs so a new setting
                ' can be defined from scratch.
                sType.Enabled = True
                sName.ReadOnly = False
                sTitle.ReadOnly = False
                sRequired.Enabled = True
                sDescription.ReadOnly = False

                ' The portal argument here is the cfPortals value, which in this branch is always
                ' -1.
                sGlobalType.SetType(-1, -1, CInt(cfPortals.SelectedValue), "Select a global type", False, False)

                ' "0" in curSettingsID is the add-mode marker. The delete handler also restores
                ' this value after removing a setting.
                curSettingsID.Text = "0"
                theMessage.MessageType = beldaVan.TypMessages.Pass
                theMessage.TextMessage = "Add-mode enabled"
                theMessage2.MessageType = beldaVan.TypMessages.Pass
                theMessage2.TextMessage = "Add-mode enabled"

                ' Clears the type selector and then binds it afresh. It gets the connection string
                ' from the request's Context items, the edited portal, and the portal held in
                ' Context.
                sSelectType.ResetSelector()
                sSelectType.Connection = Context.Items("connectionString")
                ' -1 is passed to ReturnInt as the fallback argument, matching the all-portals
                ' value checked above.
                sSelectType.PortalID = ReturnInt(Me.cfPortals.SelectedValue, -1)
                sSelectType.PortalSelect = ReturnInt(Context.Items("Common.PortalID"), -1)
                ' Section ID and type are both 0 because the new setting is not yet tied to a
                ' section.
                sSelectType.SectionID = 0
                sSelectType.SectionType = 0

                EditSettingsPane.Visible = True

                ' Blanks every input and resets the release and type dropdowns to 0 so values from
                ' a previously edited setting don't carry into the new one.
                sTitle.Text = ""
                sValue.Text = ""
                sName.Text = ""
                beldaVan.Core.Support.DropDowns.OverrideDropdown(sRelease, 0)
                sRequired.Checked = False
                sDescription.Text = ""
                beldaVan.Core.Support.DropDowns.ConfigTypesDropdown(sType, 0)

            Else
                ' Refuses without touching the pane or any inputs, so whatever was on screen stays
                ' as it was.
                theMessage.MessageType = beldaVan.TypMessages.Fail
                theMessage.TextMessage = "You can not add or delete from a portal.  This must be applied to all portals."
                theMessage2.MessageType = beldaVan.TypMessages.Fail
                theMessage2.TextMessage = "You can not add or delete from a portal.  This must be applied to all portals."
            End If

            ' Runs on both branches, whether add mode opened or was refused.
            SetReturn(1, -1)
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        Private Sub SectionsAddBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles SectionsAddBtn.Click
            ' Same all-portals guard as settings. Only -1 lets a section be added.
            If CInt(cfPortals.SelectedValue) = -1 Then
                curSectionsID.Text = "0"
                theMessage.MessageType = beldaVan.TypMessages.Pass
                theMessage.TextMessage = "Add-mode enabled"
                theMessage2.MessageType = beldaVan.TypMessages.Pass
                theMessage2.TextMessage = "Add-mode enabled"

                EditSectionsPane.Visible = True

                cTitle.Text = ""
                beldaVan.Core.Support.DropDowns.OverrideDropdown(cRelease, 0)
                ' A new section starts with record stats on, a cache value of "0", and both CTab
                ' options off.
                cRecordStats.Checked = True
                cName.Text = ""
                cCode.Text = ""
                ' Unlike the other fields, the enum is prefilled with the next value from the data
                ' layer instead of being left blank.
                cEnum.Text = CType(objHub.Config.GetConfigSectionsNextEnum, String)
                cConfigLink.Text = ""
                cEditLink.Text = ""
                cIDField.Text = ""
                cDateField.Text = ""
                cAuthField.Text = ""
                cPrintSrc.Text = ""
                cPanelSrc.Text = ""
                cXMLSrc.Text = ""
                beldaVan.Core.Support.DropDowns.ReleaseTypeDropdown(cReleaseVal, 0)
                ' The table dropdown is rebuilt with 0 as the selected value, so no existing table
                ' is preselected.
                objControlUtils.ConfigTablesDropdown(cConfigTablesID, 0, "No Tables", "Select a table", -1)
                cTitleField.Text = ""
                cSearchField.Text = ""
                cDescField.Text = ""
                cImageField.Text = ""
                cCacheData.Text = "0"
                cFromField.Text = ""
                cTreeField.Text = ""
                cListField.Text = ""
                cOrderBy.Text = ""
                cPortalField.Text = ""
                cUseCTabIndex.Checked = False
                cUseCTabID.Checked = False
                cDescription.Text = ""
                ' A new section starts with its global type set to "Not Applicable" for all
                ' portals.
                cGlobalType.SetType(-1, -1, -1, "Not Applicable", False, False)
                beldaVan.Core.Support.DropDowns.ConfigStartDropdown(cUseStartDir, 0)
            Else
                theMessage.MessageType = beldaVan.TypMessages.Fail
                theMessage.TextMessage = "You can not add or delete from a portal.  This must be applied to all portals."
                theMessage2.MessageType = beldaVan.TypMessages.Fail
                theMessage2.TextMessage = "You can not add or delete from a portal.  This must be applied to all portals."
            End If

            SetReturn(1, -1)
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        Private Sub PagesAddBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles PagesAddBtn.Click
            ' Pages follow the same all-portals guard. Any value other than -1 is refused.
            If CInt(cfPortals.SelectedValue) = -1 Then
                curPagesID.Text = "0"
                theMessage.MessageType = beldaVan.TypMessages.Pass
                theMessage.TextMessage = "Add-mode enabled"
                theMessage2.MessageType = beldaVan.TypMessages.Pass
                theMessage2.TextMessage = "Add-mode enabled"

                EditPagesPane.Visible = True
                pTitle.Text = ""
                pName.Text = ""
                pDescription.Text = ""
                beldaVan.Core.Support.DropDowns.OverrideDropdown(pRelease, 0)
                ' The locate, generate and add-module buttons are switched off in add mode.
                ' Nothing in this file turns them back on.
                btnAutoLocate.Enabled = False
                btnGenerate.Enabled = False
                btnAddMod.Enabled = False
                pName.ReadOnly = False
                pTitle.ReadOnly = False
                pModule.Enabled = True
                ' Opens the module dropdown for choice with no module preselected, since a new
                ' page has none yet.
                objControlUtils.ModuleDropdown(pModule, -1, -1, -1, "No Modules", "Not Applicable", False)
                ' Hides the page-binding row, zeroes its portal, tab and element IDs, and empties
                ' both lists so a binding from a previous page can't show on the new one.
                rowPageBind.Visible = False
                aPortalID.Text = CStr(0)
                aTabID.Text = CStr(0)
                aElID.Text = CStr(0)
                lstTabs.Items.Clear()
                lstPages.Items.Clear()
            Else
                theMessage.MessageType = beldaVan.TypMessages.Fail
                theMessage.TextMessage = "You can not add or delete from a portal.  This must be applied to all portals."
                theMessage2.MessageType = beldaVan.TypMessages.Fail
                theMessage2.TextMessage = "You can not add or delete from a portal.  This must be applied to all portals."
            End If

            SetReturn(1, -1)
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        Private Sub CFAddBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles cfAddBtn.Click
            ' The message is set before the portal check because, unlike the other add handlers,
            ' both branches open add mode here.
            theMessage.MessageType = beldaVan.TypMessages.Pass
            theMessage.TextMessage = "Add-mode enabled."
            theMessage2.MessageType = beldaVan.TypMessages.Pass
            theMessage2.TextMessage = "Add-mode enabled"

            ' Add mode is marked with "0" whichever branch runs.
            curcfID.Text = "0"
            ' -1 creates a standalone configuration: the name row is shown, the description can be
            ' edited, and the master list holds only "N/A". Any other portal value creates one
            ' based on a master chosen from cfMaster: the name row is hidden, the description is
            ' read-only, and the master row is shown.
            If CInt(cfPortals.SelectedValue) = -1 Then
                cfTitle.Text = ""
                cfName.Text = ""
                cfDescription.Text = ""
                cfDescription.ReadOnly = False
                cfRelease.Text = "0"
                ' Each click makes a new GUID and starts the version at 1.0.0 with release "0".
                cfQPGUID.Text = Guid.NewGuid.ToString()
                cfMajor.Text = "1"
                cfMinor.Text = "0"
                cfRev.Text = "0"

                cfMaster.Items.Clear()
                ' A single "N/A" entry with value "0" is the only master choice in the all-portals
                ' case.
                cfMaster.Items.Add(New ListItem("N/A", CType(0, String)))

                rowMaster.Visible = False
                rowName.Visible = True
            Else
                cfTitle.Text = ""
                cfName.Text = ""
                cfRelease.Text = "0"
                cfQPGUID.Text = Guid.NewGuid.ToString()
                cfMajor.Text = "1"
                cfMinor.Text = "0"
                cfRev.Text = "0"

                cfDescription.ReadOnly = True

                ' Loads the existing configurations so a master can be picked, with -1 as the
                ' unselected value.
                objControlUtils.ConfigDropdown(cfMaster, -1, "No Configurations", "Select a config", -1)

                rowMaster.Visible = True
                rowName.Visible = False
            End If

            ' Enabled in both branches, so cfMaster is usable even when its row is hidden.
            cfMaster.Enabled = True
            EditcfPane.Visible = True
            SetReturn(0, -1)
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        Private Sub SettingsDeleteBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles SettingsDeleteBtn.Click
            ' Deletes are limited to the all-portals view, like adds.
            If CInt(cfPortals.SelectedValue) = -1 Then
                ' SelectedItem is checked before CInt(SelectedValue) so an empty selection is
                ' never converted. The delete runs at once, with no confirmation step.
                If Not SettingsList.SelectedItem Is Nothing Then
                    objHub.Config.DeleteConfigSettings(CInt(SettingsList.SelectedValue))
                    theMessage.MessageType = beldaVan.TypMessages.Info
                    theMessage.TextMessage = "Setting deleted"
                    theMessage2.MessageType = beldaVan.TypMessages.Info
                    theMessage2.TextMessage = "Setting deleted"
                    ' After a delete the current ID goes back to the "0" add-mode marker, since
                    ' the record no longer exists. The pane itself keeps its visibility.
                    curSettingsID.Text = "0"
                Else
                    theMessage.MessageType = beldaVan.TypMessages.Warning
                    theMessage.TextMessage = "Please select a setting to delete first"
                    theMessage2.MessageType = beldaVan.TypMessages.Warning
                    theMessage2.TextMessage = "Please select a setting to delete first"
                    ' The pane is hidden only when nothing was selected. A successful delete
                    ' leaves it as it was.
                    EditSettingsPane.Visible = False
                End If
            Else
                theMessage.MessageType = beldaVan.TypMessages.Fail
                theMessage.TextMessage = "You can not add or delete from a portal.  This must be applied to all portals."
                theMessage2.MessageType = beldaVan.TypMessages.Fail
                theMessage2.TextMessage = "You can not add or delete from a portal.  This must be applied to all portals."
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            SetReturn(1, -1)
        End Sub

        Private Sub SectionsDeleteBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles SectionsDeleteBtn.Click
            If CInt(cfPortals.SelectedValue) = -1 Then
                ' Same guard and immediate delete as settings, using the section list's selected
                ' value.
                If Not SectionsList.SelectedItem Is Nothing Then
                    objHub.Config.DeleteConfigSections(CInt(SectionsList.SelectedValue))
                    theMessage.MessageType = beldaVan.TypMessages.Info
                    theMessage.TextMessage = "Section deleted"
                    theMessage2.MessageType = beldaVan.TypMessages.Info
                    theMessage2.TextMessage = "Section deleted"
                    ' Resets the section ID to the add-mode marker once the section is gone.
                    curSectionsID.Text = "0"
                Else
                    theMessage.MessageType = beldaVan.TypMessages.Warning
                    theMessage.TextMessage = "Please select a section to delete first"
                    theMessage2.MessageType = beldaVan.TypMessages.Warning
                    theMessage2.TextMessage = "Please select a section to delete first"
                    ' Hides the sections pane only on the nothing-selected path.
                    EditSectionsPane.Visible = False
                End If
            Else
                theMessage.MessageType = beldaVan.TypMessages.Fail
                theMessage.TextMessage = "You can not add or delete from a portal.  This must be applied to all portals."
                theMessage2.MessageType = beldaVan.TypMessages.Fail
                theMessage2.TextMessage = "You can not add or delete from a portal.  This must be applied to all portals."
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            SetReturn(1, -1)
        End Sub

        Private Sub PagesDeleteBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles PagesDeleteBtn.Click
            If CInt(cfPortals.SelectedValue) = -1 Then
                ' Same selection guard for pages. The delete uses PagesList.SelectedValue.
                If Not PagesList.SelectedItem Is Nothing Then
                    objHub.Config.DeleteConfigPages(CInt(PagesList.SelectedValue))
                    ' theMessage is set through setMessage, with SystemMSG1 passed in, while
                    ' theMessage2 still gets the two property assignments.
                    theMessage.setMessage("Page deleted", beldaVan.TypMessages.Info, SystemMSG1)
                    theMessage2.MessageType = beldaVan.TypMessages.Info
                    theMessage2.TextMessage = "Page deleted"
                    curPagesID.Text = "0"
                Else
                    theMessage.MessageType = beldaVan.TypMessages.Warning
                    theMessage.TextMessage = "Please select a page to delete first"
                    theMessage2.MessageType = beldaVan.TypMessages.Warning
                    theMessage2.TextMessage = "Please select a page to delete first"
                    ' As in the other delete handlers, the pane is hidden only when there was no
                    ' selection.
                    EditPagesPane.Visible = False

                End If
            Else
                theMessage.MessageType = beldaVan.TypMessages.Fail
                theMessage.TextMessage = "You can not add or delete from a portal.  This must be applied to all portals."
                theMessage2.MessageType = beldaVan.TypMessages.Fail
                theMessage2.TextMessage = "You can not add or delete from a portal.  This must be applied to all portals."
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            SetReturn(1, -1)
        End Sub

        Private Sub cfOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cfOK.Click
            ' prevID is filled by CFDeleteBtn_Click and emptied by cfCancel_Click, so a blank or
            ' cancelled value fails IsNumeric and falls to the error branch. For example, prevID
            ' "12" passes and "12" is handed to DeleteAllConfig as text.
            If IsNumeric(prevID.Text) Then
                objHub.Config.DeleteAllConfig(prevID.Text)

                ' The deleted configuration can no longer be current, so the ID returns to the "0"
                ' marker.
                curcfID.Text = "0"
                theMessage.MessageType = beldaVan.TypMessages.Info
                theMessage.TextMessage = "Configuration deleted"
                theMessage2.MessageType = beldaVan.TypMessages.Info
                theMessage2.TextMessage = "Configuration deleted"
            Else
                theMessage.MessageType = beldaVan.TypMessages.Fail
                theMessage.TextMessage = "The system is unable to determine the correct module definition to remove.  Please contact PriteLix Inc."
                theMessage2.MessageType = beldaVan.TypMessages.Fail
                theMessage2.TextMessage = "The system is unable to determine the correct module definition to remove.  Please contact PriteLix Inc."
            End If
            ' The OK, Cancel and confirmation row are hidden on both branches, so each
            ' confirmation can be acted on only once.
            cfOK.Visible = False
            cfCancel.Visible = False
            rowForSure.Visible = False
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            SetReturn(0, -1)
        End Sub

        ''' <summary>
        ''' Clears prevID so a later cfOK_Click can't delete the configuration that was pending.
        ''' Unlike the other handlers it does not call SetReturn.
        ''' </summary>
        Private Sub cfCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cfCancel.Click
            prevID.Text = ""
            cfOK.Visible = False
            cfCancel.Visible = False
            rowForSure.Visible = False
            EditcfPane.Visible = False
            theMessage.MessageType = beldaVan.TypMessages.Info
            theMessage.TextMessage = "The operation was canceled"
            theMessage2.MessageType = beldaVan.TypMessages.Info
            theMessage2.TextMessage = "The operation was canceled"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        ''' <summary>
        ''' First step of the two-step delete. It deletes nothing; it only stores the target and
        ''' shows the confirmation controls.
        ''' </summary>
        Private Sub CFDeleteBtn_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles cfDeleteBtn.Click
            If Not cfList.SelectedItem Is Nothing Then
                cfOK.Visible = True
                cfCancel.Visible = True
                rowForSure.Visible = True

                ' The warning shown in the confirmation row repeats the text shown in both message
                ' panels.
                msgDeleteWarning.TextMessage = "For safety - Please click OK to remove the configuration from the portal.  WARNING: <b>ALL</b> referenced configuration, in <b>ALL</b> portals, will be removed as well as <b>ALL</b> modules definitions, in <b>ALL</b> portals, and their modules.  Be <b>SURE</b> this is something you want to do."
                msgDeleteWarning.MessageType = beldaVan.TypMessages.Warning
                ' SelectedValue is converted to Integer and then back to text for prevID. For
                ' example, "7" becomes 7 and then "7". A non-integer value throws here, before any
                ' warning is shown.
                prevID.Text = CType(cfList.SelectedValue, Integer)
                theMessage.MessageType = beldaVan.TypMessages.Warning
                theMessage.TextMessage = "For safety - Please click OK to remove the configuration from the portal.  WARNING: <b>ALL</b> referenced configuration, in <b>ALL</b> portals, will be removed as well as <b>ALL</b> modules definitions, in <b>ALL</b> portals, and their modules.  Be <b>SURE</b> this is something you want to do."
                theMessage2.MessageType = beldaVan.TypMessages.Warning
                theMessage2.TextMessage = "For safety - Please click OK to remove the configuration from the portal.  WARNING: <b>ALL</b> referenced configuration, in <b>ALL</b> portals, will be removed as well as <b>ALL</b> modules definitions, in <b>ALL</b> portals, and their modules.  Be <b>SURE</b> this is something you want to do."

            Else
                theMessage.MessageType = beldaVan.TypMessages.Warning
                theMessage.TextMessage = "Please select a configuration to delete first"
                theMessage2.MessageType = beldaVan.TypMessages.Warning
                theMessage2.TextMessage = "Please select a configuration to delete first"
                ' With nothing selected, the configuration pane is hidden and no confirmation
                ' controls appear.
                EditcfPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            ' Runs on both branches, using 0 as the other configuration-level handlers do.
            SetReturn(0, -1)
        End Sub

#End Region

    End Class

End Namespace
