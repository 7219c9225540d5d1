' Builds an admin view of configurations for one portal, with the chosen configuration's sections,
' settings and pages. GetProperty first rebuilds the portal dropdown. It then lists configurations
' from objHub.Config.GetConfigSR and picks the current one. When the details table is visible, it
' reads three result sets from GetConfigDetails in order: sections, then settings, then pages. A
' portal value of -1 is the master view, which labels items by release state and shows edit,
' delete and release controls. Any other portal labels items Pass, Warn or MISS and shows only the
' create option.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan.General
Imports beldaVan.Application
Imports beldaVan.Data
Imports beldaVan.Support

Namespace beldaVan.EditMods

    Partial Public Class EditConfig
        Inherits PortalModuleControl

#Region " Global Variables "

#End Region

#Region " Controls "

#End Region

        ''' <summary>
        ''' Fills every list and sets control visibility from the selected portal and curcfID.Text.
        ''' An aSection of 1 shows the details table and 0 hides it; other values leave its
        ''' visibility unchanged. curcfID.Text, autoConfigName, autoName and autoSettingID are
        ''' shared with the rest of the class.
        ''' </summary>
        Private Sub GetProperty(Optional ByVal theSelectedItem As Integer = -1, Optional ByVal aSection As Integer = 0)

            ' Declared outside the Try so the Finally block can close whichever reader is still
            ' open.
            Dim dr As SqlDataReader = Nothing
            ' These are declared As Object, so comparing them with 0 and 1 is late-bound. A value
            ' of 0 gives OFF, 1 gives ON, and any other value gives OVR.
            Dim hasRelease As Object 'This is for the pages.
            Dim hasRelease1 As Object 'This is for the settings.
            Dim hasRelease2 As Object 'This is for the sections.

            Try

                'if this is not numeric then show the master view.
                If IsNumeric(curcfID.Text) = False Then aSection = 0

                ' A non-numeric curcfID has already forced this to 0. The details table can still
                ' be turned on further down when autoConfigName matches a row.
                Select Case aSection

                    Case 1
                        'set the view of the tables
                        tblDetails.Visible = True
                        tblCF.Visible = True

                    Case 0
                        'This is the master view.
                        tblDetails.Visible = False
                        tblCF.Visible = True

                End Select

                ' The first time through nothing is selected, so autoPortalID seeds the dropdown;
                ' on later passes the user's current choice is kept.
                If cfPortals.SelectedItem Is Nothing Then

                    objControlUtils.PortalDropdown(cfPortals, autoPortalID, "No Portals", True, -1)

                Else

                    objControlUtils.PortalDropdown(cfPortals, CInt(cfPortals.SelectedValue), "No Portals", True, -1)

                End If

                ' If the rebuilt dropdown still has no selection, the first item is chosen so the
                ' CInt(SelectedValue) calls below have a value. An empty dropdown makes Items(0)
                ' throw, and the Catch publishes the error.
                If cfPortals.SelectedItem Is Nothing Then

                    cfPortals.Items(0).Selected = True

                End If

                ' Reset so a title from an earlier pass does not stay on screen when the current
                ' id is missing from this portal's list.
                curConfigName1.Text = "Unknown"
                curConfigName2.Text = "Unknown"
                cfList.Items.Clear()

                'This will get the configurations, if they are multiple then it will display the current appropriately for
                'that site.
                dr = objHub.Config.GetConfigSR(CInt(cfPortals.SelectedValue), True)
                ' An empty or Nothing reader gives one placeholder item with the value -2.
                If Not dr Is Nothing AndAlso dr.HasRows Then
                    While dr.Read

                        ' In the master view only the release state is shown. For a real portal,
                        ' ValidateConfig checks each configuration against its MasterConfigID, and
                        ' the item is prefixed Pass or Warn.
                        If CInt(cfPortals.SelectedValue) = -1 Then

                            If dr("Release") <> 0 Then
                                cfList.Items.Add(New ListItem("( ON ) " & dr("Title"), dr("IDConfig")))
                            Else
                                cfList.Items.Add(New ListItem("(OFF) " & dr("Title"), dr("IDConfig")))
                            End If

                        Else

                            If ValidateConfig(CInt(dr("IDConfig")), CInt(dr("MasterConfigID")), 0, 0, 0, 0) Then
                                If dr("Release") <> 0 Then
                                    cfList.Items.Add(New ListItem("( ON ) Pass: " & dr("Title"), dr("IDConfig")))
                                Else
                                    cfList.Items.Add(New ListItem("(OFF) Pass: " & dr("Title"), dr("IDConfig")))
                                End If
                            Else

                                If dr("Release") <> 0 Then
                                    cfList.Items.Add(New ListItem("( ON ) Warn: " & dr("Title"), dr("IDConfig")))
                                Else
                                    cfList.Items.Add(New ListItem("(OFF) Warn: " & dr("Title"), dr("IDConfig")))
                                End If

                            End If

                        End If

                        ' Case-insensitive match on Name selects that configuration and forces the
                        ' details table on, even in the master-view section. If several rows
                        ' match, the last one wins.
                        If autoConfigName.ToLower = CStr(dr("Name")).ToLower Then
                            curcfID.Text = dr("IDConfig")
                            tblDetails.Visible = True
                        End If

                        'this populates the configuration for this site the first time around.
                        If IsNumeric(curcfID.Text) Then
                            ' For example, curcfID "7" matches the row with IDConfig 7, and that
                            ' title is copied into all three read-only name boxes.
                            If CInt(curcfID.Text) = dr("IDConfig") Then
                                curConfigName1.Text = dr("Title")
                                curConfigName2.Text = dr("Title")
                                curConfigName3.Text = dr("Title")
                                curConfigName3.ReadOnly = True
                                curConfigName1.ReadOnly = True
                                curConfigName2.ReadOnly = True
                            End If
                        End If

                    End While

                Else

                    cfList.Items.Add(New ListItem("No Configurations", -2))
                End If

                'close the data reader.
                If Not dr Is Nothing Then
                    ' Closed here because dr is reassigned to the details reader next; the Finally
                    ' block only ever sees the latest reader.
                    dr.Close()
                End If

                If tblDetails.Visible = True Then

                    ' Cleared first so repeated calls do not append duplicate entries.
                    SettingsList.Items.Clear()
                    PagesList.Items.Clear()
                    SectionsList.Items.Clear()

                    ' This reader carries three result sets consumed strictly in order: sections,
                    ' settings, pages. Each later block depends on the NextResult calls between
                    ' them.
                    dr = objHub.Config.GetConfigDetails(CInt(curcfID.Text))

                    'start with the sections.
                    If Not dr Is Nothing AndAlso dr.HasRows Then

                        ' Sections are listed only in the master view. For a real portal the row
                        ' is hidden and the section rows are skipped.
                        If CInt(cfPortals.SelectedValue) = -1 Then

                            rowConfigSection.Visible = True

                            While dr.Read

                                hasRelease2 = dr("Release")

                                If hasRelease2 = 0 Then
                                    SectionsList.Items.Add(New ListItem("(OFF) " & dr("Name"), dr("IDConfigSections")))
                                ElseIf hasRelease2 = 1 Then
                                    SectionsList.Items.Add(New ListItem("( ON ) " & dr("Name"), dr("IDConfigSections")))
                                Else
                                    SectionsList.Items.Add(New ListItem("(OVR) " & dr("Name"), dr("IDConfigSections")))
                                End If

                            End While

                        Else

                            rowConfigSection.Visible = False

                        End If


                    Else

                        ' An empty section set shows a -1 placeholder only in the master view.
                        If CInt(cfPortals.SelectedValue) = -1 Then

                            rowConfigSection.Visible = True
                            SectionsList.Items.Add(New ListItem("No items defined", -1))

                        Else

                            rowConfigSection.Visible = False

                        End If

                    End If

                    ' Advances to the settings set whether or not the section rows were read.
                    dr.NextResult()

                    If Not dr Is Nothing AndAlso dr.HasRows Then

                        If CInt(cfPortals.SelectedValue) = -1 Then

                            While dr.Read

                                hasRelease1 = dr("Release")

                                If hasRelease1 = 0 Then
                                    SettingsList.Items.Add(New ListItem("(OFF) " & dr("Name"), dr("IDConfigSettings")))
                                ElseIf hasRelease1 = 1 Then
                                    SettingsList.Items.Add(New ListItem("( ON ) " & dr("Name"), dr("IDConfigSettings")))
                                Else
                                    SettingsList.Items.Add(New ListItem("(OVR) " & dr("Name"), dr("IDConfigSettings")))
                                End If

                            End While
                        Else

                            ' In portal view, a setting whose Name equals autoName (ignoring case)
                            ' stores its id in autoSettingID.
                            While dr.Read

                                If autoName.ToLower = CStr(dr("Name")).ToLower Then
                                    autoSettingID = dr("IDConfigSettings")
                                End If

                                ' Released and not new gives PASS. Released, new and not required
                                ' gives WARN. Anything else gives MISS; for example Release 1,
                                ' IsNew 1, Required 1 gives MISS. And does not short-circuit, so
                                ' every column is read.
                                If dr("Release") <> 0 And dr("IsNew") = 0 Then
                                    SettingsList.Items.Add(New ListItem("(PASS) " & dr("Title"), dr("IDConfigSettings")))
                                ElseIf dr("Release") <> 0 And dr("IsNew") <> 0 And dr("Required") = 0 Then
                                    SettingsList.Items.Add(New ListItem("(WARN) " & dr("Title"), dr("IDConfigSettings")))
                                Else
                                    SettingsList.Items.Add(New ListItem("( MISS ) " & dr("Title"), dr("IDConfigSettings")))
                                End If
                            End While

                        End If

                    Else
                        SettingsList.Items.Add(New ListItem("No items", -1))

                    End If

                    ' Moves to the third result set, the pages.
                    dr.NextResult()

                    If Not dr Is Nothing AndAlso dr.HasRows Then

                        If CInt(cfPortals.SelectedValue) = -1 Then

                            While dr.Read

                                hasRelease = dr("Release")

                                If hasRelease = 0 Then
                                    PagesList.Items.Add(New ListItem("(OFF) " & dr("Name"), dr("IDConfigPages")))
                                ElseIf hasRelease = 1 Then
                                    PagesList.Items.Add(New ListItem("( ON ) " & dr("Name"), dr("IDConfigPages")))
                                Else
                                    PagesList.Items.Add(New ListItem("(OVR) " & dr("Name"), dr("IDConfigPages")))
                                End If

                            End While

                        Else

                            While dr.Read

                                If autoName.ToLower = CStr(dr("Name")).ToLower Then
                                    ' Pages are read after settings, so a page whose Name matches
                                    ' autoName overwrites any id stored from the settings set.
                                    autoSettingID = dr("IDConfigPages")
                                End If

                                ' Released and valid gives PASS. Released, not valid and a nonzero
                                ' elid gives WARN. Anything unreleased gives MISS; for example
                                ' Release 0 is MISS whatever IsValid holds.
                                If dr("Release") <> 0 And dr("IsValid") <> 0 Then
                                    PagesList.Items.Add(New ListItem("(PASS) " & dr("Title"), dr("IDConfigPages")))
                                ElseIf dr("Release") <> 0 And dr("IsValid") = 0 And dr("elid") <> 0 Then
                                    PagesList.Items.Add(New ListItem("(WARN) " & dr("Title"), dr("IDConfigPages")))
                                Else
                                    PagesList.Items.Add(New ListItem("( MISS ) " & dr("Title"), dr("IDConfigPages")))
                                End If
                            End While

                        End If

                    Else
                        PagesList.Items.Add(New ListItem("No items", -1))

                    End If

                    'close the readers.
                    If Not dr Is Nothing Then
                        ' One close covers all three result sets of the details reader.
                        dr.Close()
                    End If

                End If

                'Control the view here.
                If CInt(cfPortals.SelectedValue) = -1 Then

                    'show the edit options.
                    cfEditBtn.Visible = True

                    'Show the new page.
                    PagesAddBtn.Visible = True

                    'Show the delete options.
                    PagesDeleteBtn.Visible = True
                    SettingsAddBtn.Visible = True
                    SettingsDeleteBtn.Visible = True

                    'hide the create option.
                    PagesCreateBtn.Visible = False

                    'Release options.
                    PagesReleaseBtn.Visible = True
                    SettingsReleaseBtn.Visible = True

                    ' The release rows go with the release buttons, so both appear only in the
                    ' master view.
                    rowPRelease.Visible = True
                    rowSRelease.Visible = True

                Else

                    ' A real portal gets only the create option; editing, deleting and releasing
                    ' stay hidden.
                    rowPRelease.Visible = False
                    rowSRelease.Visible = False

                    'Hide the edit option.
                    cfEditBtn.Visible = False

                    'Hide the new page.
                    PagesAddBtn.Visible = False

                    'Hide the delete options.
                    PagesDeleteBtn.Visible = False
                    SettingsAddBtn.Visible = False
                    SettingsDeleteBtn.Visible = False

                    'show the create option.
                    PagesCreateBtn.Visible = True

                    PagesReleaseBtn.Visible = False
                    SettingsReleaseBtn.Visible = False

                End If

                'populate the drop downs for the create part of the process.
                SectionListings()

            Catch ex As Exception

                ' Any failure, including a bad conversion or a missing column, is published with
                ' request context. The page then renders whatever lists were filled so far, and
                ' SectionListings is skipped.
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))

            Finally

                ' Closes a reader left open by an exception. The IsClosed check avoids a second
                ' close after the normal path has already closed it.
                If Not dr Is Nothing AndAlso Not dr.IsClosed Then
                    dr.Close()
                End If

            End Try

        End Sub

    End Class

End Namespace
