' Handles the pView form's actions for three views: tables, module definitions and configuration
' dependencies. The table add, stored-procedure scan and dependency scan actions copy shared form
' state (grid, status bar, menu, basePack) into a new TableStateMachine and start it, setting
' InStateMachine first. Table validation and ID auto-linking run in place over curTBList. The
' module and dependency loaders fill the form-level aDS, bind it to a named grid layout and turn
' on editing, and the delete and update actions write through ModulesDB and ConfigDB. Each handler
' catches its own errors, publishes them through ExceptionManager and reports them with
' SetCaptionBar.
Imports beldaVan.Data
Imports System.ComponentModel

Imports beldaVan.Factory
Imports Infragistics.Win.UltraWinMaskedEdit

Imports beldaVan.Extensions.Rules
Imports beldaVan.Factory.Configuration

Imports System.Reflection
Imports beldaVan.Service.Interface.StatesMachines
Imports beldaVan.Service.Interface.StatesMachines.Views

Imports System.Security.Cryptography
Imports PriteLix.helplogik

Partial Public Class pView

    Inherits System.Windows.Forms.Form

#Region "Table Manager"

    ''' <summary>
    ''' Starts an add-table run on the state machine. The user's answer to the reload question is
    ''' stored in ReloadTables, and the state machine does the rest after Start.
    ''' </summary>
    Private Sub mnuTableAdd_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTableAdd.Click
        Dim objTable As ItemSelect
        Dim objOwner As Windows.Forms.IWin32Window
        Try
            objTable = New ItemSelect
            Dim lReload As Boolean = False
            ' A listener may supply the owner window for the dialogs. If none does, the form
            ' itself is used.
            RaiseEvent RequestOwner(objOwner)
            If objOwner Is Nothing Then objOwner = Me

            If MessageBox.Show("Do you want to reload table list?", _
                               "Table Manager", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then lReload = True
            sbMain.Visible = True
            ' Set before the state machine is built and started. Inside this method it is cleared
            ' only when an exception is caught.
            InStateMachine = True

            ' Every run builds a new state machine. It shares the form's table list, grid, menu
            ' and status bar rather than holding its own, so it works on what the user is viewing.
            _TableSM = New TableStateMachine
            _TableSM.curTBList = curTBList
            _TableSM.GridEX1 = GridEX1
            _TableSM.objSPSelect = objSPSelect
            ' Here the new ItemSelect goes to objTableSelect, and the form's existing objSPSelect
            ' is passed on unchanged.
            _TableSM.objTableSelect = objTable
            _TableSM.ownerWindow = objOwner
            _TableSM.qPack = basePack
            _TableSM.ReloadTables = lReload
            _TableSM.TableOperation = TableTask.Add
            _TableSM.smtMain = smtMain
            _TableSM.StatusPanel = sbMain
            _TableSM.Start()
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            InStateMachine = False
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a scan for stored procedures tied to tables. Unlike the add action it replaces
    ''' basePack with a new BaseClass, gives the new ItemSelect to objSPSelect, and leaves
    ''' ReloadTables unset.
    ''' </summary>
    Private Sub mnuTableSPScan_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTableSPScan.Click
        Dim objTable As New ItemSelect
        Dim objOwner As Windows.Forms.IWin32Window
        Try
            basePack = New beldaVan.NordeFen.BaseClass
            RaiseEvent RequestOwner(objOwner)
            If objOwner Is Nothing Then objOwner = Me
            ' When the grid reports no selection, the menu item is disabled and the method returns
            ' before any state machine is created.
            If GridEX1.SelectedItems Is Nothing Then
                MessageBox.Show(Me, "Select a table before trying to locate stored procedures for it.", _
                                "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuTableSPScan.Enabled = False
                Exit Sub
            End If
            ' The last argument differs from the error calls, and this message is shown before the
            ' long-running work starts.
            SetCaptionBar("Preparing table list from database. Please wait...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
            sbMain.Visible = True
            InStateMachine = True
            _TableSM = New TableStateMachine
            _TableSM.curTBList = curTBList
            _TableSM.GridEX1 = GridEX1
            _TableSM.objSPSelect = objTable
            _TableSM.ownerWindow = objOwner
            _TableSM.qPack = basePack
            _TableSM.TableOperation = TableTask.Scan
            _TableSM.smtMain = smtMain
            _TableSM.StatusPanel = sbMain
            _TableSM.Start()
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            InStateMachine = False
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    ''' <summary>
    ''' Checks every table in curTBList for structural problems and collects the findings, keyed by
    ''' table name, in atList. The findings are shown in a Warnings window, or a success caption is
    ''' shown when there are none.
    ''' </summary>
    Private Sub mnuTableValidate_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTableValidate.Click
        Try
            Dim lDefault As Boolean
            Dim atList As New Hashtable
            Dim aTable As Table
            Dim tField As Field
            Dim strError As String
            Dim lID As Boolean
            Dim lPri As Boolean
            Dim lCanNull As Boolean
            Dim strErr As String, strKey As String
            Dim tWarnings As Warnings

            ' The per-field default and null checks run only when the user answers Yes.
            If MessageBox.Show("Do you want to show 'possible default' warnings?", _
                               "Table Manager", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then lDefault = True

            ' A failed reload only produces a warning. Validation still runs on whatever curTBList
            ' holds at that point.
            If Not curTBList.Reload("Reloading table references...") Then
                SetCaptionBar("The table failed to reload successfully before validating.", _
                                EventLogEntryType.Warning, False, "Tables Manager", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            End If

            For Each aTable In curTBList
                ' Per-table flags, reset for each table: lID is set if any field is an identity,
                ' lPri if any field has Primary > 0, and lCanNull if one of those primary fields
                ' allows null.
                strError = ""
                lID = False
                lPri = False
                lCanNull = False
                For Each tField In aTable
                    If tField.Identity Then lID = True
                    If tField.Primary > 0 Then
                        lPri = True
                        If tField.CanBeNull Then lCanNull = True
                    End If
                    ' Add table null/default value checks for non-primary/identity fields
                    ' ========================================================
                    If Not tField.Identity And tField.Primary = 0 Then
                        If lDefault Then
                            Select Case tField.DataType
                                ' Binary, image, GUID, timestamp and variant columns are skipped
                                ' because a default value is not expected for them.
                                Case SqlDbType.Binary, SqlDbType.Image, SqlDbType.UniqueIdentifier, SqlDbType.Timestamp, _
                                     SqlDbType.VarBinary, SqlDbType.Variant
                                    'Skipping
                                Case Else
                                    ' A field that is not nullable and has an empty DefaultValue
                                    ' gets a "require a default value" line. A nullable field gets
                                    ' an "is null" line. Each line is indented five spaces.
                                    If Not tField.CanBeNull And tField.DefaultValue = "" Then
                                        strError = strError & "     " & tField.Name & " require a default value" & vbCrLf
                                    ElseIf tField.CanBeNull Then
                                        strError = strError & "     " & tField.Name & " is null" & vbCrLf
                                    End If
                            End Select
                        End If
                    End If
                Next

                strErr = ""
                If Not lID Then strErr = "Missing Identity field, "
                If Not lPri Then
                    If Not lPri Then strErr = strErr & "Missing Primary field, "
                End If
                ' lCanNull can only be set when a primary field exists, so this message never
                ' appears together with "Missing Primary field".
                If lCanNull Then strErr = strErr & "Pimary should not allow null"
                ' Each "Missing" message ends with ", ". For example, "Missing Identity field,
                ' Missing Primary field, " becomes "Missing Identity field, Missing Primary
                ' field".
                If strErr.EndsWith(", ") Then strErr = strErr.Remove(strErr.Length - 2, 2)

                If strErr.Length > 0 Or strError.Length > 0 Then
                    ' When there are field lines, the table-level text is indented and placed
                    ' above them. When only table-level problems exist, that text is stored
                    ' without indentation.
                    If strError.Length > 0 Then strErr = "     " & strErr & vbCrLf & strError
                    strKey = aTable.Name
                    ' If two tables share a name, only the first table's findings are kept.
                    If Not atList.ContainsKey(strKey) Then
                        atList.Add(strKey, strErr)
                    End If
                End If
            Next
            If atList.Count > 0 Then
                tWarnings = New Warnings
                ' Builds the window text as the table name on one line, followed by its findings,
                ' for each entry in atList.
                For Each sKey As String In atList.Keys
                    strErr = sKey
                    tWarnings.txtWarnings.Text = tWarnings.txtWarnings.Text & strErr & vbCrLf & atList(strErr) & vbCrLf
                Next
                tWarnings.Show()
                SetCaptionBar("Review possible issues", EventLogEntryType.Warning, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            Else
                SetCaptionBar("The table/field passed validation successfully.", EventLogEntryType.SuccessAudit, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    ''' <summary>
    ''' Links fields whose names end in "ID" to ID fields of tables in every configuration. For
    ''' example, a field named CustomerID is matched to a field named IDCustomer, and the match sets
    ''' CanEdit and ConfigFieldsID. Each link is recorded in curString for a summary window.
    ''' </summary>
    Private Sub mnuTableAutoID_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuTableAutoID.Click
        Try
            Dim lMatchE As Boolean
            Dim lPartial As Boolean
            Dim tField As Field
            Dim aTable As Table
            Dim strID As String
            Dim curString As String = ""
            Dim aConfig As beldaVan.Factory.Configuration.Configuration
            Dim aModField As Field
            Dim aModTable As Table
            Dim tWarnings As Warnings

            ' A Yes answer also re-examines fields that already have a ConfigFieldsID, so existing
            ' links can be replaced.
            If MessageBox.Show("Do you want to auto-change existing values?", _
                               "Table Manager", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then lMatchE = True

            ' A Yes answer enables suffix matching, which the user confirms one match at a time.
            If MessageBox.Show("Do you want to match partial fields?", _
                   "Table Manager", _
                   MessageBoxButtons.YesNo, _
                   MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then lPartial = True


            If Not curTBList.Reload("Reloading table references...") Then
                SetCaptionBar("The table failed to reload successfully before validating.", _
                                EventLogEntryType.Warning, False, "Tables Manager", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            End If

            For Each aTable In curTBList
                For Each tField In aTable
                    ' In VB, And binds tighter than Or. The test passes when re-linking is enabled
                    ' and the field is already linked, or when the field is unlinked and its name
                    ' ends in "ID".
                    If lMatchE And tField.ConfigFieldsID <> 0 Or _
                       tField.ConfigFieldsID = 0 And tField.Name.EndsWith("ID") Then
                        ' Removes the trailing two characters. For example, "CustomerID" gives
                        ' strID = "Customer".
                        strID = tField.Name.Substring(0, tField.Name.Length - 2)
                        ' The list's grandparent is walked as a collection of configurations, so
                        ' candidates come from every table of every configuration, not only the
                        ' current one.
                        For Each aConfig In curTBList.Parent.Parent
                            For Each aModTable In aConfig.Tables
                                For Each aModField In aModTable
                                    If aModField.Name.StartsWith("ID") Then
                                        ' An exact match needs "ID" plus strID. For example,
                                        ' "IDCustomer" matches "CustomerID".
                                        If aModField.Name = "ID" & strID Then
                                            ' Found a match
                                            tField.CanEdit = True
                                            tField.ConfigFieldsID = aModField.ID
                                            curString = curString & _
                                                        "     " & _
                                                        tField.Name & _
                                                        " is linked to " & _
                                                        aModField.Name & _
                                                        vbCrLf
                                        ElseIf lPartial Then
                                            ' Partial match: the candidate name without its
                                            ' leading "ID", plus "ID", must end the field name.
                                            ' For example, candidate "IDCust" gives "CustID",
                                            ' which matches field "MainCustID". The link is made
                                            ' only if the user confirms it.
                                            If tField.Name.EndsWith(aModField.Name.Substring(2, _
                                                                                             aModField.Name.Length - 2) & _
                                                                                             "ID") Then
                                                ' This dialog can appear once for every matching
                                                ' candidate in every configuration, so one field may
                                                ' be asked about, and linked, more than once. The
                                                ' last confirmed link wins.
                                                If MessageBox.Show("Is this valid match?" & vbCr & _
                                                                vbCr & tField.Name & " is linked to " & aModField.Name, _
                                                                "Aggresive match", _
                                                                MessageBoxButtons.YesNo, _
                                                                MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                                    'Ask if we found match
                                                    ' Found a match
                                                    tField.CanEdit = True
                                                    tField.ConfigFieldsID = aModField.ID
                                                    curString = curString & _
                                                                "     " & _
                                                                tField.Name & _
                                                                " is linked to " & _
                                                                aModField.Name & _
                                                                vbCrLf
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        Next
                    End If
                Next
            Next
            ' Results are saved and the grid is reloaded only if at least one link was made. The
            ' success caption below is shown either way.
            If curString.Length > 0 Then
                tWarnings = New Warnings
                tWarnings.txtWarnings.Text = curString
                tWarnings.Show()
                ' Writes the changed ConfigFieldsID and CanEdit values back before LoadTable
                ' refreshes the grid from the list.
                curTBList.Save()
                LoadTable(curTBList)
            End If
            SetCaptionBar("The table/field auto-link completed successfully.", EventLogEntryType.SuccessAudit, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub
#End Region

#Region "MODULE DEFINITION Manager"

    ''' <summary>
    ''' The module definition list that is currently loaded. LoadModuleDef sets it, and the delete
    ''' action reads its connection string and membership.
    ''' </summary>
    Private curMFList As ModuleDefList

    ''' <summary>
    ''' Loads the module definitions of aModule's configuration into the form-level aDS and binds
    ''' them to the "ModuleDef" grid layout. Returns True only when no exception occurs, because
    ''' lValue is never changed from True.
    ''' </summary>
    Private Function LoadModuleDef(ByRef aModule As ModuleDefList) As Boolean
        LoadModuleDef = False
        Dim lValue As Boolean = True
        Dim objConfig As ConfigDB
        Dim objModules As ModulesDB
        Dim vColumn(1) As DataColumn

        Try
            curMFList = aModule
            objConfig = New ConfigDB(curMFList.ConnectionString)
            objModules = New ModulesDB(curMFList.ConnectionString)
            ' aDS is shared with the other loaders, so each load replaces the data the grid was
            ' showing.
            aDS = objModules.GetModuleDefByConfigDS(aModule.ConfigID, True)
            vColumn(0) = aDS.Tables(0).Columns("IDModuleDef")
            aDS.Tables(0).PrimaryKey = vColumn


            GridEX1.View = Janus.Windows.GridEX.View.TableView

            ' With a saved layout, the ConfigTablesID column becomes a dropdown whose list is
            ' built below. Without one, RetrieveStructure builds plain columns from the current
            ' data source and no dropdown list is set up.
            If LoadLayout() Then
                If Not GridEX1.Layouts("ModuleDef").IsCurrentLayout Then GridEX1.Layouts("ModuleDef").IsCurrentLayout = True
                GridEX1.Tables("ModuleDefinitions").Columns("ConfigTablesID").EditType = Janus.Windows.GridEX.EditType.DropDownList
                GridEX1.Tables("ModuleDefinitions").Columns("ConfigTablesID").CompareTarget = Janus.Windows.GridEX.ColumnCompareTarget.ValueList
                GridEX1.Tables("ModuleDefinitions").Columns("ConfigTablesID").DefaultGroupInterval = Janus.Windows.GridEX.GroupInterval.Text
                Dim aList As Janus.Windows.GridEX.GridEXValueListItemCollection
                aList = GridEX1.Tables("ModuleDefinitions").Columns("ConfigTablesID").ValueList
                ' The list is cleared and rebuilt on every load. ReplaceValues makes the grid show
                ' the title text in place of the stored ID, and the entry for 0 gives unset rows a
                ' "<Not Set>" label.
                aList.Clear()
                aList.ReplaceValues = True
                aList.Add(New Janus.Windows.GridEX.GridEXValueListItem(0, "<Not Set>"))

                ' Each configuration table row adds one item mapping IDConfigTables to Title. The
                ' Finally block closes the reader even if reading fails part way through.
                Dim objReader As SqlClient.SqlDataReader = objConfig.GetConfigTablesSR(-1)
                Try
                If Not objReader Is Nothing Then
                    If objReader.HasRows Then
                        While objReader.Read
                            aList.Add(New Janus.Windows.GridEX.GridEXValueListItem(CInt(objReader("IDConfigTables")), CStr(objReader("Title"))))
                        End While
                    End If
                End If
                Finally
                If objReader Is Nothing = False Then objReader.Close()
                End Try
                ' Binding is done after the value list is filled, so the column can show titles as
                ' soon as the data appears.
                GridEX1.Layouts("ModuleDef").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If
            GridEX1.Refresh()

            GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit
            LoadModuleDef = lValue

        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Module Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the selected module definitions. A definition held in curMFList is removed from that
    ''' list, and any other definition is deleted directly through ModulesDB. In both cases the grid
    ''' row is then deleted.
    ''' </summary>
    Private Sub mnuModuleDelete_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuModuleDelete.Click
        'NOTES: Deleting the Module and if it is part of a Configuration consequently
        Try
            If GridEX1.SelectedItems Is Nothing Then
                MessageBox.Show(Me, "Select a module before trying to delete one.", _
                                "Module Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuModuleDelete.Enabled = False
                Exit Sub
            End If

            If MessageBox.Show("Are you sure you want to delete the module?", _
                               "Module Manager", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then Exit Sub

            ' The selection is copied into a Hashtable before any row is deleted. This keeps the
            ' deletes below from changing the collection being looped over.
            Dim toDelete As New Hashtable
            For Each objGridEXRowItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                toDelete.Add(objGridEXRowItem, objGridEXRowItem.GetRow())
            Next
            Dim objModules As ModulesDB = New ModulesDB(curMFList.ConnectionString)

            For Each objGridItm As Janus.Windows.GridEX.GridEXRow In toDelete.Values
                ' Only record rows are processed, so group and other non-data rows in the
                ' selection are ignored.
                If objGridItm.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If curMFList.IsExist(objGridItm.Cells("IDModuleDef").Value) Then
                        If (curMFList.RemoveModuleDef(CInt(objGridItm.Cells("IDModuleDef").Value))) Then
                        End If
                    Else
                        objModules.DeleteModuleDef(CInt(objGridItm.Cells("IDModuleDef").Value))
                    End If
                    ' Deletes the bound DataRowView, which marks the row as deleted in aDS.
                    CType(objGridItm.DataRow, DataRowView).Delete()
                End If
            Next

        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Module Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    Private Sub mnuModuleAdd_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuModuleAdd.Click
    End Sub
#End Region

#Region "DEPENDENCY Manager"
    ''' <summary>
    ''' The dependency list that is currently loaded. The scan and update actions read its
    ''' ConnectionString and ConfigID.
    ''' </summary>
    Private curDPList As DependList

    ''' <summary>
    ''' Loads the dependencies of aDepend's configuration into aDS, keyed on IDConfigDepend, and
    ''' binds them to the "Depend" layout. If there is no layout, the grid takes its structure from
    ''' the data. The result is True unless an exception occurs.
    ''' </summary>
    Private Function LoadDepend(ByRef aDepend As DependList) As Boolean
        LoadDepend = False
        Dim lValue As Boolean = True
        Dim vColumn(1) As DataColumn
        Dim objConfig As ConfigDB

        Try
            ' Stores the connection string in the form-level curString. This is a different
            ' variable from the local one of the same name in the auto-link handler.
            curString = aDepend.ConnectionString
            objConfig = New ConfigDB(curString)
            aDS = objConfig.GetConfigDependDS(aDepend.ConfigID)
            vColumn(0) = aDS.Tables(0).Columns("IDConfigDepend")
            aDS.Tables(0).PrimaryKey = vColumn
            GridEX1.View = Janus.Windows.GridEX.View.TableView

            If LoadLayout() Then
                If Not GridEX1.Layouts("Depend").IsCurrentLayout Then GridEX1.Layouts("Depend").IsCurrentLayout = True
                GridEX1.Layouts("Depend").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                Me.GridEX1.RetrieveStructure()
            End If
            GridEX1.Refresh()
            GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit
            LoadDepend = lValue
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "Depend Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function

#End Region

#Region "Dependencies"

    ''' <summary>
    ''' Starts a dependency scan for the current configuration. It gives the state machine a new
    ''' BaseClass that uses the dependency list's connection string, along with a new form-level
    ''' Warnings window for its output.
    ''' </summary>
    Private Sub mnuDependScan_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuDependScan.Click
        Dim objOwner As Windows.Forms.IWin32Window
        Try
            RaiseEvent RequestOwner(objOwner)
            If objOwner Is Nothing Then objOwner = Me


            basePack = New beldaVan.NordeFen.BaseClass()
            basePack.ConnectionString = curDPList.ConnectionString

            tWarnings = New Warnings
            sbMain.Visible = True
            InStateMachine = True
            _TableSM = New TableStateMachine

            _TableSM.ConfigID = curDPList.ConfigID
            _TableSM.winWarnings = tWarnings
            _TableSM.qPack = basePack
            _TableSM.TableOperation = TableTask.Depends
            _TableSM.smtMain = smtMain
            _TableSM.StatusPanel = sbMain
            _TableSM.Start()

        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            InStateMachine = False
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes each dependency row of a configuration. Version numbers (cMajor, cMinor, cRev) and
    ''' Description are taken from the configuration that the dependency points to, while the row's
    ''' own title, name, qpGUID and notes are written back as read. The caller must set the
    ''' form-level objConfig before calling this method.
    ''' </summary>
    Private Function UpdateDepends(ByVal IDConfig As Integer) As Boolean
        ' The result starts True and is set False when an exception is caught. Failures are also
        ' published and shown in the caption bar.
        UpdateDepends = True
        Try
            Dim objReader As SqlClient.SqlDataReader
            objReader = objConfig.GetConfigDependSR(IDConfig)
            Try

            If Not objReader Is Nothing Then
                If objReader.HasRows Then
                    While objReader.Read
                        Dim objReader2 As SqlClient.SqlDataReader
                        ' A second reader fetches the referenced configuration while the outer
                        ' reader is still open. Each reader is closed in its own Finally block.
                        objReader2 = objConfig.GetSingleConfig(CInt(objReader("IDConfig")))
                        Try
                        If objReader2 Is Nothing = False Then
                            ' If the referenced configuration returns no row, that dependency is
                            ' left unchanged and the loop moves on.
                            If objReader2.Read Then
                                objConfig.UpdateConfigDepend(CInt(objReader("IDConfigDepend")), CInt(objReader("ConfigID")), CStr(objReader("Title")), _
                                                            CStr(objReader("Name")), CStr(objReader("qpGUID")), CInt(objReader2("cMajor")), _
                                                            CInt(objReader2("cMinor")), CInt(objReader2("cRev")), CStr(objReader2("Description")), CStr(objReader("Notes")))

                            End If

                        End If
                        Finally
                        If Not objReader2 Is Nothing Then objReader2.Close()
                        End Try
                    End While
                End If
            End If
            Finally
            If Not objReader Is Nothing Then objReader.Close()
            End Try
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            UpdateDepends = False
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function

    ''' <summary>
    ''' Creates objConfig for UpdateDepends, updates every dependency, and reloads the grid. The
    ''' tree is refreshed only when both steps succeed, and each failure gets its own warning
    ''' caption.
    ''' </summary>
    Private Sub mnuDependUpdate_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuDependUpdate.Click
        Try
            objConfig = New ConfigDB(curDPList.ConnectionString)
            If UpdateDepends(curDPList.ConfigID) Then
                If LoadDepend(curDPList) Then
                    SetCaptionBar("The dependency has been added successfully.", EventLogEntryType.SuccessAudit, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    RaiseEvent RefreshTree(True, lastObject, False)
                Else
                    SetCaptionBar("The dependency failed to load successfully after update.", _
                                    EventLogEntryType.Warning, True, "Dependency Manager", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                End If
            Else
                SetCaptionBar("The dependency failed to update successfully.", _
                                EventLogEntryType.Warning, True, "Dependency Manager", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub
#End Region

End Class
