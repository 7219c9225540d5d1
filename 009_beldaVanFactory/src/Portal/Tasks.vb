' Drives a portal state machine that runs its child task machines and then finishes. Portal is the
' initial state. On entry it starts the pipe, and on each message it starts every eligible child
' task and wires that child's start, end, verbose, error and end-state events back into itself.
' When a child reaches its end state, its handlers are removed and it is reset to Ready, or to
' ExitNow if the pipe is exiting, so a later message can start it again. Once no child remains
' pending or forced to wait, the machine moves to Finished, which sends the end-of-pipe signal.
Imports beldaVan.Core.Support
Imports beldaVan.Factory.Task
Imports beldaVan.Factory.Hub
Imports Ralnorix.StateCoder
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Threading

Namespace Portal
<InitialState()> _
Public Class Portal
    Inherits State

    ''' <summary>
    ''' Shadows the base Machine with the same object cast to PortalMaster, so the states can reach
    ''' portal members; the cast throws if the state runs under any other machine type.
    ''' </summary>
    Protected Shadows ReadOnly Property Machine() As PortalMaster
        Get
            Return CType(MyBase.Machine, PortalMaster)
        End Get
    End Property

    Public Overrides Sub EnterState()
        ' With no child tasks, the state reports an informational message and returns before the
        ' pipe is started or the state is reset.
        If Machine.Items Is Nothing OrElse Machine.Items.Count = 0 Then
            Machine.SendPortalError(Machine, New PortalEventArgs(Machine.ID, EventArgType.Message, EventLogEntryType.Information, "Portal has no tasks to execute.", ""), False)
            Exit Sub
        End If
        Machine.SendStartPipe(Machine)
        Machine.ResetState()
    End Sub

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
        ' Stays False unless some child still needs the portal to wait; if it is still False at
        ' the end, the machine moves to Finished.
        Dim mPortalFlag As Boolean = False
        Try
            ' While the pipe is exiting, any child that is NotReady, Starting or Skipping is
            ' marked ForceExit, and the portal keeps waiting until no child is left in those
            ' states.
            If Machine.PipeState = PipeMasterState.ExitNow Then
                Dim child As TaskMaster
                For Each child In Machine
                    If Machine.IsExist(child.Task.ID, True) Then
                        If Machine.Tasks(child.Task.ID).TaskState = TaskMasterState.NotReady Or (Machine.Tasks(child.Task.ID).TaskStatus = TaskMasterStatus.Starting Or Machine.Tasks(child.Task.ID).TaskStatus = TaskMasterStatus.Skipping) Then
                            Machine.Tasks(child.Task.ID).ForceExit = True
                            mPortalFlag = True
                        End If
                    End If
                Next
            Else
                Dim child As TaskMaster
                For Each child In Machine
                    ' VB gives And priority over Or, so this reads as (not ExitNow and enabled) or
                    ' (forced, not force-exited, and status NotFound or dbMissing); either case
                    ' keeps the portal waiting, so an enabled task holds the portal open until its
                    ' TaskState becomes ExitNow.
                    If Not Machine.Tasks(child.Task.ID).TaskState = TaskMasterState.ExitNow And child.Task.Enable Or child.Task.Force And Not child.ForceExit And (child.Task.Status = ITaskable.TaskStatus.NotFound Or child.Task.Status = ITaskable.TaskStatus.dbMissing) Then
                        mPortalFlag = True
                    End If
                    ' A child starts only if it is enabled, or forced with a nonzero Count and
                    ' status NotFound or dbMissing, and it also passes Validate for the current
                    ' time, is Ready, and is neither Starting nor Quit; And does not
                    ' short-circuit, so Validate runs for every child.
                    If (child.Task.Enable Or child.Task.Force And Not child.Count = 0 And (child.Task.Status = ITaskable.TaskStatus.NotFound Or child.Task.Status = ITaskable.TaskStatus.dbMissing)) And child.Task.Validate(Now) And Machine.Tasks(child.Task.ID).TaskState = TaskMasterState.Ready And Not (Machine.Tasks(child.Task.ID).TaskStatus = TaskMasterStatus.Starting Or Machine.Tasks(child.Task.ID).TaskStatus = TaskMasterStatus.Quit) Then
                        ' Marking the child NotReady first keeps the next message from starting
                        ' the same task again while it runs.
                        Machine.Tasks(child.Task.ID).TaskState = TaskMasterState.NotReady
                        Machine.Tasks(child.Task.ID).xmlDoc = Machine.xmlDoc
                        Machine.Tasks(child.Task.ID).Parent = Machine
                        Machine.Tasks(child.Task.ID).xmlFile = Machine.xmlFile
                        ' Handlers are added on each start and ReachedEndState removes them, so a
                        ' restarted task does not raise each event twice.
                        AddHandler Machine(child.Task.ID).ReachedEndState, AddressOf ReachedEndState
                        AddHandler Machine(child.Task.ID).StartTask, AddressOf StartTask
                        AddHandler Machine(child.Task.ID).VerboseEvent, AddressOf VerboseEvent
                        AddHandler Machine(child.Task.ID).EndTask, AddressOf EndTask
                        AddHandler Machine(child.Task.ID).TaskError, AddressOf TaskError
                        ' Before Start, the child is given a permanent alarm message source built
                        ' with one-second and five-second spans.
                        Machine.Tasks(child.Task.ID).ActiveMessageSource = New AlarmMessageSource(TimeSpan.FromSeconds(1), TimeSpan.FromSeconds(5), MessageSourceFlags.Permanent)
                        Machine.Tasks(child.Task.ID).Start()
                    End If
                Next
            End If
            If mPortalFlag = False Then NextState("Finished")
        Catch ex As Exception
            ' Any failure is published and reported as a portal error rather than rethrown, so the
            ' state machine keeps running.
            ExceptionManager.Publish(ex)
            Machine.SendPortalError(Machine, New PortalEventArgs(Machine.ID, EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)), False)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Passes a child's error straight to the portal; CancelOperation is ByRef, so a listener's
    ''' choice flows back to the task that raised it.
    ''' </summary>
    Private Sub TaskError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
        Machine.SendPortalError(sender, e, CancelOperation)
    End Sub
    Private Sub StartTask(ByVal sender As Object)
        Try
            Dim mTask As Factory.Task.Task = CType(sender, Factory.Task.Task)
            ' A task that is forced but not enabled only examines its forced child tasks, so it
            ' gets a different start message.
            If mTask.Force And Not mTask.Enable Then
                Machine.SendTaskVerbose(sender, New TaskEventArgs(Machine.ID, mTask.ID, EventArgType.StartEvent, EventLogEntryType.Information, mTask.Title & " task is examined for forced child tasks.", ""), False)
            Else
                Machine.SendTaskVerbose(sender, New TaskEventArgs(Machine.ID, mTask.ID, EventArgType.StartEvent, EventLogEntryType.Information, mTask.ID & ": " & mTask.Title & " task has begun.", ""), False)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            TaskError(Machine, New PortalEventArgs(Machine.ID, EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)), False)
            Err.Clear()
        End Try
    End Sub
    Private Sub EndTask(ByVal sender As Object, ByVal result As TaskMasterStatus)
        Try
            Dim mTask As Factory.Task.Task = CType(sender, Factory.Task.Task)
            ' An ID of -1 marks a task judged invalid and skipped, so it is reported without an
            ' ID.
            If mTask.ID = -1 Then
                Machine.SendTaskVerbose(sender, New TaskEventArgs(Machine.ID, mTask.ID, EventArgType.EndEvent, EventLogEntryType.Information, mTask.Title & " task was skipped because it was invalid.", ""), False)
            Else
                Machine.SendTaskVerbose(sender, New TaskEventArgs(Machine.ID, mTask.ID, EventArgType.EndEvent, EventLogEntryType.Information, mTask.ID & ": " & mTask.Title & " task has finished.", ""), False)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            TaskError(Machine, New PortalEventArgs(Machine.ID, EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)), False)
            Err.Clear()
        End Try
    End Sub

    Private Sub VerboseEvent(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
        Try
            ' After relaying, the cancel flag works both ways: an exiting pipe tells the task to
            ' cancel, and a listener that cancels puts the whole pipe into ExitNow, which the next
            ' message turns into ForceExit on waiting children.
            Machine.SendTaskVerbose(sender, e, CancelOperation)
            If Machine.PipeState = PipeMasterState.ExitNow Then
                CancelOperation = True
            ElseIf CancelOperation = True Then
                Machine.PipeState = PipeMasterState.ExitNow
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            TaskError(Machine, New PortalEventArgs(Machine.ID, EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)), CancelOperation)
            Err.Clear()
        End Try
    End Sub

    Private Sub ReachedEndState(ByVal sender As Object)
        Try
            Dim mTask As TaskMaster
            mTask = CType(sender, TaskMaster)
            ' Here children are looked up by the ID as a string, while MessageReceived uses the
            ' integer ID.
            If Machine.IsExist(mTask.Task.ID.ToString) Then
                If Not IsNothing(Machine.Tasks(mTask.Task.ID.ToString)) Then
                    RemoveHandler Machine(mTask.Task.ID.ToString).ReachedEndState, AddressOf ReachedEndState
                    RemoveHandler Machine(mTask.Task.ID.ToString).StartTask, AddressOf StartTask
                    RemoveHandler Machine(mTask.Task.ID.ToString).VerboseEvent, AddressOf VerboseEvent
                    RemoveHandler Machine(mTask.Task.ID.ToString).EndTask, AddressOf EndTask
                    RemoveHandler Machine(mTask.Task.ID.ToString).TaskError, AddressOf TaskError
                    ' After unhooking, the child machine is aborted and reset; setting Ready lets
                    ' MessageReceived start it again, while ExitNow keeps it from holding the
                    ' portal open.
                    Machine(mTask.Task.ID.ToString).AbortStateMachine()
                    Machine(mTask.Task.ID.ToString).Reset()
                    If Machine.PipeState = PipeMasterState.ExitNow Then
                        Machine(mTask.Task.ID.ToString).TaskState = TaskMasterState.ExitNow
                    Else
                        Machine(mTask.Task.ID.ToString).TaskState = TaskMasterState.Ready
                    End If
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Machine.SendPortalError(Machine, New PortalEventArgs(Machine.ID, EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & Utilities.ReturnInnerException(ex.InnerException)), False)
            Err.Clear()
        End Try
    End Sub

End Class
''' <summary>
''' Reached once MessageReceived finds no child left to wait for; entering this state only sends the
''' end-of-pipe signal.
''' </summary>
<FinalState()> _
Public Class Finished
    Inherits State

    Protected Shadows ReadOnly Property Machine() As PortalMaster
        Get
            Return CType(MyBase.Machine, PortalMaster)
        End Get
    End Property

    Public Overrides Sub EnterState()
        Machine.SendEndPipe(Machine)
    End Sub
End Class
End Namespace
