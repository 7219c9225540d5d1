' Carries out the last three packing steps in order: ZipContents packs the collected files,
' DeleteDirectory removes the pack's working folder, and EndPack reports the result. Each step
' checks the machine's shared SkipStates flag first. Once a step fails, the rest only send a
' skipping status and EndPack reports failure. Status steps 4, 5 and 6 go through SendStatusStep,
' which also echoes each non-empty title to the host.
Imports beldaVan.Factory
Imports Ralnorix.StateCoder
Imports Microsoft.ApplicationBlocks

Namespace Pack
#Region " States "

    Friend Class ZipContents
        Inherits State

        Private arrFiles As Array

        Protected Shadows ReadOnly Property Machine() As PackStateMachine
            Get
                Return DirectCast(MyBase.Machine, PackStateMachine)
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)

            If Not Machine.SkipStates Then
                Try
                    Machine.SendStatusStep(4, "Packing files.")

                    'accessing the arraylist directly is prohibited
                    'therefore assign it to an array

                    arrFiles = Array.CreateInstance(GetType(String), Machine.Configuration.PackFiles.Count)
                    ' CopyTo fills an array whose element type is String, which is why the CType
                    ' to String() below succeeds. Only the keys of PackFiles are passed on, and
                    ' the array length equals PackFiles.Count.
                    Machine.Configuration.PackFiles.Keys.CopyTo(arrFiles, 0)

                    If Not Machine.Configuration.ZipContents(CType(arrFiles, String())) Then
                        Machine.SendStatusStep(4, "Failed to pack files")
                        ' Marking the run as failed also keeps DeleteDirectory from removing the
                        ' working folder, so its contents remain after a failed pack.
                        Machine.SkipStates = True
                    Else
                        Machine.SendStatusStep(4, "Completed packing files.")
                    End If
                Catch Ex As Exception
                    ' The exception is published and not rethrown, and SkipStates is set
                    ' before moving on to DeleteDirectory.
                    ExceptionManagement.ExceptionManager.Publish(Ex)
                    Machine.SendStatusStep(4, "Failed to pack files")
                    Machine.SkipStates = True
                End Try
            Else
                Machine.SendStatusStep(4, "Skipping packing files.")
            End If

            NextState("DeleteDirectory")
        End Sub

    End Class

    Friend Class DeleteDirectory
        Inherits State

        Protected Shadows ReadOnly Property Machine() As PackStateMachine
            Get
                Return DirectCast(MyBase.Machine, PackStateMachine)
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)

            If Not Machine.SkipStates Then
                Machine.SendStatusStep(5, "Clearing directory")

                ' The folder removed is InstallDirectory, a backslash and PackGUID joined. For
                ' example, D:\Packs and abc give D:\Packs\abc.
                If Not Machine.Configuration.DeleteDirectory(Machine.Configuration.InstallDirectory & "\" & Machine.Configuration.PackGUID) Then
                    Machine.SendStatusStep(5, "Failed to clear directory")
                    Machine.SkipStates = True
                Else
                    Machine.SendStatusStep(5, "Completed clearing directory")
                End If
            Else
                Machine.SendStatusStep(5, "Skipping clearing directory")
            End If

            NextState("EndPack")
        End Sub


    End Class

    <FinalState()> _
    Friend Class EndPack
        Inherits State

        Protected Shadows ReadOnly Property Machine() As PackStateMachine
            Get
                Return DirectCast(MyBase.Machine, PackStateMachine)
            End Get
        End Property

        Public Overrides Sub EnterState()
            ' An empty title raises only SetStatusStep, with no PackEvent. The success flag passed
            ' on is the inverse of SkipStates.
            Machine.SendStatusStep(6, "")

            If Machine.SkipStates Then
                Machine.SendEndPack(False)
            Else
                Machine.SendEndPack(True)
            End If
        End Sub

    End Class

#End Region

End Namespace
