' Performs the unpack steps that follow analysis, in the order CopyFiles, LoadTables, LoadConfig,
' EndUnPack. Every step first checks SkipStates. When a step's own work fails, it stores its name
' in StartState and sets SkipStates, so the remaining steps only report skipping and EndUnPack
' reports failure. Because StartUnPack jumps to StartState, a later run on the same machine begins
' at the step that failed.
Imports beldaVan.PortalPacks.Core
Imports Ralnorix.StateCoder

Namespace UnPack
#Region " States "

    Friend Class CopyFiles
        Inherits State

        Protected Shadows ReadOnly Property Machine() As UnPackStateMachine
            Get
                Return DirectCast(MyBase.Machine, UnPackStateMachine)
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)

            If Not Machine.SkipStates Then
                If Machine.Configuration.IncludeFiles Then
                    ' ForceInstall is set to True before copying whenever files are included,
                    ' whatever its previous value was.
                    Machine.Configuration.ForceInstall = True
                    If Machine.UpdateWebdirectory Then
                        ' The web directory is lower-cased and stripped of all trailing
                        ' backslashes, so C:\Web\Site\ becomes c:\web\site. A value without a
                        ' trailing backslash is still lower-cased.
                        Dim tWDir As String = Machine.Configuration.WebDirectory.ToLower
                        If tWDir.EndsWith("\") Then
                            tWDir = tWDir.TrimEnd("\"c)
                        End If
                        Machine.Configuration.WebDirectory = tWDir
                    End If
                    Machine.SendStatusStep(3, "Copying files")

                    If Not Machine.Configuration.CopyFiles2Web(False) Then
                        Machine.SendStatusStep(3, "Failed to copy files")
                        ' Naming this step in StartState makes a rerun start by copying files
                        ' again.
                        Machine.StartState = "CopyFiles"
                        Machine.SkipStates = True
                    Else
                        Machine.SendStatusStep(3, "Completed copying files")
                    End If
                Else
                    ' Leaving files out is not a failure; the run goes on to LoadTables normally.
                    Machine.SendStatusStep(3, "Files not included")
                End If
            Else
                Machine.SendStatusStep(3, "Skipping copy files")
            End If

            NextState("LoadTables")

        End Sub

    End Class

    Friend Class LoadTables
        Inherits State

        Protected Shadows ReadOnly Property Machine() As UnPackStateMachine
            Get
                Return DirectCast(MyBase.Machine, UnPackStateMachine)
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)

            If Not Machine.SkipStates Then
                Machine.SendStatusStep(4, "Loading tables")

                ' Uses the ConfigurationList field, which the caller assigns; the machine never
                ' creates it.
                If Not Machine.Configuration.LoadTables(Machine.ConfigurationList) Then
                    Machine.SendStatusStep(4, "Load tables failed")
                    Machine.StartState = "LoadTables"
                    Machine.SkipStates = True
                Else
                    Machine.SendStatusStep(4, "Completed loading tables")
                End If
            Else
                Machine.SendStatusStep(4, "Skipping loading tables")
            End If

            NextState("LoadConfig")

        End Sub

    End Class

    Friend Class LoadConfig
        Inherits State

        Protected Shadows ReadOnly Property Machine() As UnPackStateMachine
            Get
                Return DirectCast(MyBase.Machine, UnPackStateMachine)
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)

            If Not Machine.SkipStates Then
                Machine.SendStatusStep(5, "Loading configuration")

                If Not Machine.Configuration.LoadConfiguration() Then
                    Machine.SendStatusStep(5, "Failed to load configuration")
                    Machine.StartState = "LoadConfig"
                    Machine.SkipStates = True
                Else
                    Machine.SendStatusStep(5, "Completed loading configuration")
                    ' Cancel is passed as a literal, so any cancellation a progress handler sets
                    ' is discarded here.
                    Machine.SendProgress(0, "Cleaning up working directory...", 1, False)
                End If
            Else
                Machine.SendStatusStep(5, "Skipping loading configuration")
            End If

            NextState("EndUnPack")
        End Sub

    End Class

    <FinalState()> _
    Friend Class EndUnPack
        Inherits State

        Protected Shadows ReadOnly Property Machine() As UnPackStateMachine
            Get
                Return DirectCast(MyBase.Machine, UnPackStateMachine)
            End Get
        End Property

        ''' <summary>
        ''' Runs on entering the final state. Step 6 is sent with an empty title, so only
        ''' SetStatusStep is raised. The success flag is the inverse of SkipStates.
        ''' </summary>
        Public Overrides Sub EnterState()
            If Not Machine.SkipStates Then
                Machine.SendStatusStep(6, "")
                Machine.SendEndUnPack(True)
            Else
                Machine.SendStatusStep(6, "")
                Machine.SendEndUnPack(False)
            End If
        End Sub

    End Class

#End Region

End Namespace
