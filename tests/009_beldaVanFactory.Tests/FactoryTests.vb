Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports beldaVan.Factory
Imports beldaVan.Factory.Task
Imports Ralnorix.StateCoder
Imports Xunit

Public Class FactoryTests

    Private Const TaskXml As String = "<root><Hubs><Hub id=""h1""><Tasks>" &
        "<Task id=""101"" title=""Mail"" timeinterval=""0,0,5,0""><Assembly name=""beldaVan.Service.GeneralTask"" version=""1.0.0.0"">" &
        "<Class name=""beldaVan.Service.GeneralTask.Message.MailMessages"" type=""50""><Settings /></Class></Assembly></Task>" &
        "<Task id=""7"" title=""Gone""><Assembly name=""beldaVan.Service.GeneralTask"" version=""1.0.0.0"">" &
        "<Class name=""beldaVan.Service.GeneralTask.Message.NoSuchTask"" type=""50"" /></Assembly></Task>" &
        "</Tasks></Hub></Hubs></root>"

    Private Shared Function NewSettingsFile(ByVal content As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "bv009_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim file As String = Path.Combine(dir, "settings.xml")
        IO.File.WriteAllText(file, content)
        Return file
    End Function

    Private Shared Function LoadTasks() As Tasklist
        Dim doc As New XmlDocument
        doc.LoadXml(TaskXml)
        Dim list As New Tasklist(doc, "", "Data Source=127.0.0.1", "h1")
        Assert.True(list.Load(CType(doc.SelectSingleNode("//Tasks"), XmlElement)))
        Return list
    End Function

    Private Shared Function MailTask() As ITaskable
        Dim list As Tasklist = LoadTasks()
        Dim task As ITaskable = list("101").CreateTask("")
        task.ConnectionString = "Data Source=127.0.0.1"
        Assert.True(task.Prep(CType(list.xmlDoc.SelectSingleNode("//Task[@id='101']"), XmlElement), False))
        Return task
    End Function

    ' A state machine's constructor runs the licence check, which refuses here; the machines are
    ' made without it so that their states can be driven one step at a time.
    Private Shared Function Machine(Of T)() As T
        Dim m As Object = FormatterServices.GetUninitializedObject(GetType(T))
        m.ResetCollection()
        Return CType(m, T)
    End Function

    Private Shared Function StateOf(ByVal typeName As String, ByVal m As StateMachineBase) As State
        Dim s As State = CType(Activator.CreateInstance(GetType(TaskMaster).Assembly.GetType(typeName, True), True), State)
        GetType(State).GetMethod("SetMachine", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(s, New Object() {m})
        Return s
    End Function

    Private Shared Function TaskMachine(ByVal task As ITaskable) As TaskMaster
        Dim tm As TaskMaster = Machine(Of TaskMaster)()
        tm.ChildState = New Hashtable
        tm.Task = task
        Return tm
    End Function

    Private Shared Function PortalMachine(ByVal id As Integer, ByVal task As TaskMaster) As Portal.PortalMaster
        Dim pm As Portal.PortalMaster = Machine(Of Portal.PortalMaster)()
        GetType(Portal.PortalMaster).GetField("_PortalID", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(pm, id)
        pm.Enable = True
        pm.AddTask(task)
        Return pm
    End Function

    <Fact>
    Public Sub FactoryLoadsSavesAndReloadsTheSettingsFile()
        Dim file As String = NewSettingsFile("<root name=""Main""><Sites><localhost port=""8080"" portalid=""3"" mobile=""0"" /></Sites><Hubs /></root>")
        Dim factory As New PortalFactory

        Assert.Equal(HubStartup.AllSuccess, factory.Load(file))
        Assert.True(IO.File.Exists(file & ".bak"))
        Assert.Equal("Main", factory.Name)
        factory.Name = "Renamed"
        Assert.True(factory.Save())

        Dim reloaded As New PortalFactory
        Assert.Equal(HubStartup.Success, reloaded.Load(file))
        Assert.Equal("Renamed", reloaded.Name)
        Assert.Equal(3, reloaded.SiteListings("localhost:8080:False").PortalID)
    End Sub

    <Fact>
    Public Sub SettingsFileWithoutAHubsNodeLoadsAndGetsOne()
        Dim file As String = NewSettingsFile("<root name=""Main""><Sites /></root>")
        Dim factory As New PortalFactory

        Assert.Equal(HubStartup.AllSuccess, factory.Load(file))
        Assert.True(factory.Save())
        Assert.Contains("<Hubs", IO.File.ReadAllText(file))
    End Sub

    <Fact>
    Public Sub CreatedSettingsFileIsRestoredFromItsBackupWhenEmptied()
        Dim file As String = NewSettingsFile("")
        Assert.Equal(HubStartup.CreateSuccess, New PortalFactory().Create(file))
        Assert.Equal(HubStartup.AllSuccess, New PortalFactory().Load(file))
        IO.File.WriteAllText(file, "")

        Assert.Equal(HubStartup.AllSuccess, New PortalFactory().Load(file))
        Assert.Contains("<Hubs", IO.File.ReadAllText(file))
    End Sub

    <Fact>
    Public Sub HubIsRefusedWithoutALicence()
        Dim file As String = NewSettingsFile("<root><Sites /><Hubs><Hub id=""h1"" connectionstring=""Data Source=127.0.0.1"" hubdirectory=""" & Path.GetTempPath() & """ /></Hubs></root>")
        Dim factory As New PortalFactory
        Dim errors As New List(Of String)
        AddHandler factory.HubError, Sub(sender As Object, e As IEventable, ByRef cancel As Boolean) errors.Add(e.aMessage)

        Assert.Equal(HubStartup.Partial, factory.Load(file))
        Assert.Equal(0, factory.HubListings.Count)
        Assert.NotEmpty(errors)
    End Sub

    <Fact>
    Public Sub HubLogsItsEventsToTheEventLogAndADayFile()
        Dim logDir As String = Path.GetDirectoryName(NewSettingsFile(""))
        Dim hub As Hub.HubMaster = Machine(Of Hub.HubMaster)()
        GetType(Hub.HubMaster).GetField("_ID", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(hub, "h1")
        hub.pathLog = logDir
        hub.eventLog = "beldaVanTest"
        hub.logFile = True
        hub.logEvent = True
        hub.logVerbose = True
        Dim hubs As New HubList(New XmlDocument, "")
        hubs.Add(hub, "h1")
        Dim errors As New List(Of String)
        AddHandler hubs.VerboseEvent, Sub(sender As Object, e As IEventable, ByRef cancel As Boolean) errors.Add(e.aMessage)

        ' What a hub's VerboseEvent hands to the list.
        GetType(HubList).GetMethod("SendTaskVerbose", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(hubs,
            New Object() {hub, New Hub.HubEventArgs("h1", beldaVan.Core.EventArgType.Message, EventLogEntryType.Information, "Portal started", ""), False})

        Assert.Empty(errors)
        Dim dayFile As String = Path.Combine(logDir, "h1", CStr(Now.Month), Now.Year & Now.Day & ".xml")
        Dim log As New XmlDocument
        log.Load(dayFile)
        Assert.Equal("Portal started", log.SelectSingleNode("/Hubs/beldaVanTest/Message").InnerText)
    End Sub

    <Fact>
    Public Sub TaskDefinitionCreatesAGeneralTaskAndRunsIt()
        Dim task As ITaskable = MailTask()
        Dim messages As New List(Of String)
        Dim ended As ITaskable.TaskResult = ITaskable.TaskResult.taskError
        AddHandler task.Message, Sub(r As EventLogEntryType, m As String, ByRef cancel As Boolean) messages.Add(m)
        AddHandler task.EndTask, Sub(r As ITaskable.TaskResult) ended = r

        Assert.IsType(Of beldaVan.Service.GeneralTask.Message.MailMessages)(task)
        Assert.True(task.Validate(Now))
        Assert.Equal(ITaskable.TaskResult.taskSuccess, task.Execute())

        Assert.Equal(New String() {"An example MailMessages message"}, messages)
        Assert.Equal(ITaskable.TaskResult.taskSuccess, ended)
        ' It ran now, so with its five-minute interval it is not due again until then.
        Assert.False(task.Validate(Now.AddMinutes(4)))
        Assert.True(task.Validate(Now.AddMinutes(6)))
    End Sub

    <Fact>
    Public Sub TaskListSkipsCommentsAndTakesNothingFromThePreviousTask()
        Dim doc As New XmlDocument
        doc.LoadXml("<root><Hubs><Hub id=""h1""><Tasks><!-- mail tasks -->" &
            "<Task id=""101"" title=""Mail""><Assembly name=""beldaVan.Service.GeneralTask"" version=""1.0.0.0"">" &
            "<Class name=""beldaVan.Service.GeneralTask.Message.MailMessages"" type=""50"" /></Assembly></Task>" &
            "<Task id=""8""><Assembly name=""beldaVan.Service.GeneralTask"" version=""1.0.0.0""><Class type=""50"" /></Assembly></Task>" &
            "</Tasks></Hub></Hubs></root>")
        Dim list As New Tasklist(doc, "", "Data Source=127.0.0.1", "h1")

        Assert.True(list.Load(CType(doc.SelectSingleNode("//Tasks"), XmlElement)))
        Assert.Equal("", list("8").Title)
        Assert.Equal("", list("8").ClassName)
    End Sub

    <Fact>
    Public Sub MissingTaskClassGivesANotFoundTask()
        Dim def As TaskDefinition = LoadTasks()("7")

        Assert.Equal(TaskDefStatus.defFailed, def.Status)
        Dim task As ITaskable = def.CreateTask("")
        Assert.IsType(Of BlankTask)(task)
        Assert.Equal(ITaskable.TaskStatus.NotFound, task.Status)
        Assert.Equal(7, task.ID)
    End Sub

    <Fact>
    Public Sub TaskStatesRunTheTaskAndReportItsEnd()
        Dim tm As TaskMaster = TaskMachine(MailTask())
        Dim verbose As New List(Of String)
        Dim result As TaskMasterStatus = TaskMasterStatus.Unknown
        AddHandler tm.VerboseEvent, Sub(sender As Object, e As IEventable, ByRef cancel As Boolean) verbose.Add(e.aMessage)
        AddHandler tm.EndTask, Sub(sender As Object, r As TaskMasterStatus) result = r

        Dim inProcess As State = StateOf("beldaVan.Factory.Task.InProcess", tm)
        inProcess.EnterState()
        inProcess.MessageReceived(True, Nothing)
        Assert.Equal(TaskMasterStatus.Success, tm.TaskStatus)
        Assert.Equal(TaskMasterState.NotReady, tm.TaskState)
        Assert.Contains("An example MailMessages message", verbose)
        Assert.Contains("Task finished successfully", verbose)

        StateOf("beldaVan.Factory.Task.Finished", tm).EnterState()
        Assert.Equal(TaskMasterStatus.Success, result)
        Assert.Equal(TaskMasterState.Ready, tm.TaskState)
        Assert.Equal(TaskMasterStatus.Unknown, tm.TaskStatus)
    End Sub

    <Fact>
    Public Sub ChildStateStartsADueChild()
        Dim parent As TaskMaster = TaskMachine(MailTask())
        Dim child As TaskMaster = TaskMachine(MailTask())
        parent.AddTask(child)

        StateOf("beldaVan.Factory.Task.ChildProcess", parent).MessageReceived(True, Nothing)

        Assert.True(parent.ChildState.ContainsKey(101))
        Assert.Equal(TaskMasterStatus.Starting, child.TaskStatus)
    End Sub

    <Fact>
    Public Sub PortalStatesStartTheirTasks()
        Dim child As TaskMaster = TaskMachine(MailTask())
        Dim pm As Portal.PortalMaster = PortalMachine(5, child)
        Dim started, ended As Boolean
        AddHandler pm.StartPipe, Sub(sender As Object) started = True
        AddHandler pm.EndPipe, Sub(sender As Object) ended = True

        Dim portalState As State = StateOf("beldaVan.Factory.Portal.Portal", pm)
        portalState.EnterState()
        Assert.True(started)
        Assert.Equal(PipeMasterState.NotReady, pm.PipeState)

        portalState.MessageReceived(True, Nothing)
        Assert.Equal(TaskMasterState.NotReady, child.TaskState)
        Assert.Same(pm, child.Parent)
        Assert.Equal(TaskMasterStatus.Starting, child.TaskStatus)

        StateOf("beldaVan.Factory.Portal.Finished", pm).EnterState()
        Assert.True(ended)
    End Sub

    <Fact>
    Public Sub HubStatesStartTheirPortalsAndEnd()
        Dim pm As Portal.PortalMaster = PortalMachine(5, TaskMachine(MailTask()))
        Dim hub As Hub.HubMaster = Machine(Of Hub.HubMaster)()
        hub.Add(pm, "5")
        Dim started, ended As Boolean
        AddHandler hub.StartHub, Sub(sender As Object) started = True
        AddHandler hub.EndHub, Sub(sender As Object) ended = True

        Dim hubState As State = StateOf("beldaVan.Factory.Hub.Hub", hub)
        hubState.EnterState()
        Assert.True(started)
        Assert.Equal(HubMasterState.NotReady, hub.HubState)

        hubState.MessageReceived(True, Nothing)
        Assert.Equal(PipeMasterState.NotReady, pm.PipeState)
        Assert.Same(hub, pm.Parent)

        StateOf("beldaVan.Factory.Hub.Finished", hub).EnterState()
        Assert.True(ended)
        Assert.Equal(HubMasterState.Ready, hub.HubState)
        Assert.Equal(HubMasterState.ExitNow, hub.FinalState)
    End Sub

    <Fact>
    Public Sub ConfigurationListForwardsTheErrorsOfTheRoleListItLoads()
        Dim list As New Configuration.ConfigurationList("Data Source=127.0.0.1", 5)
        Dim senders As New List(Of Object)
        AddHandler list.ConfigError, Sub(sender As Object, e As IEventable) senders.Add(sender)

        ' Without a licence the role list's own load fails and reports it; Load makes a new role
        ' list, whose report must reach the list's listeners too.
        Assert.False(list.Load())
        Assert.Contains(senders, Function(sender) sender Is list.RoleList)
    End Sub
End Class
