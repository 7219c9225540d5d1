' Handles the configuration menu commands on the pView form: unpacking a QuickPack into the
' current hub, adding a configuration from the hub's default portal, and deleting or removing the
' configurations selected in GridEX1. Every handler branches on WindowType. In ConfigList mode it
' works on curCFList, and in Config mode it works on curCF and its parent list. Unpacking, and
' adding to a list whose PortalID is not -1, are handed to a new ConfigStateMachine. That machine
' gets the form's list, pack and status bar, and InStateMachine is set True before Start. Deletion
' and removal clear files through curConfigOps.RemoveConfig and then data through the list's
' RemoveConfiguration, before reloading or raising the RefreshTree, DeleteMe and CloseMe events.
Imports beldaVan.Factory
Imports beldaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class pView
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Lets the user pick a .qpk file, sets up a Config QuickPack unpack into the current hub,
    ''' shows the QuickPack dialog, and on OK passes the work to a new ConfigStateMachine. Failures
    ''' in the inner block show a fixed failure caption. Failures before that, such as in the file
    ''' dialog or the registry setting, show the exception's own message.
    ''' </summary>
    Private Sub mnuConfigUnpack_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuConfigUnpack.Click

        Dim OwnerWindow As System.Windows.Forms.IWin32Window
        Dim DidError As Boolean = False

        Try
            ' The host may supply a parent window through RequestOwner; if it leaves the variable
            ' Nothing, this form owns the dialogs.
            RaiseEvent RequestOwner(OwnerWindow)
            If OwnerWindow Is Nothing Then OwnerWindow = Me

            ' Together with AddExtension, a name typed without an extension gets ".qpk" appended.
            OpenFileDialog1.DefaultExt = "qpk"
            ' The last folder is kept per hub, keyed by the hub ID, in the application's registry
            ' settings. The first time, it falls back to the NordeFen folder under the
            ' application directory.
            OpenFileDialog1.InitialDirectory = GetSetting("beldaVan", Me.curCFList.Parent.Parent.ID.ToString(), _
                "UnPackFile", AppDomain.CurrentDomain.BaseDirectory() & "NordeFen")

            OpenFileDialog1.AddExtension = True
            OpenFileDialog1.Filter = "QuickPack files (*.qpk)|*.qpk|All files (*.*)|*.*"
            ' FilterIndex is 1-based, so 1 selects the QuickPack filter rather than All files.
            OpenFileDialog1.FilterIndex = 1
            OpenFileDialog1.Title = "Select a QuickPack to open"

            If OpenFileDialog1.ShowDialog(OwnerWindow) = DialogResult.OK Then
                ' The status bar is shown and the form repainted before the slower setup below, so
                ' the user sees progress.
                sbMain.Visible = True
                ' Only the folder of the chosen pack is stored, under the same hub-ID key that was
                ' read above, so the next unpack for this hub opens there.
                SaveSetting("beldaVan", Me.curCFList.Parent.Parent.ID.ToString(), "UnPackFile", System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName))
                Me.Refresh()

                Try

                    Dim aQP As New NordeFen.QuickPack
                    Dim sDirectory As System.IO.DirectoryInfo


                    ' Directory.CreateDirectory does nothing when the folder already exists, so
                    ' this only guarantees the hub directory exists before it is used as the web
                    ' directory.
                    System.IO.Directory.CreateDirectory(Me.curCFList.Parent.Parent.HubDirectory)

                    aQP.PackOperation = NordeFen.PackOperations.Config
                    aQP.UnPack.Configuration.ConnectionString = Me.curCFList.Parent.Parent.ConnectionString
                    aQP.ConfigurationList = Me.curCFList

                    'setup destination
                    If System.IO.Directory.Exists(AppDomain.CurrentDomain.BaseDirectory() & "NordeFen") = True Then
                        ' Both branches leave sDirectory pointing at the NordeFen folder under the
                        ' application base directory, because CreateDirectory returns its
                        ' DirectoryInfo.
                        sDirectory = New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory() & "NordeFen")
                    Else
                        ' ClearInitialDirectory is set only when the NordeFen folder had to be
                        ' created here.
                        aQP.UnPack.Configuration.ClearInitialDirectory = True
                        sDirectory = System.IO.Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory() & "NordeFen")
                    End If
                    If Not (sDirectory Is Nothing) Then
                        ' The install directory is the full path of that NordeFen folder.
                        aQP.UnPack.Configuration.InstallDirectory = sDirectory.FullName
                    Else

                    End If
                    SetCaptionBar("Requesting configuration unpack", EventLogEntryType.Information, False, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    ' The unpacked web files go to the hub directory created above, and
                    ' UpdateWebdirectory asks the pack to write there.
                    aQP.UnPack.Configuration.WebDirectory = Me.curCFList.Parent.Parent.HubDirectory
                    aQP.UnPack.UpdateWebdirectory = True
                    ' The hub's ID serves as the database name, alongside the hub's connection
                    ' string set earlier.
                    aQP.UnPack.Configuration.DatabaseName = Me.curCFList.Parent.Parent.ID
                    aQP.UnPack.Configuration.QuickPack = OpenFileDialog1.FileName
                    aQP.UnPack.Configuration.ConfigID = 0
                    aQP.UnPack.Configuration.DeleteSupportFiles = True
                    Me.Refresh()

                    ' Only an OK result from the QuickPack dialog continues. Any other result
                    ' shows the failure caption and hides the status bar.
                    If aQP.ShowDialog(OwnerWindow) = Windows.Forms.DialogResult.OK Then
                        ' Set before Start; the catch below resets it if this fails.
                        InStateMachine = True
                        ' A new state machine is created for each unpack and replaces the previous
                        ' _ConfigSM reference. It receives the prepared pack, the file dialog, the
                        ' owner window and the form's base pack.
                        _ConfigSM = New [Interface].StatesMachines.Views.ConfigStateMachine
                        _ConfigSM.curCFList = Me.curCFList
                        _ConfigSM.aQP = aQP
                        _ConfigSM.objFileBase = objFileBase
                        _ConfigSM.OpenFileDialog1 = OpenFileDialog1
                        _ConfigSM.ownerWindow = OwnerWindow
                        _ConfigSM.qPack = basePack
                        _ConfigSM.smtMain = smtMain

                        ' The Cancel panel is hidden before the status bar is handed to the state
                        ' machine.
                        sbMain.Panels("Cancel").Visible = False
                        _ConfigSM.StatusPanel = sbMain
                        _ConfigSM.Start()
                    Else
                        SetCaptionBar("The configuration failed to create successfully.", EventLogEntryType.Error, False, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        sbMain.Visible = False

                    End If
                Catch ex As Exception
                    sbMain.Visible = False
                    ' InStateMachine is cleared so that a throw during setup or Start doesn't
                    ' leave the form marked as busy.
                    InStateMachine = False
                    ExceptionManager.Publish(ex)
                    SetCaptionBar("The configuration failed to create successfully.", EventLogEntryType.Error, False, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    sbMain.Visible = False
                End Try
            End If

        Catch ex As Exception
            sbMain.Visible = False
            InStateMachine = False
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            sbMain.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Removes every configuration whose master is TheID. The rows come from
    ''' objConfig.GetConfigByMasterSR and give PortalID, Name and IDConfig. Each row is matched to a
    ''' configuration in that portal of aConfigList's hub by name. Its files are cleared, and then
    ''' it is deleted from its own parent list with its roles. Although optional, aConfigList must
    ''' be passed whenever rows exist, because its Parent.Parent is used to reach the portals.
    ''' </summary>
    Private Function RemoveChildConfigs(ByVal TheID As Integer, Optional ByRef aConfigList As Factory.Configuration.ConfigurationList = Nothing) As Boolean
        Dim objReader As SqlClient.SqlDataReader
        Dim Success1 As Boolean
        Dim aConfig As Factory.Configuration.Configuration

        ' Starts True, so a null or empty reader reports success. Any row that can't be matched,
        ' or whose data removal fails, turns it False.
        Success1 = True
        Try
            objReader = objConfig.GetConfigByMasterSR(TheID)
            If Not (objReader Is Nothing) Then
                If objReader.HasRows Then
                    Do While objReader.Read
                        ' PortalID is converted to a string for the Portals lookup, and the
                        ' configuration is then found by its Name column.
                        aConfig = aConfigList.Parent.Parent.Portals(CStr(objReader("PortalID"))).Configuration.Configurations(objReader("Name"))
                        If aConfig Is Nothing Then
                            Success1 = False
                        Else
                            ' The file removal is passed the master's ID with the child's
                            ' directory. Its result doesn't affect Success1; only the data removal
                            ' below does.
                            If curConfigOps.RemoveConfig(TheID, True, aConfig.Directory) <> Data.ConfigCopyProgress.Finished Then
                            End If
                            If aConfig.Parent.RemoveConfiguration(objReader("IDConfig"), True) = False Then
                                Success1 = False
                            End If
                        End If
                    Loop
                End If
            End If
            ' The reader is closed on both the normal and the exception path. After an exception
            ' the function returns whatever Success1 held when it was thrown.
            If Not (objReader Is Nothing) Then
                objReader.Close()
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            If Not (objReader Is Nothing) Then
                objReader.Close()
            End If
        End Try
        Return Success1
    End Function

    ''' <summary>
    ''' Deletes each selected record row after two confirmations. A row is refused while any
    ''' configuration in the same list depends on its pack. Otherwise its child configurations,
    ''' files and data are removed, in that order.
    ''' </summary>
    Private Sub mnuConfigDelete_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuConfigDelete.Click
        Dim GridEXItem As Janus.Windows.GridEX.GridEXSelectedItem
        Dim GridEXRow As Janus.Windows.GridEX.GridEXRow
        Dim aConfig As Factory.Configuration.Configuration
        Dim DidError As Boolean
        Dim RemoveChildRoles As Boolean
        Dim ModuleIsTarget As Boolean
        Dim StringList2 As String
        Dim DependItem As Factory.Configuration.Depend
        Dim bSucceeded As Data.ConfigCopyProgress = -1

        Try
            ' With nothing selected the command is disabled, so the user must select a row before
            ' it can be used again.
            If GridEX1.SelectedItems Is Nothing OrElse GridEX1.SelectedItems.Count = 0 Then
                SetCaptionBar("Select a configuration before trying to remove one.", EventLogEntryType.Information, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                mnuConfigDelete.Enabled = False
            Else
                If MessageBox.Show("Are you sure you want to delete the configuration?", _
                        "Configuration Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                    Exit Sub
                End If

                ' RemoveChildRoles stays False unless the user answers Yes, and it is applied to
                ' every selected row.
                If MessageBox.Show("Do you want to remove the roles from the system - assigned to this configuration?", _
                    "Configuration Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                    RemoveChildRoles = True
                End If

                For Each GridEXItem In GridEX1.SelectedItems
                    GridEXRow = GridEXItem.GetRow
                    ' Non-record rows, such as group headers, are skipped.
                    If GridEXRow.RowType = Janus.Windows.GridEX.RowType.Record Then
                        ModuleIsTarget = False
                        ' These are reset for each row so that one row's dependants aren't
                        ' reported for the next.
                        StringList2 = ""
                        If WindowType = WindowTypes.ConfigList Then
                            For Each aConfig In Me.curCFList
                                For Each DependItem In aConfig.Depends
                                    ' Each Depends entry of every configuration in the list is
                                    ' compared with the qpGUID of the selected row's
                                    ' configuration, looked up by its Name cell. If configs titled
                                    ' A and B both depend on it, StringList2 becomes " A requires
                                    ' the pack B requires the pack".
                                    If DependItem.qpGUID = Me.curCFList.Configurations(GridEXRow.Cells("Name").Value).qpGUID Then
                                        ModuleIsTarget = True
                                        StringList2 &= " " & aConfig.Title & " requires the pack"
                                    End If
                                Next
                            Next
                            If ModuleIsTarget = True Then
                                SetCaptionBar("Please remove dependant packs last." & vbCr & StringList2, EventLogEntryType.Warning, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                ' Leaving here stops the loop. Rows already processed stay
                                ' deleted, and no reload or tree refresh happens for them.
                                Exit Sub
                            End If
                            RemoveChildConfigs(GridEXRow.Cells("IDConfig").Value, Me.curCFList)
                            'check for data 
                            Try
                                ' File-removal errors are published in their own Try, so the data
                                ' removal below still runs.
                                bSucceeded = curConfigOps.RemoveConfig(GridEXRow.Cells("IDConfig").Value, True, Me.curCFList.Configurations(GridEXRow.Cells("IDConfig").Value).Directory)
                            Catch ex As Exception
                                ExceptionManager.Publish(ex)
                            End Try
                            ' Only a failed data removal marks the batch as partly failed.
                            If Me.curCFList.RemoveConfiguration(GridEXRow.Cells("IDConfig").Value, RemoveChildRoles) = False Then
                                DidError = True
                            End If
                        ElseIf WindowType = WindowTypes.Config Then
                            ' In Config mode the siblings in curCF.Parent are checked against
                            ' curCF's own qpGUID rather than the row's Name.
                            For Each aConfig In Me.curCF.Parent
                                For Each DependItem In aConfig.Depends
                                    If DependItem.qpGUID = Me.curCF.qpGUID Then
                                        ModuleIsTarget = True
                                        StringList2 &= " " & aConfig.Title & " requires the pack"
                                    End If
                                Next
                            Next
                            If ModuleIsTarget = True Then
                                SetCaptionBar("Please remove dependant packs last." & vbCr & StringList2, EventLogEntryType.Warning, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                Exit Sub
                            End If
                            RemoveChildConfigs(GridEXRow.Cells("IDConfig").Value, Me.curCF.Parent)
                            'check for data 
                            Try
                                bSucceeded = curConfigOps.RemoveConfig(GridEXRow.Cells("IDConfig").Value, True, Me.curCFList.Configurations(GridEXRow.Cells("IDConfig").Value).Directory)
                            Catch ex As Exception
                                ExceptionManager.Publish(ex)
                            End Try
                            If Me.curCF.Parent.RemoveConfiguration(GridEXRow.Cells("IDConfig").Value, RemoveChildRoles) = False Then
                                DidError = True
                            End If
                        End If
                    End If
                Next
                ' After the loop, list mode reloads the grid. The caption then depends first on
                ' the reload and then on DidError, and the tree refreshes only when the reload
                ' succeeds.
                If WindowType = WindowTypes.ConfigList Then
                    If Me.LoadConfigs(Me.curCFList) = True Then
                        If DidError = False Then
                            SetCaptionBar("The configurations deleted successfully.", EventLogEntryType.Information, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            SetCaptionBar("Some configurations failed to delete.", EventLogEntryType.Warning, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        End If
                        RaiseEvent RefreshTree(True, lastObject, False)
                    Else
                        SetCaptionBar("The configurations failed to load successfully after delete.", EventLogEntryType.Error, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End If
                ElseIf WindowType = WindowTypes.Config Then
                    ' In Config mode, success refreshes the tree and raises DeleteMe and CloseMe
                    ' so the host discards this window.
                    If DidError = False Then
                        RaiseEvent RefreshTree(True, lastObject, False)
                        SetCaptionBar("The configuration deleted successfully.", EventLogEntryType.Information, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        RaiseEvent DeleteMe()
                        RaiseEvent CloseMe()
                    Else
                        SetCaptionBar("The configuration failed to delete.", EventLogEntryType.Error, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any unexpected exception abandons the rows not yet processed and shows its message.
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Removes one configuration, and always removes its roles. When GetSingleConfig finds a row,
    ''' files are first cleared through RemoveConfig using that row's MasterConfigID. The directory
    ''' comes from curCFList by TheID in list mode, or from curCF in Config mode. Data is then
    ''' removed from aConfigList or aConfig.Parent, which must be supplied for the matching mode.
    ''' Other window types change nothing and return True.
    ''' </summary>
    Private Function RemoveConfiguration(ByVal TheID As Integer, ByVal aWindowType As WindowTypes, Optional ByRef aConfig As Factory.Configuration.Configuration = Nothing, Optional ByRef aConfigList As Factory.Configuration.ConfigurationList = Nothing) As Boolean
        Dim ReturnVal As Boolean = True
        Dim objReader As SqlClient.SqlDataReader
        Dim bSucceed As Data.ConfigCopyProgress = -1

        Try
            objReader = objConfig.GetSingleConfig(TheID)
            ' AndAlso keeps Read from being called on Nothing, and only the first row is used.
            If Not (objReader Is Nothing) AndAlso objReader.Read Then
                If aWindowType = WindowTypes.ConfigList Then
                    Try
                        ' Exceptions from the file removal are published here, so a failure there
                        ' still lets the data removal run.
                        bSucceed = curConfigOps.RemoveConfig(objReader("MasterConfigID"), True, Me.curCFList.Configurations(TheID).Directory)
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                    End Try
                    If aConfigList.RemoveConfiguration(TheID, True) = False Then
                        ReturnVal = False
                    End If
                ElseIf aWindowType = WindowTypes.Config Then
                    Try
                        bSucceed = curConfigOps.RemoveConfig(objReader("MasterConfigID"), True, Me.curCF.Directory)
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                    End Try
                    If aConfig.Parent.RemoveConfiguration(TheID, True) = False Then
                        ReturnVal = False
                    End If
                End If
            Else
                ' With no matching row there is no master ID, so only the data removal is
                ' attempted.
                If aWindowType = WindowTypes.ConfigList Then
                    If aConfigList.RemoveConfiguration(TheID, True) = False Then
                        ReturnVal = False
                    End If

                ElseIf aWindowType = WindowTypes.Config Then
                    If aConfig.Parent.RemoveConfiguration(TheID, True) = False Then
                        ReturnVal = False
                    End If

                End If
            End If
            ' If an exception reaches the outer Catch, ReturnVal keeps its value at that point and
            ' is returned.
            If Not (objReader Is Nothing) Then
                objReader.Close()
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        Return ReturnVal
    End Function

    ''' <summary>
    ''' Removes each selected record row through RemoveConfiguration after one confirmation. Unlike
    ''' the delete command, it doesn't check dependants, remove child configurations or ask about
    ''' roles.
    ''' </summary>
    Private Sub mnuConfigRemove_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuConfigRemove.Click
        Dim bSucceeded As Boolean = True
        Dim GridEXItem As Janus.Windows.GridEX.GridEXSelectedItem
        Dim GridEXRow As Janus.Windows.GridEX.GridEXRow
        'in case we have more than on seleted item we don't want 2 strings
        Dim StringList1 As String
        Dim StringList2 As String
        Dim aConfig As Factory.Configuration.Configuration

        Try
            If GridEX1.SelectedItems Is Nothing OrElse GridEX1.SelectedItems.Count = 0 Then
                SetCaptionBar("Select a configuration before trying to remove one.", EventLogEntryType.Information, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                mnuConfigRemove.Enabled = False
            Else
                If MessageBox.Show("Are you sure you want to remove the configuration?", _
                        "Configuration Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                    Exit Sub
                End If
                For Each GridEXItem In GridEX1.SelectedItems
                    GridEXRow = GridEXItem.GetRow
                    If GridEXRow.RowType = Janus.Windows.GridEX.RowType.Record Then
                        ' The call comes before AndAlso, so every row is still processed after a
                        ' failure. If row 1 fails, bSucceeded becomes False, and row 2's call
                        ' still runs, giving False AndAlso False. Swapping the operands would
                        ' short-circuit and skip the remaining rows.
                        bSucceeded = Me.RemoveConfiguration(GridEXRow.Cells("IDConfig").Value, Me.WindowType, Me.curCF, Me.curCFList) AndAlso bSucceeded
                    End If
                Next
                ' In list mode the caption reports the reload first, then whether all rows
                ' succeeded. In Config mode success refreshes the tree and closes the window.
                If WindowType = WindowTypes.ConfigList Then
                    If Me.LoadConfigs(Me.curCFList) = True Then
                        If bSucceeded = True Then
                            SetCaptionBar("The configurations deleted successfully.", EventLogEntryType.Information, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Else
                            SetCaptionBar("Some configurations failed to delete.", EventLogEntryType.Warning, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        End If
                    Else
                        SetCaptionBar("The configurations failed to load successfully after delete.", EventLogEntryType.Warning, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    End If
                ElseIf WindowType = WindowTypes.Config Then
                    If bSucceeded = True Then
                        RaiseEvent RefreshTree(True, lastObject, False)
                        SetCaptionBar("The configuration deleted successfully.", EventLogEntryType.Information, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        RaiseEvent DeleteMe()
                        RaiseEvent CloseMe()
                    Else
                        SetCaptionBar("The configuration failed to delete.", EventLogEntryType.Information, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    End If
                End If
            End If
        Catch ex As Exception
            ' An exception stops the loop, so any rows after the failing one are left in place.
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user choose a configuration from the hub's default portal and adds it to curCFList.
    ''' A list with PortalID -1 is added directly, and the pack files are copied from the hub
    ''' directory. Any other list is passed to a ConfigStateMachine in Adding mode, with the chosen
    ''' ID as the master configuration.
    ''' </summary>
    Private Sub mnuConfigAdd_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuConfigAdd.Click
        'it's always full
        Dim aConfig As Factory.Configuration.Configuration
        Dim objReader, objReader1 As SqlClient.SqlDataReader
        Dim TheID As Integer
        Dim bSucceeded As Data.ConfigCopyProgress = -1
        Dim bUndo As Boolean = True
        Dim MasterConfigID As Integer = 0

        Try
            Dim ItemSelect As New ItemSelect
            Dim OwnerWindow As System.Windows.Forms.IWin32Window
            RaiseEvent RequestOwner(OwnerWindow)
            If OwnerWindow Is Nothing Then OwnerWindow = Me

            ' The selector is filled from the default portal's configurations together with the
            ' current list. A failed fill stops the command before any dialog is shown.
            If ItemSelect.FillConfigs(Me.curCFList.Parent.Parent.DefaultPortal.Configuration, Me.curCFList) = False Then
                SetCaptionBar("Failed to load configuration.", EventLogEntryType.Error, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Exit Sub
            End If
            If ItemSelect.ShowDialog(OwnerWindow) = DialogResult.OK Then
                ' The selector is hidden before the add runs, so it doesn't sit over the status
                ' messages.
                ItemSelect.Visible = False
                ' The selected item's Tag holds the configuration ID. A Tag that CInt can't
                ' convert throws into the inner Catch.
                TheID = CInt(ItemSelect.mainCheck.SelectedItem.Tag)
                Try
                    ' PortalID -1 selects the direct path, where the data is added here and the
                    ' files are copied right away.
                    If Me.curCFList.PortalID = -1 Then
                        'data
                        If Me.curCFList.AddConfiguration(TheID, aConfig) Then
                            'send the QP copy request
                            bSucceeded = curConfigOps.AddConfig(TheID, Me.curCFList.Parent.Parent.HubDirectory & aConfig.qpGUID, aConfig.Directory)
                            If Me.LoadConfigs(Me.curCFList) = True Then
                                ' The success caption appears only when AddConfig returns -1, the
                                ' same value bSucceeded started with. Any other progress value
                                ' reports that some files were not copied.
                                If bSucceeded = -1 Then
                                    SetCaptionBar("The configuration has been added successfully.", EventLogEntryType.SuccessAudit, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                Else
                                    SetCaptionBar("Some files were not copied for the configuration.", EventLogEntryType.Warning, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                End If
                            Else
                                SetCaptionBar("The configurations failed to load successfully after add.", EventLogEntryType.Warning, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                            End If
                            ' The tree is refreshed whether or not the reload succeeded.
                            RaiseEvent RefreshTree(True, lastObject, False)
                        Else
                            SetCaptionBar("The configurations failed to add.", EventLogEntryType.Error, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        End If
                    Else
                        'configuration
                        sbMain.Visible = True
                        ' InStateMachine is set before the machine is built, and the inner Catch
                        ' clears it again if setup or Start throws.
                        InStateMachine = True
                        _ConfigSM = New [Interface].StatesMachines.Views.ConfigStateMachine
                        _ConfigSM.curCFList = Me.curCFList
                        _ConfigSM.ConfigOperation = StatesMachines.Views.ConfigTask.Adding
                        _ConfigSM.curConfigOps = curConfigOps
                        _ConfigSM.MasterConfigID = TheID
                        _ConfigSM.curConfig = aConfig
                        _ConfigSM.ownerWindow = OwnerWindow
                        _ConfigSM.qPack = basePack
                        _ConfigSM.smtMain = smtMain

                        ' As in the unpack command, the Cancel panel is hidden before the status
                        ' bar is handed over.
                        sbMain.Panels("Cancel").Visible = False
                        _ConfigSM.StatusPanel = sbMain
                        _ConfigSM.Start()
                    End If
                Catch ex As Exception
                    sbMain.Visible = False
                    InStateMachine = False
                    ExceptionManager.Publish(ex)
                    SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    Exit Sub
                End Try
            End If
        Catch ex As Exception
            ' The outer Catch covers the owner request, the selector and its dialog, none of which
            ' change InStateMachine.
            sbMain.Visible = False
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Exit Sub
        End Try
    End Sub

End Class
