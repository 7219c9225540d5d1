' Keeps a list of service configuration files as value names under a machine registry key, shows
' them in a grid and a drop-down, and loads the chosen file into a portal factory. After a
' successful load, the factory's hub list is copied into a check-box tree of hubs, portals and
' nested tasks, and each node's Tag holds the object behind it. Checking or selecting a node
' raises PipelineState, ConfigState or ElementSelect for the host form. Factory events go to the
' Parent form's event log, caption bar and progress panels, so Parent must be assigned before a
' service is loaded. The form's Load event runs LoadConfigs to fill the list from the registry.
Imports beldaVan.Factory
Imports Xceed.SmartUI
Imports Xceed.SmartUI.Painters
Imports beldaVan.Service.[Interface].Controls
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class ServiceView
    ''' <summary>
    ''' Raised by CheckedChanged for portal nodes only, with the ID of the hub node above the portal
    ''' and the portal's own ID.
    ''' </summary>
    Public Event PipelineState(ByVal HubID As String, ByVal PortalID As Int32, ByVal Enable As Boolean)
    ''' <summary>
    ''' Raised for the root and hub nodes. Enable is ByRef, and CheckedChanged passes the Checked
    ''' property, so Visual Basic copies a listener's change to Enable back into the check box after
    ''' the event returns.
    ''' </summary>
    Public Event ConfigState(ByVal HubID As String, ByRef Enable As Boolean)
    ''' <summary>
    ''' Raised by SelectedChanged with the node's Tag, or with Nothing for the root node. Each
    ''' caller passes an expression rather than a variable, so a listener that reassigns e changes
    ''' only a temporary copy.
    ''' </summary>
    Public Event ElementSelect(ByRef e As Object)

    ''' <summary>
    ''' Declared WithEvents, so each new factory that LoadService assigns gets the EndHub, StartHub,
    ''' VerboseEvent, HubError and progress handlers below, and the previous instance loses them.
    ''' </summary>
    Private WithEvents theService As beldaVan.Factory.PortalFactory
    Public Property ServiceRunning() As Boolean
    ''' <summary>
    ''' Holds one "Config" table keyed by location, built again on every BuildSiteDS call and bound
    ''' to grdConfig by LoadConfigs.
    ''' </summary>
    Private aDS As DataSet
    ''' <summary>
    ''' Shared registry key handle. LoadRegistry, btnAdd_Click and btnDelete_Click each close the
    ''' previous handle before opening a new one, and grdConfig_UpdatingRecord writes through
    ''' whichever handle is open.
    ''' </summary>
    Private rkL As Microsoft.Win32.RegistryKey
    Private rkFilePath() As String
    Private aFilePath As String
    ''' <summary>
    ''' Maps each registered configuration path (a registry value name) to its stored display name.
    ''' An empty display name means the file name is shown instead.
    ''' </summary>
    Private aHash As New Hashtable

    ''' <summary>
    ''' Set by the owning form. LoadService, SetServiceState and every factory handler dereference
    ''' it with no check for Nothing.
    ''' </summary>
    Friend Parent As Master
    Private blnLoadingPortal As Boolean = False
    Public AppSettings As Xml.XmlElement

    Public Sub New()
        MyBase.New()

        ' The licence key is assigned before InitializeComponent, which creates the form's
        ' controls.
        Xceed.SmartUI.Licenser.LicenseKey = "XXXXX-XXXXX-XXXXX-XXXX"
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub
    ''' <summary>
    ''' Chains to the parameterless constructor first, so the designer controls exist before the
    ''' settings element is stored. The element is kept only as a reference and is not read in this
    ''' class.
    ''' </summary>
    Public Sub New(ByRef xmlSettings As Xml.XmlElement)
        Me.New()
        AppSettings = xmlSettings
    End Sub

    ''' <summary>
    ''' Returns True only when the whole tree is built. If anything throws, the error is published,
    ''' the tree is left part-filled, and the function falls through to its implicit False.
    ''' </summary>
    Public Function LoadPortals(ByRef HubList As beldaVan.Factory.HubList) As Boolean
        Dim aHub As Factory.Hub.HubMaster
        Dim aTask As Task.TaskMaster
        Dim aPortal As Portal.PortalMaster
        blnLoadingPortal = True
        Try
            ' Setting this can raise chkVerbose_CheckedChanged. Because LoadService has already
            ' assigned theService, that handler writes the same value back to the hub list.
            chkVerbose.Checked = HubList.Verbose
            trvPortals.Items.Clear()

            ' The label shows the hub count, for example "Hubs (3)" for three hubs. The root
            ' node's Tag is set to the HubList only after every hub has been added.
            Dim HubList_Level As New Xceed.SmartUI.Controls.TreeView.Node("Hubs (" & HubList.Count & ")")
            For Each aHub In HubList
                Dim Hub_Level As New beldaVan.Service.[Interface].Controls.CheckBox(aHub.Title)
                AddHandler Hub_Level.CheckedChanged, AddressOf CheckedChanged
                AddHandler Hub_Level.SelectedChanged, AddressOf SelectedChanged
                For Each aPortal In aHub
                    ' Records the IDs of the portal's own tasks so that default-portal tasks with
                    ' the same ID are skipped later. Hashtable.Add throws on a duplicate, so two
                    ' tasks with one ID in a portal abort the whole load.
                    Dim PortalTasks As New Hashtable
                    Dim Portal_Level As New beldaVan.Service.[Interface].Controls.CheckBox("Portal  (" & aPortal.ID & ")")
                    AddHandler Portal_Level.CheckedChanged, AddressOf CheckedChanged
                    AddHandler Portal_Level.SelectedChanged, AddressOf SelectedChanged
                    ' Tag is assigned before Checked so that a CheckedChanged raised by the
                    ' assignment finds the node's type through Tag.
                    Portal_Level.Tag = aPortal
                    Portal_Level.Checked = (aPortal.Enable)
                    For Each aTask In aPortal
                        PortalTasks.Add(aTask.Task.ID, 0)
                        Dim Task_Level As New beldaVan.Service.[Interface].Controls.CheckBox(aTask.Task.Title & " (" & aTask.Task.ID & ")")
                        AddHandler Task_Level.CheckedChanged, AddressOf CheckedChanged
                        AddHandler Task_Level.SelectedChanged, AddressOf SelectedChanged
                        Task_Level.Tag = aTask
                        ' Tasks whose status is Temporary are shown in gray but are otherwise
                        ' treated like any other task.
                        If aTask.Task.Status = System.Enums.ObjectStatus.Temporary Then Task_Level.ForeColor = Color.Gray
                        Task_Level.Checked = aTask.Task.Enable
                        ' Builds the task's sub-tasks, however deeply nested, under this node
                        ' before the node is attached to its portal.
                        AddTasks(aTask, Task_Level)
                        Portal_Level.Items.Add(Task_Level)
                    Next
                    Hub_Level.Items.Add(Portal_Level)
                    ' Merges the hub's default-portal tasks into each portal. For example, if a
                    ' portal has tasks 1 and 2 and the default portal has 2 and 3, only task 3 is
                    ' appended, after the portal's own tasks.
                    If (Not aHub.DefaultPortal Is Nothing) Then
                        For Each aTask In aHub.DefaultPortal
                            If Not PortalTasks.ContainsKey(aTask.Task.ID) Then
                                Dim Task_Level As New beldaVan.Service.[Interface].Controls.CheckBox(aTask.Task.Title & " (" & aTask.Task.ID & ")")
                                AddHandler Task_Level.CheckedChanged, AddressOf CheckedChanged
                                AddHandler Task_Level.SelectedChanged, AddressOf SelectedChanged
                                Task_Level.Tag = aTask
                                If aTask.Task.Status = System.Enums.ObjectStatus.Temporary Then Task_Level.ForeColor = Color.Gray
                                Task_Level.Checked = aTask.Task.Enable
                                AddTasks(aTask, Task_Level)
                                Portal_Level.Items.Add(Task_Level)
                            End If

                        Next
                    End If
                Next
                ' The hub's Tag and Checked are set after its portals are attached, so a
                ' CheckedChanged from this assignment sees the complete subtree.
                Hub_Level.Tag = aHub
                Hub_Level.Checked = aHub.Enable
                HubList_Level.Items.Add(Hub_Level)
            Next
            HubList_Level.Tag = HubList
            trvPortals.Items.Add(HubList_Level)
            ' The loading flag is cleared on both the success path and the failure path.
            blnLoadingPortal = False
            Return True
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
            blnLoadingPortal = False
        End Try
    End Function

    ''' <summary>
    ''' Recursively mirrors a task's child tasks into nested check boxes with the same title, ID,
    ''' enable and gray rules as the top-level tasks. These nodes have no CheckedChanged or
    ''' SelectedChanged handlers attached, so changing them raises none of this view's events.
    ''' </summary>
    Private Sub AddTasks(ByRef tmTasks As beldaVan.Factory.Task.TaskMaster, ByVal ndeTasks As beldaVan.Service.[Interface].Controls.CheckBox)
        For Each atm As Task.TaskMaster In tmTasks
            Dim ndeTask As New beldaVan.Service.[Interface].Controls.CheckBox(atm.Task.Title & " (" & atm.Task.ID & ")")
            ndeTask.Tag = atm
            ndeTask.Checked = atm.Task.Enable
            If atm.Task.Status = System.Enums.ObjectStatus.Temporary Then ndeTask.ForeColor = Color.Gray
            AddTasks(atm, ndeTask)
            ndeTasks.Items.Add(ndeTask)
        Next
    End Sub
    ''' <summary>
    ''' Routes a check change by the exact runtime type of the node's Tag; a subclass of any listed
    ''' type matches no branch. A node whose Tag is Nothing throws inside the Try, and the error is
    ''' published.
    ''' </summary>
    Private Sub CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim aCheckBox As beldaVan.Service.[Interface].Controls.CheckBox
        If Not TypeOf sender Is beldaVan.Service.[Interface].Controls.CheckBox Then Exit Sub
        aCheckBox = sender
        Try
            If aCheckBox.Tag.GetType Is GetType(HubList) Then
                ' The root node raises ConfigState with an empty hub ID.
                RaiseEvent ConfigState("", aCheckBox.Checked)
            ElseIf aCheckBox.Tag.GetType Is GetType(Factory.Hub.HubMaster) Then
                RaiseEvent ConfigState(DirectCast(aCheckBox.Tag, Factory.Hub.HubMaster).ID, aCheckBox.Checked)
            ElseIf aCheckBox.Tag.GetType Is GetType(Portal.PortalMaster) Then
                ' The hub ID is read from the parent node's Tag, which relies on LoadPortals
                ' placing each portal node directly under its hub node.
                RaiseEvent PipelineState(DirectCast(aCheckBox.ParentItem.Tag, Factory.Hub.HubMaster).ID, _
                     DirectCast(aCheckBox.Tag, Portal.PortalMaster).ID, aCheckBox.Checked)
            ElseIf aCheckBox.Tag.GetType Is GetType(beldaVan.Factory.Task.TaskMaster) Then
            End If

        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same exact-type dispatch as CheckedChanged but raises ElementSelect for every node
    ''' kind, including task nodes.
    ''' </summary>
    Private Sub SelectedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim aCheckBox As beldaVan.Service.[Interface].Controls.CheckBox
        If Not TypeOf sender Is beldaVan.Service.[Interface].Controls.CheckBox Then Exit Sub
        aCheckBox = sender
        Try
            If aCheckBox.Tag.GetType Is GetType(HubList) Then
                RaiseEvent ElementSelect(Nothing)
            ElseIf aCheckBox.Tag.GetType Is GetType(Factory.Hub.HubMaster) Then
                RaiseEvent ElementSelect(CType(aCheckBox.Tag, Factory.Hub.HubMaster))
            ElseIf aCheckBox.Tag.GetType Is GetType(Portal.PortalMaster) Then
                RaiseEvent ElementSelect(CType(aCheckBox.Tag, Portal.PortalMaster))
            ElseIf aCheckBox.Tag.GetType Is GetType(beldaVan.Factory.Task.TaskMaster) Then
                RaiseEvent ElementSelect(CType(aCheckBox.Tag, beldaVan.Factory.Task.TaskMaster))
            End If
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

#Region "Service Configuration Listing and Changes"

    ''' <summary>
    ''' Opens the service key under HKEY_LOCAL_MACHINE, creating it if it is absent, and copies each
    ''' value name and its data into aHash. A value with no data is read as an empty string.
    ''' </summary>
    Public Sub LoadRegistry()

        Try
            If Not rkL Is Nothing Then rkL.Close()
            rkL = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\\PriteLix\beldaVan\Service")
            rkFilePath = rkL.GetValueNames
            ' aHash is cleared only after the key opens, so a registry failure leaves the
            ' previous entries in place and the error is published.
            aHash.Clear()
            For Each aFilePath In rkFilePath
                aHash.Add(aFilePath, rkL.GetValue(aFilePath, ""))
            Next
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Always empties the tree and drops the factory reference. With IncludeList, it also unbinds
    ''' the configuration grid, disables the grid and locks it against edits.
    ''' </summary>
    Friend Sub Clear(Optional ByVal IncludeList As Boolean = False)
        Try
            trvPortals.Items.Clear()
            If IncludeList Then
                aDS = Nothing
                grdConfig.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
                grdConfig.SetDataBinding(Nothing, "")
                grdConfig.Enabled = False
            End If
            theService = Nothing

        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new DataSet with one "Config" table whose primary key is location. The keys come
    ''' from aHash, whose keys are unique, so adding rows cannot break the key.
    ''' </summary>
    Private Sub BuildSiteStructure()
        Try
            aDS = New DataSet
            Dim aTable As DataTable
            Dim aColumn As DataColumn
            aTable = aDS.Tables.Add("Config")
            aColumn = aTable.Columns.Add("location", System.Type.GetType("System.String"))
            aTable.Columns.Add("name", System.Type.GetType("System.String"))
            aTable.PrimaryKey = New DataColumn() {aColumn}
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refills both the dataset and the drop-down from the registry. The function returns False
    ''' when any row fails to be added, but the remaining rows are still processed.
    ''' </summary>
    Private Function BuildSiteDS() As Boolean
        Dim [aS] As String
        Dim BuildSiteDS_ = True
        Dim aRow As DataRow
        Dim aItem As Infragistics.Win.ValueListItem
        Dim blnSelected As Boolean = True
        Try
            LoadRegistry()
            BuildSiteStructure()
            Me.cboServiceList.Items.Clear()
            ' With no registered configurations, the drop-down shows a single placeholder item and
            ' is disabled, so no file can be chosen for loading.
            If (aHash.Count > 0) Then
                For Each [aS] In aHash.Keys
                    Try
                        aRow = aDS.Tables("Config").NewRow
                        aRow("name") = aHash([aS])
                        aRow("location") = [aS]
                        Try
                            aItem = New Infragistics.Win.ValueListItem
                            ' A row whose display name is empty is labelled by its file name. For
                            ' example, location C:\Hubs\main.eax with no stored name appears as
                            ' "main.eax".
                            If aHash([aS]) = "" Then
                                aItem.DisplayText = System.IO.Path.GetFileName([aS])
                            Else
                                aItem.DisplayText = aHash([aS])
                            End If
                            ' The item's Tag holds the full path, which
                            ' cboServiceList_EditorButtonClick passes to LoadService.
                            aItem.Tag = [aS]
                            Me.cboServiceList.Items.Add(aItem)
                            ' Only the first item added is selected, which gives the drop-down a
                            ' default choice.
                            If blnSelected Then
                                blnSelected = False
                                Me.cboServiceList.SelectedItem = aItem
                            End If

                        Catch ex As Exception
                        End Try
                        aDS.Tables("Config").Rows.Add(aRow)
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                        BuildSiteDS_ = False
                    End Try
                Next
                Me.cboServiceList.Enabled = True
            Else
                aItem = New Infragistics.Win.ValueListItem
                aItem.DisplayText = " No configs "
                Me.cboServiceList.Items.Add(aItem)
                Me.cboServiceList.Enabled = False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        Return BuildSiteDS_
    End Function

    ''' <summary>
    ''' Rebuilds the list from the registry, then binds the grid to the "Config" table. Delete and
    ''' edit are enabled only when at least one row exists. Editing is switched off on every reload,
    ''' whatever state chkEdit is in.
    ''' </summary>
    Friend Function LoadConfigs() As Boolean
        Dim LoadConfigs_ = True
        Try
            BuildSiteDS()
            grdConfig.View = Janus.Windows.GridEX.View.TableView

            grdConfig.SetDataBinding(aDS, aDS.Tables(0).TableName)
            btnAdd.Enabled = True
            If aDS.Tables(0).Rows.Count > 0 Then
                btnDelete.Enabled = True
                chkEdit.Enabled = True
            Else
                btnDelete.Enabled = False
                chkEdit.Enabled = False
            End If
            grdConfig.Refresh()
            grdConfig.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
            grdConfig.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.True
            grdConfig.Enabled = True
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
            LoadConfigs_ = False
        End Try
        Return LoadConfigs_
    End Function

    Private Sub mainTab_SelectedTabChanged(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs)

    End Sub

    ''' <summary>
    ''' To enable, any running service is stopped first, then the file is loaded and its hubs are
    ''' started. If the load fails, the function falls through to its implicit False. Disabling
    ''' empties the tree and returns True when no factory has been loaded.
    ''' </summary>
    Friend Function SetServiceState(ByVal bEnable As Boolean, Optional ByVal fileToOpen As String = "", Optional ByVal theFactory As beldaVan.Factory.PortalFactory = Nothing) As Boolean
        Try
            If bEnable Then
                Parent.mnuSEvents.Checked = True
                If Me.ServiceRunning Then
                    ' This recursive call takes the disable branch, which clears the tree and
                    ' stops the current hubs before the new file is loaded.
                    If Not SetServiceState(False) Then Return False
                End If
                If LoadService(fileToOpen) Then
                    ' HubStart is called with an empty string, and its result becomes this
                    ' function's result.
                    Return theService.HubListings.HubStart("")
                End If
            Else
                trvPortals.Items.Clear()
                If theService Is Nothing Then Return True
                Return theService.HubListings.HubStop("")
            End If
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates a new factory on every call and loads the given file. The tree is built only when
    ''' the load result is Complete. PartialError and CompleteError show a caption and leave the
    ''' tree untouched. Every path other than a successful Complete returns the implicit False.
    ''' </summary>
    Public Function LoadService(ByVal bfilename As String) As Boolean
        Try
            theService = New beldaVan.Factory.PortalFactory
            Select Case theService.Load(bfilename, False)
                Case HubStartup.Complete
                    Parent.SetCaptionBar("Service configuration successfully loaded.", EventLogEntryType.SuccessAudit, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
                    If Not LoadPortals(theService.HubListings) Then
                        Parent.SetCaptionBar("Unable to load service window.  Refer to the log to review why.", EventLogEntryType.Error, Parent.AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    Else
                        Return True
                    End If
                Case HubStartup.PartialError
                    Parent.SetCaptionBar("Some of the hubs listed in the service configuration failed to open.  Refer to the log to review why.", EventLogEntryType.Warning, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
                Case HubStartup.CompleteError
                    Parent.SetCaptionBar("All of the hubs listed in the service configuration failed to open.  Refer to the log to review why.", EventLogEntryType.Error, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            End Select
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function

#End Region

#Region "Service events"

    ''' <summary>
    ''' Searches grdConfig for the first row whose named column equals the given integer. The column
    ''' comes from the root table, or from aTable when one is supplied. Any exception, for example
    ''' from the column lookup, is published and reported as False.
    ''' </summary>
    Public Function FindColumnID(ByVal TheColumn As String, ByVal Index As Int32, Optional ByVal aTable As Janus.Windows.GridEX.GridEXTable = Nothing) As Boolean
        Try
            Dim aCol As New Janus.Windows.GridEX.GridEXColumn
            If aTable Is Nothing Then
                aCol = grdConfig.RootTable.Columns(TheColumn)
            Else
                aCol = aTable.Columns(TheColumn)
            End If
            Return grdConfig.Find(aCol, Janus.Windows.GridEX.ConditionOperator.Equal, Index, -1, 1)
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This string overload works the same way as the integer overload, with the value compared as
    ''' text.
    ''' </summary>
    Public Function FindColumnID(ByVal TheColumn As String, ByVal Index As String, Optional ByVal aTable As Janus.Windows.GridEX.GridEXTable = Nothing) As Boolean
        Try
            Dim aCol As New Janus.Windows.GridEX.GridEXColumn
            If aTable Is Nothing Then
                aCol = grdConfig.RootTable.Columns(TheColumn)
            Else
                aCol = aTable.Columns(TheColumn)
            End If
            Return grdConfig.Find(aCol, Janus.Windows.GridEX.ConditionOperator.Equal, Index, -1, 1)
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Handles the factory's EndHub event. It puts the parent's service menu into its stopped state
    ''' and hides both progress panels, which theService_StartConfig shows. A log entry is written
    ''' only when the sender is a hub.
    ''' </summary>
    Private Sub theService_EndConfig(ByVal sender As Object) Handles theService.EndHub
        Parent.mnuServiceState.ImageIndex = 0
        Parent.mnuServiceEnabled.Enabled = True
        Parent.mnuServiceDisabled.Enabled = False
        Parent.mnuServiceStatus.Text = "Service Stopped"
        Parent.mnuServiceState.ToolTipText = "Service Stopped"
        If TypeOf sender Is Factory.Hub.HubMaster Then
            Dim aHub As Factory.Hub.HubMaster = DirectCast(sender, Factory.Hub.HubMaster)
            Parent.objEvents.AddEvent(aHub.ID, 0, 0, "End configuration", EventLogEntryType.Information)
        End If
        Parent.sbMain.Panels("TotProgress").Visible = False
        Parent.sbMain.Panels("Progress").Visible = False
    End Sub
    ''' <summary>
    ''' Handles StartHub. When the sender is a hub, it logs the start and shows "Loading" with the
    ''' hub title. The progress panels are shown for any sender.
    ''' </summary>
    Private Sub theService_StartConfig(ByVal sender As Object) Handles theService.StartHub
        If TypeOf sender Is Factory.Hub.HubMaster Then
            Dim aHub As Factory.Hub.HubMaster = DirectCast(sender, Factory.Hub.HubMaster)
            Parent.objEvents.AddEvent(aHub.ID, 0, 0, "Start configuration", EventLogEntryType.Information)
            Parent.SetCaptionBar("Loading " & aHub.Title, EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
        End If
        Parent.sbMain.Panels("TotProgress").Visible = True
        Parent.sbMain.Panels("Progress").Visible = True

    End Sub
    ''' <summary>
    ''' Writes each verbose factory event to the parent's event log. The first type test that
    ''' matches decides which IDs are passed, and an event of none of these four types is not
    ''' logged. The text has the form "TaskType: message - stack trace".
    ''' </summary>
    Private Sub theService_VerboseEvent(ByVal sender As Object, ByVal e As beldaVan.Factory.IEventable, ByRef CancelOperation As Boolean) Handles theService.VerboseEvent
        If TypeOf e Is beldaVan.Factory.Task.TaskEventArgs Then
            Parent.objEvents.AddEvent(CType(e, beldaVan.Factory.Task.TaskEventArgs).HubID, _
            CType(e, beldaVan.Factory.Task.TaskEventArgs).PortalID, CType(e, beldaVan.Factory.Task.TaskEventArgs).TaskID, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
        ElseIf TypeOf e Is beldaVan.Factory.Portal.PortalEventArgs Then
            Parent.objEvents.AddEvent(CType(e, beldaVan.Factory.Portal.PortalEventArgs).HubID, _
            CType(e, beldaVan.Factory.Portal.PortalEventArgs).PortalID, -2, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
        ElseIf TypeOf e Is beldaVan.Factory.Hub.HubEventArgs Then
            Parent.objEvents.AddEvent(CType(e, beldaVan.Factory.Hub.HubEventArgs).HubID, -2, -2, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
        ElseIf TypeOf e Is beldaVan.Factory.DefineEventArgs Then
            ' For DefineEventArgs, the event's TaskID is passed in the first ID position.
            Parent.objEvents.AddEvent(CType(e, beldaVan.Factory.DefineEventArgs).TaskID, -2, -2, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
        End If
    End Sub
    ''' <summary>
    ''' Logs error events in the same way as theService_VerboseEvent. CancelOperation is never
    ''' assigned here.
    ''' </summary>
    Private Sub theService_ConfigError(ByVal sender As Object, ByVal e As beldaVan.Factory.IEventable, ByRef CancelOperation As Boolean) Handles theService.HubError
        If TypeOf e Is Factory.Task.TaskEventArgs Then
            Parent.objEvents.AddEvent(CType(e, beldaVan.Factory.Task.TaskEventArgs).HubID, _
            CType(e, beldaVan.Factory.Task.TaskEventArgs).PortalID, CType(e, beldaVan.Factory.Task.TaskEventArgs).TaskID, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
        ElseIf TypeOf e Is beldaVan.Factory.Portal.PortalEventArgs Then
            Parent.objEvents.AddEvent(CType(e, beldaVan.Factory.Portal.PortalEventArgs).HubID, _
            CType(e, beldaVan.Factory.Portal.PortalEventArgs).PortalID, -2, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
        ElseIf TypeOf e Is beldaVan.Factory.Hub.HubEventArgs Then
            Parent.objEvents.AddEvent(CType(e, beldaVan.Factory.Hub.HubEventArgs).HubID, -2, -2, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
        ElseIf TypeOf e Is beldaVan.Factory.DefineEventArgs Then
            Parent.objEvents.AddEvent(CType(e, beldaVan.Factory.DefineEventArgs).TaskID, -2, -2, e.TaskType.ToString & ": " & e.aMessage & " - " & e.StackTrace, e.Response)
        End If
    End Sub
    ''' <summary>
    ''' The caption is updated only for a non-empty message. Maximum is set before Value, so Record
    ''' is measured against the new Total; for example, Record 5 of Total 20 shows a quarter-filled
    ''' bar.
    ''' </summary>
    Private Sub theService_ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles theService.ProgressEvent
        If aMessage.Length <> 0 Then
            Parent.SetCaptionBar(aMessage, EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, True)
        End If
        Parent.sbMain.Panels("Progress").ProgressBarInfo.Maximum = Total
        Parent.sbMain.Panels("Progress").ProgressBarInfo.Value = Record
        Parent.sbMain.Panels("Progress").ProgressBarInfo.Minimum = 0
    End Sub
    ''' <summary>
    ''' Unlike theService_ProgressEvent, this handler updates the caption even when the message is
    ''' empty, then sets the overall progress bar in the same order.
    ''' </summary>
    Private Sub theService_TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles theService.TotalProgressEvent
        Parent.SetCaptionBar(aMessage, EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, True)
        Parent.sbMain.Panels("TotProgress").ProgressBarInfo.Maximum = Total
        Parent.sbMain.Panels("TotProgress").ProgressBarInfo.Value = Record
        Parent.sbMain.Panels("TotProgress").ProgressBarInfo.Minimum = 0
    End Sub

#End Region

#Region "configuration Buttons and Menus"

    ''' <summary>
    ''' Ties grid editing to the check box; LoadConfigs turns editing off on every reload.
    ''' </summary>
    Private Sub chkEdit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEdit.CheckedChanged
        If chkEdit.Checked = False Then
            grdConfig.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        Else
            grdConfig.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
        End If
    End Sub

    ''' <summary>
    ''' With no factory loaded, the box is forced back to unchecked. Otherwise its state goes
    ''' straight to the hub list's Verbose setting.
    ''' </summary>
    Private Sub chkVerbose_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVerbose.CheckedChanged
        If theService Is Nothing Then
            chkVerbose.Checked = False
        Else
            theService.HubListings.Verbose = chkVerbose.Checked
        End If
    End Sub

    ''' <summary>
    ''' Starts browsing in a folder remembered through the Visual Basic GetSetting store, falling
    ''' back to the Hubs folder under the application directory. The chosen file is registered with
    ''' empty data, which resets its display name if the file was already listed, and the list is
    ''' then reloaded.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles btnAdd.Click
        Try
            Me.OpenFileDialog1.DefaultExt = "eax"
            Me.OpenFileDialog1.InitialDirectory = GetSetting("beldaVan", "OpenPath", "ConfigFile", System.AppDomain.CurrentDomain.BaseDirectory & "Hubs")
            Me.OpenFileDialog1.AddExtension = True
            Me.OpenFileDialog1.Filter = "configuration files (*.eax)|*.eax|All files (*.*)|*.*"
            Me.OpenFileDialog1.FilterIndex = 1
            Me.OpenFileDialog1.Title = "Select a configuration to open"
            If Me.OpenFileDialog1.ShowDialog = DialogResult.OK Then
                If Not rkL Is Nothing Then rkL.Close()
                rkL = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\\PriteLix\beldaVan\Service")
                rkL.SetValue(Me.OpenFileDialog1.FileName, "")
                LoadConfigs()

            End If
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Removes the registry value for each selected row before deleting the rows from the grid. If
    ''' a DeleteValue call throws, the loop stops: values removed so far stay removed, and no grid
    ''' rows are deleted.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles btnDelete.Click
        Dim aElement As Janus.Windows.GridEX.GridEXSelectedItem, I As Integer, aSelected As Janus.Windows.GridEX.GridEXSelectedItemCollection, aRow As Janus.Windows.GridEX.GridEXRow
        Try
            If Not rkL Is Nothing Then rkL.Close()
            rkL = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\\PriteLix\beldaVan\Service")
            aSelected = grdConfig.SelectedItems
            ' Any nonzero count converts to True, so the message is shown only when nothing is
            ' selected.
            If aSelected.Count Then
                For I = 0 To aSelected.Count - 1
                    aElement = aSelected(I)
                    aRow = aElement.GetRow()
                    rkL.DeleteValue(aRow.Cells("location").Text)
                Next
                grdConfig.Delete()
            Else
                MessageBox.Show("No rows have been selected.", "Site Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

#End Region

#Region "ServiceView"

    Private Sub ServiceView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadConfigs()
    End Sub

    ''' <summary>
    ''' Writes the edited name as the data of the row's location value in the open registry key. Any
    ''' failure is published and cancels the update, so the grid keeps the old values.
    ''' </summary>
    Private Sub grdConfig_UpdatingRecord(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdConfig.UpdatingRecord
        Try
            Dim aRow As Janus.Windows.GridEX.GridEXRow
            aRow = grdConfig.SelectedItems(0).GetRow
            rkL.SetValue(aRow.Cells("location").Value, CStr(aRow.Cells("name").Value))
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Refuses to load while a service is running interactively. Otherwise it loads the path stored
    ''' in the selected item's Tag; the returned result is not used here.
    ''' </summary>
    Private Sub cboServiceList_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles cboServiceList.EditorButtonClick
        Try
            If Me.ServiceRunning Then
                MessageBox.Show("Please stop service running interactively first", "Service Manger", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            LoadService(Me.cboServiceList.SelectedItem.Tag)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

#End Region

End Class
