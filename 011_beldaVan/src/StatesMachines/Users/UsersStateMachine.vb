' Holds the settings, controls and dataset used to load users or roles into the form, and runs
' that work as a two-state machine. The initial state picks a WorkerThread method by
' CurrentOperation. The worker fills dsUsers from Hub's cache and fills cboSearch or ListView. The
' Friend Send and IsProgress wrappers let those classes raise this class's events, since VB events
' can only be raised inside their declaring class.
Imports Ralnorix.StateCoder
Imports System.Data
Imports System.Windows.Forms
Imports beldaVan.Connector
Imports beldaVan.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace StatesMachines.Users
#Region " State Machine "

''' <summary>
''' A simple state machine with two states
''' </summary>
<ContainsState("beldaVan.StatesMachines.Users.stateEndUsersService"), _
 ContainsState("beldaVan.StatesMachines.Users.stateInitUsersService")> _
Public Class UsersStateMachine
    Inherits StateMachine

    ''' <summary>
    ''' Read by the initial state to choose LoadUsers, FindUsers or LoadRoles; any other value runs
    ''' no work.
    ''' </summary>
    Public CurrentOperation As CurrentTask = CurrentTask.LoadUsers
    Public Hub As Hub
    Public dsUsers As DataSet
    Public Filter As String
    ''' <summary>
    ''' When True, LoadRoles puts an All Users row tagged ALL at the top of the list.
    ''' </summary>
    Public IncludeAllUsers As Boolean = True
    Public Refresh As Boolean
    Public IDUsers As Integer = 0
    ''' <summary>
    ''' Worker holding a back reference to this machine, through which it reads Hub and Refresh and
    ''' writes dsUsers.
    ''' </summary>
    Public aWorkerThread As New WorkerThread(Me)
    Public ownerWindow As IWin32Window
    Public Logger As Support.Controls.AppLogger
    Public Event SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
    Public Event ConfigError(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event DisableControls()
    Public Event VerboseEvent(ByVal sender As Object, ByRef e As EventArgs)
    Public Event SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As MessageBoxButtons, ByVal anIcon As MessageBoxIcon, ByVal Sticky As Boolean)
    Public Event Finished(ByVal Success As Boolean, ByVal theOperation As CurrentTask)

    Public Sub New()
        MyBase.New(StateMachineFlags.CreateNewChildInstancesOnDemand Or StateMachineFlags.TraceState)
        ' Message source with a one-second and a one-minute interval. StartAgain replaces it with
        ' one that also has StopOnFirstMessage.
        Me.ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 1, 0))
    End Sub
    Public Sub StartAgain()
        Me.ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 1, 0), MessageSourceFlags.StopOnFirstMessage)
        Me.Start()
    End Sub
    Friend Sub SendDisable()
        RaiseEvent DisableControls()
    End Sub
    ''' <summary>
    ''' Unlike the global-type machine, the caller passes the operation in rather than it being read
    ''' from CurrentOperation.
    ''' </summary>
    Friend Sub SendEnd(ByVal Success As Boolean, ByVal theOperation As CurrentTask)
        RaiseEvent Finished(Success, theOperation)
    End Sub
    Friend Sub SendConfigVerbose(ByVal sender As Object, ByRef e As EventArgs)
        RaiseEvent VerboseEvent(sender, e)
    End Sub
    Friend Sub SendConfigError(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ConfigError(sender, e)
    End Sub
    Friend Sub SetCaptionBar(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "", Optional ByVal aButtons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal anIcon As MessageBoxIcon = MessageBoxIcon.Information, Optional ByVal Sticky As Boolean = False)
        RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
    End Sub
    Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
    End Sub



    Public WithEvents cboSearch As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Public WithEvents StatusPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Public WithEvents ListView As System.Windows.Forms.ListView

End Class

#End Region
End Namespace
