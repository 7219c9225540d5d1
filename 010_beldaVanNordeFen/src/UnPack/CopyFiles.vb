' Unpack state that copies the unpacked files to the web directory and then moves on to
' LoadTables. It may first append the pack GUID to the directory, and on failure it records itself
' as the restart point and sets SkipStates.
Namespace UnPack
Class CopyFiles
    Inherits Ralnorix.StateCoder.State

    Protected ReadOnly Property Machine() As UnPackStateMachine
        Get
            Return CType(MyBase.Machine, UnPackStateMachine)
        End Get
    End Property

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
        If Not Machine.SkipStates Then
            ' Forces installation before the copy runs.
            Machine.Configuration.ForceInstall = True
            If Machine.UpdateWebdirectory Then
                'String must end with a \
                Dim mypath As String = Machine.Configuration.WebDirectory.ToLower
                If mypath.EndsWith("\") Then
                    mypath = mypath.TrimEnd("\"c)
                End If
                ' Compared case-insensitively without the trailing slash. E.g. "C:\web\" with GUID
                ' "ABC" becomes "C:\web\ABC", and a second run leaves it unchanged.
                If Not mypath.EndsWith(Machine.Configuration.PackInfo.qpGUID.ToLower) Then
                    Machine.Configuration.WebDirectory &= Machine.Configuration.PackInfo.qpGUID
                End If
            End If
            Machine.SendStatusStep(3, "Copying files")
            If Not Machine.Configuration.CopyFiles2Web Then
                Machine.SendStatusStep(3, "Failed to copy files")
                ' A later run restarts from this state.
                Machine.StartState = "CopyFiles"
                Machine.SkipStates = True
            Else
                Machine.SendStatusStep(3, "Completed copying files")
            End If
        Else
            Machine.SendStatusStep(3, "Skipping copy files")
        End If
        NextState("LoadTables")
    End Sub

End Class
End Namespace
