' Manages one hub described by an XML element. It reads and writes that element's attributes, owns
' a task list and a set of portals, and merges the Portal elements in the XML with rows from the
' portal database table. Load or Create must run before most other calls, with xmlDoc and the hub
' element already set; Create runs CreateTasklist, CreateDefaultPortal and Save in that order.
' Portals are kept in the inherited collection, keyed by their ID as text, while the portal with
' ID -1 is held apart in DefaultPortal. Run state is shared through _HubState, _ForceExit and each
' portal's PipeState: StopAll marks them ExitNow, ResetState returns them to Ready, and
' SendStartHub and SendEndHub bracket a run. Verbose and error events from the task list, the
' default portal and the Send helpers are raised again with this hub's ID written into their
' arguments, while progress events pass through unchanged.
Imports beldaVan.Factory.Portal
Imports beldaVan.Factory.Pipeline
Imports beldaVan.Factory.Task
Imports beldaVan.Data
Imports System.Xml
Imports beldaVan.Common.Schedule
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Ralnorix.StateCoder

Namespace Hub

    ''' <summary>
    ''' A collection of PortalMaster objects, each added under its ID converted to text (for example
    ''' "12"). The catch-all portal with ID -1 is never added to it, so loops over Me, IsExist and
    ''' the default property never see it.
    ''' </summary>
    <Ralnorix.StateCoder.ContainsState("beldaVan.Factory.Hub.Hub")> _
    <Ralnorix.StateCoder.ContainsState("beldaVan.Factory.Hub.Finished")> _
    Public Class HubMaster
        Inherits SysCollection
        <System.ComponentModel.BrowsableAttribute(False)> _
        Public Parent As HubList

        ''' <summary>
        ''' The hub's own XML element. Every attribute that Load reads and Save writes lives on it,
        ''' along with the Tasks, Settings and Portal children. It is set by the constructor or by
        ''' Create, and Save assumes it is set.
        ''' </summary>
        Private _ndeConfig As System.Xml.XmlElement
        ''' <summary>
        ''' Set from Load's argument, and to True only after Create has finished its own Save. While
        ''' it is True, Save also saves the task list.
        ''' </summary>
        Private _IsConfig As Boolean = False
        Private _ID As String = ""
        Private _Title As String = ""
        Private _ConnectionString As String = ""
        Private _License As String = ""
        Private _HubDirectory As String = ""
        ''' <summary>
        ''' Stored as the "state" attribute with the value ON, AUTO or OFF. The Enable setter and
        ''' Load keep it in step with _Enable, but the State setter changes it on its own.
        ''' </summary>
        Private _State As SettingState = SettingState.OFF
        Private _ThreadTimer As Threading.Timer
        Private _logDB As Boolean = False
        Private _logFile As Boolean = False
        Private _logEvent As Boolean = False
        Private _logVerbose As Boolean = False
        ''' <summary>
        ''' A runtime switch exposed through Verbose. Unlike _logVerbose, Load never reads it and
        ''' Save never writes it.
        ''' </summary>
        Private _Verbose As Boolean = False
        'log information
        Private _eventLog As String = ""
        Private _pathLog As String = ""
        Private _Enable As Boolean
        Private _xmlSetting As System.Xml.XmlElement

        ''' <summary>
        ''' Start resets it to Ready; apart from that it changes only through the FinalState
        ''' property.
        ''' </summary>
        Private _FinalState As HubMasterState
        Private _IgnoreDB As Boolean = False
        Private _ForceExit As Boolean = False
        <System.ComponentModel.BrowsableAttribute(False)> _
        Public xmlDoc As System.Xml.XmlDocument
        ''' <summary>
        ''' The path that Save writes xmlDoc to when ForceSave is True. It is also given to the task
        ''' list and to every portal built here.
        ''' </summary>
        Private _xmlFile As String
        'hub state
        Private _HubState As HubMasterState = HubMasterState.Ready

        <System.ComponentModel.BrowsableAttribute(False)> _
        Public Node As Xceed.SmartUI.Controls.TreeView.Node
        <System.ComponentModel.BrowsableAttribute(False)> _
        Public PortalNode As Xceed.SmartUI.Controls.TreeView.Node

        ''' <summary>
        ''' HubError and VerboseEvent pass CancelOperation ByRef, so a listener can set it. The Send
        ''' helpers hand the caller's own variable through. The handlers that relay task-list events
        ''' pass a literal False, so nothing set there reaches the task list.
        ''' </summary>
        Public Event HubError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
        Public Event StartHub(ByVal sender As Object)
        Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        Public Event EndHub(ByVal sender As Object)
        Public Event TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        Public Event VerboseEvent(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)

        ''' <summary>
        ''' Only stores the element. No attribute is parsed until Load or Create runs, and xmlDoc
        ''' and xmlFile must still be assigned separately.
        ''' </summary>
        Public Sub New(ByRef ndeDefine As XmlElement)
            MyBase.New(Ralnorix.StateCoder.StateMachineFlags.AllowAutoCreate + _
                    Ralnorix.StateCoder.StateMachineFlags.AllowEventBubbleUp + _
                    Ralnorix.StateCoder.StateMachineFlags.AllowEventTrickleDown)

            _ndeConfig = ndeDefine

        End Sub
        ''' <summary>
        ''' Because these fields are declared WithEvents, each assignment in ReloadTasks,
        ''' CreateTasklist, Load or the property setters unhooks the handlers below from the old
        ''' object and hooks them to the new one.
        ''' </summary>
        Private WithEvents _Tasklist As Tasklist
        Private WithEvents _DefaultPortal As PortalMaster
        <System.ComponentModel.BrowsableAttribute(False)> _
        Public Property DefaultPortal As PortalMaster
            Get
                Return _DefaultPortal
            End Get
            Set(ByVal value As PortalMaster)
                _DefaultPortal = value
            End Set
        End Property

        ''' <summary>
        ''' A task-list error whose arguments are DefineEventArgs gets this hub's ID written into
        ''' them before being raised again. Arguments of any other type are forwarded unchanged.
        ''' </summary>
        Private Sub _Tasks_HubError(ByVal sender As Object, ByRef e As IEventable) Handles _Tasklist.HubError

            If TypeOf e Is DefineEventArgs Then
                If CType(e, DefineEventArgs).HubID <> _ID Then
                    CType(e, DefineEventArgs).HubID = _ID
                End If
            End If
            RaiseEvent HubError(sender, CType(e, IEventable), False)
        End Sub
        Private Sub _Tasks_VerboseEvent(ByVal sender As Object, ByRef e As IEventable) Handles _Tasklist.VerboseEvent

            If TypeOf e Is DefineEventArgs Then
                If CType(e, DefineEventArgs).HubID <> _ID Then
                    CType(e, DefineEventArgs).HubID = _ID
                End If
            End If
            RaiseEvent VerboseEvent(sender, CType(e, IEventable), False)
        End Sub
        ''' <summary>
        ''' Builds a new Tasklist from the shared document, file path, connection string and hub ID,
        ''' which replaces any earlier list. It returns False when the hub element is missing, when
        ''' the load fails or when an exception is caught. Load calls it with -1 in configuration
        ''' mode and with the default in service mode.
        ''' </summary>
        Public Function ReloadTasks(Optional ByVal ConfigID As Integer = -2) As Boolean
            Dim ndeTask As System.Xml.XmlElement
            Dim blnReturn As Boolean = True

            If _ndeConfig IsNot Nothing Then
                Try
                    _Tasklist = New Tasklist(xmlDoc, _xmlFile, _ConnectionString, _ID)
                    _Tasklist.Parent = Me
                    ' With the default of -2, the task list loads from the hub's Tasks child and
                    ' that result is returned directly.
                    If ConfigID = -2 Then
                        Return _Tasklist.Load(_ndeConfig.SelectSingleNode("Tasks"))
                    Else
                        ' Any other value, such as the -1 passed from Load, loads by that ID with
                        ' no XML node; a failure only makes the result False.
                        If Not _Tasklist.Load(ConfigID, Nothing) Then blnReturn = False
                    End If
                Catch exp As Exception
                    ExceptionManager.Publish(exp)
                    ' Inside this Catch, Err.Description holds the caught exception's message, so
                    ' the report reads "<message> in hub: <id>".
                    RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, Err.Description + " in hub: " + _ID, ""), False)
                    blnReturn = False
                End Try
            Else
                blnReturn = False
            End If
            Return blnReturn

        End Function
        <System.ComponentModel.BrowsableAttribute(False)> _
        Public Property Settings() As System.Xml.XmlElement
            Get
                Return _xmlSetting
            End Get
            Set(ByVal Value As System.Xml.XmlElement)
                _xmlSetting = Value
            End Set
        End Property
        <System.ComponentModel.Description("The directory for the hub"), System.ComponentModel.Category("Data")> _
        Public Property HubDirectory() As String
            Get
                ' A trailing backslash is added only when read, so "C:\Hub" returns "C:\Hub\"
                ' while the stored value, and the attribute Save writes, stay "C:\Hub". An empty
                ' value reads as "\".
                If _HubDirectory.EndsWith("\") Then
                    Return _HubDirectory
                Else
                    Return _HubDirectory & "\"
                End If

            End Get
            Set(ByVal Value As String)
                _HubDirectory = Value
            End Set
        End Property

        <System.ComponentModel.Description("The directory for logs to be placed"), System.ComponentModel.Category("Logging")> _
        Public Property pathLog() As String
            Get
                Return _pathLog
            End Get
            Set(ByVal Value As String)
                _pathLog = Value
            End Set
        End Property
        <System.ComponentModel.Description("The name of the event to log messages to - in the Event Viewer"), System.ComponentModel.Category("Logging")> _
        Public Property eventLog() As String
            Get
                Return _eventLog
            End Get
            Set(ByVal Value As String)
                _eventLog = Value
            End Set
        End Property
        ''' <summary>
        ''' Load reads it from the "ignoredb" attribute. When it is True, Load adds portals from the
        ''' XML even if the portal table could not be read.
        ''' </summary>
        <System.ComponentModel.Description("Whether the hub may ignore the database for service operations"), System.ComponentModel.Category("Behavior")> _
        Public Property IgnoreDB() As Boolean
            Get
                Return _IgnoreDB
            End Get
            Set(ByVal Value As Boolean)
                _IgnoreDB = Value
            End Set
        End Property
        ''' <summary>
        ''' Stored as the "verbose" attribute, written as "1" or "0" by Save. Load treats only "1"
        ''' as True.
        ''' </summary>
        <System.ComponentModel.Description("Whether the hub logs in verbose mode"), System.ComponentModel.Category("Logging")> _
        Public Property logVerbose() As Boolean
            Get
                Return _logVerbose
            End Get
            Set(ByVal Value As Boolean)
                _logVerbose = Value
            End Set
        End Property
        <System.ComponentModel.Description("Whether the hub logs to the Event Viewer"), System.ComponentModel.Category("Logging")> _
        Public Property logEvent() As Boolean
            Get
                Return _logEvent
            End Get
            Set(ByVal Value As Boolean)
                _logEvent = Value
            End Set
        End Property
        <System.ComponentModel.Description("Whether the hub logs to a file"), System.ComponentModel.Category("Logging")> _
        Public Property logFile() As Boolean
            Get
                Return _logFile
            End Get
            Set(ByVal Value As Boolean)
                _logFile = Value
            End Set
        End Property
        <System.ComponentModel.Description("Whether the hub logs to a database"), System.ComponentModel.Category("Logging")> _
        Public Property logDB() As Boolean
            Get
                Return _logDB
            End Get
            Set(ByVal Value As Boolean)
                _logDB = Value
            End Set
        End Property
        <System.ComponentModel.Description("Whether the hub is set to verbose mode"), System.ComponentModel.Category("Behaviour")> _
        Public Property Verbose() As Boolean
            Get
                Return _Verbose
            End Get
            Set(ByVal Value As Boolean)
                _Verbose = Value
            End Set
        End Property
        <System.ComponentModel.Description("Whether the hub is enabled"), System.ComponentModel.Category("Behavior")> _
        Public Property Enable() As Boolean
            Get
                Return _Enable
            End Get
            Set(ByVal Value As Boolean)
                ' True maps to ON and False to OFF, so setting Enable replaces an AUTO state with
                ' ON or OFF. Only Load or the State setter can produce AUTO.
                If Value Then
                    _State = SettingState.ON
                Else
                    _State = SettingState.OFF
                End If
                _Enable = Value
            End Set
        End Property
        ''' <summary>
        ''' Tries to return every portal and the hub to a runnable state, and returns False if any
        ''' portal could not be reset. If an exception is caught, the result is the default False
        ''' and _HubState is left unchanged.
        ''' </summary>
        Public Function ResetState() As Boolean
            Dim blnReturn As Boolean = True
            Dim mp As PortalMaster
            Try
                For Each mp In Me
                    ' A portal that is NotReady keeps that state and makes the overall result
                    ' False. Any other state, including ExitNow, becomes Ready.
                    If mp.PipeState <> PipeMasterState.NotReady Then
                        mp.PipeState = PipeMasterState.Ready
                    Else
                        blnReturn = False
                    End If

                    ' Each portal's own ResetState is called as well, whatever its pipe state, and
                    ' a failure there also makes the result False.
                    If mp.ResetState Then
                    Else
                        blnReturn = False
                    End If

                Next
                ' _ForceExit is not cleared here, so SendEndHub still reports ExitNow until
                ' ForceExit is set to False.
                _HubState = HubMasterState.Ready
                Return blnReturn

            Catch exp As Exception
                ExceptionManager.Publish(exp)
                Err.Clear()
            End Try
        End Function
        ''' <summary>
        ''' Its signature fits a Threading.TimerCallback. It empties the portal collection and then
        ''' signals EndHub through SendEndHub, so the hub's state ends as ExitNow or Ready depending
        ''' on _ForceExit.
        ''' </summary>
        Private Sub KillMe(ByVal state As System.Object)
            Try
                Dim portal As String
                For Each portal In _Value.Keys
                    _Items.Remove(portal)
                Next
                SendEndHub(Me)
            Catch exp As Exception
                ExceptionManager.Publish(exp)
                Err.Clear()
            End Try
        End Sub
        <System.ComponentModel.Description("Whether the service should exit operations for the hub"), System.ComponentModel.Category("Status")> _
        Property ForceExit() As Boolean
            Get
                Return _ForceExit
            End Get
            Set(ByVal Value As Boolean)
                ' Setting True calls StopAll, which marks every collected portal and the hub
                ' ExitNow. Setting False only clears the flag; the portals stay at ExitNow until
                ' ResetState runs.
                _ForceExit = Value
                If Value Then
                    StopAll()
                End If
            End Set
        End Property
        <System.ComponentModel.BrowsableAttribute(False)> _
        Public Property Tasklist() As Tasklist
            Get
                Return _Tasklist
            End Get
            Set(ByVal Value As Tasklist)
                _Tasklist = Value
            End Set
        End Property
        <System.ComponentModel.Description("The id for the hub")> _
        ReadOnly Property ID() As String
            Get
                Return _ID
            End Get
        End Property
        <System.ComponentModel.Description("The title of the hub")> _
        Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                _Title = Value
            End Set
        End Property
        <System.ComponentModel.Description("The connection string for the hub"), System.ComponentModel.Category("Data")> _
        Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property
        <System.ComponentModel.Description("The license for the hub")> _
        Property License() As String
            Get
                Return _License
            End Get
            Set(ByVal Value As String)
                _License = Value
            End Set
        End Property
        ''' <summary>
        ''' ON and AUTO are both treated as enabled by Load. Changing this property does not update
        ''' _Enable.
        ''' </summary>
        <System.ComponentModel.Description("Whether the service executes the hub automatically"), System.ComponentModel.Category("Status")> _
        Property State() As SettingState
            Get
                Return _State
            End Get
            Set(ByVal Value As SettingState)
                _State = Value
            End Set
        End Property
        <System.ComponentModel.BrowsableAttribute(False)> _
        Public Property FinalState() As HubMasterState
            Get
                Return _FinalState
            End Get
            Set(ByVal Value As HubMasterState)
                _FinalState = Value
            End Set
        End Property
        ''' <summary>
        ''' Wraps a severity and a text message in HubEventArgs for this hub and raises VerboseEvent
        ''' with a literal False.
        ''' </summary>
        Private Sub TaskMessage(ByVal Response As System.Diagnostics.EventLogEntryType, ByVal aMessage As String, ByRef CancelTask As Boolean)
            RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, Response, aMessage, ""), False)
        End Sub
        <System.ComponentModel.BrowsableAttribute(False)> _
        Public Property xmlFile() As String
            Get
                Return _xmlFile
            End Get
            Set(ByVal Value As String)
                _xmlFile = Value
            End Set
        End Property

        ''' <summary>
        ''' SendStartHub sets NotReady, SendEndHub sets ExitNow or Ready, StopAll sets ExitNow, and
        ''' ResetState and SetState can set it directly.
        ''' </summary>
        <System.ComponentModel.Description("The state of the hub in service mode")> _
        Public Property HubState() As HubMasterState
            Get
                Return _HubState
            End Get
            Set(ByVal Value As HubMasterState)
                _HubState = Value
            End Set
        End Property

        ''' <summary>
        ''' Runs the base class Start and then resets _FinalState to Ready.
        ''' </summary>
        Private Sub Start()

            MyBase.Start()
            _FinalState = HubMasterState.Ready
        End Sub
        ''' <summary>
        ''' A Friend way to set the hub state directly without raising any event.
        ''' </summary>
        Friend Sub SetState(ByVal theState As HubMasterState)
            _HubState = theState
        End Sub

        ''' <summary>
        ''' Writes every hub field back to the hub element, then lets the task list (in
        ''' configuration mode), each portal and the default portal update their parts. The document
        ''' is written to _xmlFile only when ForceSave is True. Any failed step makes the result
        ''' False, but the later steps still run.
        ''' </summary>
        Public Function Save(Optional ByVal ForceSave As Boolean = True) As Boolean

            _ndeConfig.SetAttribute("id", _ID)
            _ndeConfig.SetAttribute("title", _Title)
            _ndeConfig.SetAttribute("connectionstring", _ConnectionString)
            ' A state outside these three cases leaves the existing "state" attribute as it was.
            Select Case _State
                Case SettingState.ON
                    _ndeConfig.SetAttribute("state", "ON")
                Case SettingState.AUTO
                    _ndeConfig.SetAttribute("state", "AUTO")
                Case SettingState.OFF
                    _ndeConfig.SetAttribute("state", "OFF")
            End Select

            _ndeConfig.SetAttribute("license", _License)
            _ndeConfig.SetAttribute("logpath", _pathLog)
            _ndeConfig.SetAttribute("logevent", _eventLog)
            _ndeConfig.SetAttribute("hubdirectory", _HubDirectory)
            Dim tConfig As PortalMaster
            Dim logString As String = ""
            ' The enabled log targets are joined in the fixed order db, file, event. For example,
            ' file and event without db give "file,event", and all three give "db,file,event".
            ' This is the comma list that Load splits again.
            If _logDB Then logString = "db"
            If _logFile And logString.Length = 0 Then logString = "file" Else If _logFile Then logString += ",file"
            If _logEvent And logString.Length = 0 Then logString = "event" Else If _logEvent Then logString += ",event"
            _ndeConfig.SetAttribute("log", logString)
            ' In VB CInt(True) is -1, so Math.Abs turns the flag into "1" and False into "0". This
            ' matches Load's check for "1".
            _ndeConfig.SetAttribute("ignoredb", Math.Abs(CInt(_IgnoreDB)).ToString)
            _ndeConfig.SetAttribute("verbose", Math.Abs(CInt(_logVerbose)).ToString)
            ' The task list is saved only in configuration mode; in service mode its definitions
            ' are not written back.
            If _IsConfig Then
                If Not _Tasklist.Save(False) Then
                    RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Failed to save the task listing", ""), False)
                End If
            End If

            Dim blnReturn As Boolean = True
            ' Every collected portal is saved with False, and a failure marks the result without
            ' stopping the loop.
            For Each tConfig In Me
                If Not tConfig.Save(False) Then blnReturn = False
            Next
            ' A missing default portal counts as a failure, just like a failed save of it.
            If DefaultPortal Is Nothing OrElse Not DefaultPortal.Save(False) Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Failed to save the default portal", ""), False)
                blnReturn = False
            End If

            Try
                ' Only this step can raise an exception that is caught here. An exception in the
                ' earlier steps leaves the method unhandled.
                If ForceSave Then xmlDoc.Save(_xmlFile)
            Catch exp As Exception
                ExceptionManager.Publish(exp)
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, Err.Description + " in config: " + _ID, ""), False)
                Err.Clear()
                blnReturn = False
            End Try

            Return blnReturn
        End Function
        ''' <summary>
        ''' Asks each collected portal, and then the default portal if one exists, to clear its
        ''' tasks. The result is False if any portal fails or an exception is caught.
        ''' </summary>
        Public Function ClearTasks() As Boolean
            Dim blnReturn As Boolean = True
            Dim tConfig As PortalMaster
            Try
                For Each tConfig In Me
                    If Not tConfig.ClearTask Then blnReturn = False
                Next
                If DefaultPortal IsNot Nothing Then
                    If Not DefaultPortal.ClearTask Then blnReturn = False
                End If
            Catch exp As Exception
                ExceptionManager.Publish(exp)
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, Err.Description + " in config: " + _ID, ""), False)
                blnReturn = False
            End Try

            Return blnReturn
        End Function
        ''' <summary>
        ''' Makes sure the hub element has a Tasks child and then loads a new task list for it with
        ''' ID -1. The new list replaces any existing one, even when its load fails.
        ''' </summary>
        Public Function CreateTasklist() As Boolean
            Dim ndeTasks As XmlElement
            If xmlDoc Is Nothing Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "XML document not set", ""), False)
                Return False
            End If
            If _ndeConfig Is Nothing Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Hub node is nothing", ""), False)
                Return False
            End If
            'create the xml node if it does not exist
            ndeTasks = _ndeConfig.SelectSingleNode("Tasks")
            ' The Tasks element is created only if it is missing, so calling this again does not
            ' add a second one.
            If ndeTasks Is Nothing Then
                ndeTasks = xmlDoc.CreateElement("Tasks")
                _ndeConfig.AppendChild(ndeTasks)
            End If
            _Tasklist = New Tasklist(xmlDoc, _xmlFile, _ConnectionString, _ID)
            _Tasklist.Parent = Me
            If _Tasklist.Load(-1, _ndeConfig) Then
                Return True

            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Creates the catch-all portal with ID -1 in both the database and the XML. It requires
        ''' the hub element, an ID and a connection string, and it refuses if the portal already
        ''' exists in memory or as a Portal element. It returns True only when the new portal's
        ''' configuration loads; every other path returns the default False.
        ''' </summary>
        Public Function CreateDefaultPortal() As Boolean
            If _ndeConfig Is Nothing Then

                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Hub node is nothing", ""), False)
                Return False
            End If
            If _ID.Length = 0 Then

                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "The Hub ID is blank", ""), False)
                Return False
            End If
            If _ConnectionString.Length = 0 Then

                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "The connection string is blank", ""), False)
                Return False
            End If
            If _DefaultPortal IsNot Nothing Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "The portal already exists", ""), False)
                Return False
            End If

            Dim ndePortal As System.Xml.XmlElement
            Dim ndeSetting As System.Xml.XmlElement
            Dim sdr As SqlClient.SqlDataReader = Nothing
            Try
                ' An existing Portal element with id "-1" means the hub was already set up, so the
                ' user is asked to reload the hub rather than getting a second element.
                ndePortal = _ndeConfig.SelectSingleNode("Portal[@id='-1']")
                If ndePortal IsNot Nothing Then
                    RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "The portal already exists - reload hub.", ""), False)
                    Return False
                End If
                'get the portal if it exists already
                Dim dbPortal As beldaVan.Data.PortalDB
                Dim blnExist As Boolean = False
                Dim portalGUID As String
                dbPortal = New beldaVan.Data.PortalDB(_ConnectionString)
                ' Every row is read, so if several rows have IDPortal -1, the GUID from the last
                ' one is used.
                sdr = dbPortal.GetPortalSR(True)
                If sdr.HasRows Then
                    Do While sdr.Read
                        If sdr.Item("IDPortal") = -1 Then
                            blnExist = True
                            portalGUID = sdr.Item("ptGUID")
                        End If
                    Loop
                End If
                sdr.Close()
                'if the portal does not exist we need to create it
                If Not blnExist Then
                    ' When the table holds no row with IDPortal -1, a fresh GUID is generated and
                    ' a row is added under the alias "p_all".
                    Dim newGuid As Guid
                    Dim id As Integer
                    newGuid = Guid.NewGuid
                    portalGUID = newGuid.ToString
                    id = dbPortal.AddPortal("p_all", "All Portals", False, "", "All Portals", False, "", "", 1, 0, "", -1, -1, 0, 0, -1, 0, portalGUID)
                    If id <> -1 Then
                        dbPortal.DeletePortal(id)
                        RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Unable to make the default portal.  You will need to force the default portal.", ""), False)
                        Return False
                    End If
                End If

                ' The object is given the fixed names and alias, and the GUID either found in the
                ' table or just created, before its XML node exists.
                _DefaultPortal = New PortalMaster(-1, _ConnectionString, xmlDoc)
                _DefaultPortal.Parent = Me
                _DefaultPortal.Name = "All Portals"
                _DefaultPortal.PortalName = "All Portals"
                _DefaultPortal.Title = "All Portals"
                _DefaultPortal.PortalAlias = "p_all"
                _DefaultPortal.PortalGUID = portalGUID
                ' The new element gets id "-1" and enable "0", with an empty Settings child that
                ' becomes the portal's Settings. Its id then matches the "Portal[@id='-1']" lookup
                ' used by Load.
                ndePortal = xmlDoc.CreateElement("Portal")
                ndePortal.SetAttribute("id", -1)
                ndePortal.SetAttribute("enable", 0)
                _ndeConfig.AppendChild(ndePortal)

                ndeSetting = xmlDoc.CreateElement("Settings")
                ndePortal.AppendChild(ndeSetting)
                _DefaultPortal.Settings = ndeSetting
                _DefaultPortal.xmlDoc = xmlDoc
                _DefaultPortal.xmlFile = _xmlFile
                _DefaultPortal.xmlDefine = ndePortal
                _DefaultPortal.Load(ndePortal, -1, "")
                ' If the configuration load returns False, control falls past the Try, and the
                ' function returns the default False.
                If _DefaultPortal.Configuration.Load(_ConnectionString, -1, False) Then
                    Return True
                End If
            Catch exp As Exception
                ExceptionManager.Publish(exp)
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, Err.Description + " in config: " + _ID, ""), False)
                ' The reader opened for the portal query is closed here as well, in case the
                ' exception came before the normal Close.
                If sdr IsNot Nothing Then sdr.Close()
            End Try


        End Function
        ''' <summary>
        ''' Checks for a portal with this ID in the collection. -1 always gives False because the
        ''' default portal is kept outside the collection, and a missing ID also falls through to
        ''' False.
        ''' </summary>
        Public Function PortalExist(ByVal tPortalID As Integer) As Boolean
            Try
                If tPortalID <> -1 Then
                    If IsExist(tPortalID.ToString) Then
                        Return True
                    Else
                    End If
                Else
                End If
            Catch exp As Exception
                ExceptionManager.Publish(exp)
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, Err.Description + " in config: " + _ID, ""), False)
            End Try
        End Function
        ''' <summary>
        ''' Refuses the default portal with ID -1. For any other ID, the portal's Delete runs first;
        ''' its Portal element is removed only if that succeeds, and the portal is taken out of the
        ''' collection either way. An unknown ID is reported and returns the default False.
        ''' </summary>
        Public Function DeletePortal(ByVal tPortalID As Integer) As Boolean
            Dim ndePortal As System.Xml.XmlElement
            Try
                If tPortalID <> -1 Then
                    If IsExist(tPortalID.ToString) Then
                        If Me(tPortalID.ToString).Delete Then
                            'find and remove the config
                            ndePortal = _ndeConfig.SelectSingleNode("Portal[@id='" & tPortalID & "']")
                            If ndePortal IsNot Nothing Then
                                _ndeConfig.RemoveChild(ndePortal)
                            End If
                        End If
                        ' The result is that of the collection removal, so it can be True even
                        ' when the portal's own Delete failed and its XML element was left in
                        ' place.
                        Return Remove(tPortalID.ToString)
                    Else
                        RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Unable to locate portal for deletion:" & tPortalID, ""), False)
                    End If
                Else
                    RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Unable to delete the defualt portal - slect the specific portal", ""), False)
                    Return False
                End If
            Catch exp As Exception
                ExceptionManager.Publish(exp)
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, Err.Description + " in config: " + _ID, ""), False)
            End Try
        End Function
        ''' <summary>
        ''' Returns the new portal's database ID, or -1 when a precondition fails or an exception is
        ''' caught. It requires the default portal with its XML element, which CreateDefaultPortal
        ''' or Load provide. A name already in the collection returns that portal's ID. A name found
        ''' only in the database reuses that row's ID and GUID.
        ''' </summary>
        Public Function CreatePortal(ByVal PortalName As String, ByVal PortalTitle As String, ByVal PortalURL As String, ByVal IsDefault As Boolean, ByVal IsProtect As Boolean) As Integer
            Dim tPortal As PortalMaster
            Dim id As Integer = -1

            If _ndeConfig Is Nothing Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Hub node is nothing", ""), False)
                Return id
            End If
            If _ID.Length = 0 Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "The Hub ID is blank", ""), False)
                Return id
            End If
            If PortalName.Length = 0 Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "The Portal name is blank", ""), False)
                Return id
            End If
            If _DefaultPortal Is Nothing OrElse _DefaultPortal.xmlDefine Is Nothing Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "The Portal name is blank", ""), False)
                Return id
            End If
            If _ConnectionString.Length = 0 Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "The connection string is blank", ""), False)
                Return id
            End If
            Dim ndeNode As System.Xml.XmlElement
            Dim ndeSettings As System.Xml.XmlElement
            ' The match is an exact, case-sensitive comparison on PortalName, and the earlier
            ' portal's ID is returned instead of -1.
            For Each tPortal In Me
                If tPortal.PortalName = PortalName Then
                    RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "The portal already exists", ""), False)
                    Return tPortal.ID
                End If
            Next
            'insert the portal name
            Dim portalGUID As String = ""
            Dim blnExist As Boolean = False
            Dim dbPortal As beldaVan.Data.PortalDB
            Dim sdr As SqlClient.SqlDataReader = Nothing
            Dim newGuid As Guid
            Try
                dbPortal = New beldaVan.Data.PortalDB(_ConnectionString)
                sdr = dbPortal.GetPortalSR(True)
                'make if does not exist already.
                If sdr.HasRows Then
                    Do While sdr.Read
                        ' Every row is read, so if several rows share the PortalShort value, the
                        ' last one decides the ID and GUID that are used.
                        If sdr.Item("PortalShort") = PortalName Then
                            id = sdr.Item("IDPortal")
                            portalGUID = sdr.Item("ptGUID")
                            blnExist = True
                        End If
                    Loop
                End If
                sdr.Close()
                ' Only when no row matched is a new GUID made and a row inserted; the returned ID
                ' becomes the portal's key.
                If Not blnExist Then
                    'create new guid
                    newGuid = Guid.NewGuid
                    portalGUID = newGuid.ToString
                    'insert a new portal
                    id = dbPortal.AddPortal(PortalName, PortalTitle, True, PortalURL, PortalName, IsDefault, "", "", 1, Math.Abs(CInt(IsProtect)), "", -1, -1, 0, 0, -1, 0, portalGUID)

                End If
                tPortal = New PortalMaster(id, _ConnectionString, xmlDoc)
                tPortal.Parent = Me
                tPortal.PortalGUID = portalGUID
                ' An existing Portal element for this ID means the XML and the database were
                ' already linked. It is only reported, and the ID is still returned.
                ndeNode = _ndeConfig.SelectSingleNode("Portal[@id='" & id & "']")
                If ndeNode Is Nothing Then
                    ndeNode = xmlDoc.CreateElement("Portal")
                    ndeNode.SetAttribute("id", id)
                    ndeNode.SetAttribute("enable", 0)
                    _ndeConfig.AppendChild(ndeNode)
                    ndeSettings = xmlDoc.CreateElement("Settings")
                    ndeNode.AppendChild(ndeSettings)
                    tPortal.PortalName = PortalName
                    tPortal.PortalAlias = PortalName
                    tPortal.Title = PortalTitle
                    tPortal.LanguageID = -1
                    If PortalURL.StartsWith("http://") OrElse PortalURL.StartsWith("https://") Then
                        tPortal.MainURL = PortalURL
                    Else
                        tPortal.MainURL = "http://" & PortalURL
                    End If

                    tPortal.DefaultPortal = IsDefault
                    tPortal.AutoLogin = True
                    tPortal.IsProtect = IsProtect
                    tPortal.Settings = ndeSettings
                    tPortal.xmlDoc = xmlDoc
                    tPortal.xmlFile = _xmlFile
                    tPortal.xmlDefine = ndeNode
                    ' The portal joins the collection only if both its configuration and its XML
                    ' load succeed. Otherwise the element and the database row remain, but the ID
                    ' is still returned.
                    If tPortal.Configuration.Load(_ConnectionString, id, False) Then
                        If tPortal.Load(ndeNode, False) Then
                            tPortal._SaveDB = True
                            Add(tPortal, tPortal.ID.ToString)
                        Else
                            RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Failed to load new portal configuration.", ""), False)
                        End If
                    End If
                Else
                    RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "The portal already exists - reload hub.", ""), False)
                End If

            Catch exp As Exception
                ExceptionManager.Publish(exp)
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, Err.Description + " in config: " + _ID, ""), False)
                If sdr IsNot Nothing Then sdr.Close()
                ' Any exception closes the reader and returns -1, even if a database row was
                ' already added.
                Return -1
            End Try
            Return id
        End Function
        ''' <summary>
        ''' Sets up a brand-new hub on the given element. It clears the collection, writes the ID,
        ''' title and connection string, applies the default logging settings, adds a Settings
        ''' child, and then creates the task list and the default portal and saves. Each failure is
        ''' reported and makes the result False, but the later steps still run.
        ''' </summary>
        Friend Function Create(ByVal aHubID As String, ByVal aHubTitle As String, ByVal aConnectionString As String, ByVal aHubDirectory As String, ByRef aConfig As System.Xml.XmlElement) As Boolean
            Dim blnReturn As Boolean = True
            ' The collection is cleared before the element is checked, so a call with Nothing
            ' still leaves the hub with no portals.
            ResetCollection()
            If aConfig Is Nothing Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(aHubID, EventArgType.Message, EventLogEntryType.Error, "Node is nothing", ""), False)
                Return False
            End If
            _ndeConfig = aConfig
            _ID = aHubID
            _Title = aHubTitle
            _ConnectionString = aConnectionString
            _ndeConfig.SetAttribute("id", _ID)
            _ndeConfig.SetAttribute("title", _Title)
            _ndeConfig.SetAttribute("connectionstring", _ConnectionString)
            _HubDirectory = aHubDirectory
            _State = SettingState.OFF

            _License = ""
            ' New hubs log to the application base directory and the "beldaVan" event source, with
            ' every logging flag off and State OFF.
            _pathLog = System.AppDomain.CurrentDomain.BaseDirectory
            _eventLog = "beldaVan"
            _logDB = False
            _logFile = False
            _logEvent = False
            _IgnoreDB = False
            _logVerbose = False

            ' xmlDoc is used here without a check, so it must already be set. CreateTasklist
            ' checks it only afterwards.
            _xmlSetting = xmlDoc.CreateElement("Settings")
            _ndeConfig.AppendChild(_xmlSetting)
            ' CreateDefaultPortal needs the ID and connection string set above, so these steps
            ' must keep this order.
            If Not CreateTasklist() Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(aHubID, EventArgType.Message, EventLogEntryType.Error, "Failed to create task listing", ""), False)
                blnReturn = False
            End If

            If Not CreateDefaultPortal() Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(aHubID, EventArgType.Message, EventLogEntryType.Error, "Failed to default portal", ""), False)
                blnReturn = False
            End If

            ' This Save runs while _IsConfig still has its earlier value, so the task list is
            ' saved only if an earlier Load set configuration mode.
            If Not Me.Save Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(aHubID, EventArgType.Message, EventLogEntryType.Error, "Failed to save new configuration", ""), False)
                blnReturn = False
            End If

            _IsConfig = True
            Return blnReturn
        End Function
        ''' <summary>
        ''' Fills the hub from its element and then merges portals from the XML and the database.
        ''' IsConfig selects configuration mode, which edits and prunes the XML, rather than service
        ''' mode. It returns False at once if the hub is already enabled, if the element is missing,
        ''' or if id, connectionstring or hubdirectory is absent. Per-portal problems are only
        ''' reported, and the method still returns True.
        ''' </summary>
        Public Function Load(Optional ByVal IsConfig As Boolean = False) As Boolean
            _IsConfig = IsConfig

            ' An enabled hub is not reloaded. Because of this check, _Enable is always False when
            ' the state attribute is parsed below.
            If _Enable Then Return False
            If _ndeConfig Is Nothing Then Return False
            ' The collection is cleared before the required attributes are checked, so an early
            ' False return leaves the hub with no portals.
            ResetCollection()

            If _ndeConfig.HasAttribute("id") Then
                _ID = _ndeConfig.GetAttribute("id")
            Else
                Return False
            End If
            If _ndeConfig.HasAttribute("title") Then
                _Title = _ndeConfig.GetAttribute("title")
            Else
                _Title = "blank portal"
            End If

            If _ndeConfig.HasAttribute("connectionstring") Then
                _ConnectionString = _ndeConfig.GetAttribute("connectionstring")
            Else
                Return False
            End If

            If _ndeConfig.HasAttribute("hubdirectory") Then
                _HubDirectory = _ndeConfig.GetAttribute("hubdirectory")
            Else
                Return False
            End If

            Dim tdirectory As String
            ' For example, "C:\Hub" becomes "C:\Hub\", so the pending folder checked next is
            ' "C:\Hub\service\pending".
            tdirectory = _HubDirectory
            If Not tdirectory.EndsWith("\") Then
                tdirectory = tdirectory + "\"
            End If

            'see if pending upgrade files need to be moved.
            If System.IO.Directory.Exists(tdirectory & "service\pending") Then
                Dim astrfile As String()
                astrfile = System.IO.Directory.GetFiles(tdirectory & "service\pending")
                Dim strfile As String
                For Each strfile In astrfile
                    Try
                        ' Each pending file is copied over any file of the same name in the
                        ' service folder and then deleted. A file that fails is reported and left
                        ' where it is, and the loop moves on to the next file.
                        System.IO.File.Copy(strfile, tdirectory & "service\" & System.IO.Path.GetFileName(strfile), True)
                        System.IO.File.Delete(strfile)
                    Catch exp As Exception
                        RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "File is locked - manual moving may be required - or the service must be stopped before trying upgrade" & Chr(13) & tdirectory & "service\" & System.IO.Path.GetFileName(strfile), ""), False)
                    End Try
                Next

            End If

            If _ndeConfig.HasAttribute("state") Then
                Dim pattern As String
                pattern = _ndeConfig.GetAttribute("state").ToUpper

                ' The comparison ignores case because the value is uppercased first. "on" and
                ' "AUTO" both enable the hub, and any other text means OFF.
                If pattern = "ON" Then
                    _State = SettingState.ON
                    _Enable = True
                ElseIf pattern = "AUTO" Then
                    _State = SettingState.AUTO
                    _Enable = True

                Else
                    _State = SettingState.OFF
                End If
            Else
                _State = SettingState.OFF
            End If
            ' With no license attribute, the hub falls back to "DEMO".
            If _ndeConfig.HasAttribute("license") Then
                _License = _ndeConfig.GetAttribute("license")
            Else
                _License = "DEMO"
            End If

            If _ndeConfig.HasAttribute("logpath") Then
                _pathLog = _ndeConfig.GetAttribute("logpath")
                'see if the legacy file is being used
                If _pathLog.EndsWith(".xml") Then
                    'don't do anything - legacy
                ElseIf Not System.IO.Directory.Exists(_pathLog) Then
                    ' A path ending in ".xml" is kept as given. Any other path that is not an
                    ' existing directory is replaced with the application's base directory.
                    _pathLog = System.AppDomain.CurrentDomain.BaseDirectory
                End If
            Else
                _pathLog = System.AppDomain.CurrentDomain.BaseDirectory
            End If

            If _ndeConfig.HasAttribute("logevent") Then
                _eventLog = _ndeConfig.GetAttribute("logevent")
            Else
                _eventLog = "beldaVan"
            End If

            Dim strs As String()
            Dim strl As String

            _xmlSetting = _ndeConfig.SelectSingleNode("Settings")
            If _ndeConfig.HasAttribute("log") Then
                ' Tokens are matched case-insensitively but without trimming, so "db, file" sets
                ' only _logDB because " file" keeps its space. Listed tokens only switch flags on;
                ' a flag that is not listed keeps its current value.
                strs = _ndeConfig.GetAttribute("log").Split(",")
                For Each strl In strs
                    Select Case strl.ToLower
                        Case "db"
                            _logDB = True
                        Case "file"
                            _logFile = True
                        Case "event"
                            _logEvent = True
                    End Select
                Next
            Else
                _logDB = False
                _logFile = False
                _logEvent = False

            End If
            ' Only the exact text "1" counts as True, so "true" or "yes" leave the flag False.
            If _ndeConfig.HasAttribute("ignoredb") Then
                If _ndeConfig.GetAttribute("ignoredb") = "1" Then
                    _IgnoreDB = True
                Else
                    _IgnoreDB = False
                End If

            Else
                _IgnoreDB = False
            End If
            If _ndeConfig.HasAttribute("verbose") Then
                If _ndeConfig.GetAttribute("verbose") = "1" Then
                    _logVerbose = True
                Else
                    _logVerbose = False
                End If

            Else
                _logVerbose = False
            End If

            ' Configuration mode loads the task definitions by ID -1, and service mode loads them
            ' from the Tasks child. A failure is only reported and loading continues.
            If IsConfig Then
                If Not ReloadTasks(-1) Then
                    RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Unable to load task definitions in hub: " + _ID, ""), False)
                End If
            Else
                If Not ReloadTasks() Then
                    RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Unable to load task definitions in hub: " + _ID, ""), False)
                End If

            End If


            Dim cPortal As PortalMaster
            Dim ndePortal As System.Xml.XmlElement
            ' The default portal is rebuilt on every Load. It is kept outside the collection and
            ' is given the document and file path before its element is loaded.
            _DefaultPortal = New PortalMaster(-1, _ConnectionString, xmlDoc)
            _DefaultPortal.Parent = Me
            _DefaultPortal.xmlDoc = xmlDoc
            _DefaultPortal.xmlFile = _xmlFile
            ' A missing Portal element with id "-1" is created here with only an id attribute, so
            ' later Loads find it.
            ndePortal = _ndeConfig.SelectSingleNode("Portal[@id='-1']")
            If ndePortal Is Nothing Then
                ndePortal = xmlDoc.CreateElement("Portal")
                ndePortal.SetAttribute("id", -1)
                _ndeConfig.AppendChild(ndePortal)
            End If
            ' Failing to load the default portal is the only portal problem that makes Load return
            ' False.
            If Not _DefaultPortal.Load(ndePortal, -1, "") Then
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Unable to create default portal: " + _ID, ""), False)
                Return False
            End If

            ' These fixed values overwrite whatever the element held, so the default portal is
            ' always shown as the enabled "All Portals" with the alias "p_all".
            _DefaultPortal.IsProtect = False
            _DefaultPortal.MainURL = ""
            _DefaultPortal.PortalAlias = "p_all"
            _DefaultPortal.Description = ""
            _DefaultPortal.PortalName = "All Portals"
            _DefaultPortal.Title = "All Portals"
            _DefaultPortal.Enable = True
            ' In configuration mode the default portal's configuration is loaded with an empty
            ' connection string and ID -2.
            If IsConfig Then
                _DefaultPortal.Configuration.Load("", -2, False)
            End If
            'load existing....

            Dim dsPortals As DataSet
            Try
                Dim dbPortals As PortalDB = New PortalDB(_ConnectionString)
                ' If the portal table cannot be read, dsPortals stays Nothing. The XML portals are
                ' then added only when IgnoreDB is set, and the database merge below is skipped.
                dsPortals = dbPortals.GetPortalDS(True)
            Catch exp As Exception
                ExceptionManager.Publish(exp)
                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, Err.Description + " in config: " + _ID, ""), False)
                Err.Clear()
            End Try

            Dim Configuration As System.Xml.XmlElement
            ' Service mode first builds portals from the Portal elements. This runs only when the
            ' hub element has at least one child.
            If Not IsConfig AndAlso _ndeConfig.ChildNodes.Count <> 0 Then
                'reload the configurations dialogue
                For Each Configuration In _ndeConfig.SelectNodes("Portal")
                    Try
                        ' Only elements whose id is numeric and not -1 become portals. An id of -1
                        ' is skipped without a message, and a missing or non-numeric id is
                        ' reported.
                        If Configuration.HasAttribute("id") AndAlso IsNumeric(Configuration.GetAttribute("id")) AndAlso CType(Configuration.GetAttribute("id"), Integer) <> -1 Then
                            cPortal = New PortalMaster(CType(Configuration.GetAttribute("id"), Integer), _ConnectionString, xmlDoc)
                            If Not IsExist(Configuration.GetAttribute("id")) Then
                                ' Not binds tighter than And, and And tighter than OrElse, so this
                                ' reads as IgnoreDB OrElse (not IgnoreDB And a dataset was read).
                                ' In effect, portals from the XML are added when IgnoreDB is set
                                ' or the table was read.
                                If _IgnoreDB OrElse Not _IgnoreDB And Not IsNothing(dsPortals) Then
                                    cPortal.Parent = Me
                                    cPortal.xmlDoc = xmlDoc
                                    cPortal.xmlFile = _xmlFile
                                    If cPortal.Load(Configuration, False) Then
                                        Add(cPortal, cPortal.ID.ToString)
                                    Else
                                        cPortal = Nothing
                                    End If
                                Else
                                    'don't throw error in service run
                                    If Not IsNothing(dsPortals) Then
                                        RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Warning, "Duplicate portal defined, ID: " & CType(Configuration.GetAttribute("id"), Integer) & " in configuration: " + _ID, ""), False)
                                    End If
                                    cPortal = Nothing
                                End If
                            End If
                        ElseIf Configuration.HasAttribute("id") AndAlso IsNumeric(Configuration.GetAttribute("id")) Then

                        Else
                            RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Portal is missing id or not valid id in config: " + _ID, ""), False)


                        End If

                    Catch exp As Exception
                        ExceptionManager.Publish(exp)
                        RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, Err.Description + " in config: " + _ID, ""), False)
                    End Try

                Next
            End If

            'load existing....

            If Not IsNothing(dsPortals) AndAlso dsPortals.Tables(0).Rows.Count <> 0 Then
                ' The merge runs only when the table was read and has at least one row.
                Dim I As Integer

                Dim ndeSetting As System.Xml.XmlElement
                Dim drPortal As DataRow
                If IsConfig Then
                    Dim dvPortals As New DataView(dsPortals.Tables(0))
                    Dim iHits As Integer
                    If Not dvPortals Is Nothing Then
                        ' Elements with no matching row are collected first and removed
                        ' afterwards, so the node list is not changed while it is being walked.
                        Dim ndeStale As New System.Collections.Generic.List(Of System.Xml.XmlElement)
                        For Each Configuration In _ndeConfig.SelectNodes("Portal")

                            ' For an element with id "12" the filter is "IDPortal=12"; zero hits
                            ' marks it stale. This includes the "-1" element when the table has no
                            ' row for -1. The filter is cleared before the next element.
                            dvPortals.RowFilter = "IDPortal=" & Configuration.GetAttribute("id")
                            iHits = dvPortals.Count
                            If iHits = 0 Then
                                ndeStale.Add(Configuration)
                            End If
                            dvPortals.RowFilter = ""

                        Next
                        For Each Configuration In ndeStale
                            _ndeConfig.RemoveChild(Configuration)
                        Next
                    End If
                End If

                'end retrieval of config nodes
                For I = 0 To dsPortals.Tables(0).Rows.Count - 1
                    ' Each table row is read in order by its index.
                    drPortal = dsPortals.Tables(0).Rows.Item(I)
                    ' A row with IDPortal -1 belongs to the default portal, which was built above,
                    ' so it is skipped here.
                    If drPortal("IDPortal") <> -1 Then
                        'see if hte portal already exists
                        If IsExist(drPortal("IDPortal")) Then
                            ' A portal already added from the XML is reused, so the same ID never
                            ' appears twice in the collection.
                            cPortal = Me(drPortal("IDPortal"))
                        Else
                            cPortal = New PortalMaster(CType(drPortal("IDPortal"), Integer), _ConnectionString, xmlDoc)
                            cPortal.Parent = Me
                            Add(cPortal, cPortal.ID.ToString)
                        End If

                        ' Only configuration mode ties each portal to its own Portal element and
                        ' copies the row's columns onto it.
                        If Not IsConfig Then
                            cPortal.Load(ndePortal, True)
                        Else
                            ' A row without a matching element gets a new Portal element carrying
                            ' only its id.
                            ndeSetting = _ndeConfig.SelectSingleNode("Portal[@id='" & drPortal("IDPortal") & "']")
                            If ndeSetting Is Nothing Then
                                ndeSetting = xmlDoc.CreateElement("Portal")
                                ndeSetting.SetAttribute("id", drPortal("IDPortal"))

                                _ndeConfig.AppendChild(ndeSetting)
                            End If
                            If Not cPortal.Load(ndeSetting, drPortal("IDPortal")) Then
                                RaiseEvent VerboseEvent(Me, New HubEventArgs(_ID, EventArgType.Message, EventLogEntryType.Error, "Portal failed to load: " & drPortal("IDPortal"), ""), False)
                            End If
                            cPortal.xmlDoc = xmlDoc
                            cPortal.xmlFile = _xmlFile

                            ' The columns map to properties with different names:
                            ' AlwaysShowEditButton to AutoLogin, PortalShort to PortalName,
                            ' PortalName to Title, and Release to Enable. These conversions are
                            ' outside any Try, so a value that cannot convert ends Load with an
                            ' exception.
                            cPortal.DefaultPortal = drPortal("DefaultPortal")
                            cPortal.IsProtect = drPortal("IsProtect")
                            cPortal.AutoLogin = drPortal("AlwaysShowEditButton")
                            cPortal.MainURL = drPortal("MainURL")
                            cPortal.PortalAlias = drPortal("PortalAlias")
                            cPortal.Description = drPortal("Description")
                            cPortal.PortalName = drPortal("PortalShort")
                            cPortal.Title = drPortal("PortalName")

                            cPortal.Enable = drPortal("Release")

                            Try
                                ' A LanguageID that cannot convert, such as a database null, falls
                                ' back to -1.
                                cPortal.LanguageID = drPortal("LanguageID")
                            Catch exp As Exception
                                cPortal.LanguageID = -1
                            End Try

                            cPortal.Configuration.Load(_ConnectionString, drPortal("IDPortal"), False)
                        End If
                    End If
                Next
            End If

            ' True is returned even when individual portals failed to load or were only reported.
            Return True
        End Function


        ''' <summary>
        ''' Looks a portal up by its key text, such as "12", and returns Nothing for an unknown key
        ''' or when any exception occurs. The default portal is never returned, because it is not in
        ''' the collection.
        ''' </summary>
        <System.ComponentModel.BrowsableAttribute(False)> _
        Default ReadOnly Property Portals(ByVal EnumValue As String) As PortalMaster
            Get
                Try
                    Dim edPortal As PortalMaster
                    If _Value.ContainsKey(EnumValue) Then
                        edPortal = _Items.Item(EnumValue)
                        Return edPortal
                    Else
                        Return Nothing
                    End If
                Catch exp As Exception
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' This only marks states and returns Stopping; it does not wait for any pipe to exit.
        ''' Portals already at ExitNow are left unchanged.
        ''' </summary>
        ''' <summary>
        ''' The portal with this ID (a number or its text), or Nothing.
        ''' </summary>
        Friend Function PortalFromID(ByVal PortalID As Object) As PortalMaster
            Return Portals(CStr(PortalID))
        End Function

        ''' <summary>
        ''' Leaves _ForceExit True, so every later call to SendEndHub reports ExitNow and the
        ''' verbose relays force a cancel. The default portal is held outside the collection and is
        ''' not marked here.
        ''' </summary>
        Public Function StopAll() As StateMachineState

            _ForceExit = True
            Dim tPortal As PortalMaster
            For Each tPortal In Me
                If tPortal.PipeState <> PipeMasterState.ExitNow Then
                    tPortal.PipeState = PipeMasterState.ExitNow
                End If
            Next
            _HubState = HubMasterState.ExitNow

            Return StateMachineState.Stopping
        End Function
        ''' <summary>
        ''' Marks one collected portal ExitNow and returns True. An unknown ID falls through to the
        ''' default False.
        ''' </summary>
        Public Function PortalStop(ByVal PortalID As Integer) As Boolean
            If IsExist(PortalID.ToString, True) Then
                CType(_Items.Item(_Value.Item(PortalID)), PortalMaster).PipeState = PipeMasterState.ExitNow
                Return True
            Else

            End If
        End Function
        ''' <summary>
        ''' Enables a portal only if its pipe is Ready and it is currently disabled. The ID -1, an
        ''' unknown ID or any other state returns the default False without changing anything.
        ''' </summary>
        Public Function PortalStart(ByVal PortalID As Integer) As Boolean
            If PortalID = -1 Then
                Exit Function
            End If

            If IsExist(PortalID.ToString, True) Then
                If CType(_Items.Item(_Value.Item(PortalID)), PortalMaster).PipeState = PipeMasterState.Ready And Not CType(_Items.Item(_Value.Item(PortalID)), PortalMaster).Enable Then
                    CType(_Items.Item(_Value.Item(PortalID)), PortalMaster).Enable = True
                    Return True
                Else

                End If
            Else

            End If
        End Function

        ''' <summary>
        ''' Marks the hub NotReady before telling listeners that a run has started.
        ''' </summary>
        Friend Sub SendStartHub(ByVal sender As Object)
            _HubState = HubMasterState.NotReady
            RaiseEvent StartHub(sender)
        End Sub
        ''' <summary>
        ''' After a forced stop the hub ends as ExitNow, otherwise as Ready, so a forced stop stays
        ''' visible until ResetState or ForceExit is set to False.
        ''' </summary>
        Friend Sub SendEndHub(ByVal sender As Object)
            If _ForceExit Then
                _HubState = HubMasterState.ExitNow
            Else
                _HubState = HubMasterState.Ready
            End If
            RaiseEvent EndHub(sender)
        End Sub
        ''' <summary>
        ''' e must be HubEventArgs, or the cast throws. After the listeners have run, a forced exit
        ''' sets CancelOperation to True whatever they chose.
        ''' </summary>
        Friend Sub SendTaskVerbose(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
            CType(e, HubEventArgs).HubID = _ID
            RaiseEvent VerboseEvent(sender, e, CancelOperation)
            If _ForceExit Then CancelOperation = True
        End Sub
        ''' <summary>
        ''' As with SendTaskVerbose, e must be HubEventArgs. Here the listeners' choice of
        ''' CancelOperation is returned unchanged.
        ''' </summary>
        Friend Sub SendHubError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
            CType(e, HubEventArgs).HubID = _ID
            RaiseEvent HubError(sender, e, CancelOperation)

        End Sub
        ''' <summary>
        ''' Progress messages pass through without the hub ID being added.
        ''' </summary>
        Friend Sub SendProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub
        Friend Sub SendTotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent TotalProgressEvent(sender, aMessage, Record, Total)

        End Sub

        ''' <summary>
        ''' The default portal's progress is raised as the hub's own, with the original sender kept.
        ''' </summary>
        Private Sub _DefaultPortal_ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles _DefaultPortal.ProgressEvent
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub

        ''' <summary>
        ''' Relays the default portal's verbose messages with this hub's ID written in, and forces a
        ''' cancel after a forced exit, in the same way as SendTaskVerbose.
        ''' </summary>
        Private Sub _DefaultPortal_VerboseEvent(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean) Handles _DefaultPortal.VerboseEvent
            CType(e, HubEventArgs).HubID = _ID
            RaiseEvent VerboseEvent(sender, e, CancelOperation)
            If _ForceExit Then CancelOperation = True

        End Sub

        ''' <summary>
        ''' Default-portal errors become HubError events with this hub's ID. The cast requires
        ''' HubEventArgs.
        ''' </summary>
        Private Sub _DefaultPortal_PortalError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean) Handles _DefaultPortal.PortalError
            CType(e, HubEventArgs).HubID = _ID
            RaiseEvent HubError(sender, e, CancelOperation)

        End Sub

        Private Sub _DefaultPortal_TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles _DefaultPortal.TotalProgressEvent
            RaiseEvent TotalProgressEvent(sender, aMessage, Record, Total)
        End Sub

    End Class

End Namespace
