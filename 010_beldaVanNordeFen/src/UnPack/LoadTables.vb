Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace UnPack
''' <summary>
''' Unpack state that loads tables as status step 4. The status numbers 4, 5 and 6 follow the order
''' LoadTables, LoadSP, LoadConfig.
''' </summary>
Class LoadTables
    Inherits Ralnorix.StateCoder.State

    Protected ReadOnly Property Machine() As UnPackStateMachine
        Get
            ' CType throws if the owning machine is not an UnPackStateMachine.
            Return CType(MyBase.Machine, UnPackStateMachine)
        End Get
    End Property

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
        ' When an earlier state has set SkipStates, tables are not loaded and StartState is not
        ' touched.
        If Not Machine.SkipStates Then
            Try
                Machine.SendStatusStep(4, "Loading tables")
                ' LoadTables reports failure by returning False.
                If Not Machine.Configuration.LoadTables Then
                    Machine.SendStatusStep(4, "Load tables failed")
                    ' On failure this state becomes the restart point, and the remaining steps
                    ' only report skipping.
                    Machine.StartState = "LoadTables"
                    Machine.SkipStates = True
                Else
                    Machine.SendStatusStep(4, "Completed loading tables")
                End If
            Catch Exc As Exception
                ' The exception is published and then treated like a False result, so LoadTables
                ' becomes the start state.
                ExceptionManager.Publish(Exc)
                Machine.SendStatusStep(4, "Load tables failed")
                Machine.StartState = "LoadTables"
                Machine.SkipStates = True
            End Try
        Else
            Machine.SendStatusStep(4, "Skipping loading tables")
        End If
        ' LoadSP always follows, and it only reports skipping once SkipStates is True.
        NextState("LoadSP")
    End Sub

End Class
End Namespace
