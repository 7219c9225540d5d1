Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace UnPack
''' <summary>
''' Last of the three loading states in the unpack chain: LoadTables, then LoadSP, then LoadConfig,
''' then EndUnPack. It reports as status step 6.
''' </summary>
Class LoadConfig
    Inherits Ralnorix.StateCoder.State

    Protected ReadOnly Property Machine() As UnPackStateMachine
        Get
            ' CType throws if the owning machine is not an UnPackStateMachine.
            Return CType(MyBase.Machine, UnPackStateMachine)
        End Get
    End Property

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
        ' If LoadTables or LoadSP failed, SkipStates is already True. Configuration is then not
        ' loaded, and the StartState recorded by the earlier step is left unchanged.
        If Not Machine.SkipStates Then
            Try
                Machine.SendStatusStep(6, "Loading configuration")
                ' LoadConfiguration signals failure by returning False instead of throwing.
                If Not Machine.Configuration.LoadConfiguration Then
                    Machine.SendStatusStep(6, "Failed to load configuration")
                    ' On failure this state becomes the restart point, and later steps only report
                    ' that they were skipped.
                    Machine.StartState = "LoadConfig"
                    Machine.SkipStates = True
                Else
                    Machine.SendStatusStep(6, "Completed loading configuration")
                    ' A progress of 0 of 1 is sent only on success.
                    Machine.SendProgress(0, "Cleaning up working directory...", 1, False)
                End If
            Catch Exc As Exception
                ' A thrown exception is published and then handled like a False result, recording
                ' LoadConfig as the start state.
                ExceptionManager.Publish(Exc)
                Machine.SendStatusStep(6, "Failed to load configuration")
                Machine.StartState = "LoadConfig"
                Machine.SkipStates = True
            End Try
        Else
            Machine.SendStatusStep(6, "Skipping loading configuration")
        End If
        ' EndUnPack follows on every path, so the machine always reaches its final state.
        NextState("EndUnPack")
    End Sub

End Class
End Namespace
