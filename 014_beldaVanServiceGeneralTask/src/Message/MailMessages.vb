Imports beldaVan.Factory
Imports beldaVan.Factory.ITaskable
Imports beldaVan.Data
Imports beldaVan.FileTools
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.ApplicationBlocks.ExceptionManagement.Interfaces

Namespace Message

    ''' <summary>
    ''' Execute only writes one informational message and sends nothing, so this attribute's
    ''' description runs ahead of the code.
    ''' </summary>
    <TaskInfoAttribute(101, "Mail Messages", "Sends messages in the queue", False)> _
    Public NotInheritable Class MailMessages : Inherits beldaVan.Factory.Task.Task
        ' Task class ID should match TaskInfoAttribute
        ' Name each class consistently with a parent name followed by the proper name
        Public Sub New(ByVal TaskID As Integer)
            MyBase.New(TaskID)
        End Sub

        Public Overrides Function Execute() As Factory.ITaskable.TaskResult
            ' If StartTask exits anywhere EndTask should be be executed
            If RaiseStartTask() Then
                ' Normally it is not necessary to enclose your task within a in clause, 
                ' but if you want different logic paths based on the success/failure of the 
                'task you can then you should enclose it within a try/catch block to catch the error raise the EndTask message

                RaiseMessage(EventLogEntryType.Information, "An example MailMessages message")
                ' If ExitTask is set to true then we want to halt the execution of the timed tasks
                If ExitTask Then
                    ' Returning here only skips code that would follow; the result is the same
                    ' RaiseEndTask call.
                    Return RaiseEndTask()
                End If

            End If

            ' Every path ends here or at the early return, so EndTask is raised even when
            ' StartTask reports failure.
            Return RaiseEndTask()
        End Function

    End Class
End Namespace
