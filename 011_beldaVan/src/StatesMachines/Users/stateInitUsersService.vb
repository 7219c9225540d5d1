' Initial state that, on a message, runs the WorkerThread method chosen by CurrentOperation and
' then moves to the final state.
Imports Ralnorix.StateCoder
Imports Microsoft.ApplicationBlocks.ExceptionManagement
#Region " Definitions "
Namespace StatesMachines.Users
<InitialState()> _
Friend Class stateInitUsersService
    Inherits Ralnorix.StateCoder.State

#Region " Definitions "

    Protected ReadOnly Property Machine() As UsersStateMachine
        Get
            Return CType(MyBase.Machine, UsersStateMachine)
        End Get
    End Property

#End Region

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)

        Try
            ' Without a Logger the Catch below could not log, so the state goes straight to the
            ' end without doing any work.
            If Me.Machine.Logger Is Nothing Then
                Me.NextState("stateEndUsersService")
                Exit Sub
            End If
            Select Case Me.Machine.CurrentOperation
                Case CurrentTask.LoadUsers
                    Me.Machine.aWorkerThread.LoadUsers()
                Case CurrentTask.FindUsers
                    Me.Machine.aWorkerThread.FindUsers()
                Case CurrentTask.LoadRoles
                    Me.Machine.aWorkerThread.LoadRoles()
            End Select
        Catch ex As Exception
            Me.Machine.Logger.AddEntry(ex)
        End Try

        ' Reached whether the work succeeded, failed with a logged exception, or matched no case.
        Me.NextState("stateEndUsersService")

    End Sub

End Class
End Namespace
#End Region
