' Runs a configuration add or unpack job as a small state machine step and reports each stage
' through caption-bar events. The initial state disables the host's toolbar items and picks the
' add or unpack routine from the host's ConfigOperation. It then raises the end event with the
' outcome, re-enables the items and moves to the final state. FileStateMachine declares events and
' relay methods that let its states pass results, progress and captions out to subscribers, and it
' forwards the same kinds of events from its FileBase object. It also holds shared fields, such as
' the Cancel flag that the status bar's Cancel button sets.
Imports beldaVan.Service.BaseClasses
Imports beldaVan.Factory
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace StatesMachines.Views

#Region " State classes"

    ''' <summary>
    ''' Initial state: all the work happens inside the first MessageReceived call, which always ends
    ''' with a move to stateEndConfigService.
    ''' </summary>
    <Ralnorix.StateCoder.InitialState()> _
        Friend Class stateInitConfigService
        Inherits Ralnorix.StateCoder.State

        ''' <summary>
        ''' Shadows the base Machine so members of ConfigStateMachine can be reached; DirectCast
        ''' throws InvalidCastException if the state is hosted by any other machine type.
        ''' </summary>
        Protected Shadows ReadOnly Property Machine() As ConfigStateMachine
            Get
                Return DirectCast(MyBase.Machine, ConfigStateMachine)
            End Get
        End Property

        ''' <summary>
        ''' Each phase has its own Try, so a failure while disabling items, running the operation or
        ''' re-enabling items is published and the rest still runs. NextState sits outside every
        ''' Try, so the transition happens even when the work failed.
        ''' </summary>
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            Try
                Dim ctl As Xceed.SmartUI.SmartItem
                Try
                    Try
                        ' Items stay disabled while the operation runs and are only re-enabled
                        ' further down, after the result has been reported.
                        For Each ctl In Machine.smtMain.Items
                            ctl.Enabled = False
                        Next
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                    End Try

                    Machine.SetCaptionBar("Preparing configuration structure...", EventLogEntryType.Information, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                    ' A ConfigOperation that is neither Adding nor Unpack matches no Case, so no
                    ' end event and no result caption are raised, but the items are still
                    ' re-enabled and the state still ends.
                    Select Case Machine.ConfigOperation
                        Case ConfigTask.Adding
                            If ConfigAdd() Then
                                ' On success both flags passed to SendEnd are True; on failure
                                ' both are False, so the tree refresh is requested only after a
                                ' successful run.
                                Machine.SendEnd(True, True)
                                Machine.SetCaptionBar("Configuration successful", EventLogEntryType.SuccessAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            Else
                                Machine.SendEnd(False, False)
                                Machine.SetCaptionBar("Configuration failed", EventLogEntryType.FailureAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            End If
                        Case ConfigTask.Unpack
                            If ConfigUnPack() Then
                                Machine.SendEnd(True, True)
                                Machine.SetCaptionBar("Configuration successful", EventLogEntryType.SuccessAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            Else
                                Machine.SendEnd(False, False)
                                Machine.SetCaptionBar("Configuration failed", EventLogEntryType.FailureAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            End If
                    End Select
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                End Try

                ' Kept outside the operation's Try so the toolbar comes back even when ConfigAdd
                ' or ConfigUnPack threw.
                Try
                    For Each ctl In Machine.smtMain.Items
                        ctl.Enabled = True
                    Next
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                End Try
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            NextState("stateEndConfigService")
        End Sub

        ''' <summary>
        ''' Returns True only when CreateConfiguration succeeds and AddConfig reports that all files
        ''' were copied (or returns a value not listed below). It returns False on None, Some, a
        ''' failed CreateConfiguration or any exception.
        ''' </summary>
        Private Function ConfigAdd() As Boolean
            Dim r As Boolean = True
            Try
                If Machine.curCFList.CreateConfiguration(Machine.MasterConfigID, Machine.curConfig) Then
                    ' The source path is HubDirectory joined directly to qpGUID with no separator
                    ' added, so HubDirectory must end with one: "C:\Hub\" and "abc" give
                    ' "C:\Hub\abc".
                    Select Case Machine.curConfigOps.AddConfig(Machine.MasterConfigID, Machine.curCFList.Parent.Parent.HubDirectory & Machine.curConfig.qpGUID, Machine.curConfig.Directory)
                        Case Data.ConfigCopyProgress.None
                            ' Only title and type are given, so SetCaptionBar's defaults apply: no
                            ' message box, OK button, information icon, not sticky.
                            Machine.SetCaptionBar("All files failed to copy", EventLogEntryType.FailureAudit)
                            Return False
                        Case Data.ConfigCopyProgress.All
                            Machine.SetCaptionBar("All files copied", EventLogEntryType.SuccessAudit, False, "", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Case Data.ConfigCopyProgress.Some
                            Machine.SetCaptionBar("Some files failed to copy", EventLogEntryType.Error)
                            Return False
                    End Select
                Else
                    Return False
                End If


            Catch ex As Exception
                ExceptionManager.Publish(ex)
                r = False
            End Try
            Return r
        End Function
        ''' <summary>
        ''' Copies the unpacked pack's bin files into the hub's service folder. For an upgrade it
        ''' also updates the stored configuration, tables and portals. The result is False only on
        ''' an exception or one of the early returns. File copy errors and a failed Save or
        ''' SyncFields are reported without changing it.
        ''' </summary>
        Private Function ConfigUnPack() As Boolean
            ' Marks problems that are not fatal (Save or SyncFields failing); it changes only the
            ' final caption, not the return value.
            Dim bIssue As Boolean = False
            Dim r As Boolean = True

            ' Filled by ReadFile and then passed to SyncFile once per portal; released in Finally
            ' on every path.
            Dim portalList As New Hashtable
            Try
                Machine.aQP.Visible = False
                ' Both folders are created ahead of the copy loop, because both copy targets below
                ' assume they exist.
                If Not System.IO.Directory.Exists(Machine.curCFList.Parent.Parent.HubDirectory & "service") Then
                    System.IO.Directory.CreateDirectory(Machine.curCFList.Parent.Parent.HubDirectory & "service")
                End If
                If Not System.IO.Directory.Exists(Machine.curCFList.Parent.Parent.HubDirectory & "service\pending") Then
                    System.IO.Directory.CreateDirectory(Machine.curCFList.Parent.Parent.HubDirectory & "service\pending")
                End If


                Dim fi As String
                ' GetFiles throws if the pack's bin folder is missing; that lands in the outer
                ' Catch and the method returns False.
                For Each fi In System.IO.Directory.GetFiles(Machine.curCFList.Parent.Parent.HubDirectory & Machine.aQP.UnPack.Configuration.PackInfo.qpGUID & "\bin")
                    Try
                        ' First try overwrites the file in the service folder. If that throws (for
                        ' example, the file is locked), the file is copied to pending instead.
                        System.IO.File.Copy(fi, Machine.curCFList.Parent.Parent.HubDirectory & "service\" & System.IO.Path.GetFileName(fi), True)
                    Catch ex As Exception
                        Try
                            ' Set before the pending copy is attempted, so the restart flag stays
                            ' True even if that copy fails too.
                            Machine.RequireRestart = True
                            System.IO.File.Copy(fi, Machine.curCFList.Parent.Parent.HubDirectory & "service\pending\" & System.IO.Path.GetFileName(fi), True)
                        Catch exa As Exception
                            ' A file that could not go to either folder is only reported; the loop
                            ' moves on to the next file.
                            Machine.SetCaptionBar("Error copying file: " & fi, _
                                    EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Error, False)
                        End Try
                    End Try
                Next

                ' Everything below runs only for an upgrade pack; a plain unpack ends after the
                ' file copy and returns True.
                If Machine.aQP.UnPack.Configuration.Upgrade Then
                    Machine.SetCaptionBar("Upgrading configuration pack", EventLogEntryType.Information, False, "Configuration Manager", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information, False)

                    Dim cfg As Configuration.Configuration
                    ' ConfigurationExist fills cfg by reference when the pack's GUID is found; if
                    ' not, the method stops with False and no success caption.
                    If Not Machine.curCFList.ConfigurationExist(Machine.aQP.UnPack.Configuration.PackInfo.qpGUID, False, cfg) Then
                        Machine.SetCaptionBar("Unable to locate existing configuration for upgrading", EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error, False)
                        Return False
                    End If

                    'Reload configuration
                    Machine.SetCaptionBar("Reloading configuration to reflect changes", EventLogEntryType.Information, False, "Configuration Manager", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information, True)
                    If Not cfg.Reload Then
                        Machine.SetCaptionBar("Configuration failed to reload", EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error, False)
                        Return False
                    End If
                    ' CanEdit is opened only around the title and version changes and closed again
                    ' before Save.
                    cfg.CanEdit = True
                    cfg.Title = Machine.aQP.UnPack.Configuration.PackInfo.Title
                    cfg.SetVersion(Machine.aQP.UnPack.Configuration.PackInfo.Major, Machine.aQP.UnPack.Configuration.PackInfo.Minor, Machine.aQP.UnPack.Configuration.PackInfo.Rev)
                    cfg.CanEdit = False
                    ' A failed Save is noted in bIssue rather than returning False, so the rest of
                    ' the upgrade still runs.
                    If Not cfg.Save(True, False) Then
                        bIssue = True
                    End If

                    ' Table sync, configuration sync across portals, file removal and the optional
                    ' portal file sync all run only when PortalID is -1.
                    If Machine.curCFList.PortalID = -1 Then
                        'Reload tables to reflect changes
                        Machine.SetCaptionBar("Updating table and field definitions to reflect new changes", EventLogEntryType.Information, False, "Table Manager", MessageBoxButtons.OK, _
                                        MessageBoxIcon.Information, True)
                        ' A new NordeFen.BaseClass is created for each upgrade and given the
                        ' connection string of the pack's configuration list before SyncFields is
                        ' called.
                        Machine.qPack = New NordeFen.BaseClass
                        Machine.qPack.ConnectionString = Machine.aQP.ConfigurationList.ConnectionString
                        If Not Machine.qPack.SyncFields(cfg.ID, True) Then
                            bIssue = True
                            Machine.SetCaptionBar("Unable to update table and field changes", EventLogEntryType.Error, False, "Table Manager", MessageBoxButtons.OK, _
                                            MessageBoxIcon.Information, False)
                        Else
                            Machine.SetCaptionBar("Table and fileds have been updated", EventLogEntryType.SuccessAudit, False, "Table Manager", MessageBoxButtons.OK, _
                                            MessageBoxIcon.Information, False)
                        End If
                        Dim cfg1 As Configuration.Configuration
                        Dim pm As Portal.PortalMaster
                        ' Every configuration in every portal master with the same qpGUID is
                        ' synced to cfg.ID. Each match is also stored in curConfig, so afterwards
                        ' curConfig holds the last match found.
                        For Each pm In Machine.curCFList.Parent.Parent
                            For Each cfg1 In pm.Configuration
                                If cfg1.qpGUID = cfg.qpGUID Then
                                    Machine.curConfig = cfg1
                                    Machine.curConfig.Sync(cfg.ID)
                                End If
                            Next
                        Next
                        'Remove old unpack directory
                        Machine.objFileBase.DeleteFile(cfg.Files.RemoveList, Machine.curCFList.Parent.Parent.HubDirectory & Machine.aQP.UnPack.Configuration.PackInfo.qpGUID)
                        ' The pack's remove list is applied to the unpack folder, the service
                        ' folder and pending, so stale files are removed from all three.
                        Machine.objFileBase.DeleteFile(cfg.Files.RemoveList, Machine.curCFList.Parent.Parent.HubDirectory & "service\")
                        Machine.objFileBase.DeleteFile(cfg.Files.RemoveList, Machine.curCFList.Parent.Parent.HubDirectory & "service\pending\")
                        If MessageBox.Show("At this time you can sync the files in all current portals.  Would you like to do so?", "Configuration Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim rslt As DialogResult = MessageBox.Show("Do you want to be informed by dialog boxes for each portal's sync status?", "Configuration Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            Dim bInf As Boolean = False
                            ' Answering No sets bInf True, and each later IIf then gives
                            ' ShowMessageBox False. Answering Yes leaves bInf False, so every
                            ' portal's result shows a dialog.
                            If rslt = Windows.Forms.DialogResult.No Then bInf = True
                            cfg.Files.Refresh("Retrieving existing files list.  Please wait...")
                            ' If the file list cannot be read, no portal is synced and the method
                            ' returns False.
                            If Not Machine.objFileBase.ReadFile(portalList, cfg.Files, "") Then
                                Machine.SetCaptionBar("Error loading file list.", EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error, False)
                                Return False
                            Else
                                For Each pm In Machine.curCFList.Parent.Parent
                                    ' PartialFail becomes a warning; any result other than Success
                                    ' or PartialFail is shown as an error.
                                    Select Case Machine.objFileBase.SyncFile(portalList, pm, bInf)
                                        Case FileResult.Success
                                            Machine.SetCaptionBar("The file(s) synced successfully for " & pm.Title, EventLogEntryType.Information, IIf(bInf = True, False, True), "File Manager", MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Information, False)
                                        Case FileResult.PartialFail
                                            Machine.SetCaptionBar("Some file(s) failed to sync successfully for " & pm.Title, EventLogEntryType.Warning, IIf(bInf = True, False, True), "File Manager", MessageBoxButtons.OK, _
                                                MessageBoxIcon.Warning, False)
                                        Case Else
                                            Machine.SetCaptionBar("The file(s) failed to sync successfully for " & pm.Title, EventLogEntryType.Error, IIf(bInf = True, False, True), "File Manager", MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Error, False)
                                    End Select
                                    ' The remove list is applied to each portal's web folder
                                    ' whatever that portal's sync result was.
                                    Machine.objFileBase.DeleteFile(cfg.Files.RemoveList, pm.WebDirectory)
                                Next
                            End If
                        End If
                    End If
                    ' Both messages report success; bIssue only adds the note about versioning and
                    ' refreshing the Hub.
                    If bIssue Then
                        Machine.SetCaptionBar("The configuration unpacked successfully - issue versioning new pack. Refresh the Hub.", EventLogEntryType.SuccessAudit, False, "Configuarion Manager", MessageBoxButtons.OK, _
                                MessageBoxIcon.Information, False)
                    Else
                        Machine.SetCaptionBar("The configuration unpacked successfully.", EventLogEntryType.SuccessAudit, False, "Configuarion Manager", MessageBoxButtons.OK, _
                                MessageBoxIcon.Information, False)
                    End If
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                r = False
            Finally
                portalList = Nothing
            End Try
            Return r
        End Function

    End Class

    ''' <summary>
    ''' Final state with no behaviour of its own; reaching it ends the machine's run.
    ''' </summary>
    <Ralnorix.StateCoder.FinalState()> _
        Friend Class stateEndConfigService
        Inherits Ralnorix.StateCoder.State
    End Class

#End Region

    ''' <summary>
    ''' The ContainsState attributes name the file service states by full type name, not the
    ''' configuration states declared above.
    ''' </summary>
    <Ralnorix.StateCoder.ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateEndFileService"), Ralnorix.StateCoder.ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateInitFileService")> _
    Public Class FileStateMachine
        Inherits Ralnorix.StateCoder.StateMachine
        Public Event Finished(ByVal Success As Boolean, ByVal RefreshTree As Boolean)
        ''' <summary>
        ''' Both parameters are ByRef, so a handler can set retStatus and replace e, and the sender
        ''' sees the change after RaiseEvent.
        ''' </summary>
        Public Event Save(ByRef retStatus As Boolean, ByRef e As beldaVan.Factory.DefineEventArgs)
        ''' <summary>
        ''' Cancel is ByRef so a subscriber can ask the running operation to stop.
        ''' </summary>
        Public Event SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Public Event ConfigError(ByVal sender As Object, ByVal e As System.EventArgs)
        Public Event SetResponse(ByVal aTitle As String, ByVal type As EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As MessageBoxButtons, ByVal anIcon As MessageBoxIcon, ByVal Sticky As Boolean)
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As System.EventArgs)
#Region " Local variables "
        Friend FileOperation As FileTask
        ''' <summary>
        ''' Set True by the status bar's Cancel button; nothing in this class sets it back to False.
        ''' </summary>
        Friend Cancel As Boolean
        Friend objPortalSelect As New ItemSelect
        Friend curFLList As Configuration.FileList
        Friend ownerWindow As System.Windows.Forms.IWin32Window
        Friend ForceCopy As Boolean
        ''' <summary>
        ''' Counters start at zero and the scan folder starts empty; only ScanBaseDir, tCount and
        ''' aCount have initialisers here.
        ''' </summary>
        Friend ScanBaseDir As String = ""
        Friend tCount As Integer = 0
        Friend aCount As Integer = 0
        Friend totFiles As Integer
        Friend Increment As Boolean
#End Region
#Region " Internal events "
        ''' <summary>
        ''' Friend relays let state classes raise the machine's public events, which they cannot
        ''' raise directly.
        ''' </summary>
        Friend Sub SendEnd(ByVal Success As Boolean, ByVal RefreshTree As Boolean)
            RaiseEvent Finished(Success, RefreshTree)
        End Sub
        Friend Sub SendConfigVerbose(ByVal sender As Object, ByRef e As System.EventArgs)
            RaiseEvent VerboseEvent(sender, e)
        End Sub
        Friend Sub SendSave(ByRef retStatus As Boolean, ByRef e As beldaVan.Factory.DefineEventArgs)
            RaiseEvent Save(retStatus, e)
        End Sub
        Friend Sub SendConfigError(ByVal sender As Object, ByVal e As System.EventArgs)
            RaiseEvent ConfigError(sender, e)
        End Sub
        ''' <summary>
        ''' Every parameter after type is optional, so callers can pass just a title and a type and
        ''' get an information caption with no message box that is not sticky.
        ''' </summary>
        Friend Sub SetCaptionBar(ByVal aTitle As String, ByVal type As EventLogEntryType, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "", Optional ByVal aButtons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal anIcon As MessageBoxIcon = MessageBoxIcon.Information, Optional ByVal Sticky As Boolean = False)
            RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
        End Sub
        ''' <summary>
        ''' Cancel is ByRef here too, so a subscriber's change reaches the caller of IsProgress.
        ''' </summary>
        Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
            RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
        End Sub
        ''' <summary>
        ''' Only the panel whose Key is "Cancel" does anything; clicks on other panels are ignored.
        ''' </summary>
        Private Sub sbMain_ButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelEventArgs) Handles StatusPanel.ButtonClick
            Select Case e.Panel.Key
                Case "Cancel"
                    Cancel = True
            End Select
        End Sub
        ''' <summary>
        ''' This Cancel parameter hides the Cancel field, so a subscriber's reply goes back to
        ''' objFileBase and the field is left unchanged.
        ''' </summary>
        Private Sub objFileBase_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles objFileBase.ProgressEvent
            RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
        End Sub
        ''' <summary>
        ''' Passes FileBase's caption requests through unchanged, so subscribers get one SetResponse
        ''' stream from both the states and the file layer.
        ''' </summary>
        Private Sub objFileBase_SetCaptionBar(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean) Handles objFileBase.SetCaptionBar
            RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
        End Sub

#End Region

#Region " Constructor "
        Public Sub New()
            ' Built with the ExecuteOnSourceThread flag and an AlarmMessageSource made from a
            ' one-second and a five-second TimeSpan.
            MyBase.New(Ralnorix.StateCoder.StateMachineFlags.ExecuteOnSourceThread)
            ActiveMessageSource = New Ralnorix.StateCoder.AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 5))
        End Sub
#End Region
#Region " Controls "

        ''' <summary>
        ''' Declared WithEvents so the Handles clauses above are connected only while these fields
        ''' hold objects; assigning Nothing disconnects them.
        ''' </summary>
        Friend WithEvents StatusPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Friend WithEvents smtMain As Xceed.SmartUI.Controls.ToolBar.SmartToolBar
        Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
        Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
        Friend WithEvents objFileSelect As FileSelect
        ''' <summary>
        ''' The object whose ProgressEvent and SetCaptionBar events are forwarded by the handlers
        ''' above.
        ''' </summary>
        Friend WithEvents objFileBase As beldaVan.Service.BaseClasses.FileBase
#End Region


    End Class
End Namespace
