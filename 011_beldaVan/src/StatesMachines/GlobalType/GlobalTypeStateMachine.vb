' Holds the settings, form controls and dataset for loading global types into a grid, and runs
' that load as a two-state machine. The initial state reads CurrentOperation and calls
' aWorkerThread, which fills dsGlobalType from Hub's cache and binds globaltypeGrid. The final
' state then raises Finished. Hub, Logger and globaltypeGrid need to be set before the machine
' starts, because the worker and the error handlers use them.
Imports Ralnorix.StateCoder
Imports System.Windows.Forms
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Connector

Namespace StatesMachines.GlobalType
<ContainsState("beldaVan.StatesMachines.GlobalType.stateInitGlobalTypeService"), _
 ContainsState("beldaVan.StatesMachines.GlobalType.stateEndGlobalTypeService")> _
Public Class GlobalTypeStateMachine
    Inherits StateMachine

    ''' <summary>
    ''' Read by the initial state to pick the work to run, and passed back unchanged in Finished.
    ''' </summary>
    Public CurrentOperation As CurrentTask = CurrentTask.LoadGlobalType
    Public Hub As Hub
    Public Refresh As Boolean
    Public IDGlobalType As Integer = 0
    ''' <summary>
    ''' Passed as the last argument to Hub.Cache.GetDS when the global types are loaded.
    ''' </summary>
    Public IDPortal As Integer = 0
    ''' <summary>
    ''' Gives the worker a reference back to this machine. Through it the worker reads Hub, Refresh
    ''' and IDPortal and sets dsGlobalType.
    ''' </summary>
    Public aWorkerThread As New WorkerThread(Me)
    Public ownerWindow As IWin32Window
    Public Logger As Support.Controls.AppLogger
    Public dsGlobalType As DataSet
    Public Event VerboseEvent(ByVal sender As Object, ByRef e As EventArgs)
    Public Event GlobalTypeError(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Finished(ByVal Success As Boolean, ByVal theOperation As CurrentTask)
    Public Sub New()
        MyBase.New(StateMachineFlags.CreateNewChildInstancesOnDemand Or StateMachineFlags.TraceState)
        ' Message source built with a one-second and a one-minute interval. StartAgain swaps in
        ' one that also carries StopOnFirstMessage.
        Me.ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 1, 0))
    End Sub
    Public Sub StartAgain()
        Me.ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 1, 0), MessageSourceFlags.StopOnFirstMessage)
        Me.Start()
    End Sub
    Public Event DisableControls()
    ''' <summary>
    ''' VB events can only be raised inside their declaring class, so these Friend wrappers let the
    ''' worker and the states raise them.
    ''' </summary>
    Friend Sub SendDisable()
        RaiseEvent DisableControls()
    End Sub
    Friend Sub SendEnd(ByVal Success As Boolean)
        RaiseEvent Finished(Success, Me.CurrentOperation)
    End Sub
    Friend Sub SendGlobalTypeVerbose(ByVal sender As Object, ByRef e As System.EventArgs)
        RaiseEvent VerboseEvent(sender, e)
    End Sub
    Friend Sub SendGlobalTypeError(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent GlobalTypeError(sender, e)
    End Sub
    Public Event SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As MessageBoxButtons, ByVal anIcon As MessageBoxIcon, ByVal Sticky As Boolean)
    Friend Sub SetCaptionBar(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "", Optional ByVal aButtons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal anIcon As System.Windows.Forms.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Information, Optional ByVal Sticky As Boolean = False)
        RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
    End Sub
    Public Event SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
    Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
    End Sub

    Public WithEvents StatusPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Public WithEvents ListView As System.Windows.Forms.ListView
    Public WithEvents globaltypeGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Public WithEvents expPanel As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
End Class
End Namespace
