' Unpack state that analyses the unpacked contents against ConfigurationList and then publishes
' the pack info. It continues to CopyFiles, or jumps straight to EndUnPack when the analysis
' reports a conflict.
Namespace UnPack
Class Analysize
    Inherits Ralnorix.StateCoder.State

    Protected ReadOnly Property Machine() As UnPackStateMachine
        Get
            Return CType(MyBase.Machine, UnPackStateMachine)
        End Get
    End Property

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
        If Not Machine.SkipStates Then
            Machine.SendStatusStep(2, "Analysize contents")
            Dim useAlt As Boolean
            ' useAlt is True whenever the run resumed from a state other than UnzipContents.
            If Machine.StartState <> "UnzipContents" Then useAlt = True
            If Not Machine.Configuration.Analysize(Machine.ConfigurationList, "", useAlt) Then
                Machine.SkipStates = True
                ' Records this state so a later run restarts here.
                Machine.StartState = "Analysize"
                Machine.SendStatusStep(2, "Analysize contents")
            Else
                Machine.SendStatusStep(2, "Completed analysize contents")
            End If
            ' Sent even when the analysis failed, so listeners always get the pack info.
            Machine.SendPackInfo(Machine.Configuration.PackInfo)
            If Machine.Configuration.Conflict Then
                ' A conflict skips copying and loading entirely.
                Machine.SkipStates = True
                Machine.StartState = ToString
                NextState("EndUnPack")
                Exit Sub
            End If

        Else
            Machine.SendStatusStep(2, "Skipping analysize contents")
        End If
        NextState("CopyFiles")
    End Sub

End Class
End Namespace
