' Loads a configuration file through a factory object and reports progress and results on a status
' bar. The owner sets sbMain, objAppEvents, OpenFile and AppShowBoxes. Messages from the alarm
' source then drive the initial state, which calls Load once, reports the outcome and moves to the
' final state; entering that state raises Finished with HasFailed. While Load runs, the factory's
' events reach the handlers here, which write text and icons to the "Content" panel and drive the
' "Progress" and "TotProgress" bars. SetCaptionBar is the shared path for messages: it shows and
' logs them, publishes non-success entries and clears the text after a delay.
Imports Ralnorix.StateCoder
Imports System
Imports beldaVan.Factory.Hardware
Imports beldaVan.Factory
Imports System.Diagnostics
Imports beldaVan

Namespace StatesMachines
<ContainsState("beldaVan.Service.Interface.StatesMachines.stateEndLoadProject"), ContainsState("beldaVan.Service.Interface.StatesMachines.stateInitLoadProject")> _
Public Class LoadProjectStateMachine
    Inherits StateMachine
    ''' <summary>
    ''' Raised once per run from the final state; Failed is True only when Load reported that every
    ''' hub failed to open.
    ''' </summary>
    Public Event Finished(ByVal Failed As Boolean)

    ''' <summary>
    ''' One-shot timer shared by all SetCaptionBar calls; it clears the Content panel four seconds
    ''' after the last non-sticky message.
    ''' </summary>
    Private WithEvents _Timer As System.Timers.Timer
    Public sbMain As Infragistics.Win.UltraWinStatusBar.UltraStatusBar 'Statusbar
    Public OpenFile As String
    Public objAppEvents As AppEvent
    Public AppShowBoxes As Boolean
    ''' <summary>
    ''' Set only on the Failed outcome; a Partial result or an exception during Load leaves it
    ''' unchanged.
    ''' </summary>
    Public HasFailed As Boolean = False
    ''' <summary>
    ''' Last message shown by SetProgress, so a repeated message does not rewrite the Content text
    ''' or icon.
    ''' </summary>
    Private tMessage As String
    Public WithEvents theFactory As New Factory.PortalFactory 'Create a factory class
    ''' <summary>
    ''' True while the overall bar is mid-run. When item progress reaches its total, the Progress
    ''' panel is hidden only if this is False, so the item bar stays shown between items of a larger
    ''' run.
    ''' </summary>
    Private fProgress As Boolean = False

    Public Sub New()
        MyBase.new(StateMachineFlags.TransitionOnMessage)
        ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 5)) 'To test progress
    End Sub
    ''' <summary>
    ''' Called from the final state's EnterState; it passes HasFailed to Finished listeners.
    ''' </summary>
    Public Function RaiseStatus()
        RaiseEvent Finished(HasFailed)
    End Function

    ''' <summary>
    ''' Content changes only for a new, non-empty message. The Progress bar shows only for a partial
    ''' count: Record 0 hides it, Record 3 of Total 10 shows value 3, and Record 10 of 10 hides it
    ''' with the bar full. Any exception is published and swallowed.
    ''' </summary>
    Private Sub SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Try
            sbMain.Refresh()

            If aMessage <> tMessage And aMessage.Length <> 0 Then
                tMessage = aMessage
                sbMain.Panels("Content").Appearance.Image = 0
                sbMain.Panels("Content").Text = aMessage
            End If

            sbMain.Panels("Progress").ProgressBarInfo.Minimum = 0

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
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End Try
    End Sub
    Friend Sub SetCaptionBar(ByVal aTitle As String, Optional ByVal type As EventLogEntryType = EventLogEntryType.Information, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "Application Manager", Optional ByVal aButtons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal anIcon As MessageBoxIcon = MessageBoxIcon.None, Optional ByVal Sticky As Boolean = False)
        ' The timer is created on first use because sbMain is assigned after construction.
        ' SynchronizingObject makes Elapsed run on the status bar's UI thread, and AutoReset False
        ' makes it fire once per start.
        If _Timer Is Nothing Then
            _Timer = New System.Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
            _Timer.AutoReset = False
            _Timer.SynchronizingObject = sbMain
        End If
        ' Stopping first restarts the four-second countdown for each new message, so an earlier
        ' message's timer can't clear a fresh message early.
        If _Timer.Enabled Then _Timer.Enabled = False
        sbMain.Panels("Content").Text = aTitle
        ' The image index follows the entry type: Information 0, SuccessAudit 1, Warning 2, Error
        ' 3, FailureAudit 4; any other value keeps the previous icon.
        Select Case type
            Case EventLogEntryType.Information : sbMain.Panels("Content").Appearance.Image = 0
            Case EventLogEntryType.SuccessAudit : sbMain.Panels("Content").Appearance.Image = 1
            Case EventLogEntryType.Warning : sbMain.Panels("Content").Appearance.Image = 2
            Case EventLogEntryType.Error : sbMain.Panels("Content").Appearance.Image = 3
            Case EventLogEntryType.FailureAudit : sbMain.Panels("Content").Appearance.Image = 4
        End Select
        sbMain.Refresh()
        objAppEvents.AddEvent(aTitle, type)
        ' Every type except Information and SuccessAudit is also published as an exception
        ' carrying the message text; those two are only logged.
        Select Case type
            Case EventLogEntryType.Information, EventLogEntryType.SuccessAudit

            Case Else
                Dim myError As New Exception(aTitle)
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(myError)
        End Select

        ' A sticky message leaves the timer stopped, so the text stays until a later non-sticky
        ' call starts the countdown.
        If Sticky = False Then _Timer.Enabled = True
        If ShowMessageBox Then
            ' The modal box blocks the calling thread until it is dismissed; the status bar and
            ' log are already updated by then.
            System.Windows.Forms.MessageBox.Show(aTitle, aCaption, aButtons, anIcon)
        End If
    End Sub
    ''' <summary>
    ''' Image -1 removes the icon along with the text.
    ''' </summary>
    Private Sub _Timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _Timer.Elapsed
        sbMain.Panels("Content").Text = ""
        sbMain.Panels("Content").Appearance.Image = -1
    End Sub
    ''' <summary>
    ''' Handles EndHub. Only a HubMaster sender produces a message, but both bars are hidden for any
    ''' sender.
    ''' </summary>
    Private Sub theFactory_EndConfig(ByVal sender As Object) Handles theFactory.EndHub
        If TypeOf sender Is beldaVan.Factory.Hub.HubMaster Then
            Dim aHub As Factory.Hub.HubMaster
            aHub = CType(sender, Factory.Hub.HubMaster)
            SetCaptionBar(aHub.Title + ": End configuration")
        End If
        sbMain.Panels("TotProgress").Visible = False
        sbMain.Panels("Progress").Visible = False
    End Sub
    ''' <summary>
    ''' Handles StartHub and shows both bars, so the progress events that follow are visible.
    ''' </summary>
    Private Sub theFactory_StartConfig(ByVal sender As Object) Handles theFactory.StartHub
        If TypeOf sender Is beldaVan.Factory.Hub.HubMaster Then
            Dim aHub As Factory.Hub.HubMaster
            aHub = CType(sender, Factory.Hub.HubMaster)
            SetCaptionBar(aHub.Title + ": Start configuration")
        End If
        sbMain.Panels("TotProgress").Visible = True
        sbMain.Panels("Progress").Visible = True
    End Sub
    ''' <summary>
    ''' The first matching args type decides the text layout, and args of none of these types are
    ''' ignored. e.Response is passed as the entry type, so it picks the icon and decides whether
    ''' SetCaptionBar publishes an exception.
    ''' </summary>
    Private Sub theFactory_VerboseEvent(ByVal sender As Object, ByVal e As beldaVan.Factory.IEventable, ByRef CancelOperation As Boolean) Handles theFactory.VerboseEvent
        If TypeOf e Is Factory.Task.TaskEventArgs Then
            SetCaptionBar(CType(e, Factory.Task.TaskEventArgs).HubID + " (" + CInt(CType(e, Factory.Portal.PortalEventArgs).PortalID).ToString + ") " + CType(e, Factory.Task.TaskEventArgs).TaskID.ToString + ": " + e.TaskType.ToString + ": " + e.aMessage + " - " + e.StackTrace, e.Response)
        ElseIf TypeOf e Is Factory.Portal.PortalEventArgs Then
            SetCaptionBar(CType(e, Factory.Portal.PortalEventArgs).HubID + " (" + CInt(CType(e, Factory.Portal.PortalEventArgs).PortalID).ToString + ") " + e.TaskType.ToString + ": " + e.aMessage + " - " + e.StackTrace, e.Response)
        ElseIf TypeOf e Is Factory.Hub.HubEventArgs Then
            SetCaptionBar(CType(e, Factory.Hub.HubEventArgs).HubID + " :" + e.TaskType.ToString + ": " + e.aMessage + " - " + e.StackTrace, e.Response)
        ElseIf TypeOf e Is Factory.DefineEventArgs Then
            SetCaptionBar(CType(e, Factory.DefineEventArgs).TaskID + " :" + e.TaskType.ToString + ": " + e.aMessage + " - " + e.StackTrace, e.Response)
        End If
    End Sub
    ''' <summary>
    ''' Handles HubError and formats text like the verbose handler; severity still comes from
    ''' e.Response and is not forced to Error.
    ''' </summary>
    Private Sub theFactory_ConfigError(ByVal sender As Object, ByVal e As beldaVan.Factory.IEventable, ByRef CancelOperation As Boolean) Handles theFactory.HubError
        If TypeOf e Is Factory.Task.TaskEventArgs Then
            SetCaptionBar(CType(e, Factory.Task.TaskEventArgs).HubID + " (" + CInt(CType(e, Factory.Portal.PortalEventArgs).PortalID).ToString + ") " + CType(e, Factory.Task.TaskEventArgs).TaskID.ToString + ": " + e.TaskType.ToString + ": " + e.aMessage + " - " + e.StackTrace, e.Response)
        ElseIf TypeOf e Is Factory.Portal.PortalEventArgs Then
            SetCaptionBar(CType(e, Factory.Portal.PortalEventArgs).HubID + " (" + CInt(CType(e, Factory.Portal.PortalEventArgs).PortalID).ToString + ") " + e.TaskType.ToString + ": " + e.aMessage + " - " + e.StackTrace, e.Response)
        ElseIf TypeOf e Is Factory.Hub.HubEventArgs Then
            SetCaptionBar(CType(e, Factory.Hub.HubEventArgs).HubID + " :" + e.TaskType.ToString + ": " + e.aMessage + " - " + e.StackTrace, e.Response)
        ElseIf TypeOf e Is Factory.DefineEventArgs Then
            SetCaptionBar(CType(e, Factory.DefineEventArgs).TaskID + " :" + e.TaskType.ToString + ": " + e.aMessage + " - " + e.StackTrace, e.Response)
        End If
    End Sub
    ''' <summary>
    ''' A non-empty message here is sticky. Record 0 leaves visibility unchanged, Record 2 of 5
    ''' shows the bar, and Record 5 of 5 hides it only when fProgress is False. Maximum is set
    ''' before Value, so any Record up to Total fits the range.
    ''' </summary>
    Private Sub theFactory_ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles theFactory.ProgressEvent
        'Use the progress bar to display progress
        If aMessage.Length <> 0 Then SetCaptionBar(aMessage, , , , , , True)
        If Record <> 0 And Record < Total Then
            sbMain.Panels("Progress").Visible = True
        ElseIf Record = Total And fProgress = False Then 'Hide progress arrows
            sbMain.Panels("Progress").Visible = False
        End If
        sbMain.Panels("Progress").ProgressBarInfo.Maximum = Total
        sbMain.Panels("Progress").ProgressBarInfo.Value = Record
        sbMain.Panels("Progress").ProgressBarInfo.Minimum = 0
        sbMain.Refresh()
    End Sub
    ''' <summary>
    ''' Value is Record + 1 capped at Total, so the bar counts the item in progress. For example,
    ''' Record 2 of 5 shows 3, while Record 5 of 5 shows 5, hides the panel and clears fProgress.
    ''' </summary>
    Private Sub theFactory_TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles theFactory.TotalProgressEvent
        'Use the progress bar to display progress
        SetCaptionBar(aMessage, , , , , , True)
        If Record <> 0 And Record < Total Then
            sbMain.Panels("TotProgress").Visible = True
            fProgress = True
        ElseIf Record = Total Then 'Hide progress arrows
            sbMain.Panels("TotProgress").Visible = False
            fProgress = False
        End If
        sbMain.Panels("TotProgress").ProgressBarInfo.Maximum = Total
        If Total >= Record + 1 Then
            sbMain.Panels("TotProgress").ProgressBarInfo.Value = Record + 1
        Else
            sbMain.Panels("TotProgress").ProgressBarInfo.Value = Total
        End If

        sbMain.Panels("TotProgress").ProgressBarInfo.Minimum = 0
        ' At completion a non-empty message is shown again without Sticky, so the timer clears it
        ' after four seconds.
        If aMessage.Length <> 0 And Record = Total Then SetCaptionBar(aMessage)
        sbMain.Refresh()
    End Sub
End Class
#Region " States "
<InitialState()> Friend Class stateInitLoadProject
    Inherits State

    Protected ReadOnly Property Machine() As LoadProjectStateMachine
        Get
            Return CType(MyBase.Machine, LoadProjectStateMachine)
        End Get
    End Property

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)
        Try
            ' The outcome picks the message and severity. Partial and Failed show a message box
            ' only when AppShowBoxes is True.
            Select Case Machine.theFactory.Load(Machine.OpenFile, True)

                Case HubStartup.Success
                    Machine.SetCaptionBar("Configuration successfully loaded.", EventLogEntryType.SuccessAudit)
                Case HubStartup.Partial
                    Machine.SetCaptionBar("Some of the hubs listed in the configuration failed to open.  Refer to the log to review why.", EventLogEntryType.Warning, Machine.AppShowBoxes, , , MessageBoxIcon.Warning)
                Case HubStartup.Failed
                    Machine.SetCaptionBar("All of the hubs listed in the configuration failed to open.  Refer to the log to review why.", EventLogEntryType.Error, Machine.AppShowBoxes, , , MessageBoxIcon.Error)
                    Machine.HasFailed = True
            End Select
        Catch ex As Exception
            ' An exception from Load is published but not written to the status bar, and HasFailed
            ' is not set here.
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End Try
        ' Every path reaches this call, so Finished is raised whether Load returns or throws.
        NextState("stateEndLoadProject")
    End Sub

End Class

<FinalState()> Friend Class stateEndLoadProject
    Inherits State

    Protected ReadOnly Property Machine() As LoadProjectStateMachine
        Get
            Return CType(MyBase.Machine, LoadProjectStateMachine)
        End Get
    End Property

    Public Overrides Sub EnterState()
        '*****************************************************************************************************
        '
        'This is the only code required to fire an event when entering the Final state.
        '
        '*****************************************************************************************************
        Machine.RaiseStatus()
    End Sub

End Class
#End Region

End Namespace
