' Drives the main window's handling of a configuration file: it opens an existing file through a
' load state machine or creates a new one under a temporary name, closes it with an optional save
' prompt, and refills the hub, service and site views from the factory's listings. theFactory is
' the central shared object. OpenService and CloseService each replace it with a new
' PortalFactory, and its hub, verbose, error and progress events go either to the events list or
' to the status bar caption, depending on the interactive menu check. Two progress handlers drive
' the "Progress" and "TotProgress" status bar panels and share the fProgress flag. The fields
' _AppOpen, _HasSaved and _OpenFile record which file is open and whether closing should prompt to
' save.
Imports System.Collections
Imports BrileRix
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinTree
Imports beldaVan.Factory

Partial Public Class Master
    Inherits System.Windows.Forms.Form

#Region "Progress"

#End Region

    ''' <summary>
    ''' Declared WithEvents so its events can be handled on the form. OpenService builds a fresh
    ''' instance for every file it loads, so any earlier machine is dropped.
    ''' </summary>
    Private WithEvents _LoadProjectSM As StatesMachines.LoadProjectStateMachine
    Private WithEvents _Timer As Timers.Timer

    '2/28/2010 Bug 2460 started

    Public Property AppShowBoxes() As Boolean
        Get
            Return _AppShowBoxes
        End Get
        Set(ByVal Value As Boolean)
            _AppShowBoxes = Value
        End Set
    End Property

    '2/28/2010 Bug 2460 ended.
    Public Property OpenFile() As String
        Get
            ' An empty string means no file is open. OpenService checks the length to choose
            ' between loading and creating, and CloseService resets it to "".
            Return _OpenFile
        End Get
        Set(ByVal Value As String)
            _OpenFile = Value
        End Set
    End Property

    Public Property HasSaved() As Boolean
        Get
            ' OpenService sets this True when it loads an existing file and False when it creates
            ' a new configuration.
            Return _HasSaved
        End Get
        Set(ByVal Value As Boolean)
            _HasSaved = Value
        End Set
    End Property

    Public Property AppOpen() As Boolean
        Get
            ' CloseService reads this to decide whether to ask about saving and whether to report
            ' "Configuration closed". It is always cleared on close.
            Return _AppOpen
        End Get
        Set(ByVal Value As Boolean)
            _AppOpen = Value
        End Set
    End Property

    '9/27/2012 Added New menu system
    Private Sub OpenInterface(ByVal index As AppState)
        ' Only the three listed states are handled. Any other value leaves the menu items as they
        ' were.
        Select Case index
            Case AppState.Disable
                Me.mnuClose.Enabled = False
                Me.mnuPrint.Enabled = False
                Me.mnuSave.Enabled = False
                Me.mnuSaveAs.Enabled = False
            Case AppState.OpenEdit
                Me.mnuClose.Enabled = True
                Me.mnuPrint.Enabled = True
                Me.mnuSave.Enabled = True
                Me.mnuSaveAs.Enabled = True
            Case AppState.OpenNoEdit
                ' In the read-only open state, Save As is the only one of the four items left
                ' enabled.
                Me.mnuClose.Enabled = False
                Me.mnuPrint.Enabled = False
                Me.mnuSave.Enabled = False
                Me.mnuSaveAs.Enabled = True
        End Select
    End Sub

    Private Sub ResetWindows(Optional ByVal ClearStatus As Boolean = False)

        Dim OK As Boolean
        Try
            ' Only the hub view receives ClearStatus. A False result from any of the three loads
            ' is reported and the next load still runs, but an exception skips every load after
            ' it.
            OK = objHub.LoadPortals(theFactory.HubListings, ClearStatus)
            If OK = False Then
                SetCaptionBar("Unable to load hub in window.  Refer to the log to review why.", EventLogEntryType.Error, _AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            End If

            OK = objServiceView.LoadPortals(theFactory.HubListings)
            If OK = False Then
                SetCaptionBar("Unable to load service window.  Refer to the log to review why.", EventLogEntryType.Error, _AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            End If

            OK = objSites.LoadSites(theFactory.SiteListings)
            If OK = False Then
                SetCaptionBar("Unable to load sites for configuration.  Refer to the log to review why.", EventLogEntryType.Error, _AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Sub

    Private Function CloseService(Optional ByVal IgnoreSave As Boolean = False, Optional ByRef CancelIt As Boolean = False) As Boolean
        Dim Ans As DialogResult
        Dim docFocus As DocumentWindowForm
        Dim idx As Integer

        Try
            ' The prompt appears only when a configuration is open and the caller has not asked to
            ' skip saving. Both operands of And are evaluated.
            If IgnoreSave = False And _AppOpen Then
            Ans = MessageBox.Show("Do you want to save the configuration file before closing?", "Application Manager", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                Select Case Ans
                    Case Windows.Forms.DialogResult.Yes
                        ' A failed save returns False before anything is torn down, so the
                        ' configuration stays open and CancelIt stays False.
                        If Save() = False Then
                            SetCaptionBar("Configuration failed to save successfully.", EventLogEntryType.Error, _AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            Return False
                        End If

                    Case Windows.Forms.DialogResult.No

                    Case Windows.Forms.DialogResult.Cancel
                        SetCaptionBar("Close configuration canceled.", EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        ' CancelIt is ByRef, so the caller can tell a user cancel (True) from a
                        ' failed save (False) even though both return False.
                        CancelIt = True
                        Return False

                End Select

            End If
        Catch ex As Exception
            ' An exception from the prompt or the save is only published. Execution then falls
            ' through to the teardown, which still closes the configuration.
            ExceptionManager.Publish(ex)
        End Try

        Try
            Dim arrPortalKeys As Array

            '04/23/008 : Building Array for docuHash Keys before deleting hashtable key 
            'so i can iterate through it
            arrPortalKeys = Array.CreateInstance(GetType(Object), clsHelper.DocuHash.Count)
            clsHelper.DocuHash.Keys.CopyTo(arrPortalKeys, 0)

            For idx = 0 To (arrPortalKeys.GetUpperBound(0))
                docFocus = clsHelper.DocuHash(arrPortalKeys(idx))
                docFocus.Delete()
            Next

            ' Every panel is cleared before the factory is replaced, so none of them keeps items
            ' that belong to the discarded factory.
            objServiceView.Clear(False)
            objSites.Clear()
            objProps.Clear()
            objHub.Clear()
            objTasks.Clear()
            objEvents.Clear()
            objHelp.Clear()
            objAppTasks.Clear()

            theFactory = New PortalFactory

            Call OpenInterface(AppState.Disable)

            '2/28/2010 Bug 2460 started

            _OpenFile = ""

            '2/28/2010 Bug 2460 ended.
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

        If _AppOpen Then
            SetCaptionBar("Configuration closed.", EventLogEntryType.SuccessAudit, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
        End If
        ' Reached whenever neither early return fired. The flag is cleared and True is returned
        ' even if the teardown above raised and published an exception.
        _AppOpen = False
        Return True

    End Function

    Friend Function OpenService(Optional ByVal filename As String = "") As Boolean
        Dim ctl As Xceed.SmartUI.SmartItem

        Try
            SetCaptionBar("Loading Configuration", EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, True)

            Me.Refresh()

            ' A non-zero length converts to True, so an empty argument keeps whatever _OpenFile
            ' already holds.
            If filename.Length Then
                _OpenFile = filename
            End If

            ' A new factory is made before branching, so both the load path and the create path
            ' start from an empty factory.
            theFactory = New PortalFactory

            If _OpenFile.Length Then
                _HasSaved = True
                _IsNew = False

                ' Loading is handed to the state machine, which receives the display flag, event
                ' sink, file name and status bar before Start. This method then returns True
                ' straight away and does not set _AppOpen here.
                _LoadProjectSM = New StatesMachines.LoadProjectStateMachine

                _LoadProjectSM.AppShowBoxes = _AppShowBoxes
                _LoadProjectSM.objAppEvents = objAppEvents
                _LoadProjectSM.OpenFile = _OpenFile
                _LoadProjectSM.sbMain = sbMain
                _LoadProjectSM.Start()


                Try
                    ' Each item of smbMain is disabled while the load runs. A failure here is
                    ' published but does not stop the open.
                    For Each ctl In smbMain.Items
                        ctl.Enabled = False
                    Next
                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                End Try

                Call SavePreviousItems(_OpenFile)

                Return True
            Else
                _HasSaved = False
                _IsNew = True
                '2/28/2010 Bug 2460 started
                Dim tempName As String = System.IO.Path.GetTempFileName
                System.IO.File.Delete(tempName)
                _OpenFile = System.AppDomain.CurrentDomain.BaseDirectory + System.IO.Path.GetFileName(tempName)

                ' _AppOpen becomes True only when Create reports CreateSuccess. On failure,
                ' control reaches the end of the function and VB returns the default False, as it
                ' also does after a published exception.
                If theFactory.Create(_OpenFile) = HubStartup.CreateSuccess Then
                    SetCaptionBar("Configuration successfully created.", EventLogEntryType.SuccessAudit, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
                    _AppOpen = True

                    Call SavePreviousItems(_OpenFile)
                    Return True
                Else
                    SetCaptionBar("Unable to create new configuration.  Refer to the log to review why.", EventLogEntryType.Error, _AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                End If
                '2/28/2010 Bug 2460 ended
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function

    Private Sub aTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles aTimer.Elapsed
        ' The timer is disabled first so this handler runs only once per start.
        aTimer.Enabled = False

        Try
            If Not objSplash Is Nothing Then
                objSplash.lblLoading.Text = ""
                objSplash.Disappear()
                objSplash.Close()
                objSplash = Nothing
            End If

            Activate()
            ' The startup file is opened only when AutoOpen is non-empty, and the hub structure is
            ' loaded only when OpenService returns True.
            If AutoOpen.Length > 0 Then
                If OpenService(AutoOpen) Then objHub.LoadingStructure()
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Sub

    Private Sub theFactory_EndConfig(ByVal sender As Object) Handles theFactory.EndHub
        ' With interactive mode checked, the event goes to the events list, where the hub-level
        ' entry passes 0 for portal and task. Otherwise it appears in the caption with the hub
        ' title.
        If mnuRunInteractive.Checked Then

            If TypeOf sender Is Factory.Hub.HubMaster Then
                Dim aHubMaster As Factory.Hub.HubMaster
                aHubMaster = sender
                objEvents.AddEvent(aHubMaster.ID, 0, 0, "End configuration", EventLogEntryType.Information)
            End If

        Else
            If TypeOf sender Is Factory.Hub.HubMaster Then
                Dim aHubMaster As Factory.Hub.HubMaster
                aHubMaster = sender
                SetCaptionBar(aHubMaster.Title & ": End configuration", EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            End If

        End If

        ' Both progress panels are hidden when a hub ends, whatever the sender type. The start
        ' handler shows them again.
        sbMain.Panels("TotProgress").Visible = False
        sbMain.Panels("Progress").Visible = False
    End Sub


    Private Sub theFactory_StartConfig(ByVal sender As Object) Handles theFactory.StartHub
        If mnuRunInteractive.Checked Then

            If TypeOf sender Is Factory.Hub.HubMaster Then
                Dim aHubMaster As Factory.Hub.HubMaster
                aHubMaster = sender
                objEvents.AddEvent(aHubMaster.ID, 0, 0, "Start configuration", EventLogEntryType.Information)
                SetCaptionBar("Loading " & aHubMaster.Title, EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            End If
        Else
            If TypeOf sender Is Factory.Hub.HubMaster Then
                Dim aHubMaster As Factory.Hub.HubMaster
                aHubMaster = sender
                SetCaptionBar(aHubMaster.Title & ": Start configuration", EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            End If
        End If

        sbMain.Panels("TotProgress").Visible = True
        sbMain.Panels("Progress").Visible = True
    End Sub

    ''' <summary>
    ''' Only the four listed argument types are handled, and the first TypeOf match wins. Where an
    ''' argument type has no portal or task ID, -2 is passed in that slot, and DefineEventArgs puts
    ''' its TaskID in the hub slot.
    ''' </summary>
    Private Sub theFactory_VerboseEvent(ByVal sender As Object, ByVal e As Factory.IEventable, ByRef CancelOperation As Boolean) Handles theFactory.VerboseEvent
        If mnuRunInteractive.Checked Then
            If TypeOf e Is Factory.Task.TaskEventArgs Then

                objEvents.AddEvent(CType(e, Factory.Task.TaskEventArgs).HubID, CType(e, Factory.Task.TaskEventArgs).PortalID, CType(e, Factory.Task.TaskEventArgs).TaskID, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
            ElseIf TypeOf e Is Factory.Portal.PortalEventArgs Then
                objEvents.AddEvent(CType(e, Factory.Portal.PortalEventArgs).HubID, CType(e, Factory.Portal.PortalEventArgs).PortalID, -2, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
            ElseIf TypeOf e Is Factory.Hub.HubEventArgs Then
                objEvents.AddEvent(CType(e, Factory.Hub.HubEventArgs).HubID, -2, -2, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
            ElseIf TypeOf e Is Factory.DefineEventArgs Then
                objEvents.AddEvent(CType(e, Factory.DefineEventArgs).TaskID, -2, -2, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
            End If
        Else
            ' The non-interactive path builds the same message but prefixes the IDs into the text
            ' and passes e.Response as the caption's entry type.
            If TypeOf e Is Factory.Task.TaskEventArgs Then
                SetCaptionBar(CType(e, Factory.Task.TaskEventArgs).HubID & " (" & CType(e, Factory.Task.TaskEventArgs).PortalID & ") " & CType(e, Factory.Task.TaskEventArgs).TaskID & ": " & e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            ElseIf TypeOf e Is Factory.Portal.PortalEventArgs Then
                SetCaptionBar(CType(e, Factory.Portal.PortalEventArgs).HubID & " (" & CType(e, Factory.Portal.PortalEventArgs).PortalID & ") " & e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            ElseIf TypeOf e Is Factory.Hub.HubEventArgs Then
                SetCaptionBar(CType(e, Factory.Hub.HubEventArgs).HubID & " :" & e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            ElseIf TypeOf e Is Factory.DefineEventArgs Then
                SetCaptionBar(CType(e, Factory.DefineEventArgs).TaskID & " :" & e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Error events are routed exactly like verbose events: to the events list in interactive mode,
    ''' otherwise to the caption.
    ''' </summary>
    Private Sub theFactory_ConfigError(ByVal sender As Object, ByVal e As Factory.IEventable, ByRef CancelOperation As Boolean) Handles theFactory.HubError
        If mnuRunInteractive.Checked Then
            If TypeOf e Is Factory.Task.TaskEventArgs Then
                objEvents.AddEvent(CType(e, Factory.Task.TaskEventArgs).HubID, CType(e, Factory.Task.TaskEventArgs).PortalID, CType(e, Factory.Task.TaskEventArgs).TaskID, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
            ElseIf TypeOf e Is Factory.Portal.PortalEventArgs Then
                objEvents.AddEvent(CType(e, Factory.Portal.PortalEventArgs).HubID, CType(e, Factory.Portal.PortalEventArgs).PortalID, -2, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
            ElseIf TypeOf e Is Factory.Hub.HubEventArgs Then
                objEvents.AddEvent(CType(e, Factory.Hub.HubEventArgs).HubID, -2, -2, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
            ElseIf TypeOf e Is Factory.DefineEventArgs Then
                objEvents.AddEvent(CType(e, Factory.DefineEventArgs).TaskID, -2, -2, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
            End If
        Else
            If TypeOf e Is Factory.Task.TaskEventArgs Then
                SetCaptionBar(CType(e, Factory.Task.TaskEventArgs).HubID & " (" & CType(e, Factory.Task.TaskEventArgs).PortalID & ") " & CType(e, Factory.Task.TaskEventArgs).TaskID & ": " & e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            ElseIf TypeOf e Is Factory.Portal.PortalEventArgs Then
                SetCaptionBar(CType(e, Factory.Portal.PortalEventArgs).HubID & " (" & CType(e, Factory.Portal.PortalEventArgs).PortalID & ") " & e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            ElseIf TypeOf e Is Factory.Hub.HubEventArgs Then
                SetCaptionBar(CType(e, Factory.Hub.HubEventArgs).HubID & " :" & e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            ElseIf TypeOf e Is Factory.DefineEventArgs Then
                SetCaptionBar(CType(e, Factory.DefineEventArgs).TaskID & " :" & e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            End If
        End If

    End Sub

    Private Sub theFactory_ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles theFactory.ProgressEvent
        If aMessage.Length Then
            SetCaptionBar(aMessage, EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, True)
        End If

        ' fProgress is set by the total-progress handler. While an overall run is active, the
        ' inner bar is not hidden at completion; for example, Record 5, Total 5 with fProgress
        ' True leaves it visible. A Record of 0 changes no visibility.
        If Record <> 0 And Record < Total Then
            sbMain.Panels("Progress").Visible = True
        ElseIf Record = Total And fProgress = False Then
            sbMain.Panels("Progress").Visible = False
        End If

        ' Maximum is set before Value so the new value lies within the bar's range when it is
        ' assigned.
        sbMain.Panels("Progress").ProgressBarInfo.Maximum = Total
        sbMain.Panels("Progress").ProgressBarInfo.Value = Record
        sbMain.Panels("Progress").ProgressBarInfo.Minimum = 0

        ' At completion a non-empty message is shown again, this time with the final flag False
        ' instead of True.
        If aMessage.Length <> 0 And Record = Total Then SetCaptionBar(aMessage, EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)

        sbMain.Refresh()
    End Sub

    Private Sub theFactory_TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles theFactory.TotalProgressEvent

        SetCaptionBar(aMessage, EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, True)

        ' This handler owns fProgress. It is True while the overall run is in progress and cleared
        ' when Record reaches Total, which lets the inner bar hide again.
        If Record <> 0 And Record < Total Then
            sbMain.Panels("TotProgress").Visible = True
            fProgress = True
        ElseIf Record = Total Then
            sbMain.Panels("TotProgress").Visible = False
            fProgress = False
        End If

        sbMain.Panels("TotProgress").ProgressBarInfo.Maximum = Total
        '2/28/2010 Bug 2460 started
        If Total >= Record + 1 Then
            sbMain.Panels("TotProgress").ProgressBarInfo.Value = Record + 1
        Else
            sbMain.Panels("TotProgress").ProgressBarInfo.Value = Total
        End If
        '2/28/2010 Bug 2460 ended
        sbMain.Panels("TotProgress").ProgressBarInfo.Minimum = 0

        sbMain.Refresh()
    End Sub

    Private Sub SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Try
            sbMain.Refresh()
            ' tMessage holds the last text shown, so the Content panel is rewritten only when the
            ' message changes and is not empty.
            If (aMessage <> tMessage) And aMessage.Length > 0 Then
                tMessage = aMessage
                sbMain.Panels("Content").Appearance.Image = 0
                sbMain.Panels("Content").Text = aMessage
            End If

            sbMain.Panels("Progress").ProgressBarInfo.Minimum = 0
            ' Record 0 hides the bar. A Record below Total shows it at that position. Any other
            ' case hides it and pins Value at Total, so Record 7 with Total 5 sets Value to 5
            ' rather than above Maximum.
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
            ExceptionManager.Publish(ex)
        End Try
    End Sub

 
End Class
