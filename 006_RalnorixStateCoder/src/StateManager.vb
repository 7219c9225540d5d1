Imports System.Text

''' <summary>
''' Shared holder of the worker thread lists. The private constructor prevents instances.
''' </summary>
Public NotInheritable Class StateManager

  Private Class ManagerSettings
    Public UseDedicatedThreads As Boolean
    Public Sub New()
      ' The flag passed as the second ExecThread argument for shared threads is set only inside
      ' aspnet_wp.exe.
      Dim processName As String = System.Diagnostics.Process.GetCurrentProcess.MainModule.ModuleName

      If LCase(processName) = "aspnet_wp.exe" Then
        UseDedicatedThreads = True
      End If
    End Sub
  End Class

  ''' <summary>
  ''' FindThreadToUse searches only this list, so exclusive threads never receive a second machine.
  ''' </summary>
  Private Shared ThreadStack As ArrayList = ArrayList.Synchronized(New ArrayList) 'ArrayList of threads currently
  ' processing one or more state machines.
  Private Shared ThreadStackExclusive As ArrayList = ArrayList.Synchronized(New ArrayList) 'Holds the exclusive threads.

  Private Shared privateMaxThreadPoolSize As Integer = 4 'Should be no higher than CPUs present, but the user should have the choice.
  Private Shared privateMachinesPerThreadThreshold As Integer = 8

  Private Shared settingsSettings As New ManagerSettings

  Public Shared SyncRoot As New StringBuilder("Main synchronization root")

  Friend Shared StateManagerSwitch As New TraceSwitch("StateManagerSwitch", "StateCoder internal state manager")

  ''' <summary>
  ''' Maximum number of threads that will be allocated to state machines.
  ''' </summary>
  ''' 
  ''' <remarks>
  ''' Defaults to 4. Application can increase for more parallelization (limited to 200)
  ''' or decrease for simpler debugging. If the MaxThreadPoolSize is reduced
  ''' below the number of threads currently allocated, excess threads
  ''' will be shut down when all currently executing states are complete.
  ''' </remarks>

  Public Shared Property MaxThreadPoolSize() As Integer
    Get
      Return privateMaxThreadPoolSize
    End Get
    Set(ByVal Value As Integer)
      ' Accepts 1 to 200 inclusive. Lowering the value does not stop running threads at once.
      If Value < 1 Or Value > 200 Then
        Throw New System.ArgumentOutOfRangeException("Value", Value, StateException.GetResourceString("IllegalParameterValue"))
      End If
      privateMaxThreadPoolSize = Value
    End Set

  End Property

  ''' <summary>
  ''' Minimum number of other state machines running on a thread before
  ''' the StateManager creates an additional thread, up to
  ''' MaxThreadPoolSize.
  ''' </summary>
  ''' 
  ''' <remarks>
  ''' Default of 8 theoretically allows doing most of the work with 
  ''' only a couple of threads. Reduce if you're running a couple
  ''' of state machines and you feel there is a noticeable delay
  ''' when switching between them (e.g. because your states take 
  ''' a long time to execute).
  ''' 
  ''' Note that embedded state machines do not count for the purposes
  ''' of the threshold
  ''' </remarks>
  Public Shared Property MachinesPerThreadThreshold() As Integer
    Get
      Return privateMachinesPerThreadThreshold
    End Get
    Set(ByVal Value As Integer)
      If Value < 1 Then
        Throw New System.ArgumentOutOfRangeException("Value", Value, StateException.GetResourceString("IllegalParameterValue"))
      End If
      privateMachinesPerThreadThreshold = Value
    End Set

  End Property

  ''' <summary>
  ''' Find a thread that can be added to
  ''' </summary>
  ''' <returns>Null if a new thread is required, otherwise the thread to use</returns>
  Private Shared Function FindThreadToUse() As ExecThread
    Dim stmp As ExecThread
    Dim chosen As ExecThread
    ' leastUsage starts at Int32.MaxValue. Threads reporting MaxValue, which means a kill was requested,
    ' are therefore never chosen and never counted.
    Dim leastUsage As Integer = System.Int32.MaxValue
    Dim usage As Integer
    Dim threadCount As Integer

    If StateManagerSwitch.Level = TraceLevel.Verbose Then
      Trace.WriteLine("FindThreadToUse:")
      Trace.Indent()
    End If

    SyncLock ThreadStack.SyncRoot
      For Each stmp In ThreadStack
        usage = stmp.ThreadUsage

        If usage < System.Int32.MaxValue Then
          threadCount = threadCount + 1
        End If

        If usage < leastUsage Then
          chosen = stmp
          leastUsage = usage
        End If
      Next
    End SyncLock


    If StateManagerSwitch.Level = TraceLevel.Verbose Then
      Trace.Unindent()
      Trace.WriteLine("FindThreadToUse: Chose thread at index " & ThreadStack.IndexOf(chosen), "StateManager")
    End If

    ' With more live threads than allowed, the least-used thread is marked for deletion and the
    ' search runs again.
    If threadCount > privateMaxThreadPoolSize Then
      If StateManagerSwitch.Level = TraceLevel.Verbose Then
        Trace.WriteLine("FindThreadToUse: Max threads exceeded, marked one for deletion and trying again", "StateManager")
      End If

      chosen.SetDeletePending(True)

      Return FindThreadToUse()
    End If

    If usage = 0 Then
      ' A free thread available
      Return chosen
    End If

    ' Test if we should create a new thread
    If threadCount < privateMaxThreadPoolSize AndAlso leastUsage > privateMachinesPerThreadThreshold Then
      If StateManagerSwitch.Level = TraceLevel.Verbose Then
        Trace.WriteLine("FindThreadToUse: Requesting new thread", "StateManager")
      End If

      ' Nothing tells the caller to start a thread. This happens only below the pool limit and
      ' when even the least-used thread exceeds the threshold. Example: with threshold 8 and
      ' threads holding 9 and 12 machines, a new thread is requested. With 8 and 12, the thread
      ' holding 8 is used.
      Return Nothing
    End If

    Return chosen
  End Function


  ''' <summary>
  ''' Register a state machine that is not currently being executed. Called only from the
  ''' StateMachine class
  ''' </summary>
  ''' 
  Public Shared Sub RegisterNewStateMachine(ByVal machine As StateMachine, ByVal flags As StateMachineFlags)

    If StateManagerSwitch.Level = TraceLevel.Verbose Then
      Trace.WriteLine("Registering new state machine: " & machine.ToString, "StateManager")
      DumpThreadInfo()
    End If

    If (flags And StateMachineFlags.CreateInNewThread) <> 0 Then

      ' CreateInNewThread machines always get a fresh exclusive thread that no other machine
      ' shares.
      Dim xthread As New ExecThread(True, True)
      xthread.AttachToThread(machine)
      SyncLock ThreadStackExclusive.SyncRoot
        ThreadStackExclusive.Add(xthread)
      End SyncLock

    Else
      Dim tmpthread As ExecThread

      ' SyncRoot makes choosing and attaching atomic. ExecThread takes the same lock before
      ' exiting on an empty stack.
      SyncLock SyncRoot
        tmpthread = FindThreadToUse()

        If Not tmpthread Is Nothing Then ' A new thread is not required
          tmpthread.AttachToThread(machine)
        End If
      End SyncLock

      ' The thread is added to ThreadStack before the machine is attached to it.
      If tmpthread Is Nothing Then
        ' A new thread is required. This might take a while, so do it outside a sync lock we need to access
        tmpthread = New ExecThread(False, settingsSettings.UseDedicatedThreads)
        ThreadStack.Add(tmpthread)
        tmpthread.AttachToThread(machine)
      End If

    End If

    If StateManagerSwitch.Level = TraceLevel.Verbose Then
      Trace.WriteLine("Registered new state machine: " & machine.ToString, "StateManager")
      DumpThreadInfo()
    End If

  End Sub

  Private Shared Sub clearStack()
    Dim ptmp As ExecThread
    SyncLock ThreadStack.SyncRoot
      For Each ptmp In ThreadStack
        ptmp.SetDeletePending(False)
      Next
    End SyncLock

    SyncLock ThreadStackExclusive.SyncRoot
      For Each ptmp In ThreadStackExclusive
        ptmp.SetDeletePending(False)
      Next
    End SyncLock
  End Sub

  Friend Shared Sub RemoveMachineFromStack(ByVal ptmp As ExecThread)

    ' Removes the thread from whichever list holds it, and does nothing if neither list does.
    If ThreadStack.Contains(ptmp) Then
      ThreadStack.Remove(ptmp)
      Return
    End If

    If ThreadStackExclusive.Contains(ptmp) Then
      ThreadStackExclusive.Remove(ptmp)
      Return
    End If

  End Sub

  ''' <summary>
  ''' Called by StateMachine itself if it decides that it wants to restart
  ''' </summary>
  Friend Shared Function RemoveMachineFromStack(ByVal machine As StateMachine) As Boolean
    ' Only looks the machine up. Returns True while some thread still holds it and False
    ' otherwise. Reset loops on this result.
    If FindExistingMachine(machine) IsNot Nothing Then
      Return True
    End If
  End Function

  ''' <summary>
  ''' Shared threads are searched before exclusive ones. Returns Nothing when no thread holds the
  ''' machine.
  ''' </summary>
  Private Shared Function FindExistingMachine(ByVal machine As StateMachine) As ExecThread

    SyncLock ThreadStack.SyncRoot
      Dim ptmp As ExecThread
      For Each ptmp In ThreadStack
        If ptmp.HasMachine(machine) Then
          Return ptmp
        End If
      Next
    End SyncLock

    SyncLock ThreadStackExclusive.SyncRoot
      Dim ptmp As ExecThread

      For Each ptmp In ThreadStackExclusive
        If ptmp.HasMachine(machine) Then
          Return ptmp
        End If
      Next
    End SyncLock

  End Function

  ''' <summary>
  ''' When a thread aborts, the threads associated with the state machine 
  ''' must be removed from the stack. Called only from the StateMachine class
  ''' </summary>
  ''' <param name="machine">The state machine to abort</param>
  Public Shared Sub AbortStateMachine(ByVal machine As StateMachine)

    Dim ptmp As ExecThread
    ptmp = FindExistingMachine(machine)
    If Not ptmp Is Nothing Then
      ' Only the first thread found holding the machine removes it.
      ptmp.RemoveItem(machine)
    End If

  End Sub

  ''' <summary>
  ''' Called only when StateManagerSwitch is at Verbose level.
  ''' </summary>
  Private Shared Sub DumpThreadInfo()
    Dim sb As New StringBuilder

    sb.Append("Shared threads:")
    sb.Append(vbCrLf)
    Dim tmp As ExecThread

    SyncLock ThreadStack.SyncRoot
    For Each tmp In ThreadStack
      sb.Append("  Index: " & ThreadStack.IndexOf(tmp))
      sb.Append(vbCrLf)
      sb.Append(tmp.ThreadStatus())
      sb.Append(vbCrLf)
    Next
    End SyncLock

    sb.Append("Exclusive threads:")
    sb.Append(vbCrLf)

    SyncLock ThreadStackExclusive.SyncRoot
    For Each tmp In ThreadStackExclusive
      sb.Append("Index: " & ThreadStackExclusive.IndexOf(tmp))
      sb.Append(vbCrLf)
      sb.Append(tmp.ThreadStatus())
      sb.Append(vbCrLf)
    Next
    End SyncLock

    Trace.WriteLine(sb.ToString, "StateManager")
  End Sub

  Private Sub New()
  End Sub

End Class
