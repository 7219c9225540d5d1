' Routes progress and status messages from domain objects and state machines into the form's
' status bar sbMain. SetProgress drives the "Progress" panel and SetCaptionBar sets the "Content"
' panel's text and icon, logs to objAppEvents and can show a message box. When sbMain is hidden,
' both re-raise their arguments as ProgressEvent or SendCaptionBar so a listener can display them
' instead. The Finished handlers share one order: clear InStateMachine, uncheck mnuEdit, start the
' four-second _Status timer that hides sbMain, reload the current list on success, then raise
' RefreshTree with lastObject. Separately, _Timer clears a non-sticky caption four seconds after
' it is set.
Option Explicit On

Imports beldaVan.Service.Interface
Imports beldaVan.Factory
Imports beldaVan.Factory.Configuration
Imports beldaVan.Service.BaseClasses
Imports beldaVan.Service.[Interface].StatesMachines.Views
Imports Microsoft.ApplicationBlocks.ExceptionManagement


''' <summary>
''' Integer-backed states ordered from Disable (0) through OpenNoEdit (1) to OpenEdit (2).
''' </summary>
Public Enum AppState As Integer
    Disable = 0
    OpenNoEdit = 1
    OpenEdit = 2
End Enum

Partial Public Class pView
    Inherits System.Windows.Forms.Form

    Public Delegate Sub CloseMeEventHandler()
    Public Delegate Sub DeleteMeEventHandler()
    Public Delegate Sub HasChangedEventHandler()
    Public Delegate Sub LaunchSupportDataEventHandler(ByVal objData As Object, ByVal DockName As String, ByVal ShowWindow As Boolean, ByVal TitleWindow As String)
    ''' <summary>
    ''' Cancel is ByRef, so a listener that sets it to True passes the request back through
    ''' SetProgress to whichever caller supplied a variable.
    ''' </summary>
    Public Delegate Sub ProgressEventEventHandler(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
    ''' <summary>
    ''' The Finished handlers in this form raise this with ForceSave False, lastObject passed ByRef
    ''' and SkipTree False.
    ''' </summary>
    Public Delegate Sub RefreshTreeEventHandler(ByVal ForceSave As Boolean, ByRef objData As Object, ByVal SkipTree As Boolean)
    ''' <summary>
    ''' OwnerWindow is ByRef so the handler can fill in the window to use as owner.
    ''' </summary>
    Public Delegate Sub RequestOwnerEventHandler(ByRef OwnerWindow As System.Windows.Forms.IWin32Window)
    ''' <summary>
    ''' retStatus is ByRef so the handler reports the save result back to the raiser.
    ''' </summary>
    Public Delegate Sub SaveEventHandler(ByRef retStatus As Boolean, ByRef e As beldaVan.Factory.DefineEventArgs)
    ''' <summary>
    ''' Mirrors SetCaptionBar's parameters one for one, so a hidden form can forward a caption call
    ''' to its listener unchanged.
    ''' </summary>
    Public Delegate Sub SendCaptionBarEventHandler(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean)

    ''' <summary>
    ''' Raised by SetProgress only while sbMain is not visible.
    ''' </summary>
    Public Event ProgressEvent As ProgressEventEventHandler
    ''' <summary>
    ''' Raised by SetCaptionBar only while sbMain is not visible, in place of all status bar,
    ''' logging and message box work.
    ''' </summary>
    Public Event SendCaptionBar As SendCaptionBarEventHandler

    ''' <summary>
    ''' Other is 99 and the remaining window kinds run contiguously from HubList (100) to DependList
    ''' (120).
    ''' </summary>
    Public Enum WindowTypes As Integer
        Other = 99

        HubList = 100
        HubMaster = 101
        Config = 102
        ConfigList = 103
        PortalMaster = 104
        TaskMaster = 105
        TableList = 106
        SPList = 107
        ModuleDef = 108
        TaskDef = 109
        PageList = 110
        SectionList = 111
        SettingList = 112
        TaskList = 113
        FileList = 114
        RoleList = 115
        Role = 116
        PortalTasks = 117
        SysRoleList = 118
        MenuList = 119
        DependList = 120
    End Enum

    ' classes that provide services.

    'config list

    Private tMessage As String

#Region "Domain Events"

    ''' <summary>
    ''' Shows basePack's message as an Information caption. When e.Message is empty it falls back to
    ''' the Message of e.e, so the status bar is not blanked by an empty notice.
    ''' </summary>
    Private Sub basePack_msgInfo(ByVal sender As Object, ByVal e As beldaVan.NordeFen.QuickPackEventArgs) Handles basePack.msgInfo
        If e.Message.Length <> 0 Then
            SetCaptionBar(e.Message, EventLogEntryType.Information, False, "QuickPack Manager", , MessageBoxIcon.Information)
        Else
            SetCaptionBar(e.e.Message, EventLogEntryType.Information, False, "QuickPack Manager", , MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' A literal False is passed for Cancel, so a cancel request set by a ProgressEvent listener
    ''' does not reach basePack.
    ''' </summary>
    Private Sub basePack_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles basePack.ProgressEvent
        SetProgress(Record, aMessage, Total, False)
    End Sub

#End Region

#Region "State Machines"

    ''' <summary>
    ''' The message is empty, and SetProgress only replaces the Content text for non-empty messages,
    ''' so the last caption stays while the bar moves.
    ''' </summary>
    Private Sub objSPSelect_ProgressEvent(ByVal Record As Integer, ByVal Total As Integer, ByRef Cancel As Boolean) Handles objSPSelect.ProgressEvent
        SetProgress(Record, "", Total, False)
    End Sub

    ''' <summary>
    ''' Same as the stored-procedure handler: the bar updates and the caption is left unchanged.
    ''' </summary>
    Private Sub _CloneSM_ProgressEvent(ByVal sender As Object, ByVal Record As Integer, ByVal Total As Integer) Handles _CloneSM.ProgressEvent
        SetProgress(Record, "", Total, False)
    End Sub

    ''' <summary>
    ''' Builds the caption from the message and counts, e.g. "Copying - 3 of 10" for aMessage
    ''' "Copying", Record 3, Total 10. Information type means it is not published and clears after
    ''' four seconds.
    ''' </summary>
    Private Sub _CloneSM_TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles _CloneSM.TotalProgressEvent
        SetCaptionBar(aMessage & " - " & Record & " of " & Total, EventLogEntryType.Information, False, "Clone Manager", , MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Error type makes SetCaptionBar also publish an exception with the text "Clone Error". The
    ''' event arguments are not used.
    ''' </summary>
    Private Sub _CloneSM_ConfigError(ByVal sender As Object, ByVal e As System.EventArgs) Handles _CloneSM.ConfigError
        SetCaptionBar("Clone Error", EventLogEntryType.Error, , "Clone Manager", , MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Shows fixed text only; the contents of e are not shown.
    ''' </summary>
    Private Sub _CloneSM_VerboseEvent(ByVal sender As Object, ByRef e As System.EventArgs) Handles _CloneSM.VerboseEvent
        SetCaptionBar("Clone Verbose Message", EventLogEntryType.Information, , "Clone Manager", , MessageBoxIcon.Information)
    End Sub

#End Region

    ''' <summary>
    ''' For "CreateNew" the action depends on the runtime type of lastObject, and only a HubList
    ''' leads to a call (CreateHub). Returns True in every case, whether or not the command or type
    ''' matched.
    ''' </summary>
    Public Function SendMessage(ByVal aCommand As String) As Boolean
        Select Case aCommand
            Case "CreateNew"
                If lastObject.GetType Is GetType(Factory.HubList) Then
                    CreateHub()
                ElseIf lastObject.GetType Is GetType(Factory.Hub.HubMaster) Then
                ElseIf lastObject.GetType Is GetType(Factory.Portal.PortalMaster) Then
                ElseIf lastObject.GetType Is GetType(Factory.Portal.PortalTasks) Then
                ElseIf lastObject.GetType Is GetType(Factory.Task.TaskMaster) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.ConfigurationList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.Configuration) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.TableList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.DependList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.SPList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.FileList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.ModuleDefList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.PageList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.SectionList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.SettingList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.TaskList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.RoleList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.ConfigRolesList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.MenuList) Then
                ElseIf lastObject.GetType Is GetType(Factory.Configuration.Role) Then
                End If

        End Select

        Return True
    End Function

    ''' <summary>
    ''' Updates the "Progress" panel from a record count, and sets the "Content" text only when the
    ''' message is new and non-empty. tMessage holds the last message shown here.
    ''' </summary>
    Private Sub SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Try
            ' While sbMain is hidden the values go to ProgressEvent listeners instead, with Cancel
            ' passed through by reference.
            If Not sbMain.Visible Then
                'means that the window is minimized - waiting for a save to come to the fore.
                RaiseEvent ProgressEvent(Record, aMessage, Total, Cancel)
                Exit Sub
            End If
            ' Refreshing before the update repaints the bar during long loops on the UI thread.
            sbMain.Refresh()

            ' Skips repeated or empty messages, so a loop sending the same text each record does
            ' not reset the icon. Image 0 matches the Information icon index used in
            ' SetCaptionBar.
            If Not aMessage = tMessage And Not aMessage.Length = 0 Then
                tMessage = aMessage
                sbMain.Panels("Content").Appearance.Image = 0
                sbMain.Panels("Content").Text = aMessage
            End If
            sbMain.Panels("Progress").ProgressBarInfo.Minimum = 0

            ' Case order matters: Record 0 hides the bar even when Total is 0. For Record 3 of
            ' Total 10 the bar shows 3 out of 10. For Record 10 of 10, or any Record at or above
            ' Total, the bar is filled to Total and hidden.
            Select Case Record
                Case 0
                    sbMain.Panels("Progress").Visible = False
                Case Is < Total
                    sbMain.Panels("Progress").Visible = True
                    sbMain.Panels("Progress").ProgressBarInfo.Maximum = Total
                    sbMain.Panels("Progress").ProgressBarInfo.Value = Record
                Case Else
                    sbMain.Panels("Progress").Visible = False
                    sbMain.Panels("Progress").ProgressBarInfo.Maximum = Total
                    sbMain.Panels("Progress").ProgressBarInfo.Value = Total
            End Select
        Catch ex As Exception
            ' Any panel or progress bar exception is published and swallowed, so a progress report
            ' never aborts the caller's loop.
            ExceptionManager.Publish(ex)
        End Try

    End Sub

    ''' <summary>
    ''' One-shot timer that clears the caption. System.Timers.Timer raises Elapsed on a thread pool
    ''' thread here, hence the Invoke checks in its handler.
    ''' </summary>
    WithEvents _Timer As System.Timers.Timer
    ''' <summary>
    ''' One-shot timer started by the Finished handlers. When it elapses, sbMain is hidden, and from
    ''' then on SetProgress and SetCaptionBar forward to their events.
    ''' </summary>
    WithEvents _Status As System.Timers.Timer

    ''' <summary>
    ''' Returns Ignore unless a message box is shown, in which case it returns the user's button
    ''' choice.
    ''' </summary>
    Friend Overloads Function SetCaptionBar(ByVal aTitle As String, Optional ByVal type As System.Diagnostics.EventLogEntryType = System.Diagnostics.EventLogEntryType.Information, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "Application Manager", Optional ByVal aButtons As System.Windows.Forms.MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK, Optional ByVal anIcon As System.Windows.Forms.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.None, Optional ByVal Sticky As Boolean = False) As System.Windows.Forms.DialogResult
        Dim retResponse As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Try

            'throw away sticky images - if the window is closed
            If Not sbMain.Visible Then
                ' Returns Ignore at once: nothing is logged or published here when the status bar
                ' is hidden.
                RaiseEvent SendCaptionBar(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
                Return retResponse
            End If
            ' Created lazily on the first visible caption: a single 4000 ms interval with
            ' AutoReset off, so it fires once per start.
            If _Timer Is Nothing Then
                _Timer = New System.Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
                _Timer.AutoReset = False
            End If
            ' Stopping here and restarting below restarts the countdown, so each new caption gets
            ' a full four seconds.
            If _Timer.Enabled Then
                _Timer.Enabled = False
            End If

            sbMain.Panels("Content").Text = aTitle

            ' Maps the entry type to an image index, 0 to 4. Any other value leaves the previous
            ' icon in place.
            Select Case type
                Case EventLogEntryType.Information
                    sbMain.Panels("Content").Appearance.Image = 0
                Case EventLogEntryType.SuccessAudit
                    sbMain.Panels("Content").Appearance.Image = 1
                Case EventLogEntryType.Warning
                    sbMain.Panels("Content").Appearance.Image = 2
                Case EventLogEntryType.Error
                    sbMain.Panels("Content").Appearance.Image = 3
                Case EventLogEntryType.FailureAudit
                    sbMain.Panels("Content").Appearance.Image = 4
            End Select

            sbMain.Refresh()
            ' Every visible caption is added to objAppEvents, whatever its type.
            objAppEvents.AddEvent(aTitle, type)
            ' Only Information and SuccessAudit are exempt. Warning, Error and FailureAudit
            ' captions are also published as an exception carrying the title.
            If type = EventLogEntryType.Information Or type = EventLogEntryType.SuccessAudit Then
            Else
                ExceptionManager.Publish(New Exception(aTitle))
            End If


            ' A sticky caption leaves the timer stopped, so it stays until a later non-sticky
            ' caption restarts the countdown.
            If Not Sticky Then
                _Timer.Enabled = True
            End If

            ' The modal box is shown last, after the status bar and log already show the message.
            If Not ShowMessageBox Then Exit Try
            retResponse = MessageBox.Show(Me, aTitle, aCaption, aButtons, anIcon)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        Return retResponse
    End Function

    ''' <summary>
    ''' Marshals itself onto the form's thread with BeginInvoke, then clears the caption text and
    ''' removes the icon by setting image -1.
    ''' </summary>
    Private Sub _Timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _Timer.Elapsed
        If Me.InvokeRequired Then
            Me.BeginInvoke(New System.Timers.ElapsedEventHandler(AddressOf _Timer_Elapsed), sender, e)
            Exit Sub
        End If
        sbMain.Panels("Content").Text = ""
        sbMain.Panels("Content").Appearance.Image = -1
    End Sub

    ''' <summary>
    ''' Marshals to the form's thread, then hides sbMain, which switches SetProgress and
    ''' SetCaptionBar to forwarding through events.
    ''' </summary>
    Private Sub _Status_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _Status.Elapsed
        If Me.InvokeRequired Then
            Me.BeginInvoke(New System.Timers.ElapsedEventHandler(AddressOf _Status_Elapsed), sender, e)
            Exit Sub
        End If
        sbMain.Visible = False
    End Sub

#Region "State Machines"

    ''' <summary>
    ''' Clears the running flag and edit menu check first, then starts the status timer. It starts
    ''' even if a caption is sticky, so the bar hides after four seconds either way.
    ''' </summary>
    Private Sub _SaveSM_Finished(ByVal Success As Boolean, ByVal RefreshTree As Boolean) Handles _SaveSM.Finished
        InStateMachine = False
        Me.mnuEdit.Checked = False
        If _Status Is Nothing Then
            _Status = New System.Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
            _Status.AutoReset = False
        End If
        _Status.Enabled = True
        If RefreshTree Then RaiseEvent RefreshTree(False, lastObject, False)
    End Sub

    ''' <summary>
    ''' Only title, type and Sticky are passed, so there is no message box and the caption defaults
    ''' to "Application Manager".
    ''' </summary>
    Private Sub _SaveSM_SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal Sticky As Boolean) Handles _SaveSM.SetResponse
        SetCaptionBar(aTitle, type, , , , , Sticky)
    End Sub

    Private Sub _SaveSM_SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles _SaveSM.SetProgress
        SetProgress(Record, aMessage, Total, Cancel)
    End Sub

    ''' <summary>
    ''' On success the file list in curFLList is reloaded. The tree refresh is raised afterwards,
    ''' whatever the reload result.
    ''' </summary>
    Private Sub _FileSM_Finished(ByVal Success As Boolean, ByVal RefreshTree As Boolean) Handles _FileSM.Finished
        InStateMachine = False
        Me.mnuEdit.Checked = False
        If _Status Is Nothing Then
            _Status = New System.Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
            _Status.AutoReset = False
        End If
        _Status.Enabled = True
        If Success Then
            ' A failed reload raises a Warning, so it is logged, published and shown in a message
            ' box.
            If Not LoadFilelist(curFLList) Then SetCaptionBar("The file(s) failed to load successfully after add.", EventLogEntryType.Warning, True, "File Manager", , MessageBoxIcon.Warning)
        End If
        If RefreshTree Then RaiseEvent RefreshTree(False, lastObject, False)

    End Sub

    Private Sub _FileSM_SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles _FileSM.SetProgress
        SetProgress(Record, aMessage, Total, Cancel)
    End Sub

    Private Sub _FileSM_SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean) Handles _FileSM.SetResponse
        SetCaptionBar(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
    End Sub

    Private Sub objFileBase_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles objFileBase.ProgressEvent
        SetProgress(Record, aMessage, Total, Cancel)
    End Sub

    Private Sub objFileBase_SetCaptionBar(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean) Handles objFileBase.SetCaptionBar
        SetCaptionBar(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
    End Sub

    ''' <summary>
    ''' Same sequence as the file handler, reloading the stored-procedure list in curSPList on
    ''' success.
    ''' </summary>
    Private Sub _SPSM_Finished(ByVal Success As Boolean, ByVal RefreshTree As Boolean) Handles _SPSM.Finished
        InStateMachine = False
        Me.mnuEdit.Checked = False
        If _Status Is Nothing Then
            _Status = New System.Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
            _Status.AutoReset = False
        End If
        _Status.Enabled = True

        If Success Then
            If Not LoadSP(curSPList) Then SetCaptionBar("The stored procedures(s) failed to load successfully.", EventLogEntryType.Warning, True, "Stored Procedure Manager", , MessageBoxIcon.Warning)
        End If
        If RefreshTree Then RaiseEvent RefreshTree(False, lastObject, False)
    End Sub

    Private Sub _SPSM_SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles _SPSM.SetProgress
        SetProgress(Record, aMessage, Total, Cancel)
    End Sub

    Private Sub _SPSM_SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean) Handles _SPSM.SetResponse
        SetCaptionBar(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
    End Sub

    ''' <summary>
    ''' A failed hub reload uses MessageBox directly, so it is neither written to the status bar nor
    ''' logged or published.
    ''' </summary>
    Private Sub _HubSM_Finished(ByVal Success As Boolean, ByVal RefreshTree As Boolean) Handles _HubSM.Finished
        InStateMachine = False
        Me.mnuEdit.Checked = False
        If _Status Is Nothing Then
            _Status = New System.Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
            _Status.AutoReset = False
        End If
        _Status.Enabled = True

        If Success Then
            If Not LoadHubs(curHBList) Then MessageBox.Show(Me, "The hub failed to load successfully.", "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        If RefreshTree Then RaiseEvent RefreshTree(False, lastObject, False)
    End Sub

    Private Sub _HubSM_SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles _HubSM.SetProgress
        SetProgress(Record, aMessage, Total, Cancel)
    End Sub

    Private Sub _HubSM_SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean) Handles _HubSM.SetResponse
        SetCaptionBar(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
    End Sub

    ''' <summary>
    ''' Finishing adds RestartRequired to the usual pair of flags. The restart notice is shown after
    ''' the tree refresh event is raised.
    ''' </summary>
    Private Sub _ConfigSM_Finished(ByVal Success As Boolean, ByVal RefreshTree As Boolean, ByVal RestartRequired As Boolean) Handles _ConfigSM.Finished
        InStateMachine = False
        Me.mnuEdit.Checked = False
        If _Status Is Nothing Then
            _Status = New System.Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
            _Status.AutoReset = False
        End If
        _Status.Enabled = True

        If Success Then
            If Not LoadConfigs(curCFList) Then
                SetCaptionBar("The configuration failed to load successfully.", EventLogEntryType.Warning, , "Configuarion Manager", , MessageBoxIcon.Warning)
            Else
                ' After a good reload the parent of curCFList is refreshed with False, and a
                ' SuccessAudit caption is shown and logged without being published.
                curCFList.Parent.Refresh(False)
                SetCaptionBar("The configuration unpacked successfully.", EventLogEntryType.SuccessAudit, , "Configuarion Manager", , MessageBoxIcon.Information)
            End If
        End If
        If RefreshTree Then RaiseEvent RefreshTree(False, lastObject, False)
        ' Sticky keeps this notice on the bar past the usual four seconds. No message box is
        ' requested, so the Error icon argument has no effect.
        If RestartRequired Then SetCaptionBar("In order to complete the services portion of the quickpack - please reopen the hublist.", EventLogEntryType.Information, , "Configuarion Manager", , MessageBoxIcon.Error, True)
    End Sub

    Private Sub _ConfigSM_SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles _ConfigSM.SetProgress
        SetProgress(Record, aMessage, Total, Cancel)
    End Sub

    Private Sub _ConfigSM_SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean) Handles _ConfigSM.SetResponse
        SetCaptionBar(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
    End Sub

    ''' <summary>
    ''' Unlike the other Finished handlers, the whole sequence is inside Try, and any exception is
    ''' published and swallowed.
    ''' </summary>
    Private Sub _TableSM_Finished(ByVal Success As Boolean, ByVal RefreshTree As Boolean) Handles _TableSM.Finished
        Try
            InStateMachine = False
            Me.mnuEdit.Checked = False
            If _Status Is Nothing Then
                _Status = New System.Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
                _Status.AutoReset = False
            End If
            _Status.Enabled = True

            If Success Then
                ' The reload is skipped when curTBList is Nothing, so a finish with no current
                ' table list only resets state and raises the refresh.
                If Not curTBList Is Nothing Then
                    If Not LoadTable(curTBList) Then SetCaptionBar("The table(s) failed to load successfully.", EventLogEntryType.Warning, True, "Stored Procedure Manager", , MessageBoxIcon.Warning)
                End If
            End If
            If RefreshTree Then RaiseEvent RefreshTree(False, lastObject, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Sub

    Private Sub _TableSM_SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles _TableSM.SetProgress
        SetProgress(Record, aMessage, Total, Cancel)
    End Sub

    Private Sub _TableSM_SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean) Handles _TableSM.SetResponse
        SetCaptionBar(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
    End Sub

#End Region

#Region "Domain Methods"

    ''' <summary>
    ''' The domain event orders the message before the counts, so the arguments are reordered for
    ''' SetProgress. False is passed for Cancel.
    ''' </summary>
    Private Sub curCFList_ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles curCFList.ProgressEvent
        SetProgress(Record, aMessage, Total, False)
    End Sub

    ''' <summary>
    ''' Joins the message and stack trace with a space. e.Response supplies the entry type, which
    ''' decides whether the caption is also published.
    ''' </summary>
    Private Sub curCFList_ConfigError(ByVal sender As Object, ByVal e As beldaVan.Factory.IEventable) Handles curCFList.ConfigError
        SetCaptionBar(e.aMessage & " " & e.StackTrace, e.Response)
    End Sub

    Private Sub curCFList_TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles curCFList.TotalProgressEvent

    End Sub

    ''' <summary>
    ''' Same formatting as the error handler, so verbose notices can be logged or published
    ''' according to e.Response.
    ''' </summary>
    Private Sub curCFList_VerboseEvent(ByVal sender As Object, ByRef e As beldaVan.Factory.IEventable) Handles curCFList.VerboseEvent
        SetCaptionBar(e.aMessage & " " & e.StackTrace, e.Response)
    End Sub

    ''' <summary>
    ''' The single configuration curCF is handled just like the curCFList handlers.
    ''' </summary>
    Private Sub curCF_ConfigError(ByVal sender As Object, ByVal e As beldaVan.Factory.IEventable) Handles curCF.ConfigError
        SetCaptionBar(e.aMessage & " " & e.StackTrace, e.Response)
    End Sub

    Private Sub curCF_ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles curCF.ProgressEvent
        SetProgress(Record, aMessage, Total, False)
    End Sub

    Private Sub curCF_VerboseEvent(ByVal sender As Object, ByRef e As beldaVan.Factory.IEventable) Handles curCF.VerboseEvent
        SetCaptionBar(e.aMessage & " " & e.StackTrace, e.Response)
    End Sub

#End Region

End Class

Namespace Global.beldaVan.Service.BaseClasses

    ''' <summary>
    ''' Declared with Global so it sits in beldaVan.Service.BaseClasses regardless of the project's
    ''' root namespace. PartialFail is negative, below Fail (0); the values run -1 to 3.
    ''' </summary>
    Public Enum FileResult As Integer
        PartialFail = -1
        Fail = 0
        Success = 1
        SkipFile = 2
        SkipAll = 3
    End Enum

End Namespace

Namespace StatesMachines.Views

    ''' <summary>
    ''' Unpack is 0 and Adding is 1.
    ''' </summary>
    Public Enum ConfigTask As Integer
        Unpack = 0
        Adding = 1
    End Enum

    ''' <summary>
    ''' Values run contiguously from FileScan (0) to ProjectScan (4).
    ''' </summary>
    Public Enum FileTask As Integer
        FileScan = 0
        FileUpdate = 1
        FileSync = 2
        FileClean = 3
        ProjectScan = 4
    End Enum

    ''' <summary>
    ''' Values 0 to 3 in declaration order.
    ''' </summary>
    Public Enum SPTask As Integer
        Scan = 0
        Clean = 1
        Sync = 2
        Add = 3
    End Enum

    ''' <summary>
    ''' Depends is declared last but holds 1, so by value the order is Scan 0, Depends 1, Sync 2,
    ''' Add 3. Scan, Sync and Add equal their SPTask counterparts.
    ''' </summary>
    Public Enum TableTask As Integer
        Scan = 0
        Sync = 2
        Add = 3
        Depends = 1
    End Enum

End Namespace
