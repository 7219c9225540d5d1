Imports System.Threading
Imports System.Text


#Region "Class ExecThread"
''' <summary>
''' This class corresponds to a thread. It has a stack and the
''' ability to share itself with multiple StateMachine objects.
''' </summary>
Partial Friend Class ExecThread

  Private workerThread As Thread
  Private exclusiveThread As Boolean
  Private killRequested As Boolean
  Private executeStatus As StringBuilder
  Private waitForThreadTimer As AlarmMessageSource
  Private deletePending As Boolean
  Private inThreadReady As Boolean

  ' These are the only cross-thread communication members.
  Private machineStack As ArrayList
  ''' <summary>
  ''' Holds machines whose abort is still to be delivered. It is drained only by this thread, in
  ''' HandlePendingCloseList.
  ''' </summary>
  Private pendingCloseList As ArrayList

  ''' <summary>
  ''' Main loop of the thread: dispatches the messages of the message sources
  ''' to the state machines on the stack.
  ''' </summary>
  Private Sub ThreadFunction()
    Dim source As IMessageSource
    Dim machineIndex As Integer 'index of machine with the message
    Dim machine As IStateMachine
    Dim workDone As Boolean 'did anyone do anything this time?

    Do
      ' Pending aborts are delivered both before and after each pass, so an abort reaches the
      ' machine on its own thread.
      HandlePendingCloseList()

      machineIndex = 0

      If machineStack.Count = 0 Then
        ' The thread exits only when its stack is empty and it is marked for deletion. The
        ' emptiness check is repeated under StateManager.SyncRoot, the lock held while
        ' attaching, so a machine attached meanwhile keeps the thread alive.
        If deletePending Then
          ' Note timing issue! - when a new machine is pushed onto the stack, another thread has to
          ' zero deletePending. This could happen between this line of code and the
          ' inThreadFunction=False, in which case the thread shuts down with a state
          ' machien on it.
          SyncLock StateManager.SyncRoot
            If machineStack.Count = 0 Then
              StateManager.RemoveMachineFromStack(Me)
              Exit Sub
            End If
          End SyncLock
        Else

          Try
            inThreadReady = True

            ' An idle thread sleeps until interrupted. It leaves the loop only if a kill was
            ' requested and the stack is still empty.
            Thread.Sleep(Timeout.Infinite)

          Catch ex As ThreadInterruptedException
            If machineStack.Count = 0 And killRequested Then
              Exit Do 'aborts the thread
            End If
          Finally
            inThreadReady = False
          End Try
          ' Woken: start over, so pending aborts go out and the stack is checked again.
          Continue Do
        End If

      End If

      workDone = False

      ' The data below is owned by the thread, unless a QueueAbort occurred,
      ' in which case the thread still can access the data until the state is changed.

      Do
        machine = CType(machineStack(machineIndex), StateMachine)

        ' A finished machine, or one without sources, is removed. The index steps back so the
        ' increment below lands on the same index again.
        If machine.InEndState OrElse machine.ActiveMessageSources Is Nothing Then
          RemoveItem(CType(machine, StateMachine))
          machineIndex = machineIndex - 1
        Else
          Dim ss As Integer
          For ss = 0 To machine.ActiveMessageSources.Length - 1

            'refresh in case there is a delete in a state
            source = machine.ActiveMessageSources(ss)
            Try
              If source.MessageReady Then
                ' This source is available - take whatever action is appropriate
                If (source.Flags And MessageSourceFlags.OneShot) <> 0 Then
                  ' The firing source is removed before its message is delivered. Example: with
                  ' sources {A,B,C}, if B fires at index 1, C shifts down and the array becomes
                  ' {A,C}. Removing the last source leaves Nothing.
                  If machine.ActiveMessageSources.Length = 1 Then
                    machine.ActiveMessageSources = Nothing
                  Else
                    With machine
                      If ss < UBound(.ActiveMessageSources) Then
                        Dim iind As Integer
                        For iind = ss + 1 To UBound(.ActiveMessageSources)
                          .ActiveMessageSources(iind - 1) = .ActiveMessageSources(iind)
                        Next iind
                      End If

                      ReDim Preserve .ActiveMessageSources(UBound(.ActiveMessageSources) - 1)

                      ss = ss - 1
                    End With
                  End If
                End If

                SyncLock executeStatus
                  Try
                    ' Messages and aborts are sent under the same executeStatus lock.
                    machine.SendMessage(source.RetrieveMessage, source)
                  Catch ex As Exception
                    Try
                      machine.SendException(ex)
                    Catch ex2 As Exception
                    End Try
                  End Try

                  ' A OneShot source is disposed once its message is retrieved, only if
                  ' AutoDispose is also set. Errors from Dispose are ignored.
                  If (source.Flags And MessageSourceFlags.OneShot) <> 0 AndAlso (source.Flags And MessageSourceFlags.AutoDispose) <> 0 Then
                    Try
                      CType(source, IDisposable).Dispose()
                    Catch
                      'Do nothing
                    End Try
                  End If

                  ' A machine left with no sources outside the end state could never be woken,
                  ' so it is sent InvalidMessageSource.
                  If machine.ActiveMessageSources Is Nothing Then

                    Try
                      If machine.InEndState = False Then
                        machine.SendException(New StateException("InvalidMessageSource"))
                      End If
                    Catch
                    End Try
                  End If
                End SyncLock
                workDone = True
                ' At most one message per machine per pass. Its other sources are checked on the
                ' next pass.
                Exit For
              End If

              ' no message available. Check if this has timed out.
              If source.WaitExpiration > DateTime.MinValue AndAlso source.WaitExpiration < Now Then
                Try
                  machine.SendException(New StateTimeoutException(source))
                Catch
                End Try
              End If
            Catch
              'ignore everything - we've made the state machine do something
              ' and don't want the whole thread to go down.
            End Try
          Next
        End If

        machineIndex += 1
      Loop While machineIndex < machineStack.Count

      HandlePendingCloseList()

      ' Found nobody to respond, wait for the signals of all message sources

      If workDone = False AndAlso machineStack.Count > 0 Then

        ' Collects distinct handles, so sources sharing one handle are waited on once.
        Dim waitHandles As New ArrayList
        Dim earliestExpiration As DateTime = DateTime.MaxValue 'priority time

        SyncLock machineStack.SyncRoot
          Try
            For Each machine In machineStack

              If Not machine.ActiveMessageSources Is Nothing Then
                For Each source In machine.ActiveMessageSources
                  If Not source Is Nothing Then
                    Dim signal As WaitHandle
                    Try
                      signal = source.MessageReadySignal

                      ' A missing or failing signal counts as an abort. The machine being
                      ' scanned is removed, and no further handles are collected on this pass.
                      If signal Is Nothing Then
                        Throw New StateAbortException
                      End If

                    Catch
                      Throw New StateAbortException
                    End Try

                    If Not waitHandles.Contains(signal) Then
                      waitHandles.Add(signal)
                    End If

                    If source.WaitExpiration > DateTime.MinValue Then
                      If earliestExpiration > source.WaitExpiration Then
                        earliestExpiration = source.WaitExpiration
                      End If
                    End If
                  End If
                Next

              End If
            Next

            'Last but not least, add the priority event in the signals list if it exists
            If earliestExpiration < DateTime.MaxValue Then

              ' One alarm per thread is reused, set once to the earliest expiration. Example: if
              ' the earliest expiration is 3 seconds ahead, the alarm fires once after 3
              ' seconds.
              If waitForThreadTimer Is Nothing Then
                waitForThreadTimer = New AlarmMessageSource(earliestExpiration.Subtract(Now()), TimeSpan.Zero)
              Else
                waitForThreadTimer.Change(earliestExpiration.Subtract(Now()), TimeSpan.Zero)
              End If

              waitHandles.Add(waitForThreadTimer.MessageReadySignal)
            End If


          Catch exPostThreadAbort As StateAbortException
            If Not machine Is Nothing Then
              RemoveItem(CType(machine, StateMachine))
            End If

          Catch ex As Exception
            ' Something unexpected has happened.
          End Try
        End SyncLock

        If waitHandles.Count > 0 Then

          Try
            Dim sigs(waitHandles.Count - 1) As WaitHandle
            Dim i As Integer
            For i = 0 To waitHandles.Count - 1
              sigs(i) = CType(waitHandles.Item(i), Threading.WaitHandle)
            Next

            inThreadReady = True
            ' Whichever handle fires, the outer loop rescans every machine.
            WaitHandle.WaitAny(sigs)
          Catch ex As ThreadInterruptedException
          Finally
            inThreadReady = False
          End Try
        End If
      End If
    Loop

    ' Reached only after a kill request, and removes this thread from StateManager's lists.
    StateManager.RemoveMachineFromStack(Me)
  End Sub

  ''' <summary>
  ''' Aborts any liberated state machines.
  ''' </summary>
  Private Sub HandlePendingCloseList()
    ' Each entry is removed only after its abort has been sent, taking one at a time from the
    ' front.
    While pendingCloseList.Count > 0
      ' There is a pending close on the object
      Dim machine As IStateMachine
      machine = CType(pendingCloseList.Item(0), IStateMachine)

      SyncLock executeStatus
        Try
          machine.SendException(New StateAbortException)
        Catch
          ' Nothing we can do
        End Try
      End SyncLock

      pendingCloseList.RemoveAt(0)
    End While
  End Sub

  ''' <summary>
  ''' True if the state machine should run on one thread 
  ''' </summary>
  Friend ReadOnly Property ThreadExclusive() As Boolean
    Get
      Return exclusiveThread
    End Get
  End Property

  ''' <summary>
  ''' Indicates the degree to which the thread is currently being used.
  ''' The higher the number the worse.
  ''' </summary>
  ''' 
  ''' <remarks>0 means the thread has no stack
  ''' A nonzero number indicates the number of state machines on the stack
  ''' an integer MaxInt value indicates that the thread has been marked for
  ''' deletion.</remarks>
  Friend ReadOnly Property ThreadUsage() As Integer
    Get
      ' A kill request reports Int32.MaxValue, so FindThreadToUse neither chooses nor counts
      ' this thread.
      If killRequested Then
        Return Int32.MaxValue
      End If

      Return machineStack.Count
    End Get
  End Property

  ''' <summary>
  ''' Indicates whether the state machine is on the stack of this thread
  ''' </summary>
  ''' <param name="machine">StateMachine to look for</param>
  ''' <return>True if the machine is on the stack</return>
  ''' 
  Friend Function HasMachine(ByVal machine As StateMachineBase) As Boolean
    ' Falls through to False when the machine is not on the stack.
    If machineStack.Contains(machine) Then
      Return True
    End If
  End Function

End Class


#End Region
