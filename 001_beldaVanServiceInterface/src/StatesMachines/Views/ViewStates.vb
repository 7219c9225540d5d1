' Carries out one table-management task for TableStateMachine and then finishes:
' stateInitTableService picks the task from Machine.TableOperation, runs it, and always moves on
' to stateEndTableService. While it runs, every item in Machine.smtMain is disabled, and the items
' are enabled again afterward whatever the outcome. Sync refreshes field definitions and raises
' the configuration version. Scan offers unknown stored procedures for the tables selected in
' GridEX1, Depends lists dependency warnings in a dialog, and Add lets the user pick tables from
' every configuration and adds them to the current list. The tasks share the machine's fields,
' chiefly curTBList, qPack and the selection dialogs; ScanTables and ScanDepends use Machine.qPack
' without creating it, so it must already be set.
Imports Ralnorix.StateCoder
Imports beldaVan.NordeFen
Imports beldaVan.Factory
Imports beldaVan.Factory.Configuration
Imports beldaVan.NordeFen.Pack
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace StatesMachines.Views

#Region "Initial State"
    <InitialState()> Friend Class stateInitTableService
        Inherits State

        ''' <summary>
        ''' Returns the base Machine cast to TableStateMachine so the tasks can reach its fields and
        ''' dialogs; the cast throws under any other machine type.
        ''' </summary>
        Protected Overloads ReadOnly Property Machine() As TableStateMachine
            Get
                Return CType(MyBase.Machine, TableStateMachine)
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            ' The outer Try makes sure an exception from any task is published, after which the
            ' re-enable loop and NextState still run.
            Try
                ' Disabling sits in its own Try, so a failure to disable an item is only published
                ' and the chosen task still runs.
                Try
                    Dim item As Xceed.SmartUI.SmartItem
                    For Each item In Machine.smtMain.Items
                        item.Enabled = False
                    Next
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                End Try
                Dim LostFocus As Boolean
                Machine.IsProgress(0, "", 1, False)

                ' Each case shows a starting caption, runs its task, then calls SendEnd with the
                ' task's result before replacing the caption with a success or failure message. A
                ' TableOperation value outside these four cases runs nothing but still re-enables
                ' the items and ends.
                Select Case Machine.TableOperation
                    Case TableTask.Sync
                        Machine.SetCaptionBar("Syncing tables...", EventLogEntryType.Information, False, _
                            "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                        If SyncTables() Then
                            Machine.SendEnd(True, LostFocus)
                            Machine.SetCaptionBar("Sync successful", EventLogEntryType.SuccessAudit, False, "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            Machine.SendEnd(False, False)
                            Machine.SetCaptionBar("Sync failed", EventLogEntryType.FailureAudit, False, "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        End If
                    Case TableTask.Scan
                        Machine.SetCaptionBar("Scanning tables...", EventLogEntryType.Information, False, _
                            "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                        If ScanTables() Then
                            Machine.SendEnd(True, LostFocus)
                            Machine.SetCaptionBar("Scan successful", EventLogEntryType.SuccessAudit, False, "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            Machine.SendEnd(False, False)
                            Machine.SetCaptionBar("Scan failed", EventLogEntryType.FailureAudit, False, "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        End If
                    Case TableTask.Depends
                        Machine.SetCaptionBar("Scanning dependency data...", EventLogEntryType.Information, False, _
                            "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                        If ScanDepends() Then
                            Machine.SendEnd(True, False)
                            Machine.SetCaptionBar("Scan successful", EventLogEntryType.SuccessAudit, False, "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            Machine.SendEnd(False, False)
                            Machine.SetCaptionBar("Scan failed", EventLogEntryType.FailureAudit, False, "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        End If
                    Case TableTask.Add
                        Machine.SetCaptionBar("Adding tables...", EventLogEntryType.Information, False, _
                            "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                        If AddTables() Then
                            Machine.SendEnd(True, LostFocus)
                            Machine.SetCaptionBar("Add successful", EventLogEntryType.SuccessAudit, False, "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            Machine.SendEnd(False, False)
                            Machine.SetCaptionBar("Add failed", EventLogEntryType.FailureAudit, False, "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        End If
                End Select
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            ' Re-enabling has its own Try so that a failure here cannot stop the move to the final
            ' state.
            Try
                Dim item As Xceed.SmartUI.SmartItem
                For Each item In Machine.smtMain.Items
                    item.Enabled = True
                Next
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            NextState("stateEndTableService")
        End Sub

        ''' <summary>
        ''' Returns False when SyncFields or the configuration save reports failure, or when an exception
        ''' is thrown. On success all three version parts go up by one, so 2.5.10 becomes 3.6.11.
        ''' </summary>
        Private Function SyncTables() As Boolean
            ' The function name holds the result: it starts True and only the failure paths below
            ' change it, so a sync and save that both succeed return True.
            SyncTables = True
            Try
                ' A new BaseClass is created for every sync and given the current list's
                ' connection string; it replaces Machine.qPack, which the Scan and Depends tasks
                ' later reuse.
                Machine.qPack = New NordeFen.BaseClass
                Machine.qPack.ConnectionString = Machine.curTBList.ConnectionString
                Machine.SetCaptionBar("Syncing tables...", EventLogEntryType.Information, False, _
                "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                ' SyncFields works on the whole configuration by curTBList.ConfigID; the version
                ' fields and CanEdit are touched only after it succeeds.
                If Not Machine.qPack.SyncFields(Machine.curTBList.ConfigID, Machine.fixOrdinalPosition) Then
                    Machine.SetCaptionBar("Failed to sync tables.", EventLogEntryType.Error, _
                    False, "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    Return False
                Else
                    ' CanEdit is switched on before the version fields change and Save runs, and
                    ' it is switched off again after Save whether Save succeeded or not.
                    Machine.curTBList.Parent.CanEdit = True
                    Machine.curTBList.Parent.Major += 1
                    Machine.curTBList.Parent.Minor += 1
                    Machine.curTBList.Parent.Revision += 1
                    If Not Machine.curTBList.Parent.Save(True, True) Then
                        Machine.SetCaptionBar("Failed to save configuration change.", EventLogEntryType.Error, _
                        False, "Configuration Manager", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, False)
                        SyncTables = False
                    End If
                    Machine.curTBList.Parent.CanEdit = False
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                SyncTables = False
            End Try
        End Function

        ''' <summary>
        ''' Returns False when the scan fails or throws, True otherwise. Failures and findings are also
        ''' shown through the caption bar or the warnings window.
        ''' </summary>
        Private Function ScanDepends() As Boolean
            ScanDepends = True
            Dim intI, intCount As Integer
            Dim myWarnings As New Text.StringBuilder
            Dim spDepends As Hashtable
            Try
                ' The scan uses Machine.ConfigID rather than curTBList.ConfigID, and its findings
                ' are read back from the spDepends table passed to it.
                spDepends = New Hashtable
                'Call the procedure to check the dependencies.
                If Not Machine.qPack.ScanDependency(Machine.ConfigID, spDepends) Then
                    Machine.SetCaptionBar("Failed to scan dependencies.", EventLogEntryType.Error, _
                    True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Stop, False)
                    ScanDepends = False
                    Exit Function
                End If
                'verify whether or not the delta is empty
                If spDepends.Count = 0 Then
                    ' An empty table means no findings: the success caption is shown and the
                    ' function returns True without opening the warnings window.
                    Machine.SetCaptionBar("The configuration passes with no red flags.", EventLogEntryType.SuccessAudit, _
                    True, "Dependency Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Exit Function
                End If
                ' Loop through the warnings and add them to the StringBuilder
                For Each intI In spDepends.Keys
                    ' The loop variable converts each key to Integer, so a non-numeric key throws
                    ' and the scan returns False. Numbering follows the Hashtable's enumeration
                    ' order, which is not sorted: two entries "A" and "B" give "1. A" and "2. B",
                    ' each followed by a line break.
                    intCount = intCount + 1
                    myWarnings.Append(intCount & ". " & spDepends(intI) & vbCrLf)
                Next
                ' Display the warnings to the user
                Machine.winWarnings.txtWarnings.Text = myWarnings.ToString
                ' The warnings window is shown modally, and after it closes the function returns
                ' True even though findings were reported.
                Machine.winWarnings.ShowDialog(Machine.ownerWindow)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ScanDepends = False
            End Try
        End Function

        ''' <summary>
        ''' Returns False when the table list, the configuration's stored procedures or the database
        ''' stored procedures fail to load, when FillUnknownSPs fails, or on an exception. Otherwise
        ''' it returns True, including when the user cancels the selection dialog or a single
        ''' procedure fails to add.
        ''' </summary>
        Private Function ScanTables() As Boolean
            ScanTables = True
            Try
                Dim AddedProcedure As Boolean = False
                Dim TableAdded As Boolean = False

                ' Only the connection string is set here; qPack itself must already exist from an
                ' earlier task, or this line throws and the scan returns False.
                Machine.qPack.ConnectionString = Machine.curTBList.ConnectionString
                '1) Create a (phone book) table of all table names in the database
                If Not Machine.curTBList.Reload("Reloading table references...") Then
                    MessageBox.Show(Machine.ownerWindow, "Unable to load tables into memory.", _
                        "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If

                '2) Create a (phone book) table of all store procedure names in the database
                Machine.SetCaptionBar("Preparing stored procedures from database. Please wait...", _
                    EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)

                ' The configuration's own stored procedures are reloaded before qPack.LoadSPs, so
                ' FillUnknownSPs compares the database list against a fresh copy.
                If Not Machine.curTBList.Parent.StoredProcedures.Reload("Reloading stored procedure references...") Then
                    Machine.SetCaptionBar("Failed to load stored procedures in current configuration for comparison.", EventLogEntryType.Error, _
                    True, "Tables Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, False)
                    Return False
                End If

                If Not Machine.qPack.LoadSPs(Machine.curTBList.ConfigID) Then
                    Machine.SetCaptionBar("Error loading stored procedures.", EventLogEntryType.Error, False, "", _
                        MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Return False
                End If

                Dim gridItem As Janus.Windows.GridEX.GridEXSelectedItem
                Dim gridRow As Janus.Windows.GridEX.GridEXRow
                For Each gridItem In Machine.GridEX1.SelectedItems
                    gridRow = gridItem.GetRow
                    ' Selected grid rows whose GridEX table key is "ConfigTablesID" are skipped;
                    ' each other row is looked up in curTBList by its Name cell.
                    If gridRow.Table.Key = "ConfigTablesID" Then Continue For
                    Dim table As Table = Machine.curTBList.Table(gridRow.Cells("Name").Value)
                    ' AddedProcedure is declared once before the loop and is not reset per row, so
                    ' a row sees the previous row's value unless FillUnknownSPs assigns it.
                    If Not Machine.objSPSelect.FillUnknownSPs(table, Machine.curTBList.Parent.StoredProcedures, _
                        Machine.qPack, AddedProcedure) Then
                        Machine.SetCaptionBar("Failed to load table relationship.", EventLogEntryType.Error, _
                            True, "Table Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, False)
                        Return False
                    End If
                    If AddedProcedure Then
                        ' Cancelling the dialog saves nothing for this row and moves on to the
                        ' next selected row.
                        If Machine.objSPSelect.ShowDialog(Machine.ownerWindow) = DialogResult.OK Then
                            Machine.objSPSelect.Visible = False

                            Dim item As Xceed.SmartUI.Controls.CheckedListBox.CheckedListBoxItem
                            For Each item In Machine.objSPSelect.mainCheck.Items

                                If item.Checked Then
                                    Dim sp As NordeFen.StoredProcedure, newSP As Factory.Configuration.SP
                                    sp = item.Tag
                                    'Save the stored procedure
                                    Try
                                        ' TableAdded is set for every checked procedure before
                                        ' AddSP is tried, and it alone decides which closing
                                        ' caption is shown.
                                        TableAdded = True
                                        newSP = New Factory.Configuration.SP(Machine.curTBList.ConnectionString)
                                        newSP.CanEdit = True
                                        newSP.Name = sp.Name
                                        ' The new record takes the procedure's name as both Name
                                        ' and Title, its type from qPack.ParseType of that name,
                                        ' and its Major and Minor from the database copy.
                                        newSP.SPType = Machine.qPack.ParseType(sp.Name)
                                        newSP.Title = sp.Name
                                        newSP.Major = sp.Major
                                        newSP.Minor = sp.Minor
                                        ' The procedure text is stored Deflate-compressed at the
                                        ' best compression level through qPack.
                                        newSP.Body = Machine.qPack.CompressZLibText(sp.Text, Xceed.Compression.CompressionMethod.Deflated, Xceed.Compression.CompressionLevel.BestCompression)
                                        If Not Machine.curTBList.Parent.StoredProcedures.AddSP(newSP, True) Then
                                            Machine.SetCaptionBar("The stored procedure, " & sp.Name & " failed to add.", EventLogEntryType.Error, _
                                            True, "Stored Procedure Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, False)
                                        Else
                                            ' Each added procedure raises Revision by one and
                                            ' saves at once, so three added procedures give three
                                            ' saves and Revision 10 becomes 13. A failed Save only
                                            ' shows a caption, and processing goes on.
                                            Machine.curTBList.Parent.Revision += 1
                                            If Not Machine.curTBList.Parent.Save(True) Then
                                                Machine.SetCaptionBar("Failed to save configuration change.", EventLogEntryType.Error, _
                                                    False, "Configuration Manager", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, False)
                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' An exception on one procedure is published and shown,
                                        ' and the remaining checked procedures are still
                                        ' processed.
                                        ExceptionManager.Publish(ex)
                                        Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, _
                                        False, "Stored Procedure Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, False)
                                    End Try
                                End If
                            Next
                        End If
                    Else
                        Machine.SetCaptionBar("No new stored procedures exist for this table.", EventLogEntryType.SuccessAudit, _
                            True, "Table Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)

                        ' When a row has no new procedures, the function returns True at once:
                        ' later selected rows are not scanned and the closing summary caption is
                        ' not shown.
                        Exit Function
                    End If
                Next
                ' The closing caption reports whether any checked procedure was handled across all
                ' selected rows.
                If TableAdded Then
                    Machine.SetCaptionBar("Stored procedure(s) have been added.", EventLogEntryType.SuccessAudit, _
                    True, "Table Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)
                Else
                    Machine.SetCaptionBar("No stored procedure(s) have been added.", EventLogEntryType.Information, _
                    True, "Table Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns False when a table reload or FillTables fails, when the final Save fails, or on
        ''' an exception. Cancelling the dialog or checking nothing returns True.
        ''' </summary>
        Private Function AddTables() As Boolean
            AddTables = True
            Try
                Dim dbConfig As Configuration
                'Reload all tables into all configurations
                If Machine.ReloadTables Then
                    ' With ReloadTables set, every configuration under curTBList.Parent.Parent
                    ' reloads its tables. One failure marks the result False, but the loop keeps
                    ' going, so each failing configuration gets its own caption before the early
                    ' exit.
                    Machine.SetCaptionBar("Loading tables.", EventLogEntryType.Information, False, _
                        "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                    For Each dbConfig In Machine.curTBList.Parent.Parent
                        If Not dbConfig.Tables.Reload("Reloading " & dbConfig.Title & " table references...") Then
                            Machine.SetCaptionBar("Failed to load tables for " & dbConfig.Title, EventLogEntryType.Error, _
                            True, "Tables Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Stop, False)
                            AddTables = False
                        End If
                    Next
                End If
                ' A reload failure stops here, before the selection dialog is filled or shown.
                If Not AddTables Then Exit Function
                ' The dialog is filled from all configurations, not only the one that owns
                ' curTBList.
                If Not Machine.objTableSelect.FillTables(Machine.curTBList.Parent.Parent) Then
                    Machine.SetCaptionBar("Failed to load tables.", EventLogEntryType.Error, _
                    True, "Tables Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Stop, False)
                    Return False
                End If
                Dim TableAdded As Boolean = False
                ' A dialog result other than OK leaves AddTables True with nothing changed.
                If Machine.objTableSelect.ShowDialog(Machine.ownerWindow) = DialogResult.OK Then
                    Machine.objTableSelect.Visible = False
                    Dim item As Xceed.SmartUI.Controls.CheckedListBox.CheckedListBoxItem
                    Dim objTable As Table
                    Try
                        For Each item In Machine.objTableSelect.mainCheck.Items

                            If item.Checked Then
                                ' Each checked item's Tag must hold a Table; anything else makes
                                ' CType throw, which the inner Catch reports.
                                objTable = CType(item.Tag, Table)
                                If Machine.curTBList.AddTable(objTable) Then
                                    ' A fresh BaseClass with the current list's connection string
                                    ' syncs the fields of each added table, and it replaces
                                    ' Machine.qPack. A failed SyncField only shows a caption, and
                                    ' the table still counts as added.
                                    Machine.qPack = New NordeFen.BaseClass
                                    Machine.qPack.ConnectionString = Machine.curTBList.ConnectionString
                                    If Not Machine.qPack.SyncField(objTable.ID, True) Then _
                                        Machine.SetCaptionBar("Failed to sync fields for table: " & objTable.Title, EventLogEntryType.Error, _
                                        False, "Table Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, False)
                                    TableAdded = True
                                Else
                                    Machine.SetCaptionBar("The table failed to add: " & objTable.Title, EventLogEntryType.Error, _
                                    True, "Tables Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Stop, False)
                                End If
                            End If
                        Next
                        ' The version goes up once, however many tables were added: Minor and
                        ' Revision rise by one and Major is unchanged, so 2.5.10 becomes 2.6.11.
                        If TableAdded Then
                            Machine.curTBList.Parent.CanEdit = True
                            Machine.curTBList.Parent.Minor += 1
                            Machine.curTBList.Parent.Revision += 1
                            If Not Machine.curTBList.Parent.Save(True, True) Then
                                Machine.SetCaptionBar("Failed to save configuration change.", EventLogEntryType.Error, _
                                    False, "Configuration Manager", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, False)
                                AddTables = False
                            End If
                            ' CanEdit is reset whether or not Save succeeded.
                            Machine.curTBList.Parent.CanEdit = False
                        Else
                            Machine.SetCaptionBar("Nothing was changed.", EventLogEntryType.SuccessAudit, _
                                True, "Stored Procedure Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)
                        End If
                    Catch ex As Exception
                        ' An exception stops the remaining items and skips the version change and
                        ' Save; tables already passed to AddTable are not taken back here.
                        ExceptionManager.Publish(ex)
                        Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, _
                        True, "Tables Manager", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Stop, False)
                        AddTables = False
                    End Try
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Return False
            End Try
        End Function

    End Class
#End Region

#Region "Final State"
    ''' <summary>
    ''' Final state with no behavior of its own; MessageReceived moves here after every task,
    ''' whether it succeeded or not.
    ''' </summary>
    <FinalState()> Friend Class stateEndTableService
        Inherits State

    End Class
#End Region

End Namespace
