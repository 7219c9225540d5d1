' Performs the first two unpack steps. UnzipContents unpacks the package. Analysize then checks it
' against ConfigurationList and sends the resulting pack information to the host. It either ends
' the run on a conflict or hands over to CopyFiles. Both steps honour SkipStates and, on failure,
' record their own name in StartState as the resume point.
Imports Ralnorix.StateCoder

Namespace UnPack
#Region " States "

    Friend Class UnzipContents
        Inherits State

        Protected Shadows ReadOnly Property Machine() As UnPackStateMachine
            Get
                Return DirectCast(MyBase.Machine, UnPackStateMachine)
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)

            If Not Machine.SkipStates Then
                Machine.SendStatusStep(1, "Unpacking contents")

                If Not Machine.Configuration.UnzipContents Then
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

    ' A state class derives from State. The InitialStateAttribute 
    ' is required for one state in each SM
    Friend Class Analysize
        Inherits State

        Protected Shadows ReadOnly Property Machine() As UnPackStateMachine
            Get
                Return DirectCast(MyBase.Machine, UnPackStateMachine)
            End Get
        End Property

        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)
            Dim IsVersionCheck As Boolean

            If Not Machine.SkipStates Then
                Machine.SendStatusStep(2, "Analysize contents")

                ' Only a run that did not start at UnzipContents, such as one resumed at
                ' Analysize, passes True as the third argument to Analysize.
                If Machine.StartState = "UnzipContents" Then
                    'User
                Else
                    IsVersionCheck = True
                End If


                If Not Machine.Configuration.Analysize(Machine.ConfigurationList, "", IsVersionCheck) Then
                    Machine.SkipStates = True
                    Machine.StartState = "Analysize"

                    Machine.SendStatusStep(2, "Analysize contents")
                Else
                    Machine.SendStatusStep(2, "Completed analysize contents")
                End If

                ' Pack information is sent to the host whether or not the analysis succeeded.
                Machine.SendPackInfo(Machine.Configuration.PackInfo)

                ' A conflict ends the run at once: SkipStates is set, StartState takes this
                ' state's ToString value, and control jumps straight to EndUnPack. CopyFiles,
                ' LoadTables and LoadConfig are never entered, so they send no skipping status.
                If Machine.Configuration.Conflict Then
                    Machine.SkipStates = True
                    Machine.StartState = ToString()
                    NextState("EndUnPack")
                    Return
                End If
            Else
                Machine.SendStatusStep(2, "Skipping analysize contents")
            End If

            NextState("CopyFiles")


        End Sub

    End Class

#End Region


End Namespace
