Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace UnPack
''' <summary>
''' Middle loading state of the unpack chain, reported as status step 5. It runs after LoadTables
''' and hands over to LoadConfig.
''' </summary>
Class LoadSP
    Inherits Ralnorix.StateCoder.State

    Private arrFiles As Array

    Protected ReadOnly Property Machine() As UnPackStateMachine
        Get
            Return CType(MyBase.Machine, UnPackStateMachine)
        End Get
    End Property

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
        ' When LoadTables has failed, this branch is skipped, so StartState keeps "LoadTables".
        ' The earliest failing step therefore stays recorded.
        If Not Machine.SkipStates Then
            Try
                Machine.SendStatusStep(5, "Loading stored procedures")
                ' LoadStoredProcedures reports failure by returning False.
                If Not Machine.Configuration.LoadStoredProcedures Then
                    Machine.SendStatusStep(5, "Failed to load stored procedures")
                    ' On failure this state becomes the restart point, and the remaining steps
                    ' only report skipping.
                    Machine.StartState = "LoadSP"
                    Machine.SkipStates = True
                Else
                    Machine.SendStatusStep(5, "Completed loading stored procedures")
                End If
            Catch Exc As Exception
                ' The exception path publishes the error and then sets the same StartState and
                ' SkipStates as the False path.
                ExceptionManager.Publish(Exc)
                Machine.SendStatusStep(5, "Failed to load stored procedures")
                Machine.StartState = "LoadSP"
                Machine.SkipStates = True
            End Try
        Else
            Machine.SendStatusStep(5, "Skipping loading stored procedures")
        End If
        ' LoadConfig follows whether this step loaded, failed or skipped.
        NextState("LoadConfig")
    End Sub

End Class
End Namespace
