' Final state of a task's machine. On entry it saves the task's XML document when AutoSave is set,
' announces the end of the task, and clears the task status to Unknown.
Option Strict On
Option Explicit On 

Imports System.Diagnostics
Imports System.Diagnostics.CodeAnalysis
Imports System.Xml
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
    <Ralnorix.StateCoder.FinalState()> Friend Class Finished
        Inherits State

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Shadows ReadOnly Property Machine() As TaskMaster
            Get
                Return (CType(MyBase.Machine, TaskMaster))
            End Get
        End Property

        Public Overrides Sub EnterState()
            ' Save XML

            Try
                ' A missing document is only reported. A save that throws is published and
                ' reported as verbose text at error level, but it does not stop the steps below.
                If Machine.xmlDoc Is Nothing Then
                    Machine.SendTaskVerbose(Machine.Task, New TaskEventArgs(Machine.Task.ID, EventArgType.EndEvent, EventLogEntryType.Information, _
                    CStr(Machine.Task.ID) & ": " & Machine.Task.Title & " xml document is nothing.", ""), False)
                Else
                    If Machine.AutoSave Then Call Machine.Save(True)
                End If
            Catch ex As Exception
                ' Send unhandled error alert
                ExceptionManager.Publish(ex)
                Machine.SendTaskVerbose(Machine.Task, New TaskEventArgs(Machine.Task.ID, EventArgType.EndEvent, EventLogEntryType.Error, _
                CStr(Machine.Task.ID) & ": " & Machine.Task.Title & " failed to save task state.", ""), False)
                Err.Clear()
            End Try

            ' Quit nicely                      
            Machine.SendEndTask(Machine.Task)

            ' SendEndTask runs on every path, including a failed save, before the status is
            ' cleared to Unknown.
            Machine.TaskStatus = TaskMasterStatus.Unknown
        End Sub

    End Class

End Namespace
