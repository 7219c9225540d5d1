' Handles the configuration editor's button clicks. It loads a selected configuration into the
' edit fields, toggles the release flag of configurations, settings, sections and pages, and
' validates and saves config pages and settings. The text controls curcfID, curPagesID and
' curSettingsID carry the current configuration and item IDs from one postback to the next. An
' item ID of "0" or empty means the next save adds a row; any other ID means it updates that row.
' When cfPortals has -1 selected, the page and setting rules differ from those used for any other
' selection. Every handler writes identical text to theMessage and theMessage2 and ends with
' SetReturn(0, -1) or SetReturn(1, -1).
Imports System.IO
Imports System.Web.UI.WebControls
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports beldaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace beldaVan.EditMods
    Partial Public Class EditConfig
        Inherits PortalModuleControl


#Region "Config Settings"
        ''' <summary>
        ''' Loads one configuration row into the edit pane, or shows a warning when nothing is
        ''' selected in cfList.
        ''' </summary>
        Private Sub CFEditBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles cfEditBtn.Click
            If cfList.SelectedItem IsNot Nothing Then
                Dim dr As SqlClient.SqlDataReader
                ' The reader is fetched before the Try, so the Finally below only guards the field
                ' reads and casts. If one of them throws, the reader is still closed.
                dr = objHub.Config.GetSingleConfig(CType(cfList.SelectedValue, Integer))

                Try
                ' Only the first row is read. A Nothing reader and an empty result both take the
                ' failure branch and hide the edit pane.
                If dr IsNot Nothing AndAlso dr.Read Then
                    ' curcfID keeps the loaded configuration's ID. updatePages_Click and
                    ' updateSettings_Click later use it as the parent ID when saving items.
                    curcfID.Text = dr.Item("IDConfig")
                    cfTitle.Text = CType(dr.Item("Title"), String)
                    cfName.Text = CType(dr.Item("Name"), String)
                    cfRelease.Text = CType(dr.Item("Release"), String)
                    cfDescription.Text = CType(dr.Item("Description"), String)
                    cfQPGUID.Text = CType(dr.Item("qpGUID"), String)
                    cfMajor.Text = CType(dr.Item("cMajor"), String)
                    cfMinor.Text = CType(dr.Item("cMinor"), String)
                    cfRev.Text = CType(dr.Item("cRev"), String)
                    ' With -1 in cfPortals, the name row is shown and the description stays
                    ' editable. The master dropdown then gets a single "N/A" item with value 0 and
                    ' its row is hidden. Otherwise the description is read-only and the dropdown
                    ' is filled through ConfigDropdown with the row's MasterConfigID.
                    If CType(cfPortals.SelectedValue, Integer) = -1 Then
                        cfDescription.ReadOnly = False
                        cfMaster.Items.Clear()
                        cfMaster.Items.Add(New ListItem("N/A", 0))
                        rowMaster.Visible = False
                        rowName.Visible = True
                    Else
                        cfDescription.ReadOnly = True
                        objControlUtils.ConfigDropdown(cfMaster, CType(dr.Item("MasterConfigID"), Integer), "No Configurations", "Select a config", -1)
                        rowMaster.Visible = True
                        rowName.Visible = False
                    End If
                    ' The master dropdown is disabled in both branches, so the master link shown
                    ' in this pane is display-only.
                    cfMaster.Enabled = False
                    Me.EditcfPane.Visible = True

                    theMessage.MessageType = TypMessages.Information
                    theMessage.TextMessage = "Config edit-mode enabled."

                    theMessage2.MessageType = TypMessages.Information
                    theMessage2.TextMessage = "Config edit-mode enabled."

                Else
                    theMessage.MessageType = TypMessages.Failure
                    theMessage.TextMessage = "Error reading the Config."

                    theMessage2.MessageType = TypMessages.Failure
                    theMessage2.TextMessage = "Error reading the Config."
                    Me.EditcfPane.Visible = False
                End If
                Finally
                ' Closing here runs whether the Read succeeded or an exception escaped. The
                ' Nothing check covers a call that returned no reader.
                If dr IsNot Nothing Then dr.Close()
                End Try

            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a Config to edit first"

                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a Config to edit first"

                Me.EditcfPane.Visible = False
            End If


            SystemMSG1.Visible = True
            SystemMSG2.Visible = True

            ' Mode 0 is passed because this handler works on the configuration list itself, like
            ' cfReleaseBtn_Click.
            SetReturn(0, -1)
        End Sub
        ''' <summary>
        ''' Passes the selected setting's ID to FlipConfigSettingsRelease. The same call on the same
        ''' item again is what the warning text calls enable/disable.
        ''' </summary>
        Private Sub SettingsReleaseBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SettingsReleaseBtn.Click
            If SettingsList.SelectedItem IsNot Nothing Then
                objHub.Config.FlipConfigSettingsRelease(CType(SettingsList.SelectedValue, Integer))

                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "The settings was updated"

                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "The settings was updated"

                ' The message panels are made visible only on success. The warning branch sets the
                ' text but leaves their visibility as it was.
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a settings to enable/disable"

                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a settings to enable/disable"
            End If
            ' Mode 1 is used because settings, sections and pages are items of the current
            ' configuration.
            SetReturn(1, -1)
        End Sub

        ''' <summary>
        ''' Same pattern as the settings handler, applied to the selected section through
        ''' FlipConfigSectionsRelease.
        ''' </summary>
        Private Sub SectionsReleaseBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles SectionsReleaseBtn.Click
            If SectionsList.SelectedItem IsNot Nothing Then
                objHub.Config.FlipConfigSectionsRelease(CType(SectionsList.SelectedValue, Integer))

                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "The sections was updated"

                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "The sections was updated"

                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a sections to enable/disable"

                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a sections to enable/disable"
            End If
            SetReturn(1, -1)
        End Sub

        ''' <summary>
        ''' Same pattern, applied to the selected configuration page through FlipConfigPagesRelease.
        ''' </summary>
        Private Sub PagesReleaseBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles PagesReleaseBtn.Click
            If PagesList.SelectedItem IsNot Nothing Then
                objHub.Config.FlipConfigPagesRelease(CType(PagesList.SelectedValue, Integer))

                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "The page was updated"

                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "The page was updated"

                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a page to enable/disable"

                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a page to enable/disable"
            End If
            SetReturn(1, -1)
        End Sub

        ''' <summary>
        ''' Toggles the release of a whole configuration, so it returns with mode 0 rather than 1.
        ''' </summary>
        Private Sub cfReleaseBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles cfReleaseBtn.Click
            If cfList.SelectedItem IsNot Nothing Then
                objHub.Config.FlipConfigRelease(CType(cfList.SelectedValue, Integer))

                theMessage.MessageType = TypMessages.Success
                theMessage.TextMessage = "The configuration was updated"

                theMessage2.MessageType = TypMessages.Success
                theMessage2.TextMessage = "The configuration was updated"

                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a configuration to enable/disable"

                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a configuration to enable/disable"
            End If
            SetReturn(0, -1)
        End Sub

        ''' <summary>
        ''' Makes the selected configuration the current one for item editing.
        ''' </summary>
        Private Sub CFGroupBtn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles cfGroupBtn.Click
            If cfList.SelectedItem IsNot Nothing Then
                ' SelectedValue is converted to Integer and back to text. A non-numeric value
                ' would throw an InvalidCastException here.
                curcfID.Text = CType(cfList.SelectedValue, Integer)
                ' Resetting both item IDs to "0" makes the next page or setting save add a new row
                ' instead of updating an item left over from another configuration.
                curPagesID.Text = "0"
                curSettingsID.Text = "0"

                Me.EditcfPane.Visible = False
                Me.EditcfPane.Visible = False
                theMessage.MessageType = TypMessages.Information
                theMessage.TextMessage = "View configuration items."
                theMessage2.MessageType = TypMessages.Information
                theMessage2.TextMessage = "View configuration items."

                ' Only a successful selection moves on to mode 1. The warning branch stays in mode
                ' 0.
                SetReturn(1, -1)

            Else
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "Please select a configuration to view items"
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "Please select a configuration to view items"
                SetReturn(0, -1)
            End If
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
        End Sub

        ''' <summary>
        ''' Validates the page form, then adds or updates the config page. Any exception inside the
        ''' Try is reported as a failed save.
        ''' </summary>
        Private Sub updatePages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updatePages.Click
            Try
                Dim tempMsg As String = "", isOK As Boolean = True
                theMessage.MessageType = TypMessages.Success
                theMessage2.MessageType = TypMessages.Success

                ' A blank name stops the save before any database call is made.
                If pName.Text.Length = 0 Then
                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "The configuration page's <b>name</b> can not be blank."
                    theMessage2.MessageType = TypMessages.Warning
                    theMessage2.TextMessage = "The configuration page's <b>name</b> can not be blank."
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True

                    SetReturn(1, -1)
                    Exit Sub
                End If
                ' An empty title falls back to the name, so both columns are always filled.
                If pTitle.Text.Length = 0 Then
                    pTitle.Text = pName.Text
                End If
                ' Selections in lstTabs and lstPages take priority over whatever aTabID and aElID
                ' already held.
                If lstTabs.SelectedItem IsNot Nothing Then
                    aTabID.Text = lstTabs.SelectedItem.Value
                End If
                If lstPages.SelectedItem IsNot Nothing Then
                    aElID.Text = lstPages.SelectedItem.Value
                End If
                If aTabID.Text = "" Then
                    aTabID.Text = "0"
                End If
                ' With -1 in cfPortals, both IDs are forced to 0. Otherwise a non-numeric page ID
                ' resets both. For example, aElID of "" fails IsNumeric, both become "0", and the
                ' check at 248 then marks the page as not validated.
                If CType(cfPortals.SelectedValue, Integer) = -1 Then
                    aElID.Text = "0"
                    aTabID.Text = "0"
                Else
                    If Not IsNumeric(aElID.Text) Then
                        aElID.Text = "0"
                        aTabID.Text = "0"
                    End If
                End If
                If CType(cfPortals.SelectedValue, Integer) = -1 Then
                    ' A result of 0 from IsConfigPagesUnique is treated as a duplicate name. The
                    ' current page ID is passed along with the configuration ID.
                    If objHub.Config.IsConfigPagesUnique(pName.Text, CInt(curcfID.Text), CInt(curPagesID.Text)) = 0 Then
                        theMessage.MessageType = TypMessages.Warning
                        theMessage.TextMessage = "The configuration page <b>name</b> must be unique.  Please enter another name."
                        theMessage2.MessageType = TypMessages.Warning
                        theMessage2.TextMessage = "The configuration page <b>name</b> must be unique.  Please enter another name."
                        SystemMSG1.Visible = True
                        SystemMSG2.Visible = True

                        SetReturn(1, -1)
                        Exit Sub
                    Else
                        theMessage.MessageType = TypMessages.Success
                        theMessage2.MessageType = TypMessages.Success
                    End If
                Else
                    ' In this branch a failed check does not stop the save. It only sets isOK to
                    ' False, turns the messages into warnings and appends a reason to the success
                    ' text.
                    If CType(aElID.Text, Integer) <= 0 Then
                        isOK = False
                        theMessage.MessageType = TypMessages.Warning
                        theMessage2.MessageType = TypMessages.Warning
                        tempMsg = " The page could not be validated."
                    Else
                        ' A module value of -1 skips the module check. tempMsg then stays empty
                        ' and the messages remain Success.
                        If CType(pModule.SelectedValue, Integer) <> -1 Then
                            If Not objHub.Modules.VerifyRequiredModule(CType(pModule.SelectedValue, Integer), CType(aElID.Text, Integer)) Then
                                isOK = False
                                theMessage.MessageType = TypMessages.Warning
                                theMessage2.MessageType = TypMessages.Warning
                                tempMsg = " The suggested module could not be located on the page."
                            Else
                                theMessage.MessageType = TypMessages.Success
                                theMessage2.MessageType = TypMessages.Success
                                tempMsg = " The suggested module was located on the page."
                            End If
                        End If
                    End If
                End If

                ' A nonzero item ID updates the existing page. Otherwise the page is added and the
                ' returned ID is stored, so the next save of the same form updates instead of
                ' adding again.
                If curPagesID.Text <> "" And curPagesID.Text <> "0" Then
                    ' Math.Abs(CInt(isOK)) turns the Boolean into 1 or 0, because CInt(True) is -1
                    ' in VB. aTabID is passed for two parameters.
                    objHub.Config.UpdateConfigPages(CType(curPagesID.Text, Integer), CType(curcfID.Text, Integer), pTitle.Text, pName.Text, pDescription.Text, CType(aTabID.Text, Integer), CType(aTabID.Text, Integer), CType(aElID.Text, Integer), CType(pModule.SelectedValue, Integer), CType(pRelease.SelectedValue, Integer), Math.Abs(CInt(isOK)))
                Else
                    curPagesID.Text = objHub.Config.AddConfigPages(CType(curcfID.Text, Integer), pTitle.Text, pName.Text, pDescription.Text, CType(aTabID.Text, Integer), CType(aTabID.Text, Integer), CType(aElID.Text, Integer), CType(pModule.SelectedValue, Integer), CType(pRelease.SelectedValue, Integer), Math.Abs(CInt(isOK)))
                End If
                EditPagesPane.Visible = False
                theMessage.TextMessage = "The page was updated." & tempMsg
                theMessage2.TextMessage = "The page was updated." & tempMsg
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                SetReturn(1, -1)
            Catch ex As Exception
                ' The exception is published with request context and not rethrown, and a failure
                ' message is shown instead.
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
                theMessage.MessageType = TypMessages.Failure
                theMessage.TextMessage = "The page could not be saved."
                theMessage2.MessageType = TypMessages.Failure
                theMessage2.TextMessage = "The page could not be saved."
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                SetReturn(1, -1)
            End Try
        End Sub

        ''' <summary>
        ''' Returns whether theValue fits the numeric type code, and may rewrite theValue as a side
        ''' effect. When a TextBox's Text is passed ByRef, VB copies the rewritten value back into
        ''' the control.
        ''' </summary>
        Private Function ValidateType(ByVal theType As Integer, ByRef theValue As String) As Boolean
            Select Case theType
                ' Codes 0, 5, 9 and 12, and any code not listed, accept every value without
                ' checking.
                Case 0, 9, 12
                    Return True
                Case 1, 8, 10, 11
                    Return IsNumeric(theValue)
                Case 2
                    Return IsDate(theValue)
                Case 3
                    ' A trailing backslash is added before the existence test. For example,
                    ' "C:\Temp" is stored back as "C:\Temp\" whether or not the folder exists.
                    If Not theValue.EndsWith("\") Then theValue = theValue & "\"
                    Return Directory.Exists(theValue)
                Case 4
                    ' The syntax check is delegated to objPageUtils.ValidateSyntax.
                    Return objPageUtils.ValidateSyntax(theValue)
                Case 5
                    Return True
                Case 6
                    Try
                        ' Code 6 never fails. A value that converts to Boolean is rewritten as
                        ' "True" or "False", and one that cannot convert, such as "abc", is
                        ' replaced with "False".
                        theValue = CStr(CType(theValue, Boolean))
                    Catch ex As Exception
                        theValue = CStr(False)
                    End Try
                    Return True
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Validates the setting form and then adds or updates the setting. Unlike
        ''' updatePages_Click, there is no Try, so exceptions from the data calls propagate.
        ''' </summary>
        Private Sub updateSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateSettings.Click
            Dim isOK As Boolean = True

            If sName.Text.Length = 0 Then
                theMessage.MessageType = TypMessages.Warning
                theMessage.TextMessage = "The configuration setting <b>name</b> can not be blank."
                theMessage2.MessageType = TypMessages.Warning
                theMessage2.TextMessage = "The configuration setting <b>name</b> can not be blank."
                SystemMSG1.Visible = True
                SystemMSG2.Visible = True
                SetReturn(1, -1)
                Exit Sub
            End If
            If sTitle.Text.Length = 0 Then
                sTitle.Text = sName.Text
            End If
            ' With -1 in cfPortals, types 8 and 9 store the selector's SectionType and types 10
            ' and 11 store IDGlobalType. This happens before validation, so the selector's value
            ' replaces whatever the user typed.
            If CType(cfPortals.SelectedValue, Integer) = -1 Then
                Select Case CType(sType.SelectedValue, Integer)
                    Case 8, 9
                        sValue.Text = CStr(sSelectType.SectionType)
                    Case 10, 11
                        sValue.Text = CStr(sGlobalType.IDGlobalType)
                End Select

                ' A result of 0 from IsConfigSettingsUnique is treated as a duplicate name, as for
                ' pages. The uniqueness check runs only in this branch.
                If objHub.Config.IsConfigSettingsUnique(sName.Text, CInt(curcfID.Text), CInt(curSettingsID.Text)) = 0 Then
                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "The configuration setting <b>name</b> must be unique.  Please enter another name."
                    theMessage2.MessageType = TypMessages.Warning
                    theMessage2.TextMessage = "The configuration setting <b>name</b> must be unique.  Please enter another name."
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                    SetReturn(1, -1)
                    Exit Sub
                End If
                ' In this branch an empty default value skips type validation entirely. For
                ' example, type 1 with "" is accepted here but rejected in the other branch.
                If sValue.Text.Length > 0 Then
                    If Not ValidateType(CType(sType.SelectedValue, Integer), sValue.Text) Then
                        theMessage.MessageType = TypMessages.Warning
                        theMessage.TextMessage = "The default value does not match the type " & sType.SelectedItem.Text
                        theMessage2.MessageType = TypMessages.Warning
                        theMessage2.TextMessage = "The default value does not match the type " & sType.SelectedItem.Text
                        SystemMSG1.Visible = True
                        SystemMSG2.Visible = True
                        SetReturn(1, -1)
                        Exit Sub
                    End If
                End If
            Else
                ' In the other branch, type 8 stores SectionID and type 9 stores SelectionText
                ' instead of SectionType. Types 10 and 11 still store IDGlobalType.
                Select Case CType(sType.SelectedValue, Integer)
                    Case 8
                        sValue.Text = CStr(sSelectType.SectionID)
                    Case 9
                        sValue.Text = sSelectType.SelectionText
                    Case 10, 11
                        sValue.Text = CStr(sGlobalType.IDGlobalType)
                End Select
                ' Validation always runs here. An empty value therefore fails for the numeric
                ' codes (1, 8, 10 and 11) and for the date code (2).
                If Not ValidateType(CType(sType.SelectedValue, Integer), sValue.Text) Then
                    theMessage.MessageType = TypMessages.Warning
                    theMessage.TextMessage = "The value must be of the same type requested: " & sType.SelectedItem.Text
                    theMessage2.MessageType = TypMessages.Warning
                    theMessage2.TextMessage = "The value must be of the same type requested: " & sType.SelectedItem.Text
                    SystemMSG1.Visible = True
                    SystemMSG2.Visible = True
                    SetReturn(1, -1)
                    Exit Sub
                End If

            End If

            ' Same add-or-update rule as pages, keyed on curSettingsID.
            ' Math.Abs(CType(sRequired.Checked, Integer)) gives 1 when checked and 0 otherwise.
            ' The selector's SectionID, SectionType and PortalID are saved in both branches.
            If curSettingsID.Text <> "" And curSettingsID.Text <> "0" Then
                objHub.Config.UpdateConfigSettings(CType(curSettingsID.Text, Integer), CType(curcfID.Text, Integer), sTitle.Text, sName.Text, sDescription.Text, CType(sType.SelectedValue, Integer), sValue.Text, CType(sRelease.SelectedValue, Integer), Math.Abs(CType(sRequired.Checked, Integer)), 0, sSelectType.SectionID, sSelectType.SectionType, sSelectType.PortalID)
            Else
                ' The new ID is stored so that a repeated save updates the row just added.
                curSettingsID.Text = objHub.Config.AddConfigSettings(CType(curcfID.Text, Integer), sTitle.Text, sName.Text, sDescription.Text, CType(sType.SelectedValue, Integer), sValue.Text, CType(sRelease.SelectedValue, Integer), Math.Abs(CType(sRequired.Checked, Integer)), 0, sSelectType.SectionID, sSelectType.SectionType, sSelectType.PortalID)
            End If
            EditSettingsPane.Visible = False
            theMessage.MessageType = TypMessages.Success
            theMessage.TextMessage = "The settings was updated"
            theMessage2.MessageType = TypMessages.Success
            theMessage2.TextMessage = "The settings was updated"
            SystemMSG1.Visible = True
            SystemMSG2.Visible = True
            SetReturn(1, -1)
        End Sub
#End Region
    End Class
End Namespace
