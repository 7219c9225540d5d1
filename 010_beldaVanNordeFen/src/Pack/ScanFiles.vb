' Pack state that runs the configuration's file scan unless an earlier state set SkipStates. A
' failed scan sets SkipStates so later states skip their work. Either way, it reports status step
' 5 and moves on to ZipContents.
Namespace Pack
Class ScanFiles
    Inherits Ralnorix.StateCoder.State

    Protected ReadOnly Property Machine() As PackStateMachine
        Get
            Return CType(MyBase.Machine, PackStateMachine)
        End Get
    End Property

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
        If Not Machine.SkipStates Then
            Machine.SendStatusStep(5, "Scanning files.")
            If Not Machine.Configuration.ScanFiles Then
                Machine.SendStatusStep(5, "Failed to scan files")
                Machine.SkipStates = True
            Else
                Machine.SendStatusStep(5, "Completed scanning files.")
            End If
        Else
            Machine.SendStatusStep(5, "Skipping scanning files.")
        End If
        NextState("ZipContents")
    End Sub

End Class
End Namespace
