' Wraps a single ConfigList.Clone call in a two-state machine built on the Ralnorix StateCoder
' framework. The caller sets ConfigList, OriginalPortalID, ClonePortalID, IsDeepClone and
' RemoveExisting on CloneStateMachine before a message arrives. stateInitClone then passes those
' fields to Clone, reports failure through ConfigError, and moves to stateEndClone. States raise
' the machine's events through its Friend Send methods, since Visual Basic only lets the declaring
' class raise an event.
Imports Ralnorix.StateCoder
Imports beldaVan.Factory
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace StatesMachines

#Region "State Machine"
    <ContainsState(GetType(stateInitClone)), _
    ContainsState(GetType(stateEndClone)) _
    > Public Class CloneStateMachine
        Inherits StateMachine

        Public Event ProgressEvent(ByVal sender As Object, ByVal Record As Integer, ByVal Total As Integer)
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As EventArgs)
        Public Event ConfigError(ByVal sender As Object, ByVal e As EventArgs)
        Public Event TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)

        Friend Sub SendConfigVerbose(ByVal sender As Object, ByRef e As EventArgs)
            RaiseEvent VerboseEvent(sender, e)
        End Sub
        Friend Sub SendConfigError(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent ConfigError(sender, e)
        End Sub
        Friend Sub SendProgress(ByVal sender As Object, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, Record, Total)
        End Sub

        Private curRecord, curTotal As Integer
        Friend curMain As String
        ''' <summary>
        ''' A value of -1 for Record or Total means keep the last stored one: after a call with
        ''' (msg, 5, 20), a call with (msg2, -1, -1) raises msg2 with 5 and 20. curMain changes only
        ''' when Record is not -1, and the stored values start at 0, so a first call with -1 reports
        ''' 0.
        ''' </summary>
        Friend Sub SendTotalProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            If Record <> -1 Then
                curRecord = Record
                curMain = aMessage
            Else
                Record = curRecord
            End If
            If Total <> -1 Then
                curTotal = Total
            Else
                Total = curTotal
            End If
            RaiseEvent TotalProgressEvent(sender, aMessage, Record, Total)
        End Sub

        Friend ConfigList As Configuration.ConfigurationList
        ''' <summary>
        ''' Both IDs start at -1 and both flags at False; stateInitClone passes all four to Clone as
        ''' they stand, original ID first and clone ID second.
        ''' </summary>
        Friend ClonePortalID As Integer = -1, OriginalPortalID As Integer = -1
        Friend IsDeepClone As Boolean = False, RemoveExisting As Boolean = False

        Public Sub New()
            MyBase.New(StateMachineFlags.AutoGenEvents)
            ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 20))
        End Sub

    End Class
#End Region

#Region "Initial State"
    <InitialState()> Friend Class stateInitClone
        Inherits State

        ''' <summary>
        ''' Returns the base Machine cast to CloneStateMachine so the state can reach its Friend
        ''' fields; the cast throws if the state runs under another machine type.
        ''' </summary>
        Protected Overloads ReadOnly Property Machine() As CloneStateMachine
            Get
                Return CType(MyBase.Machine, CloneStateMachine)
            End Get
        End Property

        ''' <summary>
        ''' A failed Clone, and any exception from it, including one from an unset ConfigList, is
        ''' raised as ConfigError; an exception is published first. The state moves to
        ''' stateEndClone either way.
        ''' </summary>
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            Try
                If Not Machine.ConfigList.Clone(Machine.OriginalPortalID, Machine.ClonePortalID, _
                    Machine.IsDeepClone, Machine.RemoveExisting) Then Machine.SendConfigError(Me, EventArgs.Empty)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                Machine.SendConfigError(Me, EventArgs.Empty)
            End Try
            NextState("stateEndClone")
        End Sub

    End Class
#End Region

#Region "Final State"
    <FinalState()> Friend Class stateEndClone
        Inherits State
    End Class
#End Region

End Namespace
