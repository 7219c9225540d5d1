Imports beldaVan.Factory
Imports beldaVan.Factory.ITaskable
Imports beldaVan.Data
Imports beldaVan.FileTools
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.ApplicationBlocks.ExceptionManagement.Interfaces

Namespace Customer

    <TaskInfoAttribute(103, "Scrub Customers", "Removes old customer accounts that were used to temporarily track visitors to the site.", False)> _
    Public NotInheritable Class ScrubCustomers : Inherits beldaVan.Factory.Task.Task
        Private objHub As beldaVan.Data.Hub

        Public Sub New(ByVal TaskID As Integer)
            MyBase.New(TaskID)
            SetTime(0)
        End Sub

        Public Overrides Function Execute() As Factory.ITaskable.TaskResult
            ' If StartTask exits anywhere EndTask should be be executed
            Try
                ' The cutoff is local time minus one hour. For example, a run at 14:30 passes
                ' 13:30 to CleanCustomers for this portal.
                If RaiseStartTask() Then
                    ' Normally it is not necessary to enclose your task within a in clause, 
                    ' but if you want different logic paths based on the success/failure of the 
                    'task you can then you should enclose it within a try/catch block to catch the error raise the EndTask message

                    objHub = New Hub(ConnectionString)
                    'Clean the users that have not logged in within the last 60 min
                    If Not objHub.User.CleanCustomers(Now.Subtract(New TimeSpan(1, 0, 0)), PortalID) Then
                        ' A failed clean is only logged, and the task still ends normally.
                        RaiseMessage(EventLogEntryType.Error, "Error cleaning customers")
                    End If

                    If ExitTask Then
                        Return RaiseEndTask()
                    End If

                End If
            Catch ex As Exception
                ' Exceptions are published instead of rethrown, so the call below still raises
                ' EndTask.
                PublishError(ex)
            End Try
            Return RaiseEndTask()
        End Function


    End Class

End Namespace
