' Keeps a keyed collection of HubMaster objects that are built from, and written back to, the Hub
' elements under a Hubs node of one shared XmlDocument. Load or Create must run first: both hand
' each hub the shared document and file path and attach the same seven relay handlers, which
' Delete and the failure paths detach again. Reset, Save, HubStart and HubStop act on one hub by
' ID or, given an empty ID, on every hub, and HubStart calls Reset before starting anything.
' Relayed hub events are re-raised to this list's listeners and, depending on each hub's logging
' flags, written to the Windows event log and to an XML log file.
Option Explicit On

Imports beldaVan.Factory.Hub
Imports beldaVan.Factory.Task
Imports beldaVan.Factory.Portal
Imports System.Xml
Imports System.IO
Imports System.ComponentModel
Imports System.Drawing.Design
Imports Ralnorix.StateCoder

''' <summary>
''' Hubs are found through the base collection: _Value maps a hub ID to a position and _Items holds
''' the HubMaster at that position, so each lookup by ID here reads _Items(_Value.Item(id)).
''' </summary>
Public Class HubList
    Inherits SysConfigCollection

    ''' <summary>
    ''' Holds the last value pushed to the hubs through Verbose; the relay handlers read each hub's
    ''' own Verbose, not this field.
    ''' </summary>
    Private _Verbose As Boolean
    ''' <summary>
    ''' The one document shared by every hub built here; Create and Delete edit its Hubs node
    ''' directly, and each hub is given this same instance.
    ''' </summary>
    Private _xmlDoc As XmlDocument
    ''' <summary>
    ''' Path handed to each hub as Load or Create builds it.
    ''' </summary>
    Private _xmlFile As String

    <Browsable(False)> Public Node As Xceed.SmartUI.Controls.TreeView.Node
    <Browsable(False)> Public Parent As PortalFactory

#Region " Events "
    ''' <summary>
    ''' Listeners of this list receive both its own messages and, through the relay handlers, the
    ''' events raised by its hubs.
    ''' </summary>
    Public Event EndHub(ByVal sender As Object)
    Public Event TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
    Public Event VerboseEvent(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
    Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
    Public Event StartHub(ByVal sender As Object)
    Public Event HubError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
#End Region

    <Description("Whether the hublist is set to verbose mode"), Category("Behaviour")> _
         Public Property Verbose() As Boolean
        Get
            Return _Verbose
        End Get
        Set(ByVal Value As Boolean)
            ' Setting the value copies it onto each hub now in the collection; hubs added later by
            ' Load or Create are not touched by this setter.
            _Verbose = Value
            For Each aHub As HubMaster In Me
                aHub.Verbose = Value
            Next
        End Set
    End Property


    <Description("The location of the configuration file"), Category("Data")> _
    Public Property xmlFile() As String
        Get
            Return _xmlFile
        End Get
        Set(ByVal Value As String)
            ' Only stores the path; hubs already built keep the path they were given, so a new
            ' path reaches hubs only through a later Load or Create.
            _xmlFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the document reference and path without reading anything; no hubs exist until Load or
    ''' Create runs.
    ''' </summary>
    Public Sub New(ByRef aXMLdoc As XmlDocument, ByVal aXMLfile As String)
        _xmlDoc = aXMLdoc
        _xmlFile = aXMLfile
    End Sub

    ''' <summary>
    ''' Returns False only when an exception is caught; an unknown ID does nothing and still returns
    ''' True. A Nothing HubID fails on Length inside the Try and so also returns False.
    ''' </summary>
    Public Function Reset(ByVal HubID As String) As Boolean
        Reset = True
        Try
            ' An empty ID resets every hub, whatever state it is in.
            If HubID.Length = 0 Then
                For Each aHub As HubMaster In Me
                    aHub.ResetState()
                    RaiseEvent VerboseEvent(aHub, New HubEventArgs(aHub.ID, EventArgType.Message, EventLogEntryType.Information, "Reseting configuration: " & aHub.ID, ""), False)
                Next
                Return True
            End If

            If IsExist(HubID) Then
                Dim aHub As HubMaster = CType(_Items(_Value.Item(HubID)), HubMaster)
                ' A single hub is reset only if it is in ExitNow, the state ReachedEndState puts
                ' hubs in; in any other state it is left alone and the call still returns True.
                If aHub.HubState = HubMasterState.ExitNow Then
                    aHub.ResetState()
                    RaiseEvent VerboseEvent(aHub, New HubEventArgs(aHub.ID, EventArgType.Message, EventLogEntryType.Information, "Reseting configuration: " & aHub.ID, ""), False)
                End If
            End If
        Catch ex As Exception
            ' Errors are published, reported through HubError with the stack and inner exception
            ' text, and turned into a False result instead of propagating.
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            RaiseEvent HubError(Me, New HubEventArgs(HubID, EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
            Err.Clear()
            Reset = False
        End Try
    End Function

    ''' <summary>
    ''' The result is True unless an exception is caught: a hub whose own Save returns False is only
    ''' reported through VerboseEvent, and an unknown ID is skipped silently. ForceSave is passed
    ''' unchanged to each HubMaster.Save.
    ''' </summary>
    Public Function Save(Optional ByVal HubID As String = "", Optional ByVal ForceSave As Boolean = True) As Boolean
        Save = True
        Try
            ' With the default empty ID every hub in the collection is saved in turn; Delete,
            ' Create and Load call this form.
            If HubID.Length = 0 Then
                For Each aHub As HubMaster In Me
                    If aHub.Save(ForceSave) Then
                        RaiseEvent VerboseEvent(aHub, New HubEventArgs(aHub.ID, EventArgType.Message, EventLogEntryType.Information, "Configuration saved: " & aHub.ID, ""), False)
                    Else
                        RaiseEvent VerboseEvent(aHub, New HubEventArgs(aHub.ID, EventArgType.Message, EventLogEntryType.Error, "Configuration failed to save: " & aHub.ID, ""), False)
                    End If
                Next
                Return True
            End If

            If IsExist(HubID) Then
                ' The With block evaluates the lookup once; the sender in the events below is
                ' looked up again but is the same hub object.
                With CType(_Items(_Value.Item(HubID)), HubMaster)
                    If .Save(ForceSave) Then
                        RaiseEvent VerboseEvent(CType(_Items(_Value.Item(HubID)), HubMaster), New HubEventArgs(.ID, EventArgType.Message, EventLogEntryType.Information, "Configuration saved: " & .ID, ""), False)
                    Else
                        RaiseEvent VerboseEvent(CType(_Items(_Value.Item(HubID)), HubMaster), New HubEventArgs(.ID, EventArgType.Message, EventLogEntryType.Error, "Configuration failed to save: " & .ID, ""), False)
                    End If
                End With
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            RaiseEvent HubError(Me, New HubEventArgs(HubID, EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
            Err.Clear()
            Save = False
        End Try
    End Function

    ''' <summary>
    ''' Stops the hub if enabled, detaches the relay handlers, removes it from the collection and
    ''' its Hub element from the document, then saves every remaining hub. An unknown ID only raises
    ''' a warning and returns False, since no result is assigned on that path; otherwise the result
    ''' is that of Save. There is no Try here, so an exception from StopAll or the XML calls reaches
    ''' the caller.
    ''' </summary>
    Public Function Delete(ByVal HubID As String) As Boolean
        'deletes a hub configuration

        Dim aElement As XmlElement
        If IsExist(HubID) Then
            With CType(_Items(_Value.Item(HubID)), HubMaster)
                ' Stopping comes before the handlers are detached, so events the hub raises during
                ' StopAll are still relayed.
                If .Enable Then .StopAll()
                RemoveHandler .ReachedEndState, AddressOf ReachedEndState
                RemoveHandler .StartHub, AddressOf SendStartHub
                RemoveHandler .VerboseEvent, AddressOf SendTaskVerbose
                RemoveHandler .HubError, AddressOf SendHubError
                RemoveHandler .EndHub, AddressOf SendEndHub
                RemoveHandler .ProgressEvent, AddressOf SendProgressEvent
                RemoveHandler .TotalProgressEvent, AddressOf SendTotalProgressEvent
            End With
            ' A failed removal is only reported; the XML element is still removed and the save
            ' still runs.
            If Remove(HubID) = False Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(HubID, EventArgType.Message, Diagnostics.EventLogEntryType.Warning, "Failed to remove hub from collectiont: " & HubID, ""), False)
            End If

            ' The first Hubs element anywhere in the document is used; without one the hub is gone
            ' from the collection but nothing is removed from the XML.
            Dim aHubs As XmlElement = CType(_xmlDoc.SelectSingleNode("//Hubs"), XmlElement)
            If aHubs IsNot Nothing Then
                aElement = CType(aHubs.SelectSingleNode("Hub[@id='" & HubID & "']"), XmlElement)
                If aElement IsNot Nothing Then
                    aHubs.RemoveChild(aElement)
                End If
            Else
                RaiseEvent VerboseEvent(Me, New HubEventArgs(HubID, EventArgType.Message, Diagnostics.EventLogEntryType.Warning, "Hubs collection not found in file", ""), False)
            End If
            ' Saves each hub still in the collection, which no longer includes the deleted one.
            Return Save("", True)
        Else
            RaiseEvent VerboseEvent(Me, New HubEventArgs(HubID, EventArgType.Message, Diagnostics.EventLogEntryType.Warning, "Hub does not exist: " & HubID, ""), False)
        End If
    End Function

    ''' <summary>
    ''' Builds the element and HubMaster, attaches the relay handlers, and only if HubMaster.Create
    ''' succeeds adds the hub, appends its element to Hubs and saves every hub. On failure the
    ''' handlers are detached and the result is False, as it also is after a caught exception.
    ''' </summary>
    Public Function Create(ByVal aHubID As String, ByVal aHubTitle As String, ByVal aConnectionString As String, ByVal aHubDirectory As String) As Boolean
        'adds one hub configuration
        'Requires: New Hub's ID

        Try
            ' With no Hubs node yet, one is made, under a new root element when the document is
            ' empty, so the new element always has a parent.
            Dim aHubs As XmlElement = CType(_xmlDoc.SelectSingleNode("//Hubs"), XmlElement)

            If aHubs Is Nothing Then
                aHubs = _xmlDoc.CreateElement("Hubs")
                If _xmlDoc.DocumentElement Is Nothing Then _xmlDoc.AppendChild(_xmlDoc.CreateElement("root"))
                _xmlDoc.DocumentElement.AppendChild(aHubs)
            End If

            Dim aElement As XmlElement = _xmlDoc.CreateElement("Hub")
            ' The element is created but not attached yet, so a hub whose Create fails adds no Hub
            ' element to the document, though the Hubs node above may already have been added.
            Dim aAction As New HubMaster(aElement)

            aAction.Parent = Me
            aAction.xmlDoc = _xmlDoc
            aAction.xmlFile = _xmlFile

            ' Handlers go on before Create so events the hub raises while being created are
            ' relayed too.
            AddHandler aAction.StartHub, AddressOf SendStartHub
            AddHandler aAction.VerboseEvent, AddressOf SendTaskVerbose
            AddHandler aAction.EndHub, AddressOf SendEndHub
            AddHandler aAction.HubError, AddressOf SendHubError
            AddHandler aAction.ProgressEvent, AddressOf SendProgressEvent
            AddHandler aAction.ReachedEndState, AddressOf ReachedEndState
            AddHandler aAction.TotalProgressEvent, AddressOf SendTotalProgressEvent

            If aAction.Create(aHubID, aHubTitle, aConnectionString, aHubDirectory, aElement) Then
                ' Registered under aAction.ID as read after Create, not under the aHubID argument.
                Add(aAction, aAction.ID)
                aHubs.AppendChild(aElement)
                Return Save("", True)
            Else
                RaiseEvent VerboseEvent(Me, New HubEventArgs(aHubID, EventArgType.Message, Diagnostics.EventLogEntryType.Error, "Failed to load hub", ""), False)
                RemoveHandler aAction.ReachedEndState, AddressOf ReachedEndState
                RemoveHandler aAction.StartHub, AddressOf SendStartHub
                RemoveHandler aAction.VerboseEvent, AddressOf SendTaskVerbose
                RemoveHandler aAction.HubError, AddressOf SendHubError
                RemoveHandler aAction.EndHub, AddressOf SendEndHub
                RemoveHandler aAction.ProgressEvent, AddressOf SendProgressEvent
                RemoveHandler aAction.TotalProgressEvent, AddressOf SendTotalProgressEvent
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the collection from the Hub elements under the Hubs node, passing IsConfig to each
    ''' HubMaster.Load, and reports whether all of them made it in. When the document has no Hubs
    ''' node, one is created, Save is called and AllSuccess is returned.
    ''' </summary>
    Public Function Load(Optional ByVal IsConfig As Boolean = False) As HubStartup
        Dim aProgress As Integer = 0
        Dim TotalProgress As Integer = 0

        ResetCollection()

        Dim aHubs As XmlElement = CType(_xmlDoc.SelectSingleNode("//Hubs"), XmlElement)
        If aHubs IsNot Nothing Then
            ' The total is the count of Hub elements; TotalProgressEvent is raised once with 0
            ' before the loop and then once per element.
            TotalProgress = aHubs.SelectNodes("Hub").Count
            RaiseEvent TotalProgressEvent(Me, "Loading hubs...", aProgress, TotalProgress)
            For Each aElement As XmlElement In aHubs.SelectNodes("Hub")
                Try
                    ' The counter rises before any work, so an element whose hub fails to load or
                    ' throws still counts as tried.
                    aProgress += 1
                    ' Each HubMaster is built over its own existing Hub element of the shared
                    ' document.
                    Dim aHub As New HubMaster(aElement)

                    aHub.Parent = Me

                    aHub.xmlDoc = _xmlDoc
                    aHub.xmlFile = _xmlFile

                    AddHandler aHub.StartHub, AddressOf SendStartHub
                    AddHandler aHub.VerboseEvent, AddressOf SendTaskVerbose
                    AddHandler aHub.EndHub, AddressOf SendEndHub
                    AddHandler aHub.HubError, AddressOf SendHubError
                    AddHandler aHub.ProgressEvent, AddressOf SendProgressEvent
                    AddHandler aHub.ReachedEndState, AddressOf ReachedEndState
                    AddHandler aHub.TotalProgressEvent, AddressOf SendTotalProgressEvent

                    ' Two failure paths, HubMaster.Load returning False or Add returning False,
                    ' both report the error and detach the handlers so the discarded hub no longer
                    ' relays events into this list.
                    If aHub.Load(IsConfig) Then
                        If Add(aHub, aHub.ID) Then
                            RaiseEvent VerboseEvent(Me, New HubEventArgs(aHub.ID, EventArgType.Message, EventLogEntryType.SuccessAudit, "Hub loaded successfully", ""), False)
                        Else
                            RaiseEvent VerboseEvent(Me, New HubEventArgs(aHub.ID, EventArgType.Message, EventLogEntryType.Error, "Failed to add hub to collection", ""), False)
                            RemoveHandler aHub.ReachedEndState, AddressOf ReachedEndState
                            RemoveHandler aHub.StartHub, AddressOf SendStartHub
                            RemoveHandler aHub.VerboseEvent, AddressOf SendTaskVerbose
                            RemoveHandler aHub.HubError, AddressOf SendHubError
                            RemoveHandler aHub.EndHub, AddressOf SendEndHub
                            RemoveHandler aHub.ProgressEvent, AddressOf SendProgressEvent
                            RemoveHandler aHub.TotalProgressEvent, AddressOf SendTotalProgressEvent
                        End If
                    Else
                        ' The hub failed to load, so the ID for the message is read straight from
                        ' the element's ID attribute.
                        RaiseEvent VerboseEvent(Me, New HubEventArgs(aElement.GetAttribute("ID"), EventArgType.Message, EventLogEntryType.Error, "Failed to load hub", ""), False)
                        RemoveHandler aHub.ReachedEndState, AddressOf ReachedEndState
                        RemoveHandler aHub.StartHub, AddressOf SendStartHub
                        RemoveHandler aHub.VerboseEvent, AddressOf SendTaskVerbose
                        RemoveHandler aHub.HubError, AddressOf SendHubError
                        RemoveHandler aHub.EndHub, AddressOf SendEndHub
                        RemoveHandler aHub.ProgressEvent, AddressOf SendProgressEvent
                        RemoveHandler aHub.TotalProgressEvent, AddressOf SendTotalProgressEvent
                    End If
                    ' Reached after success and after either failure, so progress advances once
                    ' per element; it is skipped only when an exception is caught.
                    RaiseEvent TotalProgressEvent(Me, "Loading " & aHub.Title, aProgress, TotalProgress)
                Catch ex As Exception
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    ' A failure on one element is published and reported, and the loop moves on to
                    ' the next element.
                    RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
                    Err.Clear()
                End Try
            Next
            ' Compares the number of entries in the collection after the loop with the number of
            ' elements tried: with three elements tried, ending with 2 entries gives PartialFail
            ' and with 3 gives AllSuccess.
            If _Value.Count <> aProgress Then
                Return HubStartup.PartialFail
            Else
                Return HubStartup.AllSuccess
            End If

        Else
            ' No Hubs node means nothing to load; the node is added, with a root element if the
            ' document is empty, so later Create calls find it, and AllSuccess is returned without
            ' looking at Save's result.
            aHubs = _xmlDoc.CreateElement("Hubs")
            If _xmlDoc.DocumentElement Is Nothing Then _xmlDoc.AppendChild(_xmlDoc.CreateElement("root"))
            _xmlDoc.DocumentElement.AppendChild(aHubs)
            Save("", True)
            Return HubStartup.AllSuccess
        End If
    End Function

    ''' <summary>
    ''' Runs when a hub reports ReachedEndState. The hub is looked up again by ID, so a sender no
    ''' longer in this collection is ignored; otherwise it is marked ExitNow, its state machine is
    ''' aborted and it is reset. ExitNow is the state Reset(HubID) checks for before calling
    ''' ResetState on a single hub.
    ''' </summary>
    Private Sub ReachedEndState(ByVal sender As Object)
        Try
            Dim aHubMaster As HubMaster = DirectCast(sender, HubMaster)
            If IsExist(aHubMaster.ID.ToString) Then
                If IsNothing(Me.Hubs(aHubMaster.ID.ToString)) = False Then
                    Me.Hubs(aHubMaster.ID.ToString).HubState = HubMasterState.ExitNow
                    Me.Hubs(aHubMaster.ID.ToString).AbortStateMachine()
                    Me.Hubs(aHubMaster.ID.ToString).Reset()
                End If
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' A missing key or any exception while reading yields Nothing instead of an error, so callers
    ''' must test the result.
    ''' </summary>
    <Browsable(False)> Default ReadOnly Property Hubs(ByVal EnumValue As String) As HubMaster
        Get
            Try
                If _Value.ContainsKey(EnumValue) Then
                    Return CType(_Items(_Value.Item(EnumValue)), HubMaster)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The caller's index is shifted by one before _Items is read, so Index 0 reads _Items(1); any
    ''' failure while reading yields Nothing rather than an exception.
    ''' </summary>
    <Browsable(False)> Default ReadOnly Property Hubs(ByVal Index As Integer) As HubMaster
        Get
            Try
                If _Items.Count >= Index Then
                    Return CType(_Items(Index + 1), HubMaster)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Stops only hubs marked Enable; disabled ones are skipped, or reported for a single ID.
    ''' Returns True for an empty or known ID and False for an unknown one, where no result is
    ''' assigned. There is no Try here, so an exception from StopAll reaches the caller.
    ''' </summary>
    Public Function HubStop(ByVal HubID As String) As Boolean
        'Stops Hub
        If HubID.Length = 0 Then
            For Each aHub As HubMaster In Me
                If aHub.Enable Then
                    aHub.StopAll()
                    RaiseEvent VerboseEvent(aHub, New HubEventArgs(aHub.ID, EventArgType.Message, EventLogEntryType.Information, "Attempting to shutdown hub: " & aHub.ID, ""), False)
                End If
            Next
            Return True
        End If

        If IsExist(HubID) Then
            With CType(_Items(_Value.Item(HubID)), HubMaster)
                If .Enable Then
                    .StopAll()
                    RaiseEvent VerboseEvent(CType(_Items(_Value.Item(HubID)), HubMaster), New HubEventArgs(.ID, EventArgType.Message, EventLogEntryType.Information, "Attempting to shutdown hub: " & .ID, ""), False)
                Else
                    RaiseEvent VerboseEvent(CType(_Items(_Value.Item(HubID)), HubMaster), New HubEventArgs(.ID, EventArgType.Message, EventLogEntryType.Information, "Hub not enabled: " & .ID, ""), False)
                End If
            End With
            Return True
        Else
            RaiseEvent VerboseEvent(Me, New HubEventArgs(HubID, EventArgType.Message, EventLogEntryType.Warning, "Hub does not exist: " & HubID, ""), False)
        End If
    End Function

    ''' <summary>
    ''' Resets first, then starts. With an empty ID every hub is reset and each one both Ready and
    ''' enabled is started; enabled hubs in any other state are skipped without a message. For a
    ''' single ID the hub starts only if enabled and Ready, and any other state is reported as
    ''' already started. Returns False if Reset fails, the ID is unknown or an exception is caught.
    ''' </summary>
    Public Function HubStart(ByVal HubID As String) As Boolean
        'Starts Hub

        If Reset(HubID) = False Then
            ' Reset returns False only after catching an exception, which it has already reported
            ' through HubError.
            RaiseEvent VerboseEvent(Me, New HubEventArgs(HubID, EventArgType.Message, EventLogEntryType.Error, "Reseting configuration to original state", ""), False)
            Return False
        End If

        Try
            If HubID.Length = 0 Then
                For Each aHub As HubMaster In Me
                    If aHub.HubState = HubMasterState.Ready And aHub.Enable Then
                        ' Each start gets a fresh AlarmMessageSource built from two five-second
                        ' TimeSpans; the single-hub path below uses the same values.
                        aHub.ActiveMessageSource = New Ralnorix.StateCoder.AlarmMessageSource(TimeSpan.FromSeconds(5), TimeSpan.FromSeconds(5))
                        aHub.Start()
                        aHub.Enable = True
                        RaiseEvent VerboseEvent(aHub, New HubEventArgs(aHub.ID, EventArgType.Message, EventLogEntryType.Information, "Starting configuration: " & aHub.ID, ""), False)
                    ElseIf aHub.Enable = False Then
                        RaiseEvent VerboseEvent(aHub, New HubEventArgs(aHub.ID, EventArgType.Message, EventLogEntryType.Information, "Hub disabled: " & aHub.ID, ""), False)
                    End If
                Next
                Return True
            End If

            If IsExist(HubID) Then
                With CType(_Items(_Value.Item(HubID)), HubMaster)
                    If .Enable = False Then
                        RaiseEvent VerboseEvent(CType(_Items(_Value.Item(HubID)), HubMaster), New HubEventArgs(.ID, EventArgType.Message, EventLogEntryType.Warning, "Hub disabled: " & .ID, ""), False)
                    Else
                        If .HubState = HubMasterState.Ready Then
                            .ActiveMessageSource = New Ralnorix.StateCoder.AlarmMessageSource(TimeSpan.FromSeconds(5), TimeSpan.FromSeconds(5))
                            .Start()
                            .Enable = True
                            RaiseEvent VerboseEvent(CType(_Items(_Value.Item(HubID)), HubMaster), New HubEventArgs(.ID, EventArgType.Message, EventLogEntryType.Information, "Starting hub: " & .ID, ""), False)
                        Else
                            RaiseEvent VerboseEvent(CType(_Items(_Value.Item(HubID)), HubMaster), New HubEventArgs(.ID, EventArgType.Message, EventLogEntryType.Warning, "Hub already started: " & .ID, ""), False)
                        End If
                    End If
                End With
                Return True
            Else
                RaiseEvent VerboseEvent(Me, New HubEventArgs(HubID, EventArgType.Message, EventLogEntryType.Warning, "Hub does not exist: " & HubID, ""), False)
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            RaiseEvent HubError(Me, New HubEventArgs(HubID, EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' When the event names a hub in this collection whose logVerbose is on, the error is re-raised
    ''' only if that hub's Verbose is on and is always passed to LogMessage; otherwise it is
    ''' re-raised unconditionally and not logged. CancelOperation is passed by reference, so a value
    ''' a listener sets reaches the hub that raised it.
    ''' </summary>
    Friend Sub SendHubError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
        Try
            ' An e that is not a HubEventArgs fails the cast here; the Catch publishes it and
            ' nothing is relayed or logged.
            If IsExist(CType(e, HubEventArgs).HubID) = True AndAlso Me.Hubs(CType(e, HubEventArgs).HubID).logVerbose = True Then
                If Me.Hubs(CType(e, HubEventArgs).HubID).Verbose = True Then
                    RaiseEvent HubError(sender, e, CancelOperation)
                End If
                LogMessage(sender, e, CType(e, HubEventArgs).HubID)
            Else
                RaiseEvent HubError(sender, e, CancelOperation)
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' The event is raised before logging, and the log entry is built here with StartEvent as its
    ''' type since the hub's event carries no arguments; a sender that is not a HubMaster throws
    ''' after the event was raised.
    ''' </summary>
    Friend Sub SendStartHub(ByVal sender As Object)
        Try
            RaiseEvent StartHub(sender)
            If CType(sender, HubMaster).logVerbose Then
                LogMessage(sender, New HubEventArgs(CType(sender, HubMaster).ID, EventArgType.StartEvent, EventLogEntryType.Information, "Hub started.", ""), CType(sender, HubMaster).ID)
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors SendStartHub for the end of a hub run, logged with EndEvent.
    ''' </summary>
    Friend Sub SendEndHub(ByVal sender As Object)
        Try
            RaiseEvent EndHub(sender)
            If CType(sender, HubMaster).logVerbose Then
                LogMessage(sender, New HubEventArgs(CType(sender, HubMaster).ID, EventArgType.EndEvent, EventLogEntryType.Information, "Hub ended.", ""), CType(sender, HubMaster).ID)
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Same filtering as SendHubError for verbose messages: a hub with logVerbose on has its
    ''' messages logged always but shown to listeners only when its Verbose is on.
    ''' </summary>
    Friend Sub SendTaskVerbose(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
        Try
            If IsExist(CType(e, HubEventArgs).HubID) = True AndAlso Me.Hubs(CType(e, HubEventArgs).HubID).logVerbose = True Then
                If Me.Hubs(CType(e, HubEventArgs).HubID).Verbose = True Then
                    RaiseEvent VerboseEvent(sender, e, CancelOperation)
                End If
                LogMessage(sender, e, CType(e, HubEventArgs).HubID)
            Else
                RaiseEvent VerboseEvent(sender, e, CancelOperation)
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Progress events here and below pass straight through with no filtering or logging.
    ''' </summary>
    Friend Sub SendProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
    End Sub

    Friend Sub SendTotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        RaiseEvent TotalProgressEvent(sender, aMessage, Record, Total)
    End Sub

    ''' <summary>
    ''' Writes one event to up to two sinks, the Windows event log and an XML file, each gated by
    ''' the hub's own flag and both needing logVerbose. The steps have separate Try blocks, so an
    ''' event log failure does not stop the file write. A hub ID not in the collection is ignored.
    ''' </summary>
    Private Sub LogMessage(ByVal sender As Object, ByVal e As IEventable, ByVal HubID As String)
        If IsExist(HubID) = False Then Exit Sub

        ' An empty eventLog setting is filled with the hub ID and kept on the hub; it names both
        ' the event log and an element in the XML file.
        If Hubs(HubID).eventLog.Length = 0 Then Hubs(HubID).eventLog = HubID

        Try
            If Hubs(HubID).logEvent = True And Hubs(HubID).logVerbose = True Then
                Using aEventLog As New Diagnostics.EventLog
                Dim aTaskLog As String = ""
                Dim aCount As Integer = 0

                ' The first matching argument type decides the label; an argument of none of the
                ' three types gets an empty label.
                If TypeOf e Is TaskEventArgs Then
                    aTaskLog = "Task:" & CType(e, TaskEventArgs).TaskID & " [" & CType(e, TaskEventArgs).PortalID & "]"
                ElseIf TypeOf e Is PortalEventArgs Then
                    aTaskLog = "Portal:" & CType(e, PortalEventArgs).PortalID & " [" & CType(e, PortalEventArgs).HubID & "]"
                ElseIf TypeOf e Is HubEventArgs Then
                    aTaskLog = "Hub:" & CType(e, HubEventArgs).HubID
                End If

                ' The event source is named after the hub ID and created in the hub's log if
                ' missing; creating a source normally needs administrative rights, and a failure
                ' lands in the Catch below.
                If Diagnostics.EventLog.SourceExists(HubID) = False Then Diagnostics.EventLog.CreateEventSource(HubID, Hubs(HubID).eventLog)
                aEventLog.Log = Hubs(HubID).eventLog
                aEventLog.Source = HubID
                ' e.Response is used as the entry type, and label, message and stack trace are
                ' separated by carriage returns.
                aEventLog.WriteEntry(aTaskLog & vbCr & e.TaskType.ToString & ": " & e.aMessage & vbCr & e.StackTrace, e.Response)
                End Using

            End If

        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            ' Raised directly rather than through SendTaskVerbose, so the failure reaches
            ' listeners but is not itself logged.
            RaiseEvent VerboseEvent(Me, New HubEventArgs(HubID, EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
            Err.Clear()
        End Try

        ' The file step holds this list's lock, so concurrent messages from any of its hubs load,
        ' append to and save the XML files one at a time instead of overwriting each other's
        ' entries.
        SyncLock Me
            Dim aFile As String = ""

            Try
                If Hubs(HubID).logFile = True And Hubs(HubID).logVerbose = True Then
                    ' Trailing backslashes are trimmed and stored back on the hub, so the joins
                    ' below do not double the separator.
                    If Hubs(HubID).pathLog.EndsWith("\") Then
                        Hubs(HubID).pathLog = Hubs(HubID).pathLog.TrimEnd("\"c)
                    End If
                    ' A pathLog ending in .xml is one fixed file for all messages, and no folders
                    ' are made for it. Otherwise the file is pathLog\ID\month\ followed by year
                    ' and day: with ID H1, month 3 and day 5 it is pathLog\H1\3\ plus the
                    ' four-digit year, then 5.xml; day 15 gives the year then 15.xml. Month and
                    ' day are not zero-padded, and every year's files share the month folders.
                    If Hubs(HubID).pathLog.EndsWith(".xml") Then
                        aFile = Hubs(HubID).pathLog
                    Else
                        aFile = Hubs(HubID).pathLog & "\" & Hubs(HubID).ID & "\" & Now.Month & "\" & Now.Year & Now.Day & ".xml"

                        ' The hub folder and then the month folder are created when missing,
                        ' before the file is loaded or saved.
                        If Directory.Exists(Hubs(HubID).pathLog & "\" & Hubs(HubID).ID) = False Then
                            Directory.CreateDirectory(Hubs(HubID).pathLog & "\" & Hubs(HubID).ID)
                        End If

                        If Directory.Exists(Hubs(HubID).pathLog & "\" & Hubs(HubID).ID & "\" & Now.Month) = False Then
                            Directory.CreateDirectory(Hubs(HubID).pathLog & "\" & Hubs(HubID).ID & "\" & Now.Month)
                        End If
                    End If

                    Dim aXMLLog As New XmlDocument
                    ' With no resolver the log file is parsed without fetching any external DTD or
                    ' entity it references.
                    aXMLLog.XmlResolver = Nothing

                    ' A missing file starts as an empty document; an existing one is loaded whole
                    ' and saved whole again after each message.
                    If File.Exists(aFile) Then aXMLLog.Load(aFile)
                    Dim aHubLogs As XmlElement = CType(aXMLLog.SelectSingleNode("//Hubs"), XmlElement)
                    If aHubLogs Is Nothing Then
                        aHubLogs = aXMLLog.CreateElement("Hubs")
                        aHubLogs.SetAttribute("CreatedDate", Now.ToString)
                        aXMLLog.AppendChild(aHubLogs)
                    End If

                    ' The hub's eventLog value is used as an element name, so it must be a valid
                    ' XML name or CreateElement throws into the Catch below. The search uses "//",
                    ' so a matching element anywhere in the file is reused.
                    Dim aHubLog As XmlElement = CType(aHubLogs.SelectSingleNode("//" & Hubs(HubID).eventLog), XmlElement)
                    If aHubLog Is Nothing Then
                        aHubLog = aXMLLog.CreateElement(Hubs(HubID).eventLog)
                        aHubLog.SetAttribute("CreatedDate", Now.ToString)
                        aHubLogs.AppendChild(aHubLog)
                    End If
                    aHubLog.SetAttribute("LastUpdated", Now.ToString)

                    ' Each entry is an element named after the event's TaskType; Task and Portal
                    ' attributes are set only for the argument types that carry them.
                    Dim aTask As XmlElement = aXMLLog.CreateElement(e.TaskType.ToString)
                    If TypeOf e Is TaskEventArgs Then
                        aTask.SetAttribute("Task", CStr(CType(e, TaskEventArgs).TaskID))
                        aTask.SetAttribute("Portal", CStr(CType(e, TaskEventArgs).PortalID))
                    ElseIf TypeOf e Is PortalEventArgs Then
                        aTask.SetAttribute("Portal", CStr(CType(e, PortalEventArgs).PortalID))
                    End If

                    ' The response is stored twice, as its numeric value and as its name.
                    aTask.SetAttribute("Response", CInt(e.Response).ToString)
                    aTask.SetAttribute("Status", e.Response.ToString)
                    aTask.SetAttribute("Timestamp", Now.ToString)

                    ' The message is set as text, not markup, so any markup characters in it
                    ' are escaped when the entry is saved.
                    If e.StackTrace.Length = 0 Then
                        aTask.InnerText = e.aMessage
                    Else
                        aTask.InnerText = e.aMessage & " [StackTrace] " & e.StackTrace
                    End If

                    aHubLog.AppendChild(aTask)
                    ' Rewrites the whole file; an exception at any step is reported below together
                    ' with the file path.
                    aXMLLog.Save(aFile)
                End If
            Catch ex As Exception
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                RaiseEvent VerboseEvent(Me, New HubEventArgs(HubID, EventArgType.Message, EventLogEntryType.Error, "Logging Message: " & ex.Message & " XML File:" & aFile, ex.StackTrace & vbCrLf & Core.Support.Utilities.ReturnInnerException(ex.InnerException)), False)
                Err.Clear()
            End Try
        End SyncLock
    End Sub

End Class
