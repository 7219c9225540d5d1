' Lets the form show hubs, role users and roles in one grid, and create, sync and delete hubs from
' its menus. Each load replaces the shared dataset aDS and binds it through a named saved layout
' or, if none loads, lets the grid build its own columns. LoadHubs and LoadAHub record the hub
' list or single hub they showed, and the delete and sync handlers later choose between them by
' WindowType. CreateHub collects connection details in a dialog and rejects a likely duplicate
' connection. It then unpacks the core QuickPack through a QuickPack dialog and passes every
' object it gathered to a HubStateMachine to finish. Tree and window changes are left to the
' parent through the four events.
Imports System.Configuration
Imports System.IO
Imports beldaVan.Factory
Imports beldaVan.Factory.Hub
Imports beldaVan.Factory.Configuration
Imports beldaVan.NordeFen
Imports beldaVan.Service.[Interface].StatesMachines.Views
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Partial Public Class pView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised by CreateHub before any dialog opens, so a handler can supply an owner window; if
    ''' none does, the form itself is used.
    ''' </summary>
    Public Event RequestOwner As RequestOwnerEventHandler
    ''' <summary>
    ''' Raised after a single hub is deleted, with lastObject, so the parent can drop that hub's
    ''' node from its tree.
    ''' </summary>
    Public Event RefreshTree As RefreshTreeEventHandler
    ''' <summary>
    ''' Raised just before CloseMe when the hub this window showed has been deleted, so the parent
    ''' can react to the removal.
    ''' </summary>
    Public Event DeleteMe As DeleteMeEventHandler
    ''' <summary>
    ''' Raised whenever this window should close: after a single-hub delete, after a failed
    ''' QuickPack install, or when the new-hub dialog ends without valid details.
    ''' </summary>
    Public Event CloseMe As CloseMeEventHandler

#Region " Local Variables "

    ''' <summary>
    ''' Connection string of the last role or role-user load; it is replaced each time LoadUsers or
    ''' LoadRoles runs.
    ''' </summary>
    Private curString As String
    ''' <summary>
    ''' The one dataset bound to GridEX1; every load replaces it with a new instance instead of
    ''' adding to the old one.
    ''' </summary>
    Dim aDS As DataSet
    ''' <summary>
    ''' Hub list last shown by LoadHubs; the delete and sync handlers use it when WindowType is
    ''' HubList.
    ''' </summary>
    Dim curHBList As HubList
    ''' <summary>
    ''' Single hub last shown by LoadAHub; the delete and sync handlers use it, or its Parent list,
    ''' in HubMaster mode.
    ''' </summary>
    Dim curHM As Factory.Hub.HubMaster


#End Region

    ''' <summary>
    ''' Walks the first table of aDS and writes each row's IDConfig and row state to the debug
    ''' output, so that table must have an IDConfig column.
    ''' </summary>
    Private Sub Tool1_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs)

        Dim aRow As DataRow
        For Each aRow In aDS.Tables(0).Rows
            Select Case aRow.RowState
                Case DataRowState.Modified
                    'update
                Case DataRowState.Deleted
                    'delete it!
                Case DataRowState.Added
                    'add
            End Select
            Debug.Write(aRow("IDConfig") & ": " & aRow.RowState.ToString & vbCr)
        Next


    End Sub


#Region " HUBS "

    ''' <summary>
    ''' Replaces aDS with a new dataset holding an empty Hubs table, so any edits to the old dataset
    ''' are dropped. IDHub is the primary key, so adding a second row with the same ID throws a
    ''' constraint exception.
    ''' </summary>
    Private Sub BuildHubStructure()
        Try

            aDS = New DataSet

            Dim aTable As DataTable = aDS.Tables.Add("Hubs")
            Dim aColumn As DataColumn

            aColumn = aTable.Columns.Add("IDHub", Type.GetType("System.String"))
            aTable.Columns.Add("Title", Type.GetType("System.String"))
            aTable.Columns.Add("Connection", Type.GetType("System.String"))
            aTable.Columns.Add("State", Type.GetType("System.String"))
            aTable.Columns.Add("License", Type.GetType("System.String"))
            aTable.Columns.Add("LogEvent", Type.GetType("System.String"))
            aTable.Columns.Add("LogPath", Type.GetType("System.String"))
            aTable.Columns.Add("DBLog", Type.GetType("System.Boolean"))
            aTable.Columns.Add("FileLog", Type.GetType("System.Boolean"))
            aTable.Columns.Add("EventLog", Type.GetType("System.Boolean"))
            aTable.Columns.Add("Verbose", Type.GetType("System.Boolean"))

            aTable.PrimaryKey = New DataColumn() {aColumn}

        Catch ex As Exception
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub


    ''' <summary>
    ''' Starts at True and sets False for each hub whose row fails to add, but keeps adding the
    ''' rest. For example, if three hubs share one ID, the first is added, the other two each report
    ''' an error, and the result is False. An empty list gives an empty table and True.
    ''' </summary>
    Private Function BuildHubDS(ByRef aHub As HubList) As Boolean
        BuildHubDS = True

        'Build the table structure
        BuildHubStructure()

        Dim hubmstr As HubMaster
        For Each hubmstr In aHub
            Try

                Dim aRow As DataRow = aDS.Tables("Hubs").NewRow()
                aRow("IDHub") = hubmstr.ID
                aRow("Title") = hubmstr.Title
                aRow("Connection") = hubmstr.ConnectionString
                aRow("State") = hubmstr.State
                aRow("License") = hubmstr.License

                ' The string LogEvent column takes eventLog while the boolean EventLog column
                ' takes logEvent; any grid layout bound to these column names must follow this
                ' mapping.
                aRow("LogEvent") = hubmstr.eventLog
                aRow("LogPath") = hubmstr.pathLog

                aRow("FileLog") = hubmstr.logFile
                aRow("DBLog") = hubmstr.logDB
                aRow("EventLog") = hubmstr.logEvent
                aRow("Verbose") = hubmstr.Verbose

                aDS.Tables("Hubs").Rows.Add(aRow)

            Catch ex As Exception
                SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                BuildHubDS = False
            End Try
        Next

    End Function

    ''' <summary>
    ''' Builds the same Hubs table with one row. On an exception it publishes and reports the error,
    ''' then falls out of the function and so returns the Boolean default, False.
    ''' </summary>
    Private Function BuildHubDS(ByRef aHub As Factory.Hub.HubMaster) As Boolean
        'Build the table structure
        BuildHubStructure()

        Try

            Dim aRow As DataRow = aDS.Tables("Hubs").NewRow()
            aRow("IDHub") = aHub.ID
            aRow("Title") = aHub.Title
            aRow("Connection") = aHub.ConnectionString
            aRow("State") = aHub.State
            aRow("License") = aHub.License

            aRow("LogEvent") = aHub.eventLog
            aRow("LogPath") = aHub.pathLog

            aRow("FileLog") = aHub.logFile
            aRow("DBLog") = aHub.logDB
            aRow("EventLog") = aHub.logEvent
            aRow("Verbose") = aHub.Verbose


            aDS.Tables("Hubs").Rows.Add(aRow)
            Return True

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try


    End Function

    ''' <summary>
    ''' Stores the list before building the dataset, so delete and sync act on it even if some rows
    ''' fail. A row failure makes the result False while the grid is still shown. An exception
    ''' anywhere else is published and reported, and the function returns False by default.
    ''' </summary>
    Private Function LoadHubs(ByRef aHub As HubList) As Boolean
        Dim Successful As Boolean = True
        Try

            curHBList = aHub
            'Create the dynamic dataset
            If Not BuildHubDS(aHub) Then Successful = False

            GridEX1.View = Janus.Windows.GridEX.View.CardView

            ' With the saved layouts loaded, the Hub layout is made current before binding, so the
            ' dataset is shown with that layout's columns. Otherwise the grid builds its structure
            ' itself.
            If LoadLayout() Then
                If Not GridEX1.Layouts("Hub").IsCurrentLayout Then GridEX1.Layouts("Hub").IsCurrentLayout = True
                GridEX1.Layouts("Hub").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If
            GridEX1.Refresh()

            ' Editing is turned on at grid level and then copied to the root table, so cells in
            ' the card view can be edited.
            GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            Return Successful
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function

    ''' <summary>
    ''' Single-hub version of LoadHubs. It keeps the hub in curHM for the delete and sync handlers
    ''' and, after binding, passes the hub's ID to FindColumnID for the IDHub column.
    ''' </summary>
    Private Function LoadAHub(ByRef aHub As Factory.Hub.HubMaster) As Boolean
        Dim Successful As Boolean = True
        Try

            curHM = aHub

            'Create the dynamic dataset
            If Not BuildHubDS(aHub) Then Successful = False

            GridEX1.View = Janus.Windows.GridEX.View.CardView
            If LoadLayout() Then
                If Not GridEX1.Layouts("Hub").IsCurrentLayout Then GridEX1.Layouts("Hub").IsCurrentLayout = True
                GridEX1.Layouts("Hub").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If
            FindColumnID("IDHub", aHub.ID, GridEX1.RootTable)
            GridEX1.Refresh()

            GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            Return Successful
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function


    ''' <summary>
    ''' In HubList mode it syncs the whole stored list and refuses an empty one. In any other mode
    ''' it syncs curHM. The outcome shows as a caption message, and an exception is published and
    ''' reported.
    ''' </summary>
    Private Sub mnuHubSetConfig_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuHubSetConfig.Click
        Try
            If WindowType = WindowTypes.HubList Then
                If curHBList.Count = 0 Then
                    SetCaptionBar("Please add a hub before syncing configurations.", EventLogEntryType.Information, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    Exit Sub
                End If
                If SyncWebConfig(curHBList) = True Then
                    SetCaptionBar("Web configurations have synced to this file.", EventLogEntryType.SuccessAudit, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                Else
                    SetCaptionBar("Web configurations failed to sync.  Please see log to view specifics.", EventLogEntryType.Error, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                End If
            Else
                If SyncWebConfig(curHM) = True Then
                    SetCaptionBar("Web configurations have synced to this file.", EventLogEntryType.SuccessAudit, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                Else
                    SetCaptionBar("Web configurations failed to sync.  Please see log to view specifics.", EventLogEntryType.Error, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub


    Private Sub mnuHubCreate_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuHubCreate.Click
        CreateHub()
    End Sub


    ''' <summary>
    ''' The dialog fills aBO, and nothing further runs unless aBO.Valid is set. Both an invalid
    ''' result and a failed install raise CloseMe. On success the work passes to a state machine and
    ''' InStateMachine stays True; any failure path before that resets it to False and hides the
    ''' status bar.
    ''' </summary>
    Private Sub CreateHub()
        Dim ownerWindow As System.Windows.Forms.IWin32Window

        Dim aBO As New beldaVan.Service.[Interface].Collection.HubConnectInfo
        Dim objNewHub As New NewHub
        Try

            RaiseEvent RequestOwner(ownerWindow)
            If ownerWindow Is Nothing Then ownerWindow = Me
            objNewHub.HubDetails = aBO
            objNewHub.ShowDialog(ownerWindow)
            ' ShowDialog returns when the dialog closes; hiding and repainting it here takes it
            ' off screen during the long steps below, while the object itself is later passed to
            ' the state machine.
            objNewHub.Visible = False
            objNewHub.Refresh()

            'Set the call back for OK.
            If aBO.Valid Then
                Me.Refresh()
                SetCaptionBar("Initializing QuickPack for installation...", EventLogEntryType.Information, False, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, True)

                ' An empty or missing CoreInstallation setting falls back to NordeFen\BrivaVan.qpk
                ' under the application base directory.
                Dim strCore As String = ConfigurationSettings.AppSettings("CoreInstallation")
                ' lastObject is taken as the current hub list. An existing hub counts as a match
                ' only when both the server name and the database name are found in its connection
                ' string after the first character, and one match stops creation.
                Dim aHLstSys As HubList = lastObject
                Dim aHub As Factory.Hub.HubMaster
                For Each aHub In aHLstSys
                    If aHub.ConnectionString.IndexOf(aBO.ServerName) > 0 AndAlso _
                                                aHub.ConnectionString.IndexOf(aBO.Database) > 0 Then
                        MessageBox.Show(Me, "We have located a possible match for this connection.  Only one hub per connection.", "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Next

                Dim aDir As DirectoryInfo
                Try
                    Dim aQP As New QuickPack
                    If strCore Is Nothing OrElse strCore.Length = 0 Then
                        strCore = AppDomain.CurrentDomain.BaseDirectory & "NordeFen\BrivaVan.qpk"
                    Else
                        ' A path with no drive separator is taken as relative to the application
                        ' base. For example, "NordeFen\Other.qpk" becomes the base directory
                        ' followed by that text.
                        If strCore.IndexOf(":\") < 0 Then
                            strCore = AppDomain.CurrentDomain.BaseDirectory & strCore
                        End If
                    End If
                    'check for directory, create if necessary

                    Directory.CreateDirectory(aBO.HubDirectory)
                    ' The trailing backslash is added after the directory is created, so the web
                    ' directory passed to the unpack always ends in a separator. For example,
                    ' C:\Hubs\A becomes C:\Hubs\A\.
                    If Not aBO.HubDirectory.EndsWith("\") Then aBO.HubDirectory &= "\"

                    aQP.PackOperation = PackOperations.UnPack
                    aQP.UnPack.Configuration.ConnectionString = aBO.ConnectionString

                    ' The unpack always installs into the fixed NordeFen\BrivaVan folder
                    ' under the application base. ClearInitialDirectory is requested only when
                    ' that folder is created here.
                    If Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "NordeFen\BrivaVan") Then
                        aDir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory & "NordeFen\BrivaVan")
                    Else
                        'need to add directory
                        aQP.UnPack.Configuration.ClearInitialDirectory = True
                        aDir = Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "NordeFen\BrivaVan")

                    End If
                    ' The single-line Else reports the error and leaves the method when no install
                    ' directory object is available, before any unpack settings are made.
                    If Not aDir Is Nothing Then aQP.UnPack.Configuration.InstallDirectory = aDir.FullName Else : SetCaptionBar("Unable to set directory for installation", EventLogEntryType.Error, True, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False) : Exit Sub

                    sbMain.Visible = True
                    aQP.UnPack.Configuration.WebDirectory = aBO.HubDirectory
                    aQP.UnPack.UpdateWebdirectory = True
                    aQP.UnPack.Configuration.DatabaseName = aBO.Database
                    aQP.UnPack.Configuration.QuickPack = strCore
                    aQP.UnPack.Configuration.ConfigID = 0
                    aQP.UnPack.Configuration.DeleteSupportFiles = True

                    ' If the QuickPack dialog does not end with OK, the install folder is removed
                    ' and the method exits. The Finally clause raises CloseMe on every exit from
                    ' this block, including Exit Sub and a caught exception.
                    If aQP.ShowDialog(ownerWindow) <> DialogResult.OK Then
                        Try
                            SetCaptionBar("Quickpack failed to install properly", EventLogEntryType.Error, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            Try
                                SetCaptionBar("Cleaning up installation...", EventLogEntryType.Information, False, "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                                ' This removes the NordeFen\BrivaVan install folder under the
                                ' application base, not the hub's web directory created earlier.
                                aDir.Delete(True)
                            Catch ex As Exception
                                ExceptionManager.Publish(ex)
                                'The directory didn't delete so we may as well let someone know.
                                SetCaptionBar("Failed to delete directory: " & aDir.FullName & " - " & ex.Message, EventLogEntryType.Warning, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
                            End Try
                            SetCaptionBar("The hub failed to create successfully.", EventLogEntryType.Error, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
                            Exit Sub


                        Catch ex As Exception

                            ExceptionManager.Publish(ex)
                            Exit Sub
                        Finally
                            RaiseEvent CloseMe()
                        End Try
                    End If


                    'Set the state machine here.
                    InStateMachine = True
                    ' The state machine receives the connection details, core pack path,
                    ' configured QuickPack, hub list, dialog, owner window and UI controls, and
                    ' carries on from here. The Cancel panel is hidden before the status bar is
                    ' handed over.
                    _HubSM = New HubStateMachine
                    _HubSM.aHubDetails = aBO
                    _HubSM.CorePack = strCore
                    _HubSM.aQP = aQP
                    _HubSM.aHL = aHLstSys
                    _HubSM.lastObject = lastObject
                    _HubSM.objNewHub = objNewHub
                    _HubSM.ownerWindow = ownerWindow
                    _HubSM.smtMain = Me.smtMain
                    sbMain.Panels("Cancel").Visible = False
                    _HubSM.StatusPanel = sbMain
                    _HubSM.Start()

                Catch ex As Exception
                    ExceptionManager.Publish(ex)
                    InStateMachine = False
                    sbMain.Visible = False
                    SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
                    Exit Sub
                Finally
                    ' Runs on every exit from the install block, including the Exit Sub paths and
                    ' the hand-off to the state machine, and clears the local directory reference.
                    aDir = Nothing
                End Try


            Else
                ' The new-hub dialog did not produce valid details, so the status bar is hidden
                ' and the window asks to be closed.
                sbMain.Visible = False
                RaiseEvent CloseMe()
            End If


        Catch ex As Exception
            ' The outer handler only resets state and shows the message; unlike the inner
            ' handlers, it does not publish the exception.
            InStateMachine = False
            sbMain.Visible = False
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Needs at least one selected row and a Yes to the prompt. Each selected record row, never
    ''' group or other row types, is deleted by its IDHub value from the list stored for the current
    ''' WindowType.
    ''' </summary>
    Private Sub mnuHubDelete_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuHubDelete.Click
        Try

            'Verify we have an item selected
            If GridEX1.SelectedItems Is Nothing OrElse GridEX1.SelectedItems.Count = 0 Then
                MessageBox.Show(Me, "Select a hub before trying to delete one.", "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                mnuHubDelete.Enabled = False
                ' Exit Try jumps past End Try, which ends the handler with the delete menu item
                ' disabled.
                Exit Try
            End If

            If MessageBox.Show("Are you sure you want to delete the hub(s)?", "Hub Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub


            Dim aItem As Janus.Windows.GridEX.GridEXSelectedItem
            For Each aItem In GridEX1.SelectedItems
                Dim aRow As Janus.Windows.GridEX.GridEXRow = aItem.GetRow
                If aRow.RowType = Janus.Windows.GridEX.RowType.Record Then
                    If WindowType = WindowTypes.HubList Then

                        'Physically Delete the Directory
                        Try
                            ' Removing the directory and tree node sits in its own Try, so a
                            ' failure there is only published and the hub is still deleted from
                            ' the list below.
                            System.IO.Directory.Delete(curHBList.Hubs(aRow.Cells("IDHub").Value).HubDirectory, True)
                            'Delete Node to the hub and its roles
                            If curHBList.Node IsNot Nothing Then
                                curHBList.Node.Items.Remove( _
                                                curHBList.Hubs(aRow.Cells("IDHub").Value).Node)
                            End If
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                        End Try

                        curHBList.Delete(aRow.Cells("IDHub").Value)

                    ElseIf WindowType = WindowTypes.HubMaster Then
                        'Delete the Directory
                        Try
                            ' In single-hub mode the hub is found and deleted through
                            ' curHM.Parent, and the node removed from the parent's tree node is
                            ' curHM's own.
                            System.IO.Directory.Delete(curHM.Parent.Hubs(aRow.Cells("IDHub").Value).HubDirectory, True)
                            If curHM.Parent.Node IsNot Nothing Then curHM.Parent.Node.Items.Remove(curHM.Node)
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                        End Try
                        curHM.Parent.Delete(aRow.Cells("IDHub").Value)

                    End If
                End If
            Next

            ' In list mode the grid is rebuilt from curHBList, which no longer holds the deleted
            ' hubs. In single-hub mode the hub this window showed is gone, so the tree is
            ' refreshed and the window asks its parent to drop and close it.
            If WindowType = WindowTypes.HubList Then
                If LoadHubs(curHBList) Then
                    MessageBox.Show(Me, "The hubs deleted successfully.", "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(Me, "The hubs failed to load successfully after delete.", "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            ElseIf WindowType = WindowTypes.HubMaster Then
                RaiseEvent RefreshTree(True, lastObject, False) 'Remove the current node from the tree
                MessageBox.Show(Me, "The hub deleted successfully.", "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)

                'Use for a call back to the AppDeveloper
                RaiseEvent DeleteMe()
                RaiseEvent CloseMe()
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, True, "Hub Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Sub

#End Region

#Region " ROLES "

#Region " Role Users "
    ''' <summary>
    ''' Shows one role's users in table view with the User layout. The connection string comes from
    ''' the role's parent, and the rows come from GetUserRolesDS for the role's ID. An exception is
    ''' published and reported, and the function then returns False by default.
    ''' </summary>
    Private Function LoadUsers(ByRef aRole As Role) As Boolean
        Dim Successful As Boolean = True
        Try

            curString = aRole.Parent.ConnectionString
            Dim aDB As New beldaVan.Data.UsersDB(curString)
            aDS = aDB.GetUserRolesDS(aRole.ID, False, True)

            ' IDUserRoles becomes the primary key of the loaded table, so rows can be found by
            ' that key.
            Dim PrimaryKeyColumns(1) As DataColumn
            PrimaryKeyColumns(0) = aDS.Tables(0).Columns("IDUserRoles")
            aDS.Tables(0).PrimaryKey = PrimaryKeyColumns

            GridEX1.View = Janus.Windows.GridEX.View.TableView

            If LoadLayout() Then
                If Not GridEX1.Layouts("User").IsCurrentLayout Then GridEX1.Layouts("User").IsCurrentLayout = True
                GridEX1.Layouts("User").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If


            GridEX1.Refresh()

            GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            Return Successful
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "User Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function


#End Region

    ''' <summary>
    ''' Shows all roles of the list's PortalID in card view with the Role layout. It keeps the
    ''' list's connection string in curString and keys the loaded table by IDRoles. An exception is
    ''' published and reported, and the function then returns False by default.
    ''' </summary>
    Private Function LoadRoles(ByRef aRole As RoleList) As Boolean
        Dim Successful As Boolean = True
        Try
            curString = aRole.ConnectionString
            Dim aDB As New beldaVan.Data.UsersDB(curString)
            aDS = aDB.GetRolesDS(aRole.PortalID)

            Dim PrimaryKeyColumns(1) As DataColumn
            PrimaryKeyColumns(0) = aDS.Tables(0).Columns("IDRoles")
            aDS.Tables(0).PrimaryKey = PrimaryKeyColumns

            GridEX1.View = Janus.Windows.GridEX.View.CardView

            If LoadLayout() Then
                If Not GridEX1.Layouts("Role").IsCurrentLayout Then GridEX1.Layouts("Role").IsCurrentLayout = True
                GridEX1.Layouts("Role").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If


            GridEX1.Refresh()

            GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            Return Successful
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar(ex.Message, EventLogEntryType.Error, False, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function

#End Region

End Class
