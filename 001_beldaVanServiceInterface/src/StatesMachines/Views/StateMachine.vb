' Declares a final state and a state machine that runs on a recurring alarm and passes save,
' error, verbose, progress, response and finish notifications to listeners as events. Friend
' helper methods raise each public event for code inside the assembly. Cancellation is shared
' through CancelMe: the status bar's Cancel button sets it, and each progress path copies it into
' its ByRef Cancel before raising SetProgress, so listeners see a pending cancel and can also
' request one.
Imports Ralnorix.StateCoder

Namespace StatesMachines.Views

''' <summary>
''' Has no members of its own; its role comes from the FinalState attribute alone.
''' </summary>
<FinalState()> _
Friend Class stateEndSaveService
    Inherits State
End Class

''' <summary>
''' The contained states are named by full type-name strings, so renaming or moving those classes
''' breaks this link without any compile error.
''' </summary>
<ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateInitSPService"), _
 ContainsState("beldaVan.Service.Interface.StatesMachines.Views.stateEndSPService")> _
Public Class SPStateMachine
    Inherits StateMachine
    Friend ReloadSPs As Boolean
    Friend SPOperation As SPTask
    ''' <summary>
    ''' Set by the status bar's Cancel button and read by every progress handler; no code here
    ''' clears it, so once it is set, each later progress report starts out cancelled.
    ''' </summary>
    Friend CancelMe As Boolean
    Friend aDS As DataSet
    Friend selectStyle As New Janus.Windows.GridEX.GridEXFormatStyle
    Friend curSPList As beldaVan.Factory.Configuration.SPList
    Friend ownerWindow As IWin32Window

    Public Event Save(ByRef retStatus As Boolean, ByRef e As beldaVan.Factory.DefineEventArgs)
    Public Event ConfigError(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Finished(ByVal Success As Boolean, ByVal RefreshTree As Boolean)
    Public Event VerboseEvent(ByVal sender As Object, ByRef e As EventArgs)
    Public Event SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
    Public Event SetResponse(ByVal aTitle As String, ByVal type As EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As MessageBoxButtons, ByVal anIcon As MessageBoxIcon, ByVal Sticky As Boolean)

    ' The StateMachine class and its states almost always execute
    ' asynchronously in the same thread, but they can potentially
    ' execute on any thread by sending messages. Therefore 
    ' synchronize events to the UI.

    Public Sub New()
        MyBase.New(StateMachineFlags.SynchronousEvents)

        ' This state machine is set up to send itself
        ' an alarm (timer event) to run various tasks.
        ActiveMessageSource = New AlarmMessageSource(TimeSpan.FromSeconds(1), TimeSpan.FromSeconds(5))
    End Sub

    Friend Sub SendEnd(ByVal Success As Boolean, ByVal RefreshTree As Boolean)
        RaiseEvent Finished(Success, RefreshTree)
    End Sub

    Friend Sub SendConfigVerbose(ByVal sender As Object, ByRef e As System.EventArgs)
        RaiseEvent VerboseEvent(sender, e)
    End Sub

    ''' <summary>
    ''' Both arguments are ByRef, so a handler that changes retStatus or replaces e passes that
    ''' value back to whoever called SendSave.
    ''' </summary>
    Friend Sub SendSave(ByRef retStatus As Boolean, ByRef e As beldaVan.Factory.DefineEventArgs)
        RaiseEvent Save(retStatus, e)
    End Sub

    Friend Sub SendConfigError(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ConfigError(sender, e)
    End Sub

    Friend Sub SetCaptionBar(ByVal aTitle As String, ByVal type As EventLogEntryType, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "", Optional ByVal aButtons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal anIcon As MessageBoxIcon = MessageBoxIcon.Information, Optional ByVal Sticky As Boolean = False)
        RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
    End Sub

    ''' <summary>
    ''' Cancel goes back to the caller after the event. For example, if CancelMe is False and a
    ''' listener sets Cancel to True, the caller gets True, but CancelMe stays False.
    ''' </summary>
    Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Cancel = CancelMe
        RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
    End Sub

    ''' <summary>
    ''' ItemSelect reports no message, so a fixed text is supplied in its place.
    ''' </summary>
    Private Sub objSPSelect_ProgressEvent(ByVal Record As Integer, ByVal Total As Integer, ByRef Cancel As Boolean) Handles objSPSelect.ProgressEvent
        Cancel = CancelMe
        RaiseEvent SetProgress(Record, "Calculating SP conflicts amoung configurations", Total, Cancel)
    End Sub

    ''' <summary>
    ''' Only the panel keyed "Cancel" does anything; clicks on other panels are ignored.
    ''' </summary>
    Private Sub sbMain_ButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelEventArgs) Handles StatusPanel.ButtonClick
        Select Case e.Panel.Key
            Case "Cancel"
                CancelMe = True
        End Select
    End Sub

    ''' <summary>
    ''' Because these fields are WithEvents, the Handles clauses above attach when a field is
    ''' assigned and detach when it is replaced or set to Nothing.
    ''' </summary>
    Friend WithEvents mnuSave As New Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents StatusPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents objSPSelect As ItemSelect
    Friend WithEvents qPack As beldaVan.NordeFen.BaseClass
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents smtMain As Xceed.SmartUI.Controls.ToolBar.SmartToolBar

    Private Sub qPack_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles qPack.ProgressEvent
        ' Seeds Cancel with any pending cancel request; listeners of SetProgress may set it.
        Cancel = CancelMe
        RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
    End Sub
End Class


End Namespace
