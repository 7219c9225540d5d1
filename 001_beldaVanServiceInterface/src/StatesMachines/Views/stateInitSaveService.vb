' Saves whatever object the editor grid is showing, as the first state of a SaveStateMachine.
' MessageReceived disables the SmartUI menu items, calls SaveData, reports the result through
' SendEnd and the caption bar, enables the items again and moves to stateEndSaveService. SaveData
' first asks the form through SendSave, which is skipped for child saves. It then picks a branch
' by the exact runtime type of Machine.lastObject. Each Save* helper walks the Janus grid rows and
' writes every modified record through a data class built on a connection string taken from one of
' the machine's cur* objects. It then accepts the matching row in Machine.aDS and recurses into
' group header rows. All shared state lives on the machine: the grid, the dataset, the cur*
' objects, lastObject, the Cancel flag and the caption bar.
Imports Ralnorix.StateCoder
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace StatesMachines.Views

    ''' <summary>
    ''' Marked as the initial state, so the machine enters it first. Any message it receives runs
    ''' the whole save cycle, and the cycle always ends by handing over to stateEndSaveService.
    ''' </summary>
    <InitialState()> Friend Class stateInitSaveService
        Inherits State

        ''' <summary>
        ''' Casts the base machine to SaveStateMachine so the save members can be reached. The cast
        ''' throws InvalidCastException if this state runs under another machine type.
        ''' </summary>
        Protected ReadOnly Property Machine() As SaveStateMachine
            Get
                Return CType(MyBase.Machine, SaveStateMachine)
            End Get
        End Property

        ''' <summary>
        ''' Neither message nor source is read. The order is disable, save, enable, then NextState,
        ''' so the menu cannot be used while rows are read and written. Each phase has its own Try,
        ''' so a failure in one does not stop the next phase or the state change.
        ''' </summary>
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)

            ' Casting to SmartControl makes the items enumerable. Only the top-level Items
            ' collection is walked.
            Try
                ' Loop through disabling all items
                For Each si As Xceed.SmartUI.SmartItem In CType(Machine.smtMain, Xceed.SmartUI.SmartControl).Items
                    si.Enabled = False
                Next
            Catch ex As Exception
                ' A failure while disabling is only published, and the save still goes ahead with
                ' some items possibly still enabled.
                ExceptionManager.Publish(ex)
            End Try


            Try

                ' This caption is normally replaced within the same call by the outcome caption
                ' below, or by an error caption set inside the helpers.
                Machine.SetCaptionBar("Beginning save", EventLogEntryType.Information, False)
                ' SaveData fills this through its ByRef RefreshTree parameter. It stays False for
                ' branches that never set it, and for a save the form refuses.
                Dim RT As Boolean
                ' Machine.IsChild is passed on, so a child save skips the SendSave exchange with
                ' the form.
                If Me.SaveData(Machine.IsChild, RT) Then
                    ' The refresh flag is forwarded only on success. On failure SendEnd always
                    ' gets False for it.
                    Machine.SendEnd(True, RT)
                    ' Set after SendEnd, so this is the caption left showing after a successful
                    ' save.
                    Machine.SetCaptionBar("Save successful", EventLogEntryType.SuccessAudit, False)
                Else
                    ' A refused save (cancel False) and a failed save both reach this branch and
                    ' cannot be told apart here.
                    Machine.SendEnd(False, False)
                    ' This runs after SaveData, so it replaces the longer error caption SaveData
                    ' sets when rt is False.
                    Machine.SetCaptionBar("Save failed", EventLogEntryType.FailureAudit, False)
                End If

            Catch ex As Exception
                ' Reached when SaveData throws: from the hub branch, from a data class built
                ' outside a helper's Try, or from SendSave. SendEnd is not called on this path;
                ' only the caption reports the failure, with the exception text.
                ExceptionManager.Publish(ex)
                Machine.SetCaptionBar("Save failed: " & ex.Message, EventLogEntryType.FailureAudit, False)
            End Try

            ' Runs whatever the save outcome, so the items disabled above are always enabled
            ' again. If mnuSave is one of them, this also undoes the Enabled = False that SaveData
            ' sets after a successful save.
            Try
                ' Loop through enabling all items
                For Each si As Xceed.SmartUI.SmartItem In CType(Machine.smtMain, Xceed.SmartUI.SmartControl).Items
                    si.Enabled = True
                Next
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try

            ' The transition has no condition: success, failure and caught exceptions all lead to
            ' stateEndSaveService.
            NextState("stateEndSaveService")
        End Sub
        ''' <summary>
        ''' Returns False when the form refuses, when any row fails, or when Machine.Cancel is
        ''' raised. It returns True otherwise, including when no branch matches. Exceptions not
        ''' caught inside a helper propagate to the caller. RefreshTree is set True only by the hub,
        ''' portal, portal tasks, task master, configuration list, configuration, task list, role
        ''' list and role branches.
        ''' </summary>
        Public Function SaveData(Optional ByVal IsChild As Boolean = False, Optional ByRef RefreshTree As Boolean = False) As Boolean
            ' Starts True, so a HubList, or a lastObject whose type matches no branch, counts as a
            ' successful save with nothing written.
            Dim rt As Boolean = True
            ' In this method only the SendSave call can change cancel. A False value ends the save
            ' before anything is written.
            Dim cancel As Boolean = True ' Set this to false if cancel button is pushed
            ' Passed as Nothing to SendSave together with cancel, and not read again in this
            ' method.
            Dim args As beldaVan.Factory.DefineEventArgs = Nothing
            ' Child saves never ask the form, so cancel stays True for them.
            If IsChild = False Then
                ' Send the save event to the form
                Machine.SendSave(cancel, args)
                ' Returning here leaves AttemptedSave, the grid, the dataset and mnuSave
                ' untouched.
                If Not cancel Then Return False
            End If
            ' Set before any write. It is cleared only at the end, after a fully successful save,
            ' so it stays True after a failed or thrown save.
            Machine.AttemptedSave = True
            ' Pushes any pending cell edit into the bound data before rows are read. Without it,
            ' the row being edited might not yet be marked Modified and the helpers would skip it.
            Machine.GridEX1.UpdateData()
            ' Check to see if this is a list object
            If Machine.lastObject.GetType Is GetType(Factory.HubList) Then
                ' Not sure I can imagine how you'd come up with something to do here at the moment.
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Hub.HubMaster) Then
                ' For the hub branch, rt comes from this save of lastObject and from the result
                ' of curHM.Save(True) for each row below. An exception anywhere in
                ' this branch leaves SaveData and is caught in MessageReceived.
                rt = CType(Machine.lastObject, Factory.Hub.HubMaster).Save(True)
                ' In the hub branch, every record row is copied into the single Machine.curHM
                ' object and saved in turn. Unlike the Save* helpers, this loop ignores RowState,
                ' reports no progress, never reads Machine.Cancel and does not descend into group
                ' header rows.
                Dim GEX As Janus.Windows.GridEX.GridEXRow()
                ' GetRows is called once, and the array is walked in grid order.
                GEX = Machine.GridEX1.GetRows
                Dim DR As DataRow
                ' A failing row only clears rt, and later rows are still written. Example: with
                ' three rows where the second save returns False, rt ends False, rows one and
                ' three are accepted and row two stays modified in the dataset.
                For Each R As Janus.Windows.GridEX.GridEXRow In GEX
                    ' Non-record rows, such as group headers, are passed over without being
                    ' counted.
                    If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                        ' Reflect changes back to the dataset
                        DR = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDHub").Value)
                        ' Every cell is read with CStr or CBool, and a DBNull cell throws
                        ' InvalidCastException. Because the ToLower below also works on a CStr
                        ' result, a DBNull State cell throws too.
                        Machine.curHM.ConnectionString = CStr(R.Cells("Connection").Value)
                        Machine.curHM.Title = CStr(R.Cells("Title").Value)
                        ' Set module state
                        Select Case CStr(R.Cells("State").Value).ToLower
                            ' The text was lower-cased, so "On", "AUTO" and "off" all match. Any
                            ' other value leaves curHM.State as it was, which may be the value
                            ' copied from the previous row.
                            Case "on"
                                Machine.curHM.State = Factory.Hub.SettingState.On
                            Case "auto"
                                Machine.curHM.State = Factory.Hub.SettingState.Auto
                            Case "off"
                                Machine.curHM.State = Factory.Hub.SettingState.Off
                        End Select
                        ' curHM is reused for every row, so any property not assigned here keeps
                        ' whatever value it held from earlier.
                        Machine.curHM.License = CStr(R.Cells("License").Value)
                        Machine.curHM.eventLog = CStr(R.Cells("LogEvent").Value)
                        Machine.curHM.pathLog = CStr(R.Cells("LogPath").Value)
                        Machine.curHM.logFile = CBool(R.Cells("FileLog").Value)
                        Machine.curHM.logDB = CBool(R.Cells("DBLog").Value)
                        Machine.curHM.logEvent = CBool(R.Cells("EventLog").Value)
                        Machine.curHM.Verbose = CBool(R.Cells("Verbose").Value)
                        ' The dataset row is accepted only after the hub object saves. If no row
                        ' has this IDHub, DR is Nothing and AcceptChanges throws after the save
                        ' has already run.
                        If Machine.curHM.Save(True) Then
                            DR.AcceptChanges()
                        Else
                            rt = False
                        End If
                    End If
                Next
                ' Set whatever the row results were. MessageReceived forwards it only when
                ' SaveData returns True.
                RefreshTree = True
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Portal.PortalMaster) Then
                ' Every helper below is called with IsChild False, so it reports progress for the
                ' top-level rows.
                rt = SavePortal(Machine.GridEX1.GetRows, False)
                ' Set even if the helper failed or was cancelled, for the same reason as in the
                ' hub branch.
                RefreshTree = True
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Portal.PortalTasks) Then
                rt = SavePortalTasks(Machine.GridEX1.GetRows, False)
                RefreshTree = True
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Task.TaskMaster) Then
                rt = SaveTaskMaster(Machine.GridEX1.GetRows, False)
                RefreshTree = True
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.ConfigurationList) Then
                rt = SaveConfigurationList(Machine.GridEX1.GetRows, False)
                RefreshTree = True
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.Configuration) Then
                rt = SaveConfiguration(Machine.GridEX1.GetRows, False)
                RefreshTree = True
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.TableList) Then
                ' The branches for TableList through SettingList, ConfigRolesList and MenuList
                ' leave RefreshTree unchanged and only redraw the grid.
                rt = SaveTableList(Machine.GridEX1.GetRows, False)
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.DependList) Then
                rt = SaveDependList(Machine.GridEX1.GetRows, False)
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.SPList) Then
                rt = SaveSPList(Machine.GridEX1.GetRows, False)
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.FileList) Then
                rt = SaveFileList(Machine.GridEX1.GetRows, False)
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.ModuleDefList) Then
                rt = SaveModuleDefList(Machine.GridEX1.GetRows, False)
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.PageList) Then
                rt = SavePageList(Machine.GridEX1.GetRows, False)
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.SectionList) Then
                rt = SaveSectionList(Machine.GridEX1.GetRows, False)
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.SettingList) Then
                rt = SaveSettingList(Machine.GridEX1.GetRows, False)
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.TaskList) Then
                rt = SaveTaskList(Machine.GridEX1.GetRows, False)
                RefreshTree = True
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.RoleList) Then
                rt = SaveRoleList(Machine.GridEX1.GetRows, False)
                RefreshTree = True
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.ConfigRolesList) Then
                rt = SaveConfigRolesList(Machine.GridEX1.GetRows, False)
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.MenuList) Then
                rt = SaveMenuList(Machine.GridEX1.GetRows, False)
                Machine.GridEX1.Refresh()
            ElseIf Machine.lastObject.GetType Is GetType(Factory.Configuration.Role) Then
                rt = SaveRole(Machine.GridEX1.GetRows, False)
                RefreshTree = True
                Machine.GridEX1.Refresh()
            End If
            ' mnuSave is disabled only after a fully successful save, and keeps its state
            ' otherwise. A retry through the Save* helpers writes only rows still marked Modified,
            ' so rows already accepted are not written twice.
            If rt Then
                CType(Machine.mnuSave, Xceed.SmartUI.SmartItem).Enabled = False
            End If


            ' By this point cancel is always True, because a False value returned earlier, so the
            ' test comes down to Not rt.
            If Not rt Or Not cancel Then
                Machine.SetCaptionBar("Error saving the data.  Please refer to the log for more details", EventLogEntryType.Error, False)
            Else
                ' Cleared only on full success, so AttemptedSave True after this method means the
                ' last save attempt did not complete.
                Machine.AttemptedSave = False
            End If
            Return rt

        End Function

        ''' <summary>
        ''' Writes each modified portal row through PortalDB.UpdatePortal and accepts it in
        ''' aDS.Tables(0), recursing into group headers with IsChild True. A row counts as saved
        ''' when no exception was thrown; the result of UpdatePortal is not examined. Returns True
        ''' only if no row failed and Machine.Cancel was not raised.
        ''' </summary>
        Private Function SavePortal(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            ' Stays True unless a row throws or a nested call returns False. One failure does not
            ' stop later rows.
            Dim RT As Boolean = True
            ' Counts every entry of rows whatever its type, because it feeds the progress display
            ' against rows.Length. Example: two group headers holding ten records report 1 of 2
            ' and then 2 of 2, not ten steps.
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    ' Only rows the DataTable marks Modified are written. Added, Deleted and
                    ' Unchanged rows are skipped, and AcceptChanges below returns a written row to
                    ' Unchanged, so the next save does not write it again.
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        ' Built before the Try, so an exception here is not caught per row. An
                        ' example is a Nothing curPM or a Nothing Parent, and the exception
                        ' propagates out of SaveData to MessageReceived.
                        Dim PD As New beldaVan.Data.PortalDB(Machine.curPM.Parent.ConnectionString)
                        Try
                            ' Rows.Find requires a primary key on Tables(0). If no row has this
                            ' IDPortal, DR is Nothing, and the later AcceptChanges throws after
                            ' the database update has already run.
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDPortal").Value)
                            ' Each cell goes through CInt, CStr or CBool. A DBNull or a value that
                            ' does not convert throws InvalidCastException before the update, and
                            ' the Catch marks the row as failed.
                            PD.UpdatePortal(CInt(R.Cells("IDPortal").Value), CStr(R.Cells("PortalAlias").Value), CStr(R.Cells("PortalName").Value), CBool(R.Cells("AlwaysShowEditButton").Value), CStr(R.Cells("MainURL").Value), CStr(R.Cells("PortalShort").Value), CBool(R.Cells("DefaultPortal").Value), CStr(R.Cells("Description").Value), CStr(R.Cells("Terms").Value), CInt(R.Cells("Release").Value), CInt(R.Cells("IsProtect").Value), CStr(R.Cells("AuthorizedViewRoles").Value), _
                            CInt(R.Cells("SkinsID").Value), CInt(R.Cells("FacesID").Value), CInt(R.Cells("IsSkinable").Value), CInt(R.Cells("IsFacable").Value), _
                            CInt(R.Cells("LanguageID").Value), _
                            CInt(R.Cells("FaceGroupsID").Value), CStr(R.Cells("ptGUID").Value))
                            ' After the write, the portal object is refreshed and set as
                            ' lastObject again, so the next SaveData dispatches on curPM's type
                            ' with current data.
                            If Not Machine.curPM Is Nothing Then
                                Machine.curPM.Refresh(True)
                                Machine.lastObject = Machine.curPM
                            End If
                            ' Accepted only after the update and the refresh both succeed. If the
                            ' refresh throws, the database already holds the change, but the row
                            ' stays Modified and is written again on the next save.
                            DR.AcceptChanges()
                        Catch ex As Exception
                            ' The error is recorded and the loop moves on to the next row instead
                            ' of stopping.
                            RT = False
                            ' Each failure overwrites the caption, so only the last message stays
                            ' until MessageReceived replaces it after SaveData returns.
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    ' A group header row carries no data of its own. Its children are saved
                    ' recursively with IsChild True, so nested rows neither advance nor reset the
                    ' top-level progress.
                    If Not SavePortal(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                ' Incremented for record, group header and any other row type alike.
                cnt += 1
                ' Progress is shown only at the top level. Machine.Cancel is handed to IsProgress
                ' together with the count.
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                ' Checked after every row at every nesting level. Once it is set, the loop stops
                ' and returns False, and each caller up the recursion treats that as a failure and
                ' then stops on its own Cancel check.
                If Machine.Cancel Then Return False

            Next
            ' True only if every attempted row succeeded. An empty array gives True.
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified portal task rows through ConfigDB.UpdateConfigTasks, using the
        ''' connection of curPM's parent. Row selection, failure handling, recursion, progress and
        ''' cancelling follow SavePortal, but no object is refreshed afterwards.
        ''' </summary>
        Private Function SavePortalTasks(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        ' Also built outside the Try, so a Nothing curPM stops the whole save with
                        ' an exception instead of failing a single row.
                        Dim C As New beldaVan.Data.ConfigDB(Machine.curPM.Parent.ConnectionString)
                        Try
                            ' Looked up by IDConfigTasks in Tables(0). A missing key leaves DR
                            ' Nothing, and the AcceptChanges below then throws after the update
                            ' has run.
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfigTasks").Value)

                            C.UpdateConfigTasks(CInt(R.Cells("IDConfigTasks").Value), CInt(R.Cells("ConfigID").Value), CStr(R.Cells("Title").Value), CInt(R.Cells("TaskID").Value), CStr(R.Cells("TimeInterval").Value), CStr(R.Cells("TaskGUID").Value), CStr(R.Cells("Description").Value), CStr(R.Cells("AssemblyName").Value), CStr(R.Cells("TaskVersion").Value), CStr(R.Cells("Culture").Value), CStr(R.Cells("PubKeyToken").Value), CStr(R.Cells("ClassName").Value), _
                             CInt(R.Cells("taskType").Value), CBool(R.Cells("IgnoreDB").Value), CInt(R.Cells("Enable").Value), CInt(R.Cells("ConfigFileID").Value))
                            ' Returns the row to Unchanged, so the next save skips it.
                            DR.AcceptChanges()
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SavePortalTasks(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                ' A cancel raised during a nested call is seen here too, after the nested call has
                ' already returned False.
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Handles a two-level grid. Rows of the grid table keyed ConfigTables go to
        ''' UpdateConfigTables and Tables(0); rows of any other grid table go to UpdateConfigFields
        ''' and Tables(1). A record row's own child rows are saved after the row itself, so a table
        ''' is written before its fields. Unlike the other helpers, the Boolean result of each
        ''' update decides whether the row is accepted.
        ''' </summary>
        Private Function SaveTableList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            ' Lets the recursive calls pass a Nothing child set, since For Each over Nothing
            ' throws a NullReferenceException. A missing set counts as success.
            If rows Is Nothing Then Return True
            ' One ConfigDB serves every row at this level and is built from curTBList even when no
            ' row is modified. Each recursive call builds its own.
            Dim C As New beldaVan.Data.ConfigDB(Machine.curTBList.ConnectionString)
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        ' R.Table.Key names the grid table the row belongs to, which tells a table
                        ' row apart from a field row.
                        Select Case R.Table.Key
                            Case "ConfigTables"
                                ' Save it first to the database
                                Try
                                    Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfigTables").Value)

                                    ' A False result leaves the row Modified and fails the save
                                    ' without setting a caption; only exceptions set the caption
                                    ' here.
                                    If C.UpdateConfigTables(CInt(R.Cells("IDConfigTables").Value), CInt(R.Cells("ConfigID").Value), CStr(R.Cells("Title").Value), CStr(R.Cells("Name").Value), CInt(R.Cells("Translated").Value), CInt(R.Cells("Logging").Value), CInt(R.Cells("Release").Value), CInt(R.Cells("tblVersion").Value), CStr(R.Cells("Description").Value), CBool(R.Cells("textImage").Value), CStr(R.Cells("fileGroup").Value), CInt(R.Cells("clone").Value)) Then
                                        DR.AcceptChanges()
                                    Else
                                        RT = False
                                    End If
                                Catch ex As Exception
                                    RT = False
                                    Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                                End Try
                            Case Else
                                ' Save it first to the database
                                Try
                                    ' Field rows are looked up in the second dataset table by
                                    ' IDConfigFields. A missing key leaves DR Nothing, and
                                    ' AcceptChanges then throws after the update.
                                    Dim DR As DataRow = Machine.aDS.Tables(1).Rows.Find(R.Cells("IDConfigFields").Value)

                                    If C.UpdateConfigFields(CInt(R.Cells("IDConfigFields").Value), CInt(R.Cells("ConfigTablesID").Value), CStr(R.Cells("Title").Value), CStr(R.Cells("Name").Value), CInt(R.Cells("fdSort").Value), CInt(R.Cells("fdType").Value), CInt(R.Cells("fdSize").Value), CInt(R.Cells("Translated").Value), CInt(R.Cells("Logging").Value), CInt(R.Cells("Release").Value), CInt(R.Cells("tblVersion").Value), CStr(R.Cells("Description").Value), _
                                        CStr(R.Cells("fdDefault").Value), CBool(R.Cells("fdNull").Value), CBool(R.Cells("fdIdentity").Value), CInt(R.Cells("fdSeed").Value), CInt(R.Cells("fdIncrement").Value), CStr(R.Cells("fdCollate").Value), CInt(R.Cells("fdPrimary").Value), CInt(R.Cells("ConfigFieldsID").Value), CInt(R.Cells("CloneType").Value), CInt(R.Cells("PackType").Value), CInt(R.Cells("ConfigStylesID").Value), CInt(R.Cells("ManageType").Value)) Then
                                        DR.AcceptChanges()
                                    Else
                                        RT = False
                                    End If
                                Catch ex As Exception
                                    RT = False
                                    Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                                End Try
                        End Select
                    End If
                    ' Recurses for every record row, modified or not, so an edited field under an
                    ' unchanged table row is still found. Example: an unchanged table row with two
                    ' child fields, one of them edited, is skipped itself, and the recursive call
                    ' writes only the edited field.
                    If Not SaveTableList(R.GetChildRows, True) Then
                        RT = False
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    ' Group headers recurse the same way. Because of the guard above, a header
                    ' without children costs nothing.
                    If Not SaveTableList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                ' cnt counts table rows and group headers at the top level only. Field rows are
                ' saved inside nested calls that show no progress.
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified module definition rows through ModulesDB.UpdateModuleDef on curMFList's
        ''' connection. Per-row failure, recursion, progress and cancelling work as in SavePortal.
        ''' </summary>
        Private Function SaveModuleDefList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        ' Built outside the Try, so a Nothing curMFList escapes the per-row
                        ' handling.
                        Dim M As New beldaVan.Data.ModulesDB(Machine.curMFList.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDModuleDef").Value)
                            ' CDate on CreatedDate throws for a DBNull or unparsable value, and
                            ' that fails just this row.
                            M.UpdateModuleDef(CInt(R.Cells("IDModuleDef").Value), CInt(R.Cells("PortalID").Value), CStr(R.Cells("FriendlyName").Value), CStr(R.Cells("DesktopSrc").Value), CStr(R.Cells("EditSrc").Value), CStr(R.Cells("MobileSrc").Value), CInt(R.Cells("Release").Value), CDate(R.Cells("CreatedDate").Value), CStr(R.Cells("OrderBy").Value), CStr(R.Cells("TitleField").Value), CStr(R.Cells("PortalField").Value), CStr(R.Cells("IDField").Value), CInt(R.Cells("ConfigID").Value), CStr(R.Cells("Description").Value), CInt(R.Cells("MasterDefID").Value), CStr(R.Cells("WhereField").Value), CStr(R.Cells("FromField").Value), CBool(R.Cells("defInternal").Value), CInt(R.Cells("defTabID").Value), CInt(R.Cells("defElementsID").Value), CInt(R.Cells("defPortalID").Value), CStr(R.Cells("mdGUID").Value), _
                             CInt(R.Cells("RequirePack").Value), CInt(R.Cells("ConfigTablesID").Value), CInt(R.Cells("defType").Value), CInt(R.Cells("ReleaseVal").Value))
                            DR.AcceptChanges()
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveModuleDefList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified stored procedure rows through ConfigDB.UpdateConfigSP. Only rows of the
        ''' grid table keyed ConfigSP are handled; modified rows of any other grid table are passed
        ''' over without error and stay Modified.
        ''' </summary>
        Private Function SaveSPList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        Select Case R.Table.Key
                            Case "ConfigSP"
                                ' Built inside the Case but before the Try, so a Nothing curSPList
                                ' escapes the per-row handling. A new ConfigDB is made for each
                                ' modified row.
                                Dim C As New beldaVan.Data.ConfigDB(Machine.curSPList.ConnectionString)
                                Try
                                    Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfigSP").Value)
                                    ' The body bytes come from the dataset row DR, not from a grid
                                    ' cell. If DR is Nothing or spBody is DBNull, the lookup or
                                    ' the cast to Byte() throws before the update, and the row
                                    ' fails.
                                    C.UpdateConfigSP(CInt(R.Cells("IDConfigSP").Value), CInt(R.Cells("ConfigID").Value), CStr(R.Cells("Title").Value), CStr(R.Cells("Name").Value), CInt(R.Cells("spType").Value), CInt(R.Cells("spMajor").Value), CInt(R.Cells("spMinor").Value), CStr(R.Cells("Description").Value), CType(DR("spBody"), Byte()))
                                    DR.AcceptChanges()
                                Catch ex As Exception
                                    RT = False
                                    Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                                End Try

                        End Select
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveSPList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified dependency rows through ConfigDB.UpdateConfigDepend on curDPList's
        ''' connection, with the same handling as SavePortal.
        ''' </summary>
        Private Function SaveDependList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        Dim C As New beldaVan.Data.ConfigDB(Machine.curDPList.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfigDepend").Value)
                            ' Notes is read from the dataset row DR, not from the grid. A DBNull
                            ' Notes value or a missing DR throws before the update and fails the
                            ' row.
                            C.UpdateConfigDepend(CInt(R.Cells("IDConfigDepend").Value), CInt(R.Cells("ConfigID").Value), CStr(R.Cells("Title").Value), CStr(R.Cells("Name").Value), CStr(R.Cells("qpGUID").Value), CInt(R.Cells("cMajor").Value), CInt(R.Cells("cMinor").Value), CInt(R.Cells("cRev").Value), CStr(R.Cells("Description").Value), CStr(DR("Notes")))
                            DR.AcceptChanges()
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveDependList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified file rows through ConfigDB.UpdateConfigFile on curFLList's connection,
        ''' with the common row, recursion, progress and cancel handling.
        ''' </summary>
        Private Function SaveFileList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        Dim C As New beldaVan.Data.ConfigDB(Machine.curFLList.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfigFile").Value)
                            ' Uses CDate for FileDate and CBool for FileIgnore alongside the CInt
                            ' and CStr cells. A DBNull in any converted cell throws and fails the
                            ' row.
                            C.UpdateConfigFile(CInt(R.Cells("IDConfigFile").Value), CInt(R.Cells("ConfigID").Value), CStr(R.Cells("FileTitle").Value), CStr(R.Cells("FileName").Value), CInt(R.Cells("FileSize").Value), CDate(R.Cells("FileDate").Value), CInt(R.Cells("FileMajor").Value), CInt(R.Cells("FileMinor").Value), CStr(R.Cells("Description").Value), CStr(R.Cells("FilePath").Value), CInt(R.Cells("FileStatus").Value), CStr(R.Cells("FileMD5").Value), CInt(R.Cells("ConfigFileID").Value), CInt(R.Cells("FileRev").Value), CInt(R.Cells("FileBuild").Value), CBool(R.Cells("FileIgnore").Value), CInt(R.Cells("Release").Value))
                            DR.AcceptChanges()
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveFileList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified page rows through ConfigDB.UpdateConfigPages on curPGList's connection,
        ''' with the common handling.
        ''' </summary>
        Private Function SavePageList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        Dim C As New beldaVan.Data.ConfigDB(Machine.curPGList.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfigPages").Value)
                            ' Both tabIndex and tabid are read and passed, each through CInt.
                            C.UpdateConfigPages(CInt(R.Cells("IDConfigPages").Value), CInt(R.Cells("ConfigID").Value), CStr(R.Cells("Title").Value), CStr(R.Cells("Name").Value), CStr(R.Cells("Description").Value), CInt(R.Cells("tabIndex").Value), CInt(R.Cells("tabid").Value), CInt(R.Cells("elid").Value), CInt(R.Cells("ModuleDefID").Value), CInt(R.Cells("Release").Value), CInt(R.Cells("IsValid").Value))
                            DR.AcceptChanges()
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SavePageList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified section rows through ConfigDB.UpdateConfigSections on curSCList's
        ''' connection, with the common handling.
        ''' </summary>
        Private Function SaveSectionList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        ' Save it first to the database
                        Dim C As New beldaVan.Data.ConfigDB(Machine.curSCList.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfigSections").Value)
                            ' More than thirty cells are converted. A single DBNull or mistyped
                            ' value among them fails the whole row, and nothing for that row is
                            ' written.
                            C.UpdateConfigSections(CInt(R.Cells("IDConfigSections").Value), CInt(R.Cells("ConfigID").Value), CStr(R.Cells("Title").Value), CStr(R.Cells("Name").Value), CStr(R.Cells("Code").Value), CInt(R.Cells("EnumValue").Value), CStr(R.Cells("ConfigLink").Value), CStr(R.Cells("TitleField").Value), CStr(R.Cells("SearchField").Value), CStr(R.Cells("DescField").Value), CStr(R.Cells("FromField").Value), CStr(R.Cells("OrderBy").Value), CStr(R.Cells("PortalField").Value), CStr(R.Cells("IDField").Value), CInt(R.Cells("Release").Value), CBool(R.Cells("UseCTabIndex").Value), CBool(R.Cells("UseCTabID").Value), CInt(R.Cells("UseStartDir").Value), CStr(R.Cells("DefaultIcon").Value), CStr(R.Cells("Description").Value), CInt(R.Cells("GlobalType").Value), _
                             CBool(R.Cells("RecordStats").Value), CStr(R.Cells("TreeField").Value), CStr(R.Cells("ListField").Value), CStr(R.Cells("DateField").Value), CStr(R.Cells("ImageField").Value), CInt(R.Cells("CacheData").Value), CStr(R.Cells("AuthField").Value), CStr(R.Cells("PrintSrc").Value), CInt(R.Cells("ConfigTablesID").Value), CStr(R.Cells("PanelSrc").Value), CStr(R.Cells("XMLSrc").Value), CInt(R.Cells("ReleaseVal").Value), CStr(R.Cells("editLink").Value))
                            DR.AcceptChanges()
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveSectionList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified setting rows through ConfigDB.UpdateConfigSettings on curSTList's
        ''' connection, with the common handling.
        ''' </summary>
        Private Function SaveSettingList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        Dim C As New beldaVan.Data.ConfigDB(Machine.curSTList.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfigSettings").Value)
                            ' aValue is passed as text whatever the cType cell holds.
                            C.UpdateConfigSettings(CInt(R.Cells("IDConfigSettings").Value), CInt(R.Cells("ConfigID").Value), CStr(R.Cells("Title").Value), CStr(R.Cells("Name").Value), CStr(R.Cells("Description").Value), CInt(R.Cells("cType").Value), CStr(R.Cells("aValue").Value), CInt(R.Cells("Release").Value), CInt(R.Cells("Required").Value), CInt(R.Cells("IsNew").Value), CInt(R.Cells("SectionID").Value), CInt(R.Cells("SectionType").Value), CInt(R.Cells("SectionPortalID").Value))
                            DR.AcceptChanges()
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveSettingList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified task rows through UpdateConfigTasks on the connection of curTKList's
        ''' parent, then reloads curTM and sets it as lastObject. So after a task list save with
        ''' curTM set, the next SaveData dispatches on curTM's type instead of the task list's.
        ''' </summary>
        Private Function SaveTaskList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        ' A Nothing curTKList or a Nothing Parent throws here, outside the Try,
                        ' and ends the whole save.
                        Dim C As New beldaVan.Data.ConfigDB(Machine.curTKList.Parent.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfigTasks").Value)
                            C.UpdateConfigTasks(CInt(R.Cells("IDConfigTasks").Value), CInt(R.Cells("ConfigID").Value), CStr(R.Cells("Title").Value), CInt(R.Cells("TaskID").Value), CStr(R.Cells("TimeInterval").Value), CStr(R.Cells("TaskGUID").Value), CStr(R.Cells("Description").Value), CStr(R.Cells("AssemblyName").Value), CStr(R.Cells("TaskVersion").Value), CStr(R.Cells("Culture").Value), CStr(R.Cells("PubKeyToken").Value), CStr(R.Cells("ClassName").Value), _
                             CInt(R.Cells("taskType").Value), CBool(R.Cells("IgnoreDB").Value), CInt(R.Cells("Enable").Value), CInt(R.Cells("ConfigFileID").Value))
                            ' Here the row is accepted before the reload, so a reload failure
                            ' still fails the row, but the row is not written again on the next
                            ' save.
                            DR.AcceptChanges()
                            If Not Machine.curTM Is Nothing Then
                                Machine.curTM.Reload()
                                Machine.lastObject = Machine.curTM
                            End If
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveTaskList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified role rows through UsersDB.UpdateRoles on curROList's connection, with
        ''' the common handling.
        ''' </summary>
        Private Function SaveRoleList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        Dim U As New beldaVan.Data.UsersDB(Machine.curROList.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDRoles").Value)
                            ' AuthorizedRoles is passed as a plain string taken from the cell.
                            U.UpdateRoles(CInt(R.Cells("IDRoles").Value), CStr(R.Cells("RoleCode").Value), CStr(R.Cells("RoleName").Value), CInt(R.Cells("PortalID").Value), CStr(R.Cells("Description").Value), CInt(R.Cells("BlockAccess").Value), CInt(R.Cells("Release").Value), CInt(R.Cells("IgnoreStats").Value), CInt(R.Cells("IsPublic").Value), CStr(R.Cells("RequestText").Value), CStr(R.Cells("AuthorizedRoles").Value))
                            DR.AcceptChanges()
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveRoleList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified configuration role rows through ConfigDB.UpdateConfigRoles on
        ''' curCRList's connection, with the common handling.
        ''' </summary>
        Private Function SaveConfigRolesList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        Dim C As New beldaVan.Data.ConfigDB(Machine.curCRList.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfigRoles").Value)
                            C.UpdateConfigRoles(CInt(R.Cells("IDConfigRoles").Value), CInt(R.Cells("ConfigID").Value), CStr(R.Cells("RoleCode").Value), CStr(R.Cells("RoleName").Value), CStr(R.Cells("Description").Value), CInt(R.Cells("Release").Value))
                            DR.AcceptChanges()
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveConfigRolesList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified menu rows through ConfigDB.UpdateConfigMenu on curMNList's connection,
        ''' with the common handling.
        ''' </summary>
        Private Function SaveMenuList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        ' Save it first to the database
                        Dim C As New beldaVan.Data.ConfigDB(Machine.curMNList.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfigMenu").Value)
                            C.UpdateConfigMenu(CInt(R.Cells("IDConfigMenu").Value), CInt(R.Cells("ConfigID").Value), CInt(R.Cells("PortalID").Value), CStr(R.Cells("Title").Value), CStr(R.Cells("Name").Value), CStr(R.Cells("GroupName").Value), CStr(R.Cells("imgMenu").Value), CStr(R.Cells("urlMenu").Value), CStr(R.Cells("UserDataString").Value), CStr(R.Cells("Description").Value), CInt(R.Cells("Release").Value), CInt(R.Cells("ConfigFileID").Value))
                            DR.AcceptChanges()
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveMenuList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Saves the user rows shown for a role. Each modified row is written through
        ''' UsersDB.UpdateUsers on the connection of curRO's parent and is then accepted. After
        ''' that, curRO is reloaded and becomes lastObject again.
        ''' </summary>
        Private Function SaveRole(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        ' curRO is dereferenced here, outside the Try. A Nothing curRO therefore
                        ' throws out of SaveData before the Nothing check further down is reached.
                        Dim U As New beldaVan.Data.UsersDB(Machine.curRO.Parent.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDUsers").Value)
                            ' Five CDate conversions are made: JoinDate, FirstPageDate,
                            ' LastPageDate, LastLoginDate and AttemptDate. A DBNull in any of them
                            ' throws and fails this row.
                            U.UpdateUsers(CInt(R.Cells("IDUsers").Value), CStr(R.Cells("FullName").Value), CStr(R.Cells("ScreenName").Value), CStr(R.Cells("Username").Value), CStr(R.Cells("URL").Value), CStr(R.Cells("Location").Value), CStr(R.Cells("Occupation").Value), CStr(R.Cells("Interests").Value), CStr(R.Cells("Email").Value), CStr(R.Cells("MSNIM").Value), _
                             CStr(R.Cells("YahooIM").Value), CStr(R.Cells("ICQ").Value), CStr(R.Cells("AIM").Value), CDate(R.Cells("JoinDate").Value), CDate(R.Cells("FirstPageDate").Value), CDate(R.Cells("LastPageDate").Value), CDate(R.Cells("LastLoginDate").Value), CStr(R.Cells("Biography").Value), CStr(R.Cells("Signature").Value), CStr(R.Cells("PhotoURL").Value), _
                              CInt(R.Cells("Approved").Value), CStr(R.Cells("Style").Value), CStr(R.Cells("DateFormat").Value), CInt(R.Cells("TimeZone").Value), CStr(R.Cells("FakeEmail").Value), CBool(R.Cells("ProfileApproved").Value), CInt(R.Cells("PortalID").Value), CInt(R.Cells("LoginAttempt").Value), CDate(R.Cells("AttemptDate").Value), CBool(R.Cells("IsAnonymous").Value), CInt(R.Cells("PossibleMatch").Value), CStr(R.Cells("pxcGUID").Value), CInt(R.Cells("PreferredContact").Value), _
                            CInt(R.Cells("SystemContact").Value), CBool(R.Cells("RememberMe").Value), CInt(R.Cells("ViewModules").Value), CInt(R.Cells("StateModule").Value), CStr(R.Cells("PersonateRoles").Value), CStr(R.Cells("TempGUID").Value), CInt(R.Cells("UserTypeID").Value), CInt(R.Cells("LanguageID").Value), CStr(R.Cells("FirstName").Value), CInt(R.Cells("MessageFormat").Value))
                            ' Accepted before the reload, so a reload failure marks the row failed
                            ' but does not cause it to be written again.
                            DR.AcceptChanges()
                            If Not Machine.curRO Is Nothing Then
                                Machine.curRO.Reload()
                                Machine.lastObject = Machine.curRO
                            End If
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveRole(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified task rows through UpdateConfigTasks on the connection of curTM's
        ''' portal's parent. After each row it reloads curTM and sets it as lastObject again.
        ''' </summary>
        Private Function SaveTaskMaster(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        ' Save it first to the database
                        Dim C As New beldaVan.Data.ConfigDB(Machine.curTM.Portal.Parent.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfigTasks").Value)
                            C.UpdateConfigTasks(CInt(R.Cells("IDConfigTasks").Value), CInt(R.Cells("ConfigID").Value), CStr(R.Cells("Title").Value), CInt(R.Cells("TaskID").Value), CStr(R.Cells("TimeInterval").Value), CStr(R.Cells("TaskGUID").Value), CStr(R.Cells("Description").Value), CStr(R.Cells("AssemblyName").Value), CStr(R.Cells("TaskVersion").Value), CStr(R.Cells("Culture").Value), CStr(R.Cells("PubKeyToken").Value), CStr(R.Cells("ClassName").Value), _
                             CInt(R.Cells("taskType").Value), CBool(R.Cells("IgnoreDB").Value), CInt(R.Cells("Enable").Value), CInt(R.Cells("ConfigFileID").Value))
                            ' The row is accepted before the reload. A failing Reload marks the
                            ' row as failed, but the row is already Unchanged.
                            DR.AcceptChanges()
                            If Not Machine.curTM Is Nothing Then
                                Machine.curTM.Reload()
                                Machine.lastObject = Machine.curTM
                            End If
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveTaskMaster(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified configuration rows through ConfigDB.UpdateConfig on curCFList's
        ''' connection, with the common handling and no object reload.
        ''' </summary>
        Private Function SaveConfigurationList(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        ' Save it first to the database
                        Dim C As New beldaVan.Data.ConfigDB(Machine.curCFList.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfig").Value)
                            ' Passes the same cell set, in the same order, that SaveConfiguration
                            ' sends.
                            C.UpdateConfig(CInt(R.Cells("IDConfig").Value), CStr(R.Cells("Title").Value), CStr(R.Cells("Name").Value), CInt(R.Cells("PortalID").Value), CInt(R.Cells("Release").Value), CStr(R.Cells("Description").Value), CInt(R.Cells("MasterConfigID").Value), CStr(R.Cells("qpGUID").Value), CInt(R.Cells("cMajor").Value), CInt(R.Cells("cMinor").Value), CInt(R.Cells("cRev").Value))
                            DR.AcceptChanges()
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveConfigurationList(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function

        ''' <summary>
        ''' Writes modified rows of a single configuration through the same UpdateConfig call. It
        ''' then reloads curCF and sets it as lastObject, so the next SaveData dispatches on curCF's
        ''' type.
        ''' </summary>
        Private Function SaveConfiguration(ByVal rows() As Janus.Windows.GridEX.GridEXRow, Optional ByVal IsChild As Boolean = False) As Boolean
            Dim RT As Boolean = True
            Dim cnt As Integer = 0
            For Each R As Janus.Windows.GridEX.GridEXRow In rows
                If R.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If CType(R.DataRow, DataRowView).Row.RowState = DataRowState.Modified Then
                        ' Save it first to the database
                        Dim C As New beldaVan.Data.ConfigDB(Machine.curCF.ConnectionString)
                        Try
                            Dim DR As DataRow = Machine.aDS.Tables(0).Rows.Find(R.Cells("IDConfig").Value)
                            C.UpdateConfig(CInt(R.Cells("IDConfig").Value), CStr(R.Cells("Title").Value), CStr(R.Cells("Name").Value), CInt(R.Cells("PortalID").Value), CInt(R.Cells("Release").Value), CStr(R.Cells("Description").Value), CInt(R.Cells("MasterConfigID").Value), CStr(R.Cells("qpGUID").Value), CInt(R.Cells("cMajor").Value), CInt(R.Cells("cMinor").Value), CInt(R.Cells("cRev").Value))
                            ' Accepted before the reload, so a reload failure fails the row but
                            ' leaves it Unchanged.
                            DR.AcceptChanges()
                            If Not Machine.curCF Is Nothing Then
                                Machine.curCF.Reload()
                                Machine.lastObject = Machine.curCF
                            End If
                        Catch ex As Exception
                            RT = False
                            Machine.SetCaptionBar(ex.Message, EventLogEntryType.Error, False)
                        End Try
                    End If
                ElseIf R.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                    If Not SaveConfiguration(R.GetChildRows, True) Then
                        RT = False
                    End If
                End If
                cnt += 1
                If Not IsChild Then Machine.IsProgress(cnt, "Saving items", rows.Length, Machine.Cancel)
                ' As in every helper, Cancel is read after each top-level and nested row, so a
                ' cancel stops the walk before the next row is written.
                If Machine.Cancel Then Return False

            Next
            Return RT
        End Function
    End Class

End Namespace
