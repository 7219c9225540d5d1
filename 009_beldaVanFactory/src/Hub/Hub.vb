' Initial state of the hub machine. It starts each enabled portal and stays here until every
' portal has ended, then moves to Finished. Each message this state receives runs MessageReceived.
' While the hub state is normal, that pass launches ready portals; once the hub state is ExitNow,
' it pushes running portals to exit. At launch, a portal's events are wired to the private
' handlers below, which forward them to the hub machine. ReachedEndState unwires those handlers
' and resets the portal when it ends.
Imports Ralnorix.StateCoder
Imports beldaVan.Factory.Portal
Imports beldaVan.Factory.Task
Imports beldaVan.Core
Imports beldaVan.Core.Support

Namespace Hub
    <InitialState()> Public Class Hub

        Inherits Ralnorix.StateCoder.State

        ''' <summary>
        ''' Returns the base Machine cast to HubMaster so the portal list and send methods can be
        ''' reached; CType throws if the state runs under another machine type.
        ''' </summary>
        Protected Shadows ReadOnly Property Machine() As HubMaster
            Get
                Return CType(MyBase.Machine, HubMaster)
            End Get
        End Property

        Public Overrides Sub EnterState()
            Machine.SendStartHub(Machine)

            ' Ready stays recorded until Finished is entered, which replaces it with ExitNow.
            Machine.FinalState = HubMasterState.Ready
        End Sub

        ''' <summary>
        ''' ExitState ends up True while any portal still needs the hub to stay in this state, and
        ''' only a pass that leaves it False moves to Finished. For example, with one portal at
        ''' ExitNow and another at Ready, the Ready portal sets the flag (and is launched if it is
        ''' enabled and has items), so the hub stays. Once both portals report ExitNow, the flag
        ''' stays False and the state changes.
        ''' </summary>
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As Ralnorix.StateCoder.IMessageSource)
            Dim Task As TaskMaster
            Dim Pipe As PortalMaster
            Dim ExitState As Boolean = False
            Try
                ' In the exit branch, running portals (NotReady) are told to force-exit. Portals
                ' already at ExitNow still hold the hub while any of their tasks is Skipping or
                ' Starting, and Ready portals do not hold it.
                If Machine.HubState = HubMasterState.ExitNow Then
                    For Each Pipe In Machine
                        If Machine.IsExist(Pipe.ID, True) And Pipe.ID <> -1 Then
                            If Machine.PortalFromID(Pipe.ID).PipeState = PipeMasterState.NotReady Then
                                Machine.PortalFromID(Pipe.ID).ForceExit = True
                                ExitState = True
                            ElseIf Machine.PortalFromID(Pipe.ID).PipeState = PipeMasterState.ExitNow Then
                                For Each Task In Machine.PortalFromID(Pipe.ID)
                                    If Task.TaskStatus = TaskMasterStatus.Skipping Or Task.TaskStatus = TaskMasterStatus.Starting Then
                                        ExitState = True
                                    End If
                                Next
                            End If

                        End If
                    Next
                Else
                    For Each Pipe In Machine
                        If Machine.PortalFromID(Pipe.ID).PipeState <> PipeMasterState.ExitNow _
                                    And Pipe.ID <> -1 Then
                            ExitState = True
                        End If

                        ' Only enabled portals that are Ready, have an ID other than -1 and have a
                        ' non-zero Count are launched. Marking them NotReady first keeps later
                        ' messages from launching them again.
                        If Pipe.Enable = True Then

                            If Machine.PortalFromID(Pipe.ID).PipeState = PipeMasterState.Ready And Machine.PortalFromID(Pipe.ID).ID <> -1 _
                                        And Machine.PortalFromID(Pipe.ID).Count <> 0 Then
                                Machine.PortalFromID(Pipe.ID).PipeState = PipeMasterState.NotReady
                                ' The portal gets the hub as parent and shares the hub's XML
                                ' document and file.
                                Machine.PortalFromID(Pipe.ID).Parent = Machine
                                Machine.PortalFromID(Pipe.ID).xmlDoc = Machine.xmlDoc
                                Machine.PortalFromID(Pipe.ID).xmlFile = Machine.xmlFile
                                ' Handlers are attached on each launch and detached in
                                ' ReachedEndState, so a relaunched portal is never subscribed
                                ' twice.
                                AddHandler Machine.PortalFromID(Pipe.ID).ReachedEndState, AddressOf ReachedEndState
                                AddHandler Machine.PortalFromID(Pipe.ID).StartPipe, AddressOf StartPipe
                                AddHandler Machine.PortalFromID(Pipe.ID).PortalError, AddressOf SendPortalError
                                AddHandler Machine.PortalFromID(Pipe.ID).VerboseEvent, AddressOf VerboseEvent
                                AddHandler Machine.PortalFromID(Pipe.ID).EndPipe, AddressOf EndPipe
                                AddHandler Machine.PortalFromID(Pipe.ID).ProgressEvent, AddressOf SendProgressEvent
                                AddHandler Machine.PortalFromID(Pipe.ID).TotalProgressEvent, AddressOf SendTotalProgressEvent

                                Machine.PortalFromID(Pipe.ID).ActiveMessageSource = New AlarmMessageSource(TimeSpan.FromSeconds(5), TimeSpan.FromSeconds(5))
                                Machine.PortalFromID(Pipe.ID).Start()
                            End If
                        End If
                    Next
                End If
                ' The empty branch leaves the state unchanged, and the next message repeats the
                ' check.
                If ExitState = True Then

                Else
                    NextState("Finished")

                End If
            Catch ex As Exception
                ' Errors are published and reported as a hub error without cancellation, then
                ' swallowed, so one failing pass does not stop later messages from being handled.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                Machine.SendHubError(Machine, New HubEventArgs(Machine.ID, EventArgType.ErrorEvent, System.Diagnostics.EventLogEntryType.Error, ex.Message, ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)), False)
                Err.Clear()
            End Try
        End Sub

        ''' <summary>
        ''' Portal start and end are reported as verbose events that carry the portal's ID; the cast
        ''' throws if the sender is not a PortalMaster.
        ''' </summary>
        Private Sub StartPipe(ByVal sender As Object)
            Machine.SendTaskVerbose(sender, New PortalEventArgs(CType(sender, PortalMaster).ID, EventArgType.StartEvent, System.Diagnostics.EventLogEntryType.Information, "Portal has begun", ""), False)
        End Sub

        Private Sub EndPipe(ByVal sender As Object)
            Machine.SendTaskVerbose(sender, New PortalEventArgs(CType(sender, PortalMaster).ID, EventArgType.EndEvent, System.Diagnostics.EventLogEntryType.Information, "Portal has ended", ""), False)
        End Sub

        Private Sub SendTotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            Machine.SendTotalProgressEvent(sender, aMessage, Record, Total)
        End Sub

        Private Sub SendProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)

            Machine.SendProgressEvent(sender, aMessage, Record, Total)

        End Sub

        Private Sub SendPortalError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)

            Machine.SendHubError(sender, e, CancelOperation)

        End Sub

        Private Sub VerboseEvent(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
            Try
                Machine.SendTaskVerbose(sender, e, CancelOperation)

                ' After listeners have seen the event, the flag and the hub state are brought into
                ' line. While the hub is exiting, the portal is always told to cancel. A cancel
                ' set by a listener puts the hub into ExitNow, which the next MessageReceived pass
                ' turns into forced exits.
                If Machine.HubState = HubMasterState.ExitNow Then
                    CancelOperation = True
                ElseIf CancelOperation = True Then
                    Machine.HubState = HubMasterState.ExitNow
                End If

            Catch ex As Exception
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                ' Exceptions here go out through the portal-error path, which hands on the same
                ' ByRef flag.
                SendPortalError(Machine, New HubEventArgs(Machine.ID, EventArgType.ErrorEvent, System.Diagnostics.EventLogEntryType.Error, ex.Message, ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)), CancelOperation)

                Err.Clear()
            End Try
        End Sub

        ''' <summary>
        ''' Runs when a portal's machine ends. The portal is marked ExitNow if the hub is exiting
        ''' and Ready otherwise; Ready lets MessageReceived launch it again while it stays enabled
        ''' with items.
        ''' </summary>
        Private Sub ReachedEndState(ByVal sender As Object)
            Try

                Dim Pipe As PortalMaster = CType(sender, PortalMaster)
                If Machine.IsExist(Pipe.ID.ToString) Then
                    If Not IsNothing(Machine.PortalFromID(Pipe.ID.ToString)) Then

                        If Machine.HubState = HubMasterState.ExitNow Then
                            Machine.PortalFromID(Pipe.ID.ToString).PipeState = PipeMasterState.ExitNow
                        Else

                            Machine.PortalFromID(Pipe.ID.ToString).PipeState = PipeMasterState.Ready
                        End If

                        ' Each handler added at launch is removed before the portal is aborted and
                        ' reset.
                        RemoveHandler Machine.PortalFromID(Pipe.ID.ToString).ReachedEndState, AddressOf ReachedEndState

                        RemoveHandler Machine.PortalFromID(Pipe.ID.ToString).StartPipe, AddressOf StartPipe
                        RemoveHandler Machine.PortalFromID(Pipe.ID.ToString).VerboseEvent, AddressOf VerboseEvent
                        RemoveHandler Machine.PortalFromID(Pipe.ID.ToString).PortalError, AddressOf SendPortalError
                        RemoveHandler Machine.PortalFromID(Pipe.ID.ToString).EndPipe, AddressOf EndPipe
                        RemoveHandler Machine.PortalFromID(Pipe.ID.ToString).ProgressEvent, AddressOf SendProgressEvent
                        RemoveHandler Machine.PortalFromID(Pipe.ID.ToString).TotalProgressEvent, AddressOf SendTotalProgressEvent

                        Machine.PortalFromID(Pipe.ID.ToString).AbortStateMachine()

                        Machine.PortalFromID(Pipe.ID.ToString).Reset()
                    End If
                End If
            Catch ex As Exception
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                SendPortalError(Machine, New HubEventArgs(Machine.ID, EventArgType.ErrorEvent, System.Diagnostics.EventLogEntryType.Error, ex.Message, ex.StackTrace & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)), False)
                Err.Clear()
            End Try
        End Sub
    End Class
End Namespace
