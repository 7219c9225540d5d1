Imports System.Threading
Imports System.Text

''' <summary>
''' Creation, attaching and removal of machines, and the status dump of a worker thread.
''' </summary>
Partial Friend Class ExecThread

  ''' <summary>
  ''' Exclusive threads serve one machine only and end with it. Dedicated threads are foreground
  ''' threads; shared threads outside a dedicated host are background threads, so an application
  ''' can exit while its machines wait.
  ''' </summary>
  Friend Sub New(ByVal exclusive As Boolean, ByVal dedicated As Boolean)
    exclusiveThread = exclusive
    machineStack = ArrayList.Synchronized(New ArrayList)
    pendingCloseList = ArrayList.Synchronized(New ArrayList)
    executeStatus = New StringBuilder("StateCoder worker")

    workerThread = New Thread(AddressOf ThreadFunction)
    workerThread.IsBackground = Not dedicated
    workerThread.Name = "StateCoder worker"
  End Sub

  ''' <summary>
  ''' Pushes a machine onto the stack. The thread starts with its first machine; a waiting thread
  ''' is woken so that it waits on the new machine's message sources too.
  ''' </summary>
  Friend Sub AttachToThread(ByVal machine As StateMachine)
    deletePending = False
    machineStack.Add(machine)

    If (workerThread.ThreadState And ThreadState.Unstarted) <> 0 Then
      workerThread.Start()
      Return
    End If

    ' A thread still scanning picks the machine up itself; it is woken once it waits.
    Dim i As Integer
    For i = 1 To 100
      If inThreadReady Then
        workerThread.Interrupt()
        Return
      End If
      Thread.Sleep(1)
    Next
  End Sub

  ''' <summary>
  ''' Takes a machine off the stack. A machine that has not ended is sent a StateAbortException
  ''' on this thread. An exclusive thread with no machine left is marked for deletion.
  ''' </summary>
  Friend Sub RemoveItem(ByVal machine As StateMachine)
    SyncLock machineStack.SyncRoot
      If Not machineStack.Contains(machine) Then Return
      machineStack.Remove(machine)
    End SyncLock

    If Not CType(machine, IStateMachine).InEndState Then
      pendingCloseList.Add(machine)
      ' A waiting thread is woken to deliver the abort now.
      If inThreadReady Then workerThread.Interrupt()
    End If

    If exclusiveThread AndAlso machineStack.Count = 0 Then
      SetDeletePending(True)
    End If
  End Sub

  ''' <summary>
  ''' True marks the thread for deletion: it takes no new machine (ThreadUsage reports MaxValue)
  ''' and ends once its stack is empty. An idle thread is woken to end at once.
  ''' </summary>
  Friend Sub SetDeletePending(ByVal value As Boolean)
    deletePending = value
    killRequested = value

    If value AndAlso inThreadReady AndAlso machineStack.Count = 0 Then
      workerThread.Interrupt()
    End If
  End Sub

  Friend Function ThreadStatus() As String
    Dim sb As New StringBuilder

    sb.Append("    Thread: " & workerThread.Name & " (" & workerThread.ThreadState.ToString & ")")
    If exclusiveThread Then sb.Append(", exclusive")
    If deletePending Then sb.Append(", delete pending")
    If inThreadReady Then sb.Append(", waiting")
    sb.Append(vbCrLf)

    SyncLock machineStack.SyncRoot
      For Each machine As Object In machineStack
        sb.Append("    Machine: " & machine.ToString)
        sb.Append(vbCrLf)
      Next
    End SyncLock

    Return sb.ToString
  End Function

End Class
