' Lets a form edit configuration dependencies, pages, sections, settings and portals in one shared
' grid, GridEX1. Each Load function stores its list object in a field, creates a data-access
' object from that list's connection string, fetches a DataSet into the shared aDS, and sets a
' primary key on the ID column. If LoadLayout succeeds, it then switches GridEX1 to the named
' layout, fills any lookup combos from SqlDataReaders and binds the DataSet. The delete handlers
' rely on the field and the objConfig instance set by the matching Load call, so that Load must
' run before its delete menu is used. Every handler publishes errors through ExceptionManager and
' reports them with SetCaptionBar.
Imports System.Data.SqlClient
Imports System.Windows.Forms.DialogResult
Imports Janus.Windows.GridEX
Imports beldaVan
Imports beldaVan.Data
Imports beldaVan.Factory.Configuration
Imports beldaVan.Factory.Portal
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Partial Public Class pView
    Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Set by LoadPortals; nothing in this class reads it afterwards.
  ''' </summary>
  Private curPM As PortalMaster
  ''' <summary>
  ''' Set by LoadSetting and used by mnuSettingDelete to decide whether a setting is removed through
  ''' the list or straight from the database.
  ''' </summary>
  Private curSTList As SettingList
  ''' <summary>
  ''' Set by LoadSection and used the same way by mnuSectionDelete.
  ''' </summary>
  Private curSCList As SectionList
  ''' <summary>
  ''' Set by LoadPage and used the same way by mnuPageDelete.
  ''' </summary>
  Private curPGList As PageList

  ''' <summary>
  ''' Asks the user to pick a configuration in an ItemSelect dialog. The dialog's choices come from
  ''' the default portal, reached through four Parent steps up from curDPList. The chosen
  ''' configuration's GUID is added to curDPList, and its version numbers, name and title are copied
  ''' onto the new Depend. The list is then saved, the grid is reloaded and the tree refresh is
  ''' requested. A failed step stops the chain and puts a message in the caption bar instead.
  ''' </summary>
  Private Sub mnuDependAdd_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuDependAdd.Click
    Dim cCFG As Factory.Configuration.Configuration
    Dim nDEP As Depend

        Try
            Dim newOK As Boolean = True
            Dim newForm As New ItemSelect
            Dim cOwner As IWin32Window

            ' A host can answer RequestOwner to supply the dialog owner; if no handler sets
            ' cOwner, the form itself owns the dialog.
            RaiseEvent RequestOwner(cOwner)
            If cOwner Is Nothing Then
                cOwner = Me
            End If


            'Get all available configurations - [via portals]
            If Not newForm.FillDepends(curDPList.Parent.Parent.Parent.Parent.DefaultPortal.Configuration, curDPList.Parent) Then
                ' FillDepends returning False ends the handler here, and the dialog is never
                ' shown.
                SetCaptionBar("Failed to load dependencies.", EventLogEntryType.Error, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Else
                ' Any result other than OK, such as Cancel, leaves the list untouched and shows no
                ' message.
                If newForm.ShowDialog(cOwner) = Windows.Forms.DialogResult.OK Then
                    newForm.Visible = False
                    ' The list item's Tag must hold a Configuration. A different type makes CType
                    ' throw, and an empty selection makes SelectedItem Nothing. Either way, the
                    ' Catch below reports the error.
                    cCFG = CType(newForm.mainCheck.SelectedItem.Tag, Factory.Configuration.Configuration)

                    ' The GUID identifies the new dependency. The copies below give it the
                    ' selected configuration's major, minor and revision numbers so it can be
                    ' shown without another lookup.
                    If curDPList.AddDepend(cCFG.qpGUID, nDEP) Then
                        nDEP.cMajor = cCFG.Major
                        nDEP.cMinor = cCFG.Minor
                        nDEP.cRev = cCFG.Revision
                        nDEP.Name = cCFG.Name
                        nDEP.Title = cCFG.Title

                        ' Save runs before LoadDepend, so the grid is rebuilt only after the new
                        ' dependency has been persisted.
                        curDPList.Save()

                        If LoadDepend(curDPList) Then
                            SetCaptionBar("The dependency has been added successfully.", EventLogEntryType.SuccessAudit, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            RaiseEvent RefreshTree(True, lastObject, False)
                        Else
                            SetCaptionBar("The dependency failed to load successfully after add.", EventLogEntryType.Warning, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        End If
                    Else
                        ' Reached when AddDepend returns False; in that case nothing has been
                        ' saved.
                        SetCaptionBar("The dependency failed to load successfully after add.", EventLogEntryType.Warning, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                End If
            End If
        Catch errException As Exception
            ' Update our status bar
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(errException)
            SetCaptionBar(errException.Message, EventLogEntryType.Error, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally

        End Try
    End Sub
  ''' <summary>
  ''' Removes every selected record row from curDPList by its IDConfigDepend value. A failed removal
  ''' is reported but does not stop the loop. The grid is then reloaded, and one of four messages is
  ''' chosen from two results: whether the reload worked and whether every removal worked. For
  ''' example, with three rows selected and one failing, newOK ends False; if LoadDepend then
  ''' succeeds, the "Some dependency(s) were not deleted" warning is shown.
  ''' </summary>
  Private Sub mnuDependDelete_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuDependDelete.Click

    ' Starts True and is set False by any failed removal; it only selects the closing message.
    Dim newOK As Boolean = True
    Dim nDP As GridEXSelectedItem
    Dim aDP As GridEXRow

    Try
      ' A Nothing or empty selection stops here, before the confirmation.
      If GridEX1.SelectedItems Is Nothing OrElse GridEX1.SelectedItems.Count = 0 Then
        SetCaptionBar("Select a dependency before trying to delete one.", EventLogEntryType.Information, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
        ' Disabling the menu item keeps it greyed until other code turns it back on.
        mnuDependDelete.Enabled = False
        Exit Sub
      End If

      ' Make sure in fact they want to delete it!
      If MessageBox.Show("Are you sure you want to delete the dependency?", "Dependency Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
        ' Only an explicit No cancels; the dialog offers no other answer.
        Exit Sub
      End If

      For Each nDP In GridEX1.SelectedItems
        aDP = nDP.GetRow()
        ' Only Record rows carry data cells; group headers and other row types are skipped.
        If aDP.RowType = RowType.Record Then
          ' Locate the dependency

          If Not curDPList.RemoveDepend(CInt(aDP.Cells("IDConfigDepend").Value)) Then
            SetCaptionBar("Failed to delete dependency: " & aDP.Cells("Title").Value, EventLogEntryType.Error, False, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            ' The loop continues after a failure, so the remaining selected dependencies are still
            ' attempted.
            newOK = False
          End If
        End If
      Next

      ' The grid is reloaded even when some removals failed, so rows that were removed disappear
      ' and rows that failed stay.
      If LoadDepend(curDPList) Then
        If newOK Then
          SetCaptionBar("Dependency(s) have been removed successfully", EventLogEntryType.SuccessAudit, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
        Else
          SetCaptionBar("Some dependency(s) were not deleted", EventLogEntryType.Warning, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
        End If
      Else
        If newOK Then
          SetCaptionBar("Dependency failed to load - but were deleted.", EventLogEntryType.Warning, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
        Else
          SetCaptionBar("Dependency failed to load - some role(s) were not deleted", EventLogEntryType.Warning, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
        End If
      End If

      ' The tree refresh is raised whatever the reload result.
      RaiseEvent RefreshTree(False, lastObject, True)

    Catch errException As Exception
      ' Update our status bar
      Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(errException)
      SetCaptionBar(errException.Message, EventLogEntryType.Error, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
    Finally

    End Try
  End Sub
  ''' <summary>
  ''' Loads the pages of aPage's configuration into GridEX1 and sets up two lookup combos.
  ''' ModuleDefID lists module definitions by friendly name, and elID lists elements by name. The
  ''' new ConfigDB goes into the shared objConfig, which mnuPageDelete later uses for direct
  ''' deletes. Returns True on success; if an exception is caught, the function ends without a
  ''' Return and so yields False.
  ''' </summary>
  Private Function LoadPage(ByRef aPage As PageList) As Boolean
        Dim NewOK As Boolean = True

        Dim colX(1) As DataColumn
        Dim nvItem As GridEXValueListItemCollection


        Try
            curPGList = aPage
            ' This replaces any objConfig created by an earlier Load call, so later delete
            ' handlers use this connection.
            objConfig = New ConfigDB(aPage.ConnectionString)

            ' The DataSet is kept in the shared aDS, the source that SetDataBinding below attaches
            ' to the layout.
            aDS = objConfig.GetConfigPagesDS(aPage.ConfigID)

            colX(0) = aDS.Tables(0).Columns("IDConfigPages")
            ' A primary key on IDConfigPages lets rows in the table be found and deleted by their
            ' ID.
            aDS.Tables(0).PrimaryKey = colX


            Me.GridEX1.View = Janus.Windows.GridEX.View.TableView

            ' If no layout is available, only RetrieveStructure runs. In that case no lookup
            ' combos are filled and no layout binding is made here.
            If LoadLayout() Then

                'Setup the layout
                If Me.GridEX1.Layouts("Page").IsCurrentLayout = False Then Me.GridEX1.Layouts("Page").IsCurrentLayout = True


                ' Modules?
                Me.GridEX1.Tables("ConfigPages").Columns("ModuleDefID").EditType = EditType.Combo
                ' Comparing and grouping on the displayed text makes the column sort and group by
                ' module name, not by the stored numeric ID.
                Me.GridEX1.Tables("ConfigPages").Columns("ModuleDefID").CompareTarget = ColumnCompareTarget.Text
                Me.GridEX1.Tables("ConfigPages").Columns("ModuleDefID").DefaultGroupInterval = GroupInterval.Text

                nvItem = Me.GridEX1.Tables("ConfigPages").Columns("ModuleDefID").ValueList
                ' The list is cleared first so that repeated loads do not add the same modules
                ' again.
                DirectCast(nvItem, System.Collections.CollectionBase).Clear()
                ' With ReplaceValues set, a cell holding an ID shows the matching item's text. For
                ' example, a stored -1 shows "<Not Set>", while a stored module ID shows that
                ' module's friendly name.
                nvItem.ReplaceValues = True

                ' Modules use -1 as their "not set" value, while elements below use 0.
                nvItem.Add(New GridEXValueListItem(-1, "<Not Set>"))

                Dim aDR As SqlClient.SqlDataReader
                Dim newModules As New beldaVan.Data.ModulesDB(aPage.ConnectionString)
                aDR = newModules.GetModuleDefSR(-1, -1, True)
                ' The Finally closes the reader even when CInt or CStr throws on a bad row. That
                ' exception then reaches the outer Catch.
                Try
                If Not (aDR Is Nothing) AndAlso aDR.HasRows Then
                    While aDR.Read()
                        nvItem.Add(New GridEXValueListItem(CInt(aDR("IDModuleDef")), CStr(aDR("FriendlyName"))))
                    End While
                End If
                Finally
                If Not (aDR Is Nothing) Then aDR.Close()
                End Try

                ' Elements?
                Me.GridEX1.Tables("ConfigPages").Columns("elID").EditType = EditType.Combo
                Me.GridEX1.Tables("ConfigPages").Columns("elID").CompareTarget = ColumnCompareTarget.Text
                Me.GridEX1.Tables("ConfigPages").Columns("elID").DefaultGroupInterval = GroupInterval.Text

                nvItem = Me.GridEX1.Tables("ConfigPages").Columns("elID").ValueList
                DirectCast(nvItem, System.Collections.CollectionBase).Clear()
                nvItem.ReplaceValues = True

                ' Elements use 0, not -1, as their "not set" value; an elID of 0 therefore
                ' displays "<Not Set>".
                nvItem.Add(New GridEXValueListItem(0, "<Not Set>"))

                Dim newElements As New beldaVan.Data.ElementsDB(aPage.ConnectionString)
                ' The reader is reused for the element query; the module reader was closed in the
                ' Finally above.
                aDR = newElements.GetElementsSR(-1, -1, True, False)
                Try
                If Not (aDR Is Nothing) AndAlso aDR.HasRows Then
                    While aDR.Read()
                        nvItem.Add(New GridEXValueListItem(CInt(aDR("IDElements")), CStr(aDR("ElName"))))
                    End While
                End If
                Finally
                ' Closes the element reader under the same rule as the module reader.
                If Not (aDR Is Nothing) Then aDR.Close()
                End Try


                ' Binding happens only after both value lists are filled, so cells resolve their
                ' display text as soon as the data appears.
                Me.GridEX1.Layouts("Page").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                Me.GridEX1.RetrieveStructure()
            End If

            Me.GridEX1.Refresh()

            Me.GridEX1.AllowEdit = InheritableBoolean.True
            ' Table 0 is given the grid's AllowEdit value so the child table does not keep its own
            ' setting.
            Me.GridEX1.Tables(0).AllowEdit = Me.GridEX1.AllowEdit

            ' NewOK is never changed, so the success path always returns True.
            Return NewOK	' All good... OK
        Catch errException As Exception
            ' Update our status bar
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(errException)
            SetCaptionBar(errException.Message, EventLogEntryType.Error, True, "Page Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally

        End Try
    End Function
  ''' <summary>
  ''' Deletes the selected page rows. A page that curPGList knows is removed through the list; any
  ''' other page is deleted directly with objConfig. A row's DataRowView is deleted only after its
  ''' removal succeeds. Relies on LoadPage having set curPGList and objConfig. Unlike the dependency
  ''' handler, it does not reload the grid or raise RefreshTree afterwards.
  ''' </summary>
  Private Sub mnuPageDelete_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuPageDelete.Click

        Dim PageToDelete As Hashtable
        Dim curItem As GridEXSelectedItem
        Dim aPage As GridEXRow

        Try
            ' Only a Nothing selection stops here. An empty but non-Nothing selection goes on to
            ' the confirmation, and then the loop has nothing to delete.
            If GridEX1.SelectedItems Is Nothing Then
                MessageBox.Show(Me, "Select a page before trying to delete one.", "Page Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuPageDelete.Enabled = False
                Exit Sub
            End If

            ' Make sure in fact they want to delete it!
            If MessageBox.Show("Are you sure you want to delete the page?", "Page Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' The rows are gathered first, so that DataRowView deletes happen after the
            ' SelectedItems enumeration has finished. The Hashtable does not keep selection order,
            ' so pages may be deleted in any order.
            PageToDelete = New Hashtable()
            For Each curItem In GridEX1.SelectedItems
                PageToDelete.Add(curItem, curItem.GetRow)
      Next

            For Each aPage In PageToDelete.Values
                ' Non-record rows are skipped, as in the dependency handler.
                If aPage.RowType = RowType.Record Then
                    ' Remove the Page? first
                    If CBool(curPGList.IsExist(aPage.Cells("IDConfigPages").Value)) Then
                        If Not curPGList.RemovePage(CInt(aPage.Cells("IDConfigPages").Value)) Then
                            SetCaptionBar("Failed to delete page: " & CStr(aPage.Cells("IDConfigPages").Value), EventLogEntryType.Warning, True, "Page Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            ' Continue For skips the DataRowView delete below, so a page that
                            ' failed to delete stays in the grid.
                            Continue For
                        End If
                    Else
                        ' The ID is passed as the raw cell object, while the list path above
                        ' converts it with CInt.
                        objConfig.DeleteConfigPages(aPage.Cells("IDConfigPages").Value)
                    End If

                    ' Last thing we do...
                    CType(aPage.DataRow, DataRowView).Delete()
                End If
            Next

        Catch errException As Exception
            ' Update our status bar
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(errException)
            SetCaptionBar(errException.Message, EventLogEntryType.Error, True, "Page Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally

        End Try
    End Sub

    Private Sub mnuPageCreate_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuPageCreate.Click

    End Sub
  ''' <summary>
  ''' Loads the sections of aSection's configuration into GridEX1. It follows the same steps as
  ''' LoadPage, but with a single lookup combo: ConfigTablesID, filled with config table titles. The
  ''' new ConfigDB also replaces the shared objConfig used by mnuSectionDelete. Returns True on
  ''' success and False after a caught exception.
  ''' </summary>
  Private Function LoadSection(ByRef aSection As SectionList) As Boolean
        Dim NewOK As Boolean = True

        Dim colX(1) As DataColumn
        Dim nvItem As GridEXValueListItemCollection


        Try
            curSCList = aSection
            objConfig = New ConfigDB(aSection.ConnectionString)

            aDS = objConfig.GetConfigSectionsDS(aSection.ConfigID)

            colX(0) = aDS.Tables(0).Columns("IDConfigSections")
            ' IDConfigSections becomes the primary key, which the delete handler's row deletes
            ' work against.
            aDS.Tables(0).PrimaryKey = colX


            Me.GridEX1.View = Janus.Windows.GridEX.View.TableView

            If LoadLayout() Then

                'Setup the layout
                If Me.GridEX1.Layouts("Section").IsCurrentLayout = False Then Me.GridEX1.Layouts("Section").IsCurrentLayout = True

                ' Tables?
                Me.GridEX1.Tables("ConfigSections").Columns("ConfigTablesID").EditType = EditType.Combo
                ' Sorting and grouping use the table title shown in the cell rather than the
                ' stored ID.
                Me.GridEX1.Tables("ConfigSections").Columns("ConfigTablesID").CompareTarget = ColumnCompareTarget.Text
                Me.GridEX1.Tables("ConfigSections").Columns("ConfigTablesID").DefaultGroupInterval = GroupInterval.Text

                nvItem = Me.GridEX1.Tables("ConfigSections").Columns("ConfigTablesID").ValueList
                nvItem.ReplaceValues = True
                ' Setting ReplaceValues before Clearing has the same effect as LoadPage's order,
                ' because both steps finish before any item is added.
                DirectCast(nvItem, System.Collections.CollectionBase).Clear()

                ' Sections use 0 as their "not set" table ID.
                nvItem.Add(New GridEXValueListItem(0, "<Not Set>"))

                Dim aDR As SqlClient.SqlDataReader
                ' Unlike the page combos, this reader comes from the shared objConfig created a
                ' few lines above.
                aDR = objConfig.GetConfigTablesSR(-1)
                Try
                If Not (aDR Is Nothing) AndAlso aDR.HasRows Then
                    While aDR.Read()
                        nvItem.Add(New GridEXValueListItem(CInt(aDR("IDConfigTables")), CStr(aDR("Title"))))
                    End While
                End If
                Finally
                ' The reader is closed even if reading a row fails.
                If Not (aDR Is Nothing) Then aDR.Close()
                End Try


                ' Bound only after the table list is filled, so the combo shows titles straight
                ' away.
                Me.GridEX1.Layouts("Section").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                Me.GridEX1.RetrieveStructure()
            End If

            Me.GridEX1.Refresh()

            Me.GridEX1.AllowEdit = InheritableBoolean.True
            Me.GridEX1.Tables(0).AllowEdit = Me.GridEX1.AllowEdit

            Return NewOK	' All good... OK
        Catch errException As Exception
            ' Update our status bar
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(errException)
            SetCaptionBar(errException.Message, EventLogEntryType.Error, True, "Section Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally

        End Try
    End Function
  ''' <summary>
  ''' Deletes the selected section rows with the same two-path rule as mnuPageDelete, using
  ''' curSCList and objConfig from LoadSection. Sections that fail to delete keep their grid rows.
  ''' </summary>
  Private Sub mnuSectionDelete_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSectionDelete.Click

        Dim SectToDelete As Hashtable
        Dim curItem As GridEXSelectedItem
        Dim aSect As GridEXRow

        Try
            ' An empty selection that is not Nothing still reaches the confirmation.
            If GridEX1.SelectedItems Is Nothing Then
                MessageBox.Show(Me, "Select a section before trying to delete one.", "Section Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuSectionDelete.Enabled = False
                Exit Sub
            End If

            ' Make sure in fact they want to delete it!
            If MessageBox.Show("Are you sure you want to delete the section?", "Section Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' Rows are gathered before any delete, so SelectedItems is not enumerated while rows
            ' are being deleted.
            SectToDelete = New Hashtable()
            For Each curItem In GridEX1.SelectedItems
                SectToDelete.Add(curItem, curItem.GetRow)
      Next

            For Each aSect In SectToDelete.Values
                If aSect.RowType = RowType.Record Then
                    ' Remove the Section? first
                    If CBool(curSCList.IsExist(aSect.Cells("IDConfigSections").Value)) Then
                        If Not curSCList.RemoveSection(CInt(aSect.Cells("IDConfigSections").Value)) Then
                            SetCaptionBar("Failed to delete section: " & CStr(aSect.Cells("IDConfigSections").Value), EventLogEntryType.Warning, True, "Section Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            ' Skips the row delete for this section only; the other selected
                            ' sections are still handled.
                            Continue For
                        End If
                    Else
                        ' Sections unknown to curSCList are deleted from the database through
                        ' objConfig.
                        objConfig.DeleteConfigSections(aSect.Cells("IDConfigSections").Value)
                    End If

                    ' Last thing we do...
                    CType(aSect.DataRow, DataRowView).Delete()
                End If
            Next

        Catch errException As Exception
            ' Update our status bar
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(errException)
            SetCaptionBar(errException.Message, EventLogEntryType.Error, True, "Section Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally

        End Try
    End Sub

    Private Sub mnuSectionCreate_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSectionCreate.Click

    End Sub
  ''' <summary>
  ''' Loads the settings of aSetting's configuration into GridEX1. It follows the same steps as
  ''' LoadPage, but configures no lookup combos. The new ConfigDB becomes the objConfig that
  ''' mnuSettingDelete relies on. Returns True on success and False after a caught exception.
  ''' </summary>
  Private Function LoadSetting(ByRef aSetting As SettingList) As Boolean
        Dim NewOK As Boolean = True

        Dim colX(1) As DataColumn

        Try
            curSTList = aSetting
            objConfig = New ConfigDB(aSetting.ConnectionString)

            aDS = objConfig.GetConfigSettingsDS(aSetting.ConfigID)

            colX(0) = aDS.Tables(0).Columns("IDConfigSettings")
            ' IDConfigSettings becomes the primary key of the settings table.
            aDS.Tables(0).PrimaryKey = colX

            Me.GridEX1.View = Janus.Windows.GridEX.View.TableView

            If LoadLayout() Then

                'Setup the layout
                If Me.GridEX1.Layouts("Setting").IsCurrentLayout = False Then Me.GridEX1.Layouts("Setting").IsCurrentLayout = True


                ' With no combos to fill, the DataSet is bound as soon as the Setting layout is
                ' current.
                Me.GridEX1.Layouts("Setting").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                Me.GridEX1.RetrieveStructure()
            End If

            Me.GridEX1.Refresh()

            Me.GridEX1.AllowEdit = InheritableBoolean.True
            Me.GridEX1.Tables(0).AllowEdit = Me.GridEX1.AllowEdit

            Return NewOK	' All good... OK
        Catch errException As Exception
            ' Update our status bar
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(errException)
            SetCaptionBar(errException.Message, EventLogEntryType.Error, True, "Settings Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally

        End Try
    End Function
  ''' <summary>
  ''' Deletes the selected setting rows with the same two-path rule, using curSTList and the
  ''' objConfig from LoadSetting. Settings that fail to delete keep their grid rows.
  ''' </summary>
  Private Sub mnuSettingDelete_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSettingDelete.Click

        Dim SettToDelete As Hashtable
        Dim curItem As GridEXSelectedItem
        Dim aSett As GridEXRow

        Try
            ' Only a Nothing selection is caught here; an empty one leads to a confirmation with
            ' nothing to delete.
            If GridEX1.SelectedItems Is Nothing Then
                MessageBox.Show(Me, "Select a setting before trying to delete one.", "Setting Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuSettingDelete.Enabled = False
                Exit Sub
            End If

            ' Make sure in fact they want to delete it!
            If MessageBox.Show("Are you sure you want to delete the setting?", "Setting Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' Rows are gathered before deleting so SelectedItems is not changed during its own
            ' enumeration.
            SettToDelete = New Hashtable()
            For Each curItem In GridEX1.SelectedItems
                SettToDelete.Add(curItem, curItem.GetRow)
      Next

            For Each aSett In SettToDelete.Values
                If aSett.RowType = RowType.Record Then
                    ' Remove the Setting? first
                    If CBool(curSTList.IsExist(aSett.Cells("IDConfigSettings").Value)) Then
                        If Not curSTList.RemoveSetting(CInt(aSett.Cells("IDConfigSettings").Value)) Then
                            SetCaptionBar("Failed to delete setting: " & CStr(aSett.Cells("IDConfigSettings").Value), EventLogEntryType.Warning, True, "Settings Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            ' The DataRowView delete below is skipped, so this setting stays
                            ' visible.
                            Continue For
                        End If
                    Else
                        ' Settings unknown to curSTList go straight to the database through
                        ' objConfig.
                        objConfig.DeleteConfigSettings(aSett.Cells("IDConfigSettings").Value)
                    End If

                    ' Last thing we do...
                    CType(aSett.DataRow, DataRowView).Delete()
                End If
            Next

        Catch errException As Exception
            ' Update our status bar
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(errException)
            SetCaptionBar(errException.Message, EventLogEntryType.Error, True, "Settings Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally

        End Try
    End Sub

    Private Sub mnuSettingCreate_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSettingCreate.Click
    End Sub
  ''' <summary>
  ''' Loads the portals into GridEX1 in card view rather than table view. It uses a PortalDB built
  ''' from the parent's connection string instead of ConfigDB, so the shared objConfig is left
  ''' unchanged. Returns True on success and False after a caught exception.
  ''' </summary>
  Private Function LoadPortals(ByRef aPortal As PortalMaster) As Boolean
        Dim NewOK As Boolean = True

        Dim colX(1) As DataColumn
        Dim aPortals As PortalDB

        Try
            curPM = aPortal
            ' The connection string comes from aPortal.Parent, not from aPortal itself.
            aPortals = New PortalDB(aPortal.Parent.ConnectionString)
            aDS = aPortals.GetPortalDS(False)

            colX(0) = aDS.Tables(0).Columns("IDPortal")
            ' IDPortal becomes the primary key of the portal table.
            aDS.Tables(0).PrimaryKey = colX

            ' Card view shows each portal as a card of fields, while the other loads use a table
            ' view.
            Me.GridEX1.View = Janus.Windows.GridEX.View.CardView

            If LoadLayout() Then

                'Setup the layout
                If Me.GridEX1.Layouts("Portal").IsCurrentLayout = False Then Me.GridEX1.Layouts("Portal").IsCurrentLayout = True

                Me.GridEX1.Layouts("Portal").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                Me.GridEX1.RetrieveStructure()
            End If

            Me.GridEX1.Refresh()

            Me.GridEX1.AllowEdit = InheritableBoolean.True
            Me.GridEX1.Tables(0).AllowEdit = Me.GridEX1.AllowEdit

            ' Returns the literal True; NewOK is not used in this function.
            Return True	' All good... OK
        Catch errException As Exception
            ' Update our status bar
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(errException)
            ' Errors are reported under the "Portal Manager" caption, and the function then
            ' returns False.
            SetCaptionBar(errException.Message, EventLogEntryType.Error, True, "Portal Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally

        End Try

    End Function

End Class
