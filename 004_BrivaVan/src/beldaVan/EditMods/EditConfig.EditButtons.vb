' Opens the edit pane for one configuration record of three kinds: a setting, a section or a page.
' Each edit button checks that an item is selected in its list and passes that item's value to a
' loader. The loader reads one row through a data reader and copies its columns into the form
' controls. For settings and pages it then locks or unlocks fields depending on whether cfPortals
' has -1 selected. Every loader writes the same text to both theMessage and theMessage2 and closes
' its reader in a Finally block. After loading, the click handler shows both system message panels
' and calls SetReturn(1, -1).
#Region "Namespaces"

Imports System
Imports System.ComponentModel
Imports System.Configuration
Imports System.Web
Imports System.Web.UI

Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports RadEditor

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support
Imports BrivaVan.Objects
Imports beldaVan.Support
Imports beldaVan.Core.Support
Imports beldaVan.Data


#End Region

Namespace beldaVan.EditMods


    Partial Public Class EditConfig
        Inherits PortalModuleControl


        Private Function LoadSettings(ByVal TheID As Integer) As Boolean

            ' Declared outside the Try so the Finally block can close the reader when the fetch or
            ' any later step throws.
            Dim editDR As SqlClient.SqlDataReader = Nothing
            Try
                editDR = objHub.Config.GetSingleConfigSettings(TheID)


                ' AndAlso keeps Read from being called on Nothing. Only the first row is used.
                If Not editDR Is Nothing AndAlso editDR.Read() Then

                    ' These columns are assigned without null checks, so they must not be DBNull.
                    ' A null value raises an exception, which the Catch block below turns into the
                    ' error message and a hidden pane.
                    curSettingsID.Text = editDR("IDConfigSettings")
                    sTitle.Text = editDR("Title")
                    sName.Text = editDR("Name")
                    sDescription.Text = editDR("Description")
                    sValue.Text = editDR("aValue")
                    sRequired.Checked = editDR("Required")
                    beldaVan.Core.Support.DropDowns.OverrideDropdown(sRelease, editDR("Release"))
                    beldaVan.Core.Support.DropDowns.ConfigTypesDropdown(sType, editDR("cType"))

                    ' Cleared before the branches so a value left masked from an earlier type 12
                    ' load does not carry over. Only the Case Else branch turns masking back on.
                    sValue.PasswordMode = False
                    ' With -1 selected, every definition field is editable and both the section
                    ' selector and the global type selector are shown. Any other portal makes the
                    ' definition read-only and shows only the input that matches cType.
                    If CInt(cfPortals.SelectedValue) = -1 Then
                        sType.Enabled = True
                        sName.ReadOnly = False
                        sTitle.ReadOnly = False
                        sRequired.Enabled = True
                        sSelectType.UnKnownTitle = "Allow all sections to be viewed"

                        sDescription.ReadOnly = False
                        sSelectType.EnableTypeChange = True

                        sSelectType.Visible = True
                        sGlobalType.Visible = True

                        ' AndAlso binds tighter than Or, so this reads as (numeric aValue and
                        ' cType 10) or cType 11. Example: aValue "5" with cType 10 passes 5.
                        ' aValue "abc" with cType 10 takes the Else branch with -1. Any cType 11
                        ' row hands aValue to ReturnInt with -1 as its fallback.
                        If (IsNumeric(editDR("aValue")) AndAlso editDR("cType") = 10) Or editDR("cType") = 11 Then
                            sGlobalType.SetType(ReturnInt(editDR("aValue"), -1), -1, ReturnInt(cfPortals.SelectedValue, -1), "Select a global type", False, False)
                        Else
                            sGlobalType.SetType(-1, -1, ReturnInt(cfPortals.SelectedValue, -1), "Select a global type", False, False)
                        End If

                        readDir.Enabled = True

                        ' The selector is reset before its title, connection, portal and section
                        ' values are assigned, so the values below are the only ones it holds.
                        sSelectType.ResetSelector()
                        sSelectType.ControlTitle = "Quick Content Selection"

                        ' The connection string and the current portal come from Context.Items for
                        ' this request, not from the row.
                        sSelectType.Connection = Me.Context.Items("connectionString")
                        sSelectType.PortalID = editDR("SectionPortalID")
                        ' PortalID holds the section's own portal from the row. PortalSelect holds
                        ' the request's portal, with -1 as the ReturnInt fallback.
                        sSelectType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)
                        sSelectType.SectionID = editDR("SectionID")
                        sSelectType.SectionType = editDR("SectionType")
                        sSelectType.EnableTypeChange = True

                    Else
                        sType.Enabled = False
                        sName.ReadOnly = True
                        sTitle.ReadOnly = True
                        sRequired.Enabled = False
                        sDescription.ReadOnly = True
                        sSelectType.UnKnownTitle = "Select a section"

                        readDir.Enabled = False

                        ' cType decides which input row is visible. Type 3 shows the plain value
                        ' and enables readDir. Types 8 and 9 show the section picker. Types 10 and
                        ' 11 show the global type picker. Every other type shows the plain value.
                        Select Case editDR("cType")
                            Case 3
                                readDir.Enabled = True
                                rowValue.Visible = True
                                rowSection.Visible = False
                                rowGlobalType.Visible = False
                                sGlobalType.Visible = False
                                sSelectType.Visible = False


                            ' For these types, aValue holds a section id, not free text. That is
                            ' why the section row replaces the value row.
                            Case 8, 9
                                sSelectType.Visible = True
                                rowGlobalType.Visible = False
                                rowSection.Visible = True
                                rowValue.Visible = False
                                sGlobalType.Visible = False

                                sSelectType.ResetSelector()
                                sSelectType.ControlTitle = "Quick Content Selection"

                                sSelectType.Connection = Me.Context.Items("connectionString")
                                sSelectType.PortalID = editDR("SectionPortalID")
                                sSelectType.PortalSelect = ReturnInt(Me.Context.Items("Common.PortalID"), -1)

                                ' A non-numeric aValue falls back to -1 so the selector opens with
                                ' no section chosen.
                                If Not IsNumeric(editDR("aValue")) Then
                                    sSelectType.SectionID = DBConvertNulls.CDBNull(-1, DBConvertNulls.DBDataTypes.DBint)
                                Else
                                    sSelectType.SectionID = DBConvertNulls.CDBNull(editDR("aValue"), DBConvertNulls.DBDataTypes.DBint)
                                End If
                                ' MasterType becomes the selector's section type after conversion
                                ' through CDBNull.
                                sSelectType.SectionType = DBConvertNulls.CDBNull(editDR("MasterType"), DBConvertNulls.DBDataTypes.DBint)

                                ' IsDBNull is tested first, and AndAlso stops the comparison when
                                ' the column is null. A positive MasterType locks the section
                                ' type, while null or zero lets the user change it.
                                If Not IsDBNull(editDR("MasterType")) AndAlso editDR("MasterType") > 0 Then
                                    sSelectType.EnableTypeChange = False
                                Else
                                    sSelectType.EnableTypeChange = True
                                End If
                            Case 10
                                rowValue.Visible = False
                                rowSection.Visible = False
                                rowGlobalType.Visible = True
                                sSelectType.Visible = False
                                sGlobalType.Visible = True
                                ' Type 10 uses the four-argument SetType and passes the converted
                                ' MasterValue as its second argument. Type 11 below passes -1
                                ' there and adds two False flags.
                                If IsNumeric(editDR("aValue")) = True Then
                                    sGlobalType.SetType(CInt(editDR("aValue")), DBConvertNulls.CDBNull(editDR("MasterValue"), DBConvertNulls.DBDataTypes.DBint), CInt(cfPortals.SelectedValue), "Select a global type")
                                Else
                                    sGlobalType.SetType(-1, DBConvertNulls.CDBNull(editDR("MasterValue"), DBConvertNulls.DBDataTypes.DBint), CInt(cfPortals.SelectedValue), "Select a global type")
                                End If
                            Case 11
                                rowValue.Visible = False
                                rowSection.Visible = False
                                rowGlobalType.Visible = True
                                sSelectType.Visible = False
                                sGlobalType.Visible = True
                                If IsNumeric(editDR("aValue")) = True Then
                                    ' Unlike the type 10 branch, the numeric aValue is passed here
                                    ' as a string through CStr.
                                    sGlobalType.SetType(CStr(editDR("aValue")), -1, CInt(cfPortals.SelectedValue), "Select a global type", False, False)
                                Else
                                    sGlobalType.SetType(-1, -1, CInt(cfPortals.SelectedValue), "Select a global type", False, False)
                                End If
                            Case Else
                                ' Type 12 masks the value box. The PasswordMode reset above keeps
                                ' this from sticking to later loads.
                                If editDR("cType") = 12 Then sValue.PasswordMode = True

                                rowValue.Visible = True
                                rowSection.Visible = False
                                rowGlobalType.Visible = False
                                sGlobalType.Visible = False
                                sSelectType.Visible = False
                        End Select

                    End If
                    ' Reached only when a row was read. The pane opens, and both message controls
                    ' get the same success text so it appears at top and bottom.
                    EditSettingsPane.Visible = True
                    theMessage.MessageType = TypMessages.Success
                    theMessage.TextMessage = "setting edit-mode enabled."
                    theMessage2.MessageType = TypMessages.Success
                    theMessage2.TextMessage = "setting edit-mode enabled."
                Else
                    ' A missing reader or an empty result hides the pane and shows the error in
                    ' both message controls.
                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "Error reading the setting."
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "Error reading the setting."
                    EditSettingsPane.Visible = False
                End If
            Catch ex As Exception
                ' Errors are published and not rethrown. The panel is hidden and an error
                ' message is shown.
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
                theMessage.MessageType = TypMessages.Err
                theMessage.TextMessage = "Error reading the setting."
                theMessage2.MessageType = TypMessages.Err
                theMessage2.TextMessage = "Error reading the setting."
                EditSettingsPane.Visible = False
            Finally
                ' Runs on success, on an empty result and after a published exception, so the
                ' reader is closed on every path.
                If Not (editDR Is Nothing) Then editDR.Close()
            End Try
        End Function

        ''' <summary>
        ''' SelectedValue is a string passed to an Integer parameter, so it is converted implicitly.
        ''' A non-numeric value would fail before LoadSettings is entered.
        ''' </summary>
        Private Sub SettingsEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SettingsEditBtn.Click
            If Not SettingsList.SelectedItem Is Nothing Then
                LoadSettings(SettingsList.SelectedValue)
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a setting to edit first"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a setting to edit first"
                EditSettingsPane.Visible = False
            End If
            ' Both message panels are shown in either branch, so the warning and the loader's
            ' result are both visible.
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            ' Called after every click, whether or not an item was selected.
            SetReturn(1, -1)
        End Sub

        ''' <summary>
        ''' Fills every section field without the portal-based locking that the settings and pages
        ''' loaders use. As before, each column is assigned directly and must not be DBNull.
        ''' </summary>
        Private Sub LoadSections(ByVal TheID As Integer)

            Dim editDR As SqlClient.SqlDataReader = Nothing
            Try
                editDR = objHub.Config.GetSingleConfigSections(TheID)


                If Not editDR Is Nothing AndAlso editDR.Read() Then
                    curSectionsID.Text = editDR("IDConfigSections")
                    cTitle.Text = editDR("Title")
                    ' OverrideDropdown takes the control and the stored value, matching how
                    ' Release is set for settings and pages.
                    beldaVan.Core.Support.DropDowns.OverrideDropdown(cRelease, editDR("Release"))
                    cName.Text = editDR("Name")
                    cRecordStats.Checked = editDR("RecordStats")
                    cCode.Text = editDR("Code")
                    cEnum.Text = editDR("EnumValue")
                    cConfigLink.Text = editDR("ConfigLink")
                    cEditLink.Text = editDR("EditLink")
                    cIDField.Text = editDR("IDField")
                    cTitleField.Text = editDR("TitleField")
                    cSearchField.Text = editDR("SearchField")
                    cDescField.Text = editDR("DescField")
                    cImageField.Text = editDR("ImageField")
                    cCacheData.Text = editDR("CacheData")
                    cFromField.Text = editDR("FromField")
                    cTreeField.Text = editDR("TreeField")
                    cDateField.Text = editDR("DateField")
                    cAuthField.Text = editDR("AuthField")
                    cPanelSrc.Text = editDR("PanelSrc")
                    cXMLSrc.Text = editDR("XMLSrc")
                    ' ReleaseVal goes into its own release-type dropdown, separate from the
                    ' Release override above.
                    beldaVan.Core.Support.DropDowns.ReleaseTypeDropdown(cReleaseVal, editDR("ReleaseVal"))
                    cPrintSrc.Text = editDR("PrintSrc")
                    ' The stored table id is preselected. The two texts and -1 configure the
                    ' list's placeholders.
                    objControlUtils.ConfigTablesDropdown(cConfigTablesID, editDR("ConfigTablesID"), "No Tables", "Select a table", -1)
                    cListField.Text = editDR("ListField")
                    cOrderBy.Text = editDR("OrderBy")
                    cPortalField.Text = editDR("PortalField")
                    cUseCTabIndex.Checked = editDR("UseCTabIndex")
                    cUseCTabID.Checked = editDR("UseCTabID")


                    cDescription.Text = editDR("Description")
                    ' Portal is passed as -1 and "Not Applicable" as the label, so the global type
                    ' is shown across all portals.
                    cGlobalType.SetType(editDR("GlobalType"), -1, -1, "Not Applicable", False, False)
                    beldaVan.Core.Support.DropDowns.ConfigStartDropdown(cUseStartDir, editDR("UseStartDir"))
                    EditSectionsPane.Visible = True
                    theMessage.MessageType = TypMessages.Success
                    theMessage.TextMessage = "Section edit-mode enabled."
                    theMessage2.MessageType = TypMessages.Success
                    theMessage2.TextMessage = "Section edit-mode enabled."
                Else

                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "Error reading the section."
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "Error reading the section."
                    EditSectionsPane.Visible = False
                End If

            Catch ex As Exception
                ' Only publishes the exception. The messages and EditSectionsPane keep whatever
                ' state they had before the call.
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
            Finally
                If Not (editDR Is Nothing) Then editDR.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Same pattern as the settings handler, using SectionsList and LoadSections.
        ''' </summary>
        Private Sub SectionsEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SectionsEditBtn.Click
            If Not SectionsList.SelectedItem Is Nothing Then
                LoadSections(SectionsList.SelectedValue)
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a section to edit first"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a section to edit first"
                EditSectionsPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(1, -1)
        End Sub

        Private Function LoadPages(ByVal TheID As Integer) As Boolean

            Dim editDR As SqlClient.SqlDataReader = Nothing
            Try
                ' Starts at -1 so the module dropdown has a value even when the row gives none.
                Dim tempInt1 As Integer = -1

                editDR = objHub.Config.GetSingleConfigPages(TheID)


                If Not editDR Is Nothing Then
                    If editDR.Read() Then

                        curPagesID.Text = editDR("IDConfigPages")

                        pTitle.Text = editDR("Title")
                        pName.Text = editDR("Name")
                        pDescription.Text = editDR("Description")
                        beldaVan.Core.Support.DropDowns.OverrideDropdown(pRelease, editDR("Release"))
                        ' ModuleDefID is converted through CDBNull before the positive check. Only
                        ' positive ids are considered for remapping.
                        tempInt1 = DBConvertNulls.CDBNull(editDR("ModuleDefID"), DBConvertNulls.DBDataTypes.DBint)
                        If tempInt1 > 0 Then
                            ' If the module definition belongs to a portal other than the selected
                            ' one, it is replaced by that portal's definition found through the
                            ' master id. Example: definition 40 owned by portal 0 while portal 3
                            ' is selected gives GetModuleDefIDByMasterDefID(40, 3).
                            If objHub.Modules.GetPortalByModuleDefID(editDR("ModuleDefID")) <> cfPortals.SelectedValue Then

                                tempInt1 = objHub.Modules.GetModuleDefIDByMasterDefID(editDR("ModuleDefID"), cfPortals.SelectedValue)

                            End If
                        End If
                        ' The module list is built for the selected portal and preselects
                        ' tempInt1. The check at the Auto-Locate step later reads this selection.
                        objControlUtils.ModuleDropdown(pModule, tempInt1, -1, cfPortals.SelectedValue, "No Modules", "Not Applicable", False)

                        ' With -1 selected, the page definition is editable. Page binding is
                        ' hidden, the ids are set to 0, and the tab and page lists are emptied.
                        ' Locate, generate and add-module are disabled.
                        If cfPortals.SelectedValue = -1 Then
                            rowPageBind.Visible = False

                            aPortalID.Text = 0
                            aTabID.Text = 0
                            aElID.Text = 0

                            pName.ReadOnly = False
                            pDescription.ReadOnly = False
                            pTitle.ReadOnly = False
                            rowPageBind.Visible = False
                            btnAutoLocate.Enabled = False
                            btnGenerate.Enabled = False
                            btnAddMod.Enabled = False
                            lstTabs.Items.Clear()
                            lstPages.Items.Clear()
                            rowFind.Visible = False
                            pModule.Enabled = True
                        Else
                            ' The type list is filled with the global type of the "Element"
                            ' section for the selected portal, with "All Types" as the label.
                            objControlUtils.GlobalTypeDropdown(portalModule.SectionTypes.Section("Element").GlobalType, -1, lstTypes, cfPortals.SelectedValue, "All Types", False, False)
                            aPortalID.Text = cfPortals.SelectedValue
                            ' tabID and ElID from the row are stored in these labels before
                            ' setPageBind runs, because setPageBind receives their text.
                            aTabID.Text = editDR("tabID")
                            aElID.Text = editDR("ElID")

                            pName.ReadOnly = True
                            pDescription.ReadOnly = True
                            pTitle.ReadOnly = True
                            rowPageBind.Visible = True


                            ' Must follow the assignments to aTabID and aElID, since it binds the
                            ' page from those values for the selected portal.
                            setPageBind(cfPortals.SelectedValue, aTabID.Text, aElID.Text)
                            rowFind.Visible = True
                            btnAddMod.Enabled = True
                            btnGenerate.Enabled = True
                            ' Auto-Locate needs a module, so it is enabled only when the module
                            ' dropdown filled above holds a value other than -1.
                            If pModule.SelectedValue <> -1 Then
                                btnAutoLocate.Enabled = True
                                findMessage.MessageType = TypMessages.Success
                                findMessage.TextMessage = "Use the Auto-Locate to find possible existing matches already defined in your portal."
                            Else

                                btnAutoLocate.Enabled = False
                                findMessage.MessageType = TypMessages.Success
                                findMessage.TextMessage = "The declared page does not specify a required module.  Therefor the locate feature has been disabled."
                            End If
                            ' In portal view the module comes from the definition and cannot be
                            ' changed here.
                            pModule.Enabled = False
                        End If
                        ' Reached only when a row was read.
                        EditPagesPane.Visible = True
                        theMessage.MessageType = TypMessages.Success
                        theMessage.TextMessage = "page edit-mode enabled."
                        theMessage2.MessageType = TypMessages.Success
                        theMessage2.TextMessage = "page edit-mode enabled."
                    End If
                Else

                    ' This branch runs only when the reader itself is Nothing. A reader with no
                    ' rows matches neither branch.
                    theMessage.MessageType = TypMessages.Err
                    theMessage.TextMessage = "Error reading the page."
                    theMessage2.MessageType = TypMessages.Err
                    theMessage2.TextMessage = "Error reading the page."
                    EditPagesPane.Visible = False
                End If
            Catch ex As Exception
                ' As in LoadSections, the exception is published without changing the messages or
                ' EditPagesPane.
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
            Finally
                If Not (editDR Is Nothing) Then editDR.Close()
            End Try

        End Function

        ''' <summary>
        ''' Same pattern as the other handlers, using PagesList and LoadPages. SetReturn(1, -1) runs
        ''' after either branch.
        ''' </summary>
        Private Sub PagesEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PagesEditBtn.Click
            If Not PagesList.SelectedItem Is Nothing Then
                LoadPages(PagesList.SelectedValue)
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a page to edit first"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a page to edit first"
                EditPagesPane.Visible = False
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            SetReturn(1, -1)

        End Sub


    End Class


End Namespace
