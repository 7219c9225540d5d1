' Initial state that, on a message, runs the work selected by CurrentOperation and then moves to
' the end state.
Imports Ralnorix.StateCoder
Imports System.Windows.Forms
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace StatesMachines.GlobalType

''' <summary>
''' The initial state. Does nothing other than call PerformOperation() to start 
''' the first operation
''' </summary>
<InitialState()> _
Friend Class stateInitGlobalTypeService
    Inherits Ralnorix.StateCoder.State

#Region " Definitions "

    Protected ReadOnly Property Machine() As GlobalTypeStateMachine
        Get
            Return CType(MyBase.Machine, GlobalTypeStateMachine)
        End Get
    End Property

#End Region

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
        Try
            Select Case Me.Machine.CurrentOperation
                Case CurrentTask.LoadGlobalType
                    ' A disabled grid skips the load but still ends in the final state.
                    If Machine.globaltypeGrid.Enabled Then
                        Me.Machine.aWorkerThread.LoadGlobalType()
                    End If
            End Select
        Catch ex As Exception
            Me.Machine.Logger.AddEntry(ex)
        End Try

        ' Reached after success, skip or a logged exception, so Finished is always raised with
        ' True.
        Me.NextState("stateEndGlobalTypeService")

    End Sub

End Class
End Namespace
