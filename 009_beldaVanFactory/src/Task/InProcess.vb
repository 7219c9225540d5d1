' Initial state of a task's machine: it runs the task itself and then hands over to ChildProcess
' or Finished. Entering the state captures Machine.Task into a WithEvents field, so the task's
' StartTask, EndTask and Message events are relayed to the machine as verbose events, and it
' resets the machine's state. Each message does one of four things: it executes an enabled, valid
' task; or, for a disabled task forced to its children, it marks the machine Skipping and may
' save; or it waits while Ready; or it finishes once ExitNow is set.
Option Strict On
Option Explicit On 

Imports System.Web
Imports beldaVan
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports beldaVan.Core.Enumerations
Imports beldaVan.Core.Base
Imports beldaVan.Factory.Document
Imports beldaVan.Factory.DataMap
Imports beldaVan.Factory.Pipeline
Imports beldaVan.Factory.Task
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Ralnorix.StateCoder

Namespace Task
    <Ralnorix.StateCoder.InitialState()> Friend Class InProcess
        Inherits State

        ''' <summary>
        ''' Assigned in EnterState. MessageReceived reads it first thing, so the state has to be
        ''' entered before any message arrives.
        ''' </summary>
        Private WithEvents _Task As ITaskable

        Public Sub New()
            MyBase.New()

        End Sub

        ''' <summary>
        ''' Capturing the task here, not in the constructor, binds the Handles methods to whichever
        ''' task the machine holds at the moment the state is entered.
        ''' </summary>
        Public Overrides Sub EnterState()
            ' Get starting task value
            _Task = Machine.Task

            ' Reset state
            Machine.ResetState()

        End Sub

        Protected Shadows ReadOnly Property Machine() As TaskMaster
            Get
                Return (CType(MyBase.Machine, TaskMaster))
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            ' Both conditions call Validate(Now()) even when the task is disabled, because VB And
            ' does not short-circuit. A Ready task that is neither due nor forced does nothing and
            ' waits for the next message, and any other state except ExitNow also stays here.
            Try
                ' If normal task is executing
                If _Task.Enable And _Task.Validate(Now()) And Machine.TaskState <> TaskMasterState.ExitNow Then
                    ' Execute task
                    Machine.SendStartTask(_Task)
                    ' Only taskError counts as Failed; taskSuccessWithError and
                    ' taskSuccessWithWarning both set Success. A failed task still goes on to
                    ' ChildProcess when Force is set, so its children run even after the parent
                    ' fails.
                    If _Task.Execute = ITaskable.TaskResult.taskError Then
                        Machine.TaskStatus = TaskMasterStatus.Failed
                        If _Task.Force Then
                            NextState("ChildProcess")
                        Else
                            NextState("Finished")
                        End If
                    Else
                        Machine.TaskStatus = TaskMasterStatus.Success
                        NextState("ChildProcess")
                    End If

                    ' Process a disabled task that is set to force its children
                ElseIf _Task.Force And _Task.Validate(Now()) And _
                        (_Task.Status = ITaskable.TaskStatus.NotFound Or _Task.Status = ITaskable.TaskStatus.dbMissing) And _
                        Machine.TaskStatus <> TaskMasterStatus.Skipping And Machine.TaskState <> TaskMasterState.ExitNow Then

                    ' Send start event to tag as beginning of task
                    Machine.SendStartTask(_Task)
                    ' The Skipping test in the condition above keeps this branch from running
                    ' again once the status is already Skipping. The note that follows goes
                    ' through SendTaskError at Information level.
                    Machine.TaskStatus = TaskMasterStatus.Skipping

                    ' Indicate the task being skipped but force to children is set
                    Machine.SendTaskError(Machine, New TaskEventArgs(Machine.Task.ID, EventArgType.Message, EventLogEntryType.Information, "Skipping task but forcing to children tasks.", ""), False)

                    ' If autosave is set
                    If Machine.AutoSave Then
                        ' If the save fails, the children are not run and the machine goes
                        ' straight to Finished.
                        If Not Machine.Save(True) Then
                            Machine.SendTaskError(Machine, New TaskEventArgs(Machine.Task.ID, EventArgType.Message, EventLogEntryType.Error, "Unable to save task state of unreleased task.", ""), False)
                            NextState("Finished")
                        Else
                            NextState("ChildProcess")
                        End If
                    Else
                        NextState("ChildProcess")
                    End If
                ElseIf Machine.TaskState = TaskMasterState.Ready Then
                Else
                    ' Exit if not enabled or a system function is set to exit immediately
                    If Machine.TaskState = TaskMasterState.ExitNow Then NextState("Finished")

                End If

            Catch ex As Exception
                ' Send unhandled error alert
                ExceptionManager.Publish(ex)
                ' After an exception the machine is put in ExitNow. The first two branches exclude
                ' ExitNow, so the next message reaches the last branch and moves to Finished.
                Machine.SendTaskError(Machine, New TaskEventArgs(Machine.Task.ID, EventArgType.Error, EventLogEntryType.Error, ex.Message, ex.StackTrace & Chr(13) & Chr(10) & Utilities.ReturnInnerException(ex.InnerException)), False)
                Err.Clear()
                ' Kill process
                Machine.TaskState = TaskMasterState.ExitNow
            End Try

        End Sub

        Private Sub _Task_EndTask(ByVal Result As ITaskable.TaskResult) Handles _Task.EndTask
            Try
                Dim ts As String
                ts = ""
                ' Any result not listed leaves the text empty, and the end event is still sent.
                Select Case Result
                    Case ITaskable.TaskResult.taskError : ts = "Task failed with errors"
                    Case ITaskable.TaskResult.taskSuccess : ts = "Task finished successfully"
                    Case ITaskable.TaskResult.taskSuccessWithError : ts = "Task finished successfully with errors"
                    Case ITaskable.TaskResult.taskSuccessWithWarning : ts = "Task finished successfully with warnings"
                End Select
                Machine.SendTaskVerbose(_Task, New TaskEventArgs(_Task.ID, EventArgType.EndEvent, EventLogEntryType.Information, ts, ""), False)
            Catch ex As Exception
                ' Send unhandled error alert
                ExceptionManager.Publish(ex)
                Machine.SendTaskError(Machine, New TaskEventArgs(Machine.Task.ID, EventArgType.Error, EventLogEntryType.Error, ex.Message, ex.StackTrace & Chr(13) & Chr(10) & Utilities.ReturnInnerException(ex.InnerException)), False)
                Err.Clear()
                ' Kill process
                Machine.TaskState = TaskMasterState.ExitNow
            End Try

        End Sub

        Private Sub _Task_Message(ByVal Response As System.Diagnostics.EventLogEntryType, ByVal aMessage As String, ByRef CancelTask As Boolean) Handles _Task.Message
            ' The task's own severity and text are relayed unchanged, with CancelTask handed on as
            ' the cancel flag.
            Machine.SendTaskVerbose(_Task, New TaskEventArgs(_Task.ID, EventArgType.Message, Response, aMessage, ""), CancelTask)
        End Sub

        Private Sub _Task_StartTask() Handles _Task.StartTask
            Machine.SendTaskVerbose(_Task, New TaskEventArgs(_Task.ID, EventArgType.StartEvent, System.Diagnostics.EventLogEntryType.Information, "Task has begun", ""), False)
        End Sub


    End Class
End Namespace
