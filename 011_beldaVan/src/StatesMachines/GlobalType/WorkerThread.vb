' Loads the global types dataset for the owning machine, links its two tables and binds the first
' table to the machine's grid, logging any exception.
Imports System.Windows.Forms
Imports beldaVan.BusinessConnector
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Connector

Namespace StatesMachines.GlobalType
Public Class WorkerThread
    Private Machine As GlobalTypeStateMachine
    Public Sub New(ByVal Parent As GlobalTypeStateMachine)
        Machine = Parent
    End Sub
    Public Sub LoadGlobalType()
        Try
            Machine.SendDisable()
            Machine.Hub.GlobalTypes.GetGlobalTypesCompleteDS(-1)
            Machine.dsGlobalType = Machine.Hub.Cache.GetDS("GetGlobalTypesCompleteDS", "GlobalTypes", Nothing, Machine.Refresh, Machine.IDPortal)
            ' The False argument creates no constraints, so GroupType values without a matching
            ' aNumber are allowed. Relations.Add throws on a duplicate name, hence the Contains
            ' check.
            Dim relGlobTypetoType As New DataRelation("GlobalLink", Machine.dsGlobalType.Tables(0).Columns("aNumber"), Machine.dsGlobalType.Tables(1).Columns("GroupType"), False)
            If Not Machine.dsGlobalType.Relations.Contains("GlobalLink") Then
                Machine.dsGlobalType.Relations.Add(relGlobTypetoType)
            End If
            Machine.globaltypeGrid.DataSource = Machine.dsGlobalType.Tables(0).DefaultView
            Machine.globaltypeGrid.DataBind()
        Catch ex As Exception
            ' Errors go to the log and are not rethrown.
            Machine.Logger.AddEntry(ex)
        Finally
            Machine.globaltypeGrid.EndUpdate()
        End Try
    End Sub
End Class
End Namespace
