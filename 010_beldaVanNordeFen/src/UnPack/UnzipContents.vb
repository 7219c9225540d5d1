' Unpack state that picks the install folder for the pack version under the application base
' directory. It unzips the contents only when that folder had to be created, and then always moves
' on to Analysize. If unzipping fails, it records itself as the restart point and sets SkipStates.
Namespace UnPack
Class UnzipContents
    Inherits Ralnorix.StateCoder.State

    Protected ReadOnly Property Machine() As UnPackStateMachine
        Get
            Return CType(MyBase.Machine, UnPackStateMachine)
        End Get
    End Property

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
        If Not Machine.SkipStates Then
            Machine.SendStatusStep(1, "Unpacking contents")
            Dim diCurrent As IO.DirectoryInfo
            ' Contents are placed under NordeFen\ followed by the pack Version, inside the
            ' application base folder.
            If IO.Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "NordeFen\" & Machine.Configuration.PackInfo.Version) Then
                diCurrent = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory & "NordeFen\" & Machine.Configuration.PackInfo.Version)
                ' An existing folder is treated as already unpacked, so the unzip step below is
                ' skipped.
                Machine.Configuration.ClearInitialDirectory = False
                Machine.SendStatusStep(1, "Existing contents located")
            Else
                Machine.Configuration.ClearInitialDirectory = True
                diCurrent = IO.Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "NordeFen\" & Machine.Configuration.PackInfo.Version)
            End If
            Machine.Configuration.InstallDirectory = AppDomain.CurrentDomain.BaseDirectory & "NordeFen\" & Machine.Configuration.PackInfo.Version
            ' AndAlso means UnzipContents only runs for a newly created folder. E.g. if Version
            ' "2.1" is already present, the contents are reused as they are.
            If Machine.Configuration.ClearInitialDirectory AndAlso Not Machine.Configuration.UnzipContents Then
                Machine.SendStatusStep(1, "Failed to unpacking contents")
                Machine.StartState = "UnzipContents"
                Machine.SkipStates = True
            Else
                Machine.SendStatusStep(1, "Completed unpacking contents")
            End If
        Else
            Machine.SendStatusStep(1, "Skipping unpacking contents")
        End If
        NextState("Analysize")
    End Sub

End Class
End Namespace
