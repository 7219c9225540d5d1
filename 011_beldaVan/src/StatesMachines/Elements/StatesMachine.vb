' Two message-driven state machines let the forms run background operations and get the results
' back through events. Each machine holds a CurrentOperation selector plus the controls and data
' the operation works on. In the elements machine, each message from the alarm source reaches
' stateInitElementsService, which reads CurrentOperation, runs the matching WorkerThread routine
' and then moves to stateEndElementsService. Workers and states reach the user interface only
' through the machines' Friend Send*, SetCaptionBar and IsProgress methods, which raise the public
' events the forms handle. The controls a routine touches must be assigned before the machine is
' started or restarted.
Option Strict Off
Imports beldaVan.Support.Controls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data
Imports System.Security.Cryptography
Imports System.Collections
Imports System.ComponentModel
Imports System.IO
Imports System.Diagnostics
Imports System.Drawing
Imports System.Windows.Forms
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinDock
Imports System.Runtime.Remoting.Messaging
Imports Microsoft.ApplicationBlocks.Updater.ActivationProcessors
Imports System.EventArgs
Imports System.Xml
Imports Ralnorix.StateCoder

Namespace StatesMachines.Elements

#Region "Elements State Machine"

    ''' <summary>
    ''' The two attribute strings name the initial and final state classes declared after
    ''' WorkerThread, so renaming either class or its namespace means updating these strings as
    ''' well.
    ''' </summary>
    <ContainsState("beldaVan.StatesMachines.Elements.stateInitElementsService"), _
     ContainsState("beldaVan.StatesMachines.Elements.stateEndElementsService")> _
    Public Class ElementsStateMachine
        Inherits StateMachine

#Region "Declare Variables"

        ''' <summary>
        ''' stateInitElementsService reads this on each message to choose which WorkerThread routine
        ''' runs; it defaults to loading users.
        ''' </summary>
        Public CurrentOperation As CurrentTask = CurrentTask.LoadUsers
        Public Hub As beldaVan.Connector.Hub
        ''' <summary>
        ''' Cancel is ByRef, so a handler that sets it to True passes that value back through
        ''' IsProgress to the code that reported progress.
        ''' </summary>
        Public Event SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Public Event Finished(ByVal Success As Boolean, ByVal theOperation As CurrentTask)
        Public Event SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean)
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As System.EventArgs)
        Public Event ConfigError(ByVal sender As Object, ByVal e As System.EventArgs)
        Public Event DisableControls()

        Public Refresh As Boolean
        Public IDElements As Integer = 0
        ''' <summary>
        ''' Built during field initialisation with this machine as its parent, so the worker can
        ''' reach UserDrop and ListView through it.
        ''' </summary>
        Public aWorkerThread As New WorkerThread(Me)
        Public ownerWindow As System.Windows.Forms.IWin32Window

#End Region

#Region " Constructor "

        Public Sub New()
            MyBase.New(StateMachineFlags.Default)
            'Set this machine to alarm out every minute or every second
            ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 1, 0))
        End Sub

        ''' <summary>
        ''' Installs a fresh alarm source, this time flagged InstallDefaultWhenFinished, before
        ''' calling Start, so the same instance can run again after CurrentOperation has been
        ''' changed.
        ''' </summary>
        Public Sub StartAgain()
            'Restart the state machine
            ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 1, 0), MessageSourceFlags.InstallDefaultWhenFinished)
            MyBase.Start()
        End Sub

#End Region

#Region "Disable Controls"

        ''' <summary>
        ''' These Friend relays let states and workers in this assembly raise the public events,
        ''' since an event can only be raised from inside its declaring class.
        ''' </summary>
        Friend Sub SendDisable()
            RaiseEvent DisableControls()
        End Sub

        'Status:
        Friend Sub SendEnd(ByVal Success As Boolean, ByVal theOperation As CurrentTask)
            RaiseEvent Finished(Success, theOperation)
        End Sub

        'Status:
        Friend Sub SendConfigVerbose(ByVal sender As Object, ByRef e As System.EventArgs)
            RaiseEvent VerboseEvent(sender, e)
        End Sub

        'Error:
        Friend Sub SendConfigError(ByVal sender As Object, ByVal e As System.EventArgs)
            RaiseEvent ConfigError(sender, e)
        End Sub

#End Region

#Region "OutlookStyle usage"

        ''' <summary>
        ''' Omitted arguments fall back to their defaults: SetCaptionBar("Done",
        ''' EventLogEntryType.Information) raises SetResponse with ShowMessageBox False, an empty
        ''' caption, buttons Nothing (which is MessageBoxButtons.OK, value 0), the Information icon
        ''' and Sticky False.
        ''' </summary>
        Friend Sub SetCaptionBar(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "", Optional ByVal aButtons As System.Windows.Forms.MessageBoxButtons = Nothing, Optional ByVal anIcon As System.Windows.Forms.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Information, Optional ByVal Sticky As Boolean = False)
            RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
        End Sub

#End Region

#Region "Progress Bar"

        Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
            RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
        End Sub

#End Region

#Region "Member Variables"

        Public WithEvents UserDrop As UltraWinEditors.UltraComboEditor
        Public WithEvents StatusPanel As UltraWinStatusBar.UltraStatusBar
        Public WithEvents ListView As System.Windows.Forms.ListView

#End Region

    End Class

    ''' <summary>
    ''' Runs the operations that stateInitElementsService selects, working directly on the controls
    ''' held by the parent machine passed to the constructor.
    ''' </summary>
    Public Class WorkerThread
        Private Machine As ElementsStateMachine

        Public Sub New(ByVal Parent As ElementsStateMachine)
            Machine = Parent
        End Sub

#Region "Load Users"

        Public Sub LoadUsers()
            Try
                ' The drop-down is disabled while the load runs; the Finally block turns it back
                ' on whether or not the body throws, and any exception is published instead of
                ' rethrown.
                Machine.UserDrop.Enabled = False
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            Finally
                Machine.UserDrop.Enabled = True
            End Try
        End Sub

#End Region

#Region "Find Users"

        Public Sub FindUsers()
            Try
                ' The list view follows the same disable, publish-on-error and always-re-enable
                ' pattern as LoadUsers.
                Machine.ListView.Enabled = False
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            Finally
                Machine.ListView.Enabled = True
            End Try
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' The entry state. It does all its work in the first message it receives.
    ''' </summary>
    <InitialState()> _
    Friend Class stateInitElementsService
        Inherits State

        ''' <summary>
        ''' Shadows the base Machine with a typed cast so the state can read CurrentOperation and
        ''' aWorkerThread directly; CType throws InvalidCastException if the state runs under a
        ''' different machine type.
        ''' </summary>
        Protected Shadows ReadOnly Property Machine() As ElementsStateMachine
            Get
                Return CType(MyBase.Machine, ElementsStateMachine)
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)
            Try
                ' A CurrentTask value other than LoadUsers or FindUsers matches no case, so no
                ' work runs, but the transition below still happens.
                Select Case Machine.CurrentOperation
                    Case CurrentTask.LoadUsers
                        Machine.aWorkerThread.LoadUsers()
                    Case CurrentTask.FindUsers
                        Machine.aWorkerThread.FindUsers()
                End Select
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            ' This call sits outside the Try, so the machine reaches the final state even when the
            ' worker throws.
            NextState("stateEndElementsService")
        End Sub

    End Class

    ''' <summary>
    ''' The terminal state. It declares no handlers, so reaching it ends the elements run.
    ''' </summary>
    <FinalState()> _
    Friend Class stateEndElementsService
        Inherits State

    End Class

#End Region

End Namespace

Namespace StatesMachines.Directory

#Region "Directory State Machine"

    <ContainsState("beldaVan.StatesMachines.Directory.stateInitDirectoryService"), _
     ContainsState("beldaVan.StatesMachines.Directory.stateEndDirectoryService")> _
    Public Class DirectoryStateMachine
        Inherits StateMachine

#Region "Declare Variables"

        ''' <summary>
        ''' Cleared by the constructor and by StartAgain, and set by SendEnd, so a caller can poll
        ''' whether the current run has reported its end.
        ''' </summary>
        Public IsFinished As Boolean = False
        Public CurrentOperation As CurrentTask = CurrentTask.LoadDirectoryList
        Public Hub As beldaVan.Connector.Hub
        Public AutoClear As Boolean
        Public PauseTransfer As Boolean = True
        Public ForceQueue As Boolean
        Public ShowDirectories As Boolean
        Public CurrentPath As String
        Public LocalPath As String
        Public CurrentKey As String
        Public CurrentNode As XmlElement
        Public xmlDirectory As XmlDocument
        Public Refresh As Boolean
        Public IDPortal As Integer = -1
        Public aWorkerThread As New WorkerThread(Me)
        Public ownerWindow As System.Windows.Forms.IWin32Window
        Public Logger As AppLogger

        Public QueueDS As DataSet
        Public DirectoryDS As DataSet
        Public DirectoryGrid As UltraWinGrid.UltraGrid
        Public Directory As UltraWinTree.UltraTree
        Public cboTrees As UltraWinEditors.UltraComboEditor  'Directory
        ''' <summary>
        ''' SetProgress uses the same ByRef Cancel hand-back as the elements machine, through
        ''' IsProgress.
        ''' </summary>
        Public Event SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Public Event DisableControls()
        Public Event SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean)
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As System.EventArgs)
        Public Event FileCompleted(ByVal localpath As String, ByVal filename As String)
        Public Event FileTransfer(ByVal localpath As String, ByVal filename As String, ByVal percentage As Integer)
        Public Event DirectoryError(ByVal sender As Object, ByVal e As System.EventArgs)
        Public Event Finished(ByVal Success As Boolean, ByVal theOperation As CurrentTask)

#End Region

#Region " Constructor "

        Public Sub New()
            MyBase.New(StateMachineFlags.Default)
            'Set this machine to alarm out every minute or every second
            IsFinished = False
            ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 1, 0))
        End Sub

        Public Sub StartAgain()
            'Restart the state machine
            IsFinished = False
            ' As in the elements machine, the source is replaced with the
            ' InstallDefaultWhenFinished flag, and IsFinished is reset first so pollers do not see
            ' the previous run's result.
            ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 1, 0), MessageSourceFlags.InstallDefaultWhenFinished)
            MyBase.Start()
        End Sub

#End Region

#Region "Disable Controls"

        Friend Sub SendDisable()
            RaiseEvent DisableControls()
        End Sub
#End Region

#Region "FileTransfer"

        ''' <summary>
        ''' These relay per-file transfer results to the forms; localpath, filename and percentage
        ''' are passed through unchanged.
        ''' </summary>
        Friend Sub SendFileCompleted(ByVal localpath As String, ByVal filename As String)
            RaiseEvent FileCompleted(localpath, filename)
        End Sub

        Friend Sub SendFileTransfer(ByVal localpath As String, ByVal filename As String, ByVal percentage As Integer)
            RaiseEvent FileTransfer(localpath, filename, percentage)
        End Sub

#End Region

#Region "Directory Service "
        ''' <summary>
        ''' IsFinished becomes True before Finished is raised, so handlers already read True. The
        ''' operation reported is whatever CurrentOperation holds at that moment, not a value
        ''' captured at start.
        ''' </summary>
        Friend Sub SendEnd(ByVal Success As Boolean)
            IsFinished = True
            RaiseEvent Finished(Success, CurrentOperation)
        End Sub

        'Status:
        Friend Sub SendDirectoryVerbose(ByVal sender As Object, ByRef e As System.EventArgs)
            RaiseEvent VerboseEvent(sender, e)
        End Sub

        'Error:
        Friend Sub SendDirectoryError(ByVal sender As Object, ByVal e As System.EventArgs)
            RaiseEvent DirectoryError(sender, e)
        End Sub
#End Region

#Region "OutlookStyle usage"

        Friend Sub SetCaptionBar(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "", Optional ByVal aButtons As System.Windows.Forms.MessageBoxButtons = Nothing, Optional ByVal anIcon As System.Windows.Forms.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Information, Optional ByVal Sticky As Boolean = False)
            RaiseEvent SetResponse(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
        End Sub

#End Region

#Region "Progress Bar"

        Friend Sub IsProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
            RaiseEvent SetProgress(Record, aMessage, Total, Cancel)
        End Sub

#End Region

#Region "Queue Length"

        ''' <summary>
        ''' Counts the rows of the first table in QueueDS. For example, one table with 3 rows gives
        ''' 3. A missing DataSet gives 0, and so does any failure reading it, such as a DataSet with
        ''' no tables making Tables(0) throw.
        ''' </summary>
        Public ReadOnly Property QueueLength() As Integer
            Get
                If QueueDS Is Nothing Then
                    QueueLength = 0
                Else
                    Try
                        QueueLength = QueueDS.Tables(0).Rows.Count
                    Catch ex As Exception
                        QueueLength = 0
                    End Try
                End If
            End Get
        End Property

#End Region

    End Class

#End Region

End Namespace
