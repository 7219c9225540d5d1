' Drives the stored-procedure and table views of the form. Each SP menu handler builds a fresh
' SPStateMachine, hands it the form's grid, dataset, lists, menus and status bar, picks an SPTask
' and calls Start. The table sync handler does the same with a TableStateMachine. Field sync and
' table removal work directly instead: they act on the rows selected in GridEX1, bump the version
' of curTBList's parent, save it and then call LoadTable to rebuild the grid. LoadTable is the
' shared step that fetches the table/field dataset, links its two tables and fills the grid's
' drop-down value lists. InStateMachine is raised before each state machine starts, and these
' handlers clear it only when preparing or starting throws.
#Region "Namespaces"

Imports beldaVan.Core
Imports beldaVan.NordeFen
Imports beldaVan.Service
Imports beldaVan.Service.[Interface].StatesMachines
Imports beldaVan.Service.[Interface].StatesMachines.Views
Imports beldaVan.Factory.Configuration
Imports beldaVan.Data

Imports Janus.Windows.GridEX
Imports Janus.Windows.GridEX.EditControls

Imports System.Security.Principal

Imports fdFramework.fdException
Imports Microsoft.Practices.EnterpriseLibrary.Security.Cryptography
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.ApplicationBlocks.Updater

#End Region

Partial Public Class pView
    Inherits System.Windows.Forms.Form

#Region " Variables / Properties "

    'Events to pass to the package form.

    'Prevention for the close function crashing in a state machine.

    'Generic data stores.

    '************ Table viewer starts here ************

    Private curTBList As beldaVan.Factory.Configuration.TableList

    '************ SP viewer starts here ************

#End Region

#Region " Menu Events "

#Region " SP Methods "

    'Create a new SP from a XML file.
    Private Sub mnuSPAdd_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSPAdd.Click
        ' Owner window for the state machine's dialogs; it starts as Nothing and gets a value only
        ' if a RequestOwner handler supplies one.
        Dim ownerWindow As IWin32Window
        Dim reload As Boolean
        Try
            ' Asks the package form for the window that should own dialogs; when no handler fills
            ' it in, the next line falls back to this form.
            RaiseEvent RequestOwner(ownerWindow)
            If ownerWindow Is Nothing Then ownerWindow = Me

            ' Asked once up front and passed on as ReloadSPs; any answer but Yes leaves reload
            ' False.
            If MessageBox.Show("Do you want to load/reload the stored procedures?", "Stored Procedures", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then reload = True

            ' The status bar is shown so the state machine, which receives it as StatusPanel, can
            ' report progress.
            Me.sbMain.Visible = True

            ' A new machine is made per click, so settings from an earlier run, such as ReloadSPs
            ' or ownerWindow, never carry over.
            _SPSM = New StatesMachines.Views.SPStateMachine

            ' Set before Start so the rest of the form can tell a state machine is running; if
            ' starting fails, the catch below clears it again.
            InStateMachine = True

            ' The machine works on the form's own grid, dataset and SP list, so whatever it
            ' changes shows up in this form.
            _SPSM.GridEX1 = GridEX1

            _SPSM.aDS = aDS

            _SPSM.curSPList = curSPList

            _SPSM.mnuSave = Me.mnuSave

            _SPSM.objSPSelect = objSPSelect

            _SPSM.ownerWindow = ownerWindow

            ' basePack is handed over as qPack; the table sync handler passes the same field.
            _SPSM.qPack = basePack

            _SPSM.ReloadSPs = reload

            _SPSM.selectStyle = selectStyle

            _SPSM.smtMain = smtMain

            ' The SP handlers differ in this value, and Add also passes an owner window and the
            ' reload choice; the task chosen here decides what Start runs.
            _SPSM.SPOperation = StatesMachines.Views.SPTask.Add

            _SPSM.StatusPanel = sbMain

            ' Start comes last, after every property has been set.
            _SPSM.Start()
        Catch ex As Exception
            ' Publish the exception.
            ExceptionManager.Publish(ex)
            ' Only a failure while preparing or starting lands here, so the running flag is
            ' dropped before the error goes to the caption bar.
            InStateMachine = False
            Me.SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    'Clean out all the SP's that are not found on the machine.
    Private Sub mnuSPClean_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSPClean.Click
        Try
            ' Same wiring as Add, without an owner window or reload choice; SPTask.Clean selects
            ' the run.
            Me.sbMain.Visible = True

            _SPSM = New StatesMachines.Views.SPStateMachine

            InStateMachine = True

            _SPSM.GridEX1 = GridEX1

            _SPSM.aDS = aDS

            _SPSM.curSPList = curSPList

            _SPSM.mnuSave = Me.mnuSave

            _SPSM.objSPSelect = objSPSelect

            _SPSM.qPack = basePack

            _SPSM.selectStyle = selectStyle

            _SPSM.smtMain = smtMain

            _SPSM.SPOperation = StatesMachines.Views.SPTask.Clean

            _SPSM.StatusPanel = sbMain

            ' Start comes after every property is set; a throw drops into the catch, which clears
            ' the running flag.
            _SPSM.Start()
        Catch ex As Exception
            ' Publish the exception.
            ExceptionManager.Publish(ex)
            InStateMachine = False
            Me.SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    'Sync all the SP's with the SQL server, from the ones that don't match the sizes.
    Private Sub mnuSPSync_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSPSync.Click
        Try
            ' Same wiring as the Clean handler; SPTask.Sync selects the run.
            Me.sbMain.Visible = True

            _SPSM = New StatesMachines.Views.SPStateMachine

            _SPSM.GridEX1 = GridEX1

            InStateMachine = True

            _SPSM.aDS = aDS

            _SPSM.curSPList = curSPList

            _SPSM.mnuSave = Me.mnuSave

            _SPSM.objSPSelect = objSPSelect

            _SPSM.qPack = basePack

            _SPSM.selectStyle = selectStyle

            _SPSM.smtMain = smtMain

            _SPSM.SPOperation = StatesMachines.Views.SPTask.Sync

            _SPSM.StatusPanel = sbMain

            _SPSM.Start()
        Catch ex As Exception
            ' Publish the exception.
            ExceptionManager.Publish(ex)
            InStateMachine = False
            Me.SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    'Scan the other databases to see which SP's exist.
    Private Sub mnuSPScan_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSPScan.Click
        ' Same wiring as the Clean handler; SPTask.Scan selects the run.
        Try
            Me.sbMain.Visible = True

            _SPSM = New StatesMachines.Views.SPStateMachine

            _SPSM.GridEX1 = GridEX1

            InStateMachine = True

            _SPSM.aDS = aDS

            _SPSM.curSPList = curSPList

            _SPSM.mnuSave = Me.mnuSave

            _SPSM.objSPSelect = objSPSelect

            _SPSM.qPack = basePack

            _SPSM.selectStyle = selectStyle

            _SPSM.smtMain = smtMain

            _SPSM.SPOperation = StatesMachines.Views.SPTask.Scan

            _SPSM.StatusPanel = sbMain

            _SPSM.Start()
        Catch ex As Exception
            ' Publish the exception.
            ExceptionManager.Publish(ex)
            InStateMachine = False
            Me.SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

#End Region

#Region " Table Methods "

    '************************* Table Actions from here on *************************

    Private Function LoadTable(ByRef aTable As TableList) As Boolean
        ' Receives each SqlDbType name in the fdType loop below.
        Dim Mask As String

        'If the load fails then make sure to tell the caller.
        Dim result As Boolean = True

        ' Any exception skips the Return below, so the function ends with its default of False,
        ' which callers read as a failed load.
        Try
            ' Kept so the menu handlers know which table list and connection string are on screen.
            curTBList = aTable

            ' objConfig is kept in a field; mnuTableRemove later uses it to delete fields and
            ' tables.
            objConfig = New ConfigDB(aTable.ConnectionString)

            ' Table 0 holds the configured tables and table 1 holds their fields.
            aDS = objConfig.GetConfigCompleteTablesDS(aTable.ConfigID)

            ' Keys on both tables are set before the relation is added; the relation ties each
            ' field's ConfigTablesID to its parent's IDConfigTables.
            Dim pkcol(1) As DataColumn
            pkcol(0) = aDS.Tables(0).Columns("IDConfigTables")
            aDS.Tables(0).PrimaryKey = pkcol
            pkcol(0) = aDS.Tables(1).Columns("IDConfigFields")
            aDS.Tables(1).PrimaryKey = pkcol
            ' The relation name ConfigTablesID is also the key of the grid's child table, which is
            ' how the remove handler tells a field row from a table row.
            aDS.Relations.Add(New DataRelation("ConfigTablesID", aDS.Tables(0).Columns("IDConfigTables"), aDS.Tables(1).Columns("ConfigTablesID")))

            GridEX1.View = Janus.Windows.GridEX.View.TableView

            ' When LoadLayout returns True, the columns of the saved layout are set up by hand;
            ' otherwise the grid builds its structure from the data.
            If LoadLayout() Then
                If Not GridEX1.Layouts("Table").IsCurrentLayout Then GridEX1.Layouts("Table").IsCurrentLayout = True

                ' Each lookup column below follows the same pattern: drop-down editing, sorting
                ' and grouping by the displayed text, and a value list with ReplaceValues on so
                ' stored numbers show as labels.
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("fdType").EditType = EditType.DropDownList
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("fdType").CompareTarget = ColumnCompareTarget.Text
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("fdType").DefaultGroupInterval = Janus.Windows.GridEX.GroupInterval.Text

                Dim vlfIDType As GridEXValueListItemCollection

                'This code element determines whether the value list is displayed for all members of the column or just those with ReplaceValues set to True
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("fdType").HasValueList = True
                vlfIDType = GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("fdType").ValueList
                vlfIDType.ReplaceValues = True

                'add the value list for the filter options 
                vlfIDType.Clear()
                ' The list comes from the SqlDbType enum itself, and each name is parsed back to
                ' its integer, so a stored 8 shows as Int and picking Int writes 8.
                For Each Mask In System.Enum.GetNames(GetType(SqlDbType))
                    vlfIDType.Add(New GridEXValueListItem(CInt(System.Enum.Parse(GetType(SqlDbType), Mask)), Mask))
                Next


                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("CloneType").EditType = EditType.DropDownList
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("CloneType").CompareTarget = ColumnCompareTarget.Text
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("CloneType").DefaultGroupInterval = Janus.Windows.GridEX.GroupInterval.Text

                'This code element determines whether the value list is displayed for all members of the column or just those with ReplaceValues set to True
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("CloneType").HasValueList = True
                vlfIDType = GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("CloneType").ValueList
                vlfIDType.Clear()
                vlfIDType.ReplaceValues = True
                ' Fixed codes 0 to 7 map stored CloneType numbers to labels; a number not listed
                ' gets no label.
                vlfIDType.Add(New GridEXValueListItem(0, "None"))
                vlfIDType.Add(New GridEXValueListItem(1, "Section Type"))
                vlfIDType.Add(New GridEXValueListItem(2, "Section ID"))
                vlfIDType.Add(New GridEXValueListItem(3, "Definition"))
                vlfIDType.Add(New GridEXValueListItem(4, "Portal"))
                vlfIDType.Add(New GridEXValueListItem(5, "File"))
                vlfIDType.Add(New GridEXValueListItem(6, "Image"))
                vlfIDType.Add(New GridEXValueListItem(7, "Table ID"))

                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("PackType").EditType = EditType.DropDownList
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("PackType").CompareTarget = ColumnCompareTarget.Text
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("PackType").DefaultGroupInterval = Janus.Windows.GridEX.GroupInterval.Text

                'This code element determines whether the value list is displayed for all members of the column or just those with ReplaceValues set to True
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("PackType").HasValueList = True
                vlfIDType = GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("PackType").ValueList
                vlfIDType.Clear()
                vlfIDType.ReplaceValues = True
                ' PackType offers just two codes, 0 for None and 1 for Key.
                vlfIDType.Add(New GridEXValueListItem(0, "None"))
                vlfIDType.Add(New GridEXValueListItem(1, "Key"))

                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("ManageType").EditType = EditType.DropDownList
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("ManageType").CompareTarget = ColumnCompareTarget.Text
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("ManageType").DefaultGroupInterval = Janus.Windows.GridEX.GroupInterval.Text

                'This code element determines whether the value list is displayed for all members of the column or just those with ReplaceValues set to True
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("ManageType").HasValueList = True
                vlfIDType = GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("ManageType").ValueList
                vlfIDType.Clear()
                vlfIDType.ReplaceValues = True
                ' ManageType codes run 0 to 3, e.g. a stored 2 shows as Record Zero.
                vlfIDType.Add(New GridEXValueListItem(0, "Record Ignore"))
                vlfIDType.Add(New GridEXValueListItem(1, "Record Off"))
                vlfIDType.Add(New GridEXValueListItem(2, "Record Zero"))
                vlfIDType.Add(New GridEXValueListItem(3, "Record Delete"))

                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("Release").EditType = EditType.DropDownList
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("Release").CompareTarget = ColumnCompareTarget.Text
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("Release").DefaultGroupInterval = Janus.Windows.GridEX.GroupInterval.Text

                'This code element determines whether the value list is displayed for all members of the column or just those with ReplaceValues set to True
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("Release").HasValueList = True
                vlfIDType = GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("Release").ValueList
                vlfIDType.Clear()
                vlfIDType.ReplaceValues = True
                ' Release offers only -1, 0 and 1 through this list.
                vlfIDType.Add(New GridEXValueListItem(-1, "Remove"))
                vlfIDType.Add(New GridEXValueListItem(0, "Un-Install"))
                vlfIDType.Add(New GridEXValueListItem(1, "Install"))

                'Add in the lookup check.
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("ConfigStylesID").EditType = EditType.DropDownList
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("ConfigStylesID").CompareTarget = ColumnCompareTarget.Text
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("ConfigStylesID").DefaultGroupInterval = Janus.Windows.GridEX.GroupInterval.Text

                'This code element determines whether the value list is displayed for all members of the column or just those with ReplaceValues set to True
                GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("ConfigStylesID").HasValueList = True
                vlfIDType = GridEX1.Tables("ConfigTables").ChildTables("ConfigTablesID").Columns("ConfigStylesID").ValueList

                vlfIDType.Clear()

                vlfIDType.ReplaceValues = True

                ' Code 0 stands for a field with no style and is added before the real styles are
                ' appended.
                vlfIDType.Add(New GridEXValueListItem(0, "<Not Set>"))

                ' First get a DataReader
                Dim sr As SqlClient.SqlDataReader

                ' Styles are read for the same ConfigID as the tables, so the list offers only
                ' that configuration's styles.
                sr = objConfig.GetConfigStylesSR(aTable.ConfigID)

                Try
                    ' A reader that is Nothing or has no rows leaves just the <Not Set> entry.
                    If Not sr Is Nothing AndAlso sr.HasRows Then
                        Do While (sr.Read())
                            ' Each style row adds its IDConfigStyles as the value and its Title as
                            ' the label.
                            vlfIDType.Add(New GridEXValueListItem(CInt(sr.Item("IDConfigStyles")), CStr(sr.Item("Title"))))
                        Loop
                    End If
                Finally
                    ' The reader is closed even when adding an item throws, before the exception
                    ' reaches the outer catch.
                    If Not sr Is Nothing Then sr.Close()
                End Try

                ' Clone belongs to the parent table, unlike the field columns set up above.
                GridEX1.Tables("ConfigTables").Columns("Clone").EditType = EditType.DropDownList
                GridEX1.Tables("ConfigTables").Columns("Clone").CompareTarget = ColumnCompareTarget.Text
                GridEX1.Tables("ConfigTables").Columns("Clone").DefaultGroupInterval = Janus.Windows.GridEX.GroupInterval.Text

                vlfIDType = GridEX1.Tables("ConfigTables").Columns("Clone").ValueList

                vlfIDType.ReplaceValues = True

                vlfIDType.Clear()

                ' Codes run -2 to 3; for example, a stored 3 shows as Shallow/Deep.
                vlfIDType.Add(New GridEXValueListItem(-2, "Never"))
                vlfIDType.Add(New GridEXValueListItem(-1, "System"))
                vlfIDType.Add(New GridEXValueListItem(0, "Ignore"))
                vlfIDType.Add(New GridEXValueListItem(1, "Shallow"))
                vlfIDType.Add(New GridEXValueListItem(2, "Deep"))
                vlfIDType.Add(New GridEXValueListItem(3, "Shallow/Deep"))

                ' Binding goes through the layout so the column set-up above stays in force.
                GridEX1.Layouts("Table").SetDataBinding(aDS, aDS.Tables(0).TableName)

            Else
                ' Without a layout, the grid binds straight to table 0 and RetrieveStructure
                ' builds the columns from the bound data.
                GridEX1.SetDataBinding(aDS, aDS.Tables(0).TableName)
                GridEX1.RetrieveStructure(True)
                ' The child table is pointed at the relation by name so that field rows hang under
                ' their table.
                GridEX1.RootTable.ChildTables(0).DataMember = "ConfigTablesID"

            End If

            ' Hierarchical display shows each table's fields beneath it.
            GridEX1.Hierarchical = True

            GridEX1.Refresh()

            ' Multiple selection lets the sync and remove handlers act on several rows at once.
            GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection

            GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.Default

            ' The root table copies the grid's edit setting.
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            ' Reached only when every step above succeeded.
            Return result
        Catch ex As Exception
            ' Publish the exception.
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function

    ''' <summary>
    ''' Hands a table sync to a new TableStateMachine after the user confirms and chooses whether
    ''' ordinal positions get fixed.
    ''' </summary>
    Private Sub mnuTableSync_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTableSync.Click
        Dim fixOrdinalPosition As Boolean
        Try
            ' Only a selection collection that is Nothing stops here; an empty one passes on.
            If GridEX1.SelectedItems Is Nothing Then
                MessageBox.Show(Me, "Select a table before trying to sync one.", "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuTableRemove.Enabled = False
            Else
                ' A No ends the handler before the flag is set or anything runs.
                If MessageBox.Show("Are you sure you want to sync the table?", "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub
                ' Only a Yes turns on fixOrdinalPosition, which the machine receives below.
                If MessageBox.Show("Do you want to fix ordinal postion in out-of-date SQL server records?", "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then fixOrdinalPosition = True
                Me.sbMain.Visible = True

                ' Set before Start; this handler clears it only if starting throws.
                InStateMachine = True

                _TableSM = New StatesMachines.Views.TableStateMachine

                ' The machine gets the list that LoadTable stored, so a table list has to be
                ' loaded first.
                _TableSM.curTBList = curTBList

                _TableSM.fixOrdinalPosition = fixOrdinalPosition

                _TableSM.GridEX1 = GridEX1

                _TableSM.objSPSelect = objSPSelect

                _TableSM.qPack = basePack

                _TableSM.TableOperation = StatesMachines.Views.TableTask.Sync

                _TableSM.smtMain = smtMain

                _TableSM.StatusPanel = sbMain

                ' Start comes after every property is set; a throw lands in the catch, which
                ' clears the flag.
                _TableSM.Start()
            End If
        Catch ex As Exception
            ' Publish the exception.
            ExceptionManager.Publish(ex)
            InStateMachine = False
            Me.SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    ''' <summary>
    ''' Syncs the fields of each selected table directly through BaseClass, then bumps the parent
    ''' configuration's version, saves it and reloads the grid.
    ''' </summary>
    Private Sub mnuTableSyncFields_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTableSyncFields.Click

        ' reload turns True as soon as one table syncs, so a single success is enough to trigger
        ' the save and reload.
        Dim reload, fixOrdinalPosition As Boolean
        Try
            If GridEX1.SelectedItems Is Nothing Then
                MessageBox.Show(Me, "Select a table before trying to sync one.", "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuTableRemove.Enabled = False
            Else
                If MessageBox.Show("Are you sure you want to sync the table?", "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub
                If MessageBox.Show("Do you want to fix ordinal postion in out-of-date SQL server records?", "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then fixOrdinalPosition = True
                ' Progress text is shown before the loop, since the syncs run on this thread.
                SetCaptionBar("Syncing fields...", EventLogEntryType.Information, False, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                Dim si As GridEXSelectedItem

                For Each si In GridEX1.SelectedItems

                    Dim row As GridEXRow = si.GetRow

                    ' A fresh BaseClass per row, pointed at the loaded list's connection; this
                    ' replaces the form's basePack, which the state machines also receive.
                    basePack = New BaseClass

                    basePack.ConnectionString = curTBList.ConnectionString

                    ' The row's IDConfigTables names the table to sync; a failure is reported and
                    ' the loop moves on to the next row.
                    If Not basePack.SyncField(CInt(row.Cells("IDConfigTables").Value), fixOrdinalPosition) Then
                        SetCaptionBar(CStr("Failed to sync fields for table: " & row.Cells("Title").Value), EventLogEntryType.Error, False, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Else
                        reload = True
                    End If
                Next

                If reload Then

                    ' CanEdit is raised only around the version change and save, and lowered again
                    ' afterwards whether or not the save worked.
                    curTBList.Parent.CanEdit = True
                    ' All three parts go up by one, e.g. 2.3.4 becomes 3.4.5; removal below raises
                    ' only Revision.
                    curTBList.Parent.Major += 1
                    curTBList.Parent.Minor += 1
                    curTBList.Parent.Revision += 1

                    ' The grid reloads only after a successful save, so what is shown matches the
                    ' saved configuration.
                    If Not curTBList.Parent.Save(True, True) Then
                        SetCaptionBar("Failed to save configuration change.", EventLogEntryType.Error, False, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Else
                        'We have saved it so now reload the Table datastore.
                        If LoadTable(curTBList) Then
                            SetCaptionBar("The tables fields have been synced successfully.", EventLogEntryType.SuccessAudit, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            SetCaptionBar("The tables fields failed to sync successfully after delete.", EventLogEntryType.Error, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        End If
                    End If
                    curTBList.Parent.CanEdit = False
                End If
            End If
        Catch ex As Exception
            ' Publish the exception.
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try

    End Sub

    'Remove the tables from a configuration.
    Private Sub mnuTableRemove_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTableRemove.Click
        ' Set once any record row is deleted; rows of other types never set it.
        Dim reload As Boolean
        Try
            If GridEX1.SelectedItems Is Nothing Then
                MessageBox.Show(Me, "Select a table before trying to remove one.", "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuTableRemove.Enabled = False
            Else
                If MessageBox.Show("Are you sure you want to remove the table?", "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub

                ' The selection is copied first so the deletes below work from a fixed snapshot
                ' instead of the live selection; Hashtable values come back in no set order, and
                ' rows are deleted in that order.
                Dim selectedItems As Hashtable

                selectedItems = New Hashtable

                Dim si As GridEXSelectedItem

                For Each si In GridEX1.SelectedItems
                    selectedItems.Add(si, si.GetRow)
                Next

                For Each row As GridEXRow In selectedItems.Values
                    ' Only record rows are deleted; other row types are skipped.
                    If row.RowType = RowType.Record Then
                        ' Rows in the child table keyed by the relation name are fields; all
                        ' others are tables.
                        If row.Table.Key = "ConfigTablesID" Then 'is a field.
                            objConfig.DeleteConfigFields(CInt(row.Cells("IDConfigFields").Value))
                        Else
                            ' A table known to curTBList is removed through it; otherwise it is
                            ' deleted straight from the database through objConfig.
                            If curTBList.IsExist(row.Cells("IDConfigTables").Value) Then
                                curTBList.DeleteTable(row.Cells("IDConfigTables").Value)
                            Else
                                objConfig.DeleteConfigTables(CInt(row.Cells("IDConfigTables").Value))
                            End If
                        End If

                        'Remove the object from the datarow collection.
                        CType(row.DataRow, DataRowView).Delete()

                        ' The row has also left aDS, so the grid stops showing it even before the
                        ' reload.
                        reload = True
                    End If
                Next

                If reload Then
                    'Increment the version number by one revision.
                    curTBList.Parent.CanEdit = True
                    ' Only Revision goes up here, e.g. 2.3.4 becomes 2.3.5.
                    curTBList.Parent.Revision += 1

                    ' The grid reloads only after the version change has been saved.
                    If Not curTBList.Parent.Save(True, True) Then
                        SetCaptionBar("Failed to save configuration change.", EventLogEntryType.Error, False, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Else
                        'We have saved it so now reload the Table datastore.
                        If LoadTable(curTBList) Then
                            SetCaptionBar("The table/field deleted successfully.", EventLogEntryType.SuccessAudit, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            SetCaptionBar("The table/field failed to load successfully after delete.", EventLogEntryType.Warning, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        End If
                    End If
                    ' Edit rights are dropped again after the save attempt, whatever its outcome.
                    curTBList.Parent.CanEdit = False
                End If
            End If
        Catch ex As Exception
            ' Publish the exception.
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

#End Region


#End Region


End Class
