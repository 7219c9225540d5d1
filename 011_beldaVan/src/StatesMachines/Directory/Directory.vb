' Defines the two states of the directory state machine. The initial state reads CurrentOperation,
' calls the matching worker method with the machine's path, key, portal id, node or XML document,
' and then moves to the final state, which raises the end notification with True. Exceptions from
' the worker are logged and do not stop that transition. An operation not listed in the Select
' does no work but still ends the run.
Imports System.Windows.Forms
Imports System.IO
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinDock
Imports beldaVan.Support.Controls
Namespace StatesMachines.Directory

    <Ralnorix.StateCoder.InitialState()> _
        Friend Class stateInitDirectoryService
        Inherits Ralnorix.StateCoder.State

        ''' <summary>
        ''' Throws InvalidCastException if this state runs in a machine that is not a
        ''' DirectoryStateMachine.
        ''' </summary>
        Protected Shadows ReadOnly Property Machine() As DirectoryStateMachine
            Get
                Return CType(MyBase.Machine, DirectoryStateMachine)
            End Get
        End Property


        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            Try
                Select Case Machine.CurrentOperation
                    Case CurrentTask.LoadPath
                        Machine.aWorkerThread.LoadPath(Machine.CurrentPath, Machine.LocalPath)
                    Case CurrentTask.LoadDirectory
                        ' Clearing comes before the Enabled check, so the tree is left empty even
                        ' when a disabled cboTrees skips the load.
                        Machine.Directory.Nodes.Clear()
                        If Machine.cboTrees.Enabled Then
                            Machine.aWorkerThread.LoadDirectory(Machine.CurrentKey, Machine.LocalPath)
                        End If
                    Case CurrentTask.LoadDirectoryList
                        Machine.aWorkerThread.LoadDirectorys(Machine.IDPortal)
                    Case CurrentTask.TransferQueue
                        Machine.aWorkerThread.BuildQueueDS(Machine.CurrentPath, Machine.xmlDirectory, Machine.ForceQueue)
                    Case CurrentTask.SyncAll
                        ' SyncAll queues from the root element of xmlDirectory, while
                        ' SyncDirectory queues only from CurrentNode.
                        Machine.aWorkerThread.QueueTree(Machine.xmlDirectory.DocumentElement)
                    Case CurrentTask.SyncDirectory
                        Machine.aWorkerThread.QueueTree(Machine.CurrentNode)
                    Case CurrentTask.DeleteDirectory
                        Machine.aWorkerThread.DeleteTree(Machine.CurrentNode)
                    Case CurrentTask.ProcessQueue
                        Machine.aWorkerThread.processQueue()
                End Select
            Catch ex As Exception
                Machine.Logger.AddEntry(ex)
            End Try
            Me.NextState("stateEndDirectoryService")
        End Sub

    End Class

    <Ralnorix.StateCoder.FinalState()> _
      Friend Class stateEndDirectoryService
        Inherits Ralnorix.StateCoder.State

        Protected Shadows ReadOnly Property Machine() As DirectoryStateMachine
            Get
                Return CType(MyBase.Machine, DirectoryStateMachine)
            End Get
        End Property

        ''' <summary>
        ''' Sends True even when MessageReceived logged an exception.
        ''' </summary>
        Public Overrides Sub EnterState()
            Machine.SendEnd(True)
        End Sub
    End Class

End Namespace
