Imports System.Collections.Generic
Imports Ralnorix.StateCoder
Imports Xunit

Public Class StateCoderTests

    <Fact>
    Public Sub AlarmSignalsItsMachineThroughIMessageSource()
        Dim source As IMessageSource = New AlarmMessageSource(TimeSpan.FromMilliseconds(20), TimeSpan.Zero)
        Dim signal As Threading.WaitHandle = source.MessageReadySignal

        Assert.True(signal.WaitOne(5000))
        Assert.True(source.MessageReady)
        Assert.Equal(True, source.RetrieveMessage())
        ' Retrieving rearms the source, so a worker thread waits on it again.
        Assert.False(source.MessageReady)
        Assert.False(signal.WaitOne(0))
    End Sub

    <Fact>
    Public Sub AsyncCallbackReachesItsSourceWhileOtherSourcesComeAndGo()
        Dim waiting As New List(Of AsyncResultMessageSource)
        For i As Integer = 1 To 1000
            waiting.Add(New AsyncResultMessageSource(Threading.Tasks.Task.FromResult(i)))
        Next
        Dim done As IAsyncResult = Threading.Tasks.Task.FromResult(0)
        Dim target As New AsyncResultMessageSource(done)
        Dim stopping As Boolean
        Dim churn As New Threading.Thread(Sub()
                                              Do Until Threading.Volatile.Read(stopping)
                                                  Call New AsyncResultMessageSource(done).Dispose()
                                              Loop
                                          End Sub)
        churn.Start()

        Dim callback As AsyncCallback = AsyncResultMessageSource.GetAsyncCallbackFunction()
        Dim failure As Exception = Record.Exception(Sub()
                                                         For i As Integer = 1 To 500
                                                             callback(done)
                                                         Next
                                                     End Sub)
        Threading.Volatile.Write(stopping, True)
        churn.Join()
        target.Dispose()
        waiting.ForEach(Sub(s) s.Dispose())

        Assert.Null(failure)
    End Sub

    <Fact>
    Public Sub MessageMovesStateToTheStateItNames()
        Dim m As New Harness
        Dim seen As New List(Of String)
        m.StateTransitionMonitor = Sub(name) seen.Add(name)

        m.Idle.Go("Idle")
        m.Deliver("Busy")

        Assert.True(m.Busy.Entered)
        Assert.Equal(New String() {"Idle", "Busy"}, seen)
    End Sub

    <Fact>
    Public Sub UnknownNextStateGoesToExceptionReceived()
        Dim m As New Harness
        m.Idle.Go("Idle")

        m.Deliver("Nowhere")

        Assert.Equal("InvalidState", Assert.IsType(Of StateException)(m.Idle.Received).Message)
        Assert.False(m.Busy.Entered)
    End Sub

    <Fact>
    Public Sub ContainsStateByTypeLoadsTheInitialState()
        Dim kind As Integer
        Dim s As State = New ContainsStateAttribute(GetType(StartState)).LoadStateObject(kind, New Harness)

        Assert.IsType(Of StartState)(s)
        Assert.Equal(1, kind)
    End Sub

    <Fact>
    Public Sub ConstructingAMachineThrowsTheLicenceError()
        ' The check stays in force on every construction, not only the first.
        For i As Integer = 1 To 2
            Dim ex As StateException = Assert.Throws(Of StateException)(Function() New SampleMachine())
            Assert.Equal("LicenseViolation", ex.Message)
        Next
    End Sub

End Class

''' <summary>
''' Holds two states and delivers messages to them, as a worker thread does.
''' </summary>
Friend Class Harness
    Inherits StateMachineBase

    Public ReadOnly Idle As IdleState
    Public ReadOnly Busy As BusyState

    Public Sub New()
        Idle = New IdleState(Me)
        Busy = New BusyState(Me)
    End Sub

    Protected Overrides Function GetState(ByVal StateName As String) As State
        Select Case StateName
            Case "Idle" : Return Idle
            Case "Busy" : Return Busy
        End Select
        Throw New StateException("InvalidState")
    End Function

    Public Sub Deliver(ByVal msg As Object)
        SendMessage(msg, Nothing)
    End Sub
End Class

Friend Class IdleState
    Inherits State
    Public Received As Exception

    Public Sub New(ByVal m As StateMachineBase)
        MyBase.New(m)
    End Sub

    Public Sub Go(ByVal name As String)
        NextState(name)
    End Sub

    Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)
        NextState(CStr(message))
    End Sub

    Public Overrides Sub ExceptionReceived(ByVal ex As Exception)
        Received = ex
    End Sub
End Class

Friend Class BusyState
    Inherits State
    Public Entered As Boolean

    Public Sub New(ByVal m As StateMachineBase)
        MyBase.New(m)
    End Sub

    Public Overrides Sub EnterState()
        Entered = True
    End Sub
End Class

<InitialState()>
Friend Class StartState
    Inherits State
End Class

<FinalState()>
Friend Class EndState
    Inherits State
End Class

<ContainsState(GetType(StartState)), ContainsState(GetType(EndState))>
Friend Class SampleMachine
    Inherits StateMachine

    Public Sub New()
        MyBase.New(StateMachineFlags.TransitionOnMessage)
        ActiveMessageSource = New ManualMessageSource()
    End Sub
End Class
