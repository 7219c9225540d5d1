' Drives a parent task's children once the parent has run. On each message it walks the child
' TaskMaster objects the machine enumerates, records them in the shared ChildState table by task
' ID, attaches this state's handlers and starts those whose task is due. Child events come back
' through the handlers below into the parent's SendTaskVerbose and SendTaskError, and a child
' reaching its end state is unhooked, aborted and reset. While the parent is in ExitNow,
' unfinished children are flagged ForceExit instead. The state moves to Finished only after a pass
' in which nothing reported remaining work.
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
    Friend Class ChildProcess
        Inherits State

        Public Sub New()
            MyBase.New()
        End Sub


        ''' <summary>
        ''' Shadows the base Machine with the TaskMaster type; the CType cast throws
        ''' InvalidCastException if this state is driven by any other machine type.
        ''' </summary>
        Protected Shadows ReadOnly Property Machine() As TaskMaster
            Get
                Return (CType(MyBase.Machine, TaskMaster))
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            ' Any pass that finds pending work sets lProcess. If it stays False, the state moves
            ' to Finished at the end, and that includes the case where Machine.Task is Nothing.
            Dim lProcess As Boolean = False
            Dim ltaskstate As TaskMaster

            Try
                If Not Machine.Task Is Nothing Then
                    ' Begin child process if not told to exit now, else process pending forced tasks
                    If Machine.TaskState = TaskMasterState.ExitNow Then
                        ' In the exit pass, registered children that are still NotReady, Starting
                        ' or Skipping are told to force-exit. Each such child keeps this state
                        ' alive for one more message, so the pass repeats until no child is left
                        ' in those states.
                        For Each ltaskstate In Machine
                            If Machine.ChildState.ContainsKey(ltaskstate.Task.ID) Then
                                If CType(Machine.ChildState.Item(ltaskstate.Task.ID), TaskMaster).TaskState = TaskMasterState.NotReady Or _
                                                (CType(Machine.ChildState.Item(ltaskstate.Task.ID), TaskMaster).TaskStatus = TaskMasterStatus.Starting Or _
                                                CType(Machine.ChildState.Item(ltaskstate.Task.ID), TaskMaster).TaskStatus = TaskMasterStatus.Skipping) Then
                                    CType(Machine.ChildState.Item(ltaskstate.Task.ID), TaskMaster).ForceExit = True
                                    lProcess = True
                                End If
                            End If
                        Next
                    Else
                        ' In the normal pass, children whose task ID is -1 are never registered or
                        ' started; they only hold the parent open while they are Skipping.
                        For Each ltaskstate In Machine
                            If ltaskstate.Task.ID <> -1 Then
                                ' Make sure child process has not been previously instantiated
                                If Not Machine.ChildState.ContainsKey(ltaskstate.Task.ID) Then
                                    ' The first time a child is seen it is registered, and that
                                    ' counts as work. A pass that adds any new child therefore
                                    ' never finishes the parent.
                                    Machine.ChildState.Add(ltaskstate.Task.ID, ltaskstate)
                                    lProcess = True
                                End If

                                ' Check to see if children need to stick around
                                If ltaskstate.TaskState <> TaskMasterState.ExitNow And (ltaskstate.Task.Enable Or (ltaskstate.TaskStatus = TaskMasterStatus.Skipping And _
                                            ltaskstate.Count <> 0)) Then
                                    ' A child that is not in ExitNow holds the parent open while
                                    ' its task is enabled, or while it is Skipping with a nonzero
                                    ' Count. For example, a disabled child that is Skipping with
                                    ' Count 0 does not keep the parent waiting.
                                    lProcess = True
                                End If

                                ' Start any child that is ready to run
                                If (ltaskstate.Task.Enable Or (ltaskstate.Task.Force And ltaskstate.Count <> 0 _
                                            And (ltaskstate.Task.Status = ITaskable.TaskStatus.NotFound _
                                            Or ltaskstate.Task.Status = ITaskable.TaskStatus.dbMissing))) _
                                            And ltaskstate.Task.Validate(Now) And ltaskstate.TaskState = TaskMasterState.Ready _
                                            And Not (ltaskstate.TaskStatus = TaskMasterStatus.Starting Or ltaskstate.TaskStatus = TaskMasterStatus.Quit) Then
                                    ' A child gets here when its task is enabled, or forced with a
                                    ' nonzero Count and a NotFound or dbMissing status, and it is
                                    ' also valid now, Ready, and neither Starting nor Quit. VB And
                                    ' and Or do not short-circuit, so Validate(Now) runs for every
                                    ' registered child on every pass. Handlers are attached before
                                    ' Start so that the child's first events reach this state, and
                                    ' ReachedEndState removes them.
                                    AddHandler ltaskstate.ReachedEndState, AddressOf ReachedEndState
                                    AddHandler ltaskstate.StartTask, AddressOf StartTask
                                    AddHandler ltaskstate.VerboseEvent, AddressOf VerboseEvent
                                    AddHandler ltaskstate.EndTask, AddressOf EndTask
                                    AddHandler ltaskstate.TaskError, AddressOf TaskError
                                    ' Each started child is given a new AlarmMessageSource of its
                                    ' own, built from a 1 second and a 5 second span with the
                                    ' IdleDelayOrInterval flag, and this is set before Start is
                                    ' called.
                                    ltaskstate.ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), _
                                        New TimeSpan(0, 0, 5), MessageSourceFlags.IdleDelayOrInterval)
                                    ltaskstate.Start()
                                End If
                            ElseIf ltaskstate.TaskStatus = TaskMasterStatus.Skipping Then
                                ' Skipping is hack mainly to keep parent task alive in event of skipping task and
                                ' having to keep children around because of enabled state
                                ' else everything just exits cleanly (including skipped parent and active child)
                                lProcess = True
                            End If
                        Next
                    End If
                End If

                If Not lProcess Then
                    ' Only exit child process loop when explicity told to do so or 
                    ' all children are finished everything has finished with it
                    NextState("Finished")
                End If
            Catch ex As Exception
                ' Send unhandled error alert
                ExceptionManager.Publish(ex)
                ' Failures are reported against the parent's own task ID with the stack trace and
                ' inner exception text. The parent is then put in ExitNow, so the next message
                ' runs the force-exit pass.
                Machine.SendTaskError(Machine, New TaskEventArgs(Machine.Task.ID, EventArgType.Error, EventLogEntryType.Error, ex.Message, ex.StackTrace & Chr(13) & Chr(10) & Utilities.ReturnInnerException(ex.InnerException)), False)
                Err.Clear()
                ' Kill process
                Machine.TaskState = TaskMasterState.ExitNow
            End Try

        End Sub

        ''' <summary>
        ''' Passes a child's error and its cancel flag straight through to the parent's error
        ''' reporting.
        ''' </summary>
        Private Sub TaskError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
            Machine.SendTaskError(sender, e, CancelOperation)
        End Sub

        Private Sub StartTask(ByVal sender As Object)
            Try
                ' The sender must be a Task; any other sender throws and is reported below as the
                ' parent's error. With parent 7 titled Load and child 12, the text reads "7: Load
                ' child task, 12 has begun."
                Machine.SendTaskVerbose(sender, New TaskEventArgs(CType(sender, Task).ID, EventArgType.StartEvent, EventLogEntryType.Information, _
                                CStr(Machine.Task.ID) & ": " & Machine.Task.Title & " child task, " & _
                                CStr(CType(sender, Task).ID) & " has begun.", ""), False)
            Catch ex As Exception
                ' Send unhandled error alert
                ExceptionManager.Publish(ex)
                ' An exception inside a handler is routed back through TaskError with cancel
                ' False, and unlike MessageReceived it does not change the parent's TaskState.
                TaskError(Machine, New TaskEventArgs(Machine.Task.ID, EventArgType.Error, EventLogEntryType.Error, ex.Message, ex.StackTrace & Chr(13) & Chr(10) & Utilities.ReturnInnerException(ex.InnerException)), False)
                Err.Clear()
            End Try

        End Sub

        Private Sub EndTask(ByVal sender As Object, ByVal result As TaskMasterStatus)
            Try
                ' The result name is appended directly after the colon, for example "7: Load child
                ' task, 12 has finished:Success" when result is TaskMasterStatus.Success.
                Machine.SendTaskVerbose(sender, New TaskEventArgs(CType(sender, Task).ID, EventArgType.Status, EventLogEntryType.Information, _
                                CStr(Machine.Task.ID) & ": " & Machine.Task.Title & " child task, " & _
                                CStr(CType(sender, Task).ID) & " has finished:" & result.ToString, ""), False)
            Catch ex As Exception
                ' Send unhandled error alert
                ExceptionManager.Publish(ex)
                TaskError(Machine, New TaskEventArgs(Machine.Task.ID, EventArgType.Error, EventLogEntryType.Error, ex.Message, ex.StackTrace & Chr(13) & Chr(10) & Utilities.ReturnInnerException(ex.InnerException)), False)
                Err.Clear()
            End Try

        End Sub

        Private Sub VerboseEvent(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
            Try
                Machine.SendTaskVerbose(sender, e, CancelOperation)

                ' Cancellation runs in both directions. If the parent is already exiting, the flag
                ' is set so the child's operation is cancelled. If a receiver cancelled the
                ' child's operation, the parent itself moves to ExitNow, and its next message runs
                ' the force-exit pass.
                If Machine.TaskState = TaskMasterState.ExitNow Then
                    CancelOperation = True
                ElseIf CancelOperation Then
                    Machine.TaskState = TaskMasterState.ExitNow
                End If
            Catch ex As Exception
                ' Send unhandled error alert
                ExceptionManager.Publish(ex)
                TaskError(Machine, New TaskEventArgs(Machine.Task.ID, EventArgType.Error, EventLogEntryType.Error, ex.Message, ex.StackTrace & Chr(13) & Chr(10) & Utilities.ReturnInnerException(ex.InnerException)), False)
                Err.Clear()
            End Try
        End Sub

        ''' <summary>
        ''' Looks the ended child up by its task ID and acts on the ChildState entry rather than on
        ''' the sender. The entry stays in the table after Reset, so later passes do not count it as
        ''' newly seen.
        ''' </summary>
        Private Sub ReachedEndState(ByVal sender As Object)
            Try
                Dim lmc As TaskMaster = CType(sender, TaskMaster)
                If Machine.ChildState.ContainsKey(lmc.Task.ID) Then
                    If Not IsNothing(CType(Machine.ChildState.Item(lmc.Task.ID), TaskMaster)) Then
                        ' ExitNow is set and every handler attached in MessageReceived is removed
                        ' before AbortStateMachine and Reset, so events raised during the abort no
                        ' longer reach the parent.
                        CType(Machine.ChildState.Item(lmc.Task.ID), TaskMaster).TaskState = TaskMasterState.ExitNow
                        RemoveHandler CType(Machine.ChildState.Item(lmc.Task.ID), TaskMaster).ReachedEndState, AddressOf ReachedEndState
                        RemoveHandler CType(Machine.ChildState.Item(lmc.Task.ID), TaskMaster).StartTask, AddressOf StartTask
                        RemoveHandler CType(Machine.ChildState.Item(lmc.Task.ID), TaskMaster).VerboseEvent, AddressOf VerboseEvent
                        RemoveHandler CType(Machine.ChildState.Item(lmc.Task.ID), TaskMaster).EndTask, AddressOf EndTask
                        RemoveHandler CType(Machine.ChildState.Item(lmc.Task.ID), TaskMaster).TaskError, AddressOf TaskError
                        CType(Machine.ChildState.Item(lmc.Task.ID), TaskMaster).AbortStateMachine()
                        CType(Machine.ChildState.Item(lmc.Task.ID), TaskMaster).Reset()
                    End If
                End If
            Catch ex As Exception
                ' Send unhandled error alert
                ExceptionManager.Publish(ex)
                TaskError(Machine, New TaskEventArgs(Machine.Task.ID, EventArgType.Error, EventLogEntryType.Error, ex.Message, ex.StackTrace & Chr(13) & Chr(10) & Utilities.ReturnInnerException(ex.InnerException)), False)
                Err.Clear()
            End Try
        End Sub
    End Class
End Namespace
