Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Pack
''' <summary>
''' Pack-machine state that passes the configured pack file names to the configuration's zip
''' routine. Whether packing succeeds, fails or is skipped, it moves on to "EndPack".
''' </summary>
Class ZipContents
    Inherits Ralnorix.StateCoder.State

    ''' <summary>
    ''' Holds the file names from the current run and is rebuilt on each message.
    ''' </summary>
    Private arrFiles As Array

    Protected ReadOnly Property Machine() As PackStateMachine
        Get
            ' CType throws an InvalidCastException if this state is hosted by a machine that is
            ' not a PackStateMachine.
            Return CType(MyBase.Machine, PackStateMachine)
        End Get
    End Property

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
        ' SkipStates is already True after an earlier failure, so this step only reports that it
        ' is skipping.
        If Not Machine.SkipStates Then
            Try
                Machine.SendStatusStep(6, "Packing files.")
                ' The PackFiles keys are copied into a string array of exactly Count entries, so
                ' ZipContents receives only the file names.
                arrFiles = Array.CreateInstance(GetType(String), Machine.Configuration.PackFiles.Count)
                Machine.Configuration.PackFiles.Keys.CopyTo(arrFiles, 0)
                ' A False result is treated as failure, and SkipStates then makes the following
                ' states report skipping.
                If Not Machine.Configuration.ZipContents(arrFiles) Then
                    Machine.SendStatusStep(6, "Failed to pack files")
                    Machine.SkipStates = True
                Else
                    Machine.SendStatusStep(6, "Completed packing files.")
                End If
            Catch Exc As Exception
                ' The exception is published and then handled exactly like a False result, so
                ' control still reaches NextState.
                ExceptionManager.Publish(Exc)
                Machine.SendStatusStep(6, "Failed to pack files")
                Machine.SkipStates = True
            End Try
        Else
            Machine.SendStatusStep(6, "Skipping packing files.")
        End If
        ' This transition runs on the success, failure, exception and skip paths alike.
        NextState("EndPack")
    End Sub


End Class
End Namespace
