' Handles the role, menu and configuration commands of the pView form. Loaders fill the shared
' dataset aDS from ConfigDB, make IDConfig, IDConfigPages or IDConfigMenu its primary key, and
' bind it to GridEX1 under a named layout; the click handlers change the underlying lists and then
' reload. Fields set by one loader are read by later handlers, so call order matters: LoadConfigs
' sets curCFList for the sync command, and LoadAConfig or LoadAConfigSupport set curCF and
' objConfig for the pack command. Sync copies each configuration's bin files into the hub's
' service folder, and pack writes a .qpk file through a QuickPack dialog that works in a temporary
' folder. Results go to SetCaptionBar, and caught exceptions are published through
' ExceptionManager.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Infragistics.Win.UltraWinStatusBar
Imports System.ServiceProcess
Imports System.Runtime.InteropServices.Marshal
Imports Janus.Windows.GridEX
Imports Xceed.SmartUI
Imports beldaVan.NordeFen
Imports System.Web.Mail
Imports beldaVan.Data
Imports System.Data.SqlClient
Imports beldaVan.NordeFen.QuickPack
Imports PriteLix.helpBELDANIA
Imports PriteLix.helpBELDANIA.helpBELDANIA


Partial Public Class pView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Menu list that the create and delete handlers change. LoadMenu receives a list as its
    ''' argument but does not assign this field, so the field must already point to the shown list
    ''' before those handlers run.
    ''' </summary>
    Private curMNList As Factory.Configuration.MenuList
    ''' <summary>
    ''' Replaced by each configuration loader with operations bound to the loaded connection string,
    ''' hub directory and configuration directory. LoadConfigs passes an empty directory because a
    ''' list has no single configuration folder.
    ''' </summary>
    Private curConfigOps As ConfigOperations

#Region " Windows Form Designer generated code "


#End Region

    ''' <summary>
    ''' Deletes every selected role through curCRList and keeps going past individual failures. It
    ''' then reloads the grid and picks one of four messages from two outcomes: whether every delete
    ''' succeeded, and whether the reload succeeded. The tree is refreshed after the messages
    ''' whenever no exception interrupts the handler.
    ''' </summary>
    Private Sub mnuSysRoleDelete_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSysRoleDelete.Click

        Dim myBoolMain As Boolean = True
        Dim objRow As Janus.Windows.GridEX.GridEXRow
        Dim objGridItem As Janus.Windows.GridEX.GridEXSelectedItem

        Try
            If GridEX1.SelectedItems Is Nothing OrElse GridEX1.SelectedItems.Count = 0 Then
                Me.SetCaptionBar("Select a role before trying to delete one.", EventLogEntryType.Information, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                ' With nothing selected, the command disables itself; nothing in this handler
                ' turns it back on.
                Me.mnuSysRoleDelete.Enabled = False
            Else
                'Confirm the deletion
                If MessageBox.Show("Are you sure you want to delete the role?", "Role Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                    ' Answering No leaves the grid, the list and the tree untouched.
                    Exit Sub
                End If
                For Each objGridItem In GridEX1.SelectedItems
                    objRow = objGridItem.GetRow()
                    ' A failed removal only clears myBoolMain, so the loop still tries the
                    ' remaining selected rows.
                    If Not Me.curCRList.RemoveRole(CType(objRow.Cells("IDConfigRoles").Value, Integer)) Then
                        Me.SetCaptionBar(CStr("Failed to delete role: " & objRow.Cells("RoleCode").Value), EventLogEntryType.Error, False, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        myBoolMain = False
                    End If
                Next

                ' The reload runs even after failures so the grid shows what was actually removed.
                ' For example, with three rows selected and one failing, a successful reload shows
                ' the "Some role(s) were not deleted" warning.
                If Me.LoadSysRoles(Me.curCRList) Then
                    If myBoolMain Then
                        Me.SetCaptionBar("Role(s) have been removed successfully", EventLogEntryType.SuccessAudit, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        Me.SetCaptionBar("Some role(s) were not deleted", EventLogEntryType.Warning, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                Else
                    If myBoolMain Then
                        Me.SetCaptionBar("Roles failed to load - but were deleted.", EventLogEntryType.Warning, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Else
                        Me.SetCaptionBar("Roles failed to load - some role(s) were not deleted", EventLogEntryType.Warning, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                End If
                ' Deletions pass True as the final flag with lastObject, while menu creation
                ' passes False.
                RaiseEvent RefreshTree(False, lastObject, True)
            End If
        Catch myexc As Exception
            ' Unexpected errors are both published for logging and shown in the caption bar.
            ExceptionManager.Publish(myexc)
            Me.SetCaptionBar(myexc.Message, EventLogEntryType.Error, True, "Role Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try

    End Sub

#Region " Menu Functions and Sub-Rutines "

    ''' <summary>
    ''' Loads the menus of one configuration into a table view bound to aDS, keyed by IDConfigMenu.
    ''' It returns True on success. When an exception is caught, the Catch block has no Return, so
    ''' the function ends with the Boolean default of False, which the delete handler treats as a
    ''' failed reload.
    ''' </summary>
    Private Function LoadMenu(ByRef aMenu As Factory.Configuration.MenuList) As Boolean

        'Load the config
        Dim myBoolMain As Boolean = True
        Dim myColumns(1) As DataColumn

        Try
            ' curString and aDS are shared form state read by later commands, so they are replaced
            ' before the grid is rebound.
            Me.curString = aMenu.ConnectionString
            Dim myDB As New ConfigDB(Me.curString)
            ' Menus are fetched by the list's ConfigID together with the portal of its parent.
            Me.aDS = myDB.GetConfigMenuDS(aMenu.ConfigID, aMenu.Parent.PortalID)

            'Setup the roll primary key
            myColumns(0) = aDS.Tables(0).Columns("IDConfigMenu")
            ' Gives the table IDConfigMenu as its primary key, so rows are unique and can be
            ' located by that id.
            aDS.Tables(0).PrimaryKey = myColumns

            GridEX1.View = Janus.Windows.GridEX.View.TableView
            ' When LoadLayout succeeds, the saved "Menu" layout is made current and bound to the
            ' dataset; otherwise the grid falls back to RetrieveStructure.
            If LoadLayout() Then
                If Not GridEX1.Layouts("Menu").IsCurrentLayout Then GridEX1.Layouts("Menu").IsCurrentLayout = True
                GridEX1.Layouts("Menu").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If
            GridEX1.Refresh()
            ' Editing is enabled on the grid, and the root table copies that setting so both
            ' levels allow edits.
            Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            Return myBoolMain
        Catch myexception As Exception
            ExceptionManager.Publish(myexception)
            Me.SetCaptionBar(myexception.Message, EventLogEntryType.Error, False, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function

    ''' <summary>
    ''' Shows the NewMenu dialog, builds a Menu from its fields and adds the menu to curMNList under
    ''' the entered name. The dialog is disposed in Finally on every path.
    ''' </summary>
    Private Sub mnuMenuCreate_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuMenuCreate.Click

        Dim myForm As New NewMenu
        Dim myWnd As System.Windows.Forms.IWin32Window
        Dim myMenu As Factory.Configuration.Menu

        Try
            ' Subscribers may supply an owner window through the ByRef argument; if none does,
            ' this form owns the dialog.
            RaiseEvent RequestOwner(myWnd)
            If myWnd Is Nothing Then myWnd = Me
            ' LoadMenuList prepares the dialog from the current list; if it returns False, the
            ' dialog is never shown.
            If myForm.LoadMenuList(Me.curMNList) Then
                If myForm.ShowDialog(myWnd) = DialogResult.OK Then
                    myMenu = New Factory.Configuration.Menu(Me.curMNList.ConnectionString)
                    myMenu.CanEdit = True
                    myMenu.Name = myForm.txtName.Text
                    myMenu.GroupName = myForm.cboGroups.Text
                    myMenu.imgMenu = myForm.txtImgMenu.Text
                    myMenu.Title = myForm.txtTitle.Text
                    myMenu.urlMenu = myForm.txtURLMenu.Text
                    myMenu.UserDataString = myForm.txtUserDataString.Text

                    myMenu.Description = myForm.txtDescription.Text
                    myMenu.Release = -1
                    ' The name typed in the dialog is the key passed to AddMenu. On success, the
                    ' tree is refreshed before the message appears.
                    If Me.curMNList.AddMenu(myForm.txtName.Text, myMenu) Then
                        RaiseEvent RefreshTree(False, lastObject, False)
                        Me.SetCaptionBar("The menu item was created successfully.", EventLogEntryType.SuccessAudit, True, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        Me.SetCaptionBar("The menu item failed to be created.", EventLogEntryType.Error, True, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End If
                Else
                    Me.SetCaptionBar("Canceled adding menu item.", EventLogEntryType.Information, False, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                End If
            Else
                Me.SetCaptionBar("Unable to initial new menu item.", EventLogEntryType.Warning, True, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            End If
        Catch myexc As Exception

            ExceptionManager.Publish(myexc)
            Me.SetCaptionBar(myexc.Message, EventLogEntryType.Error, True, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
            myForm.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same flow as role deletion, but against curMNList and IDConfigMenu. Only rows
    ''' whose RowType is Record are deleted, so group or other non-record rows in the selection are
    ''' skipped.
    ''' </summary>
    Private Sub mnuMenuDelete_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuMenuDelete.Click

        Dim myBoolMain As Boolean = True
        Dim objRow As Janus.Windows.GridEX.GridEXRow
        Dim objGridItem As Janus.Windows.GridEX.GridEXSelectedItem

        Try
            If GridEX1.SelectedItems Is Nothing OrElse GridEX1.SelectedItems.Count = 0 Then
                Me.SetCaptionBar("Select a menu before trying to delete one.", EventLogEntryType.Information, True, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                Me.mnuMenuDelete.Enabled = False
            Else
                'Confirm the deletion
                If MessageBox.Show("Are you sure you want to delete the menu?", "Menu Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                    Exit Sub
                End If
                For Each objGridItem In GridEX1.SelectedItems
                    objRow = objGridItem.GetRow()
                    If objRow.RowType = RowType.Record Then
                        If Not Me.curMNList.RemoveMenu(CType(objRow.Cells("IDConfigMenu").Value, Integer)) Then
                            Me.SetCaptionBar(CStr("Failed to delete menu: " & objRow.Cells("Title").Value), EventLogEntryType.Error, False, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            myBoolMain = False
                        End If
                    End If
                Next

                ' A False result from LoadMenu, including one caused by a caught exception,
                ' selects the "failed to load" messages.
                If Me.LoadMenu(Me.curMNList) Then
                    If myBoolMain Then
                        Me.SetCaptionBar("Menu(s) have been removed successfully", EventLogEntryType.SuccessAudit, True, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        Me.SetCaptionBar("Some menu(s) were not deleted", EventLogEntryType.Warning, True, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                Else
                    If myBoolMain Then
                        Me.SetCaptionBar("Menus failed to load - but were deleted.", EventLogEntryType.Warning, True, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Else
                        Me.SetCaptionBar("Menus failed to load - some role(s) were not deleted", EventLogEntryType.Warning, True, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                End If
                RaiseEvent RefreshTree(False, lastObject, True)
            End If

        Catch myexc As Exception
            ExceptionManager.Publish(myexc)
            Me.SetCaptionBar(myexc.Message, EventLogEntryType.Error, True, "Menu Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

        End Try

    End Sub


#End Region


#Region " Config Page Functions and Sub-Rutines "

    ''' <summary>
    ''' Loads one configuration into card view, keyed by IDConfig, using the "Config" layout. It
    ''' also makes aConfig the current configuration (curCF) and rebuilds objConfig and
    ''' curConfigOps, which the pack command relies on. Like LoadMenu, it returns False when an
    ''' exception is caught.
    ''' </summary>
    Private Function LoadAConfig(ByRef aConfig As Factory.Configuration.Configuration) As Boolean

        'Load the config
        Dim myBoolMain As Boolean = True
        Dim myColumns(1) As DataColumn

        Try
            Me.curCF = aConfig
            Me.curString = aConfig.ConnectionString
            Me.objConfig = New ConfigDB(aConfig.ConnectionString)
            ' The hub directory is three Parent steps up from a configuration, whereas LoadConfigs
            ' reaches it two steps up from a list. This places the configuration list directly
            ' above each configuration.
            Me.curConfigOps = New ConfigOperations(aConfig.ConnectionString, aConfig.Parent.Parent.Parent.HubDirectory, aConfig.Directory)
            Me.aDS = objConfig.GetSingleConfigDS(aConfig.ID)

            'Setup the roll primary key
            myColumns(0) = aDS.Tables(0).Columns("IDConfig")
            aDS.Tables(0).PrimaryKey = myColumns

            GridEX1.View = Janus.Windows.GridEX.View.CardView
            If LoadLayout() Then
                If Not GridEX1.Layouts("Config").IsCurrentLayout Then GridEX1.Layouts("Config").IsCurrentLayout = True
                GridEX1.Layouts("Config").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If
            GridEX1.Refresh()
            Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            Return myBoolMain
        Catch myexc As Exception
            ExceptionManager.Publish(myexc)
            Me.SetCaptionBar(myexc.Message, EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function

    ''' <summary>
    ''' Same steps as LoadAConfig, but the dataset holds the configuration's pages keyed by
    ''' IDConfigPages and is shown with the "Page" layout.
    ''' </summary>
    Private Function LoadAConfigSupport(ByRef aConfig As Factory.Configuration.Configuration) As Boolean

        'Load the config
        Dim myBoolMain As Boolean = True
        Dim myColumns(1) As DataColumn

        Try
            Me.curCF = aConfig
            Me.curString = aConfig.ConnectionString
            Me.objConfig = New ConfigDB(aConfig.ConnectionString)
            Me.curConfigOps = New ConfigOperations(aConfig.ConnectionString, aConfig.Parent.Parent.Parent.HubDirectory, aConfig.Directory)
            Me.aDS = objConfig.GetConfigPagesDS(aConfig.ID)

            'Setup the roll primary key
            myColumns(0) = aDS.Tables(0).Columns("IDConfigPages")
            aDS.Tables(0).PrimaryKey = myColumns

            GridEX1.View = Janus.Windows.GridEX.View.CardView
            If LoadLayout() Then
                If Not GridEX1.Layouts("Page").IsCurrentLayout Then GridEX1.Layouts("Page").IsCurrentLayout = True
                GridEX1.Layouts("Page").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If
            GridEX1.Refresh()
            Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            Return myBoolMain
        Catch myexc As Exception
            ExceptionManager.Publish(myexc)
            Me.SetCaptionBar(myexc.Message, EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function

    ''' <summary>
    ''' Loads the configurations of the list's portal into card view, keyed by IDConfig. It stores
    ''' the list in curCFList, which the sync command iterates, but leaves curCF unchanged.
    ''' </summary>
    Private Function LoadConfigs(ByRef aConfig As Factory.Configuration.ConfigurationList) As Boolean

        'Load the config
        Dim myBoolMain As Boolean = True
        Dim myColumns(1) As DataColumn

        Try
            Me.curCFList = aConfig
            Me.objConfig = New ConfigDB(aConfig.ConnectionString)
            Me.curConfigOps = New ConfigOperations(aConfig.ConnectionString, aConfig.Parent.Parent.HubDirectory, "")
            Me.aDS = objConfig.GetConfigDS(aConfig.PortalID, True)

            'Setup the roll primary key
            myColumns(0) = aDS.Tables(0).Columns("IDConfig")
            aDS.Tables(0).PrimaryKey = myColumns

            GridEX1.View = Janus.Windows.GridEX.View.CardView
            If LoadLayout() Then
                If Not GridEX1.Layouts("Config").IsCurrentLayout Then GridEX1.Layouts("Config").IsCurrentLayout = True
                GridEX1.Layouts("Config").SetDataBinding(aDS, aDS.Tables(0).TableName)
            Else
                GridEX1.RetrieveStructure()
            End If
            GridEX1.Refresh()
            Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX1.Tables(0).AllowEdit = GridEX1.AllowEdit

            Return myBoolMain
        Catch myexc As Exception
            ExceptionManager.Publish(myexc)
            Me.SetCaptionBar(myexc.Message, EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function

    ''' <summary>
    ''' Copies every file in each configuration's bin folder into the hub's service folder,
    ''' overwriting existing copies, and reports progress once per configuration. A copy that fails
    ''' is retried into service\pending so the file is kept for a later transfer. The overall result
    ''' only records whether any first copy failed.
    ''' </summary>
    Private Sub mnuConfigSync_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuConfigSync.Click

        Dim myBoolMain As Boolean = True
        Dim myCFG As Factory.Configuration.Configuration
        ' Counts the configurations handled so far, for the progress display.
        Dim myInt As Integer
        Dim myStr As String = ""
        Dim myStrSourceList As String()
        ' These locals are reused as the catch variables of the nested Try blocks below.
        Dim myexc As Exception
        Dim mynestexc As Exception

        Try
            'Confirm the sync
            If MessageBox.Show("Are you sure you want to sync the service directory?", "Configuration Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                Exit Sub
            End If
            myInt = 0

            'Copy all files locally
            For Each myCFG In Me.curCFList
                myInt += 1

                'Loop through the configurations
                If System.IO.Directory.Exists(myCFG.Directory & "bin") Then
                    myStrSourceList = System.IO.Directory.GetFiles(myCFG.Directory & "bin")
                    myStr = ""

                    For Each myStr In myStrSourceList
                        Try
                            ' The hub directory is likewise expected to end with a separator. The
                            ' True argument lets the copy overwrite an existing file of the same
                            ' name.
                            System.IO.File.Copy(myStr, curCFList.Parent.Parent.HubDirectory & "service\" & System.IO.Path.GetFileName(myStr), True)
                        Catch myexc
                            ' Any copy exception is reported as a locked file, whatever its actual
                            ' cause.
                            myBoolMain = False
                            Me.SetCaptionBar("File locked: " & myStr, EventLogEntryType.Warning, False, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            Try
                                ' The pending folder is created the first time a copy needs it.
                                If Not System.IO.Directory.Exists(curCFList.Parent.Parent.HubDirectory & "service\pending") Then System.IO.Directory.CreateDirectory(curCFList.Parent.Parent.HubDirectory & "service\pending")
                                System.IO.File.Copy(myStr, curCFList.Parent.Parent.HubDirectory & "service\pending\" & System.IO.Path.GetFileName(myStr), True)
                            Catch mynestexc

                                ' A failure here is shown but not published, and myBoolMain is
                                ' already False.
                                Me.SetCaptionBar("File error: " & myStr, EventLogEntryType.Error, False, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            End Try
                        End Try
                    Next
                End If
                ' With five configurations, for example, the second pass reports 2 of 5.
                SetProgress(myInt, "Finished syncing " & myCFG.Title, Me.curCFList.Count, False)
            Next

            If myBoolMain Then
                Me.SetCaptionBar("The sync was successfull.", EventLogEntryType.SuccessAudit, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Else
                ' Shown when at least one file went to the pending folder or could not be copied
                ' at all.
                Me.SetCaptionBar("Some files were locked, please reload the Hub to complete the file transfer. You will need to stop the service to succesfully complete the sync.", EventLogEntryType.Warning, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            End If
        Catch myexc
            ExceptionManager.Publish(myexc)
            Me.SetCaptionBar(myexc.Message, EventLogEntryType.Error, True, "Configuration Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

        End Try

    End Sub

    ''' <summary>
    ''' Packs the current configuration (curCF) into a .qpk file chosen by the user, using a
    ''' QuickPack dialog that works in a temporary folder. Each early failure shows a message and
    ''' returns before the save dialog opens.
    ''' </summary>
    Private Sub mnuConfigPack_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuConfigPack.Click

        Dim myQP As QuickPack
        Dim myWnd As System.Windows.Forms.IWin32Window

        Try
            ' Any exception from the QuickPack constructor is reported as a missing developer
            ' license.
            myQP = New QuickPack
        Catch myexcep As Exception
            ExceptionManager.Publish(myexcep)
            Me.SetCaptionBar("The developer license is required for creation.", EventLogEntryType.Error, False, "QuickPack(tm) Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Return
        End Try

        ' The dependency prompt appears only when curCF has dependencies, and answering No still
        ' continues with packing.
        If Me.curCF.Depends.Count > 0 Then
            If MessageBox.Show("Would you like to update the dependencies to the current versions?", "Depenedency Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Me.UpdateDepends(Me.curCF.ID)
            End If
        End If
        Try
            ' The NordeFen folder is created first because it is the default start folder for
            ' the save dialog.
            If Not System.IO.Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "NordeFen") Then System.IO.Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "NordeFen")
        Catch myexcep As Exception
            Me.SetCaptionBar(myexcep.Message, EventLogEntryType.Error, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Return
        End Try

        Try
            Me.SaveFileDialog1.DefaultExt = "qpk"
            ' The last export folder is kept per configuration in the VB application settings
            ' under "beldaVan", in the section named by qpGUID.
            Me.SaveFileDialog1.InitialDirectory = GetSetting("beldaVan", curCF.qpGUID.ToString, "PackFile", AppDomain.CurrentDomain.BaseDirectory & "NordeFen")
            Me.SaveFileDialog1.AddExtension = True
            Me.SaveFileDialog1.Filter = "quick pack files (*.qpk)|*.qpk|All files (*.*)|*.*"
            Me.SaveFileDialog1.FilterIndex = 1
            Me.SaveFileDialog1.Title = "Export to a QuickPack(tm)"

            RaiseEvent RequestOwner(myWnd)
            If myWnd Is Nothing Then myWnd = Me
            If Me.SaveFileDialog1.ShowDialog(myWnd) = DialogResult.OK Then
                ' Only the folder of the chosen file is remembered, under the same section read
                ' above, so the next export for this configuration starts there.
                SaveSetting("beldaVan", curCF.qpGUID.ToString, "PackFile", System.IO.Path.GetDirectoryName(Me.SaveFileDialog1.FileName))

                'Target resources
                Me.Refresh()
                ' GetTempFileName creates a uniquely named empty file. Its base name becomes a new
                ' folder beside it with a quickpack subfolder, so tmp1A.tmp gives
                ' <temp>\tmp1A\quickpack. The placeholder file is then deleted.
                Dim myTempFile As String = System.IO.Path.GetTempFileName
                Dim myDir As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(System.IO.Path.GetTempPath() & System.IO.Path.GetFileNameWithoutExtension(myTempFile) & "\quickpack")
                System.IO.File.Delete(myTempFile)
                If Not myDir Is Nothing Then
                    myQP.PackOperation = NordeFen.PackOperations.PackAConfig
                    ' The pack is pointed at the configuration's parent list and uses the
                    ' temporary folder as its install directory.
                    myQP.ConfigurationList = Me.curCF.Parent
                    myQP.Pack.Configuration.ConnectionString = Me.curCF.ConnectionString
                    myQP.Pack.Configuration.InstallDirectory = myDir.FullName
                    ' A PortalID of -1 takes its web directory from a hub folder named by qpGUID;
                    ' any other portal uses the WebDirectory two levels above the configuration.
                    If Me.curCF.PortalID = -1 Then
                        ' When no GUID exists yet, one is generated and saved through UpdateConfig
                        ' along with the other current fields, so the stored row carries the same
                        ' qpGUID that names the folder.
                        If Me.curCF.qpGUID.Length = 0 Then
                            Me.curCF.SetNewGUID()
                            Me.objConfig.UpdateConfig(Me.curCF.ID, Me.curCF.Title, Me.curCF.Name, Me.curCF.PortalID, CType(Me.curCF.Release, Integer), Me.curCF.Description, Me.curCF.MasterID, Me.curCF.qpGUID, Me.curCF.Major, Me.curCF.Minor, Me.curCF.Revision)
                            Try
                                If Not System.IO.Directory.Exists(Me.curCF.Parent.Parent.Parent.HubDirectory & curCF.qpGUID) Then System.IO.Directory.CreateDirectory(Me.curCF.Parent.Parent.Parent.HubDirectory & curCF.qpGUID)
                            Catch myexcep As Exception
                                Me.SetCaptionBar(myexcep.Message, EventLogEntryType.Error, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                Return
                            End Try
                            ' Only the first selected grid row is updated, so the grid shows the
                            ' new GUID without a reload.
                            Dim myRow As Janus.Windows.GridEX.GridEXRow = Nothing
                            If GridEX1.SelectedItems.Count > 0 Then myRow = GridEX1.SelectedItems(0).GetRow()
                            If Not myRow Is Nothing Then myRow.Cells("qpGUID").Value = Me.curCF.qpGUID
                        End If
                        myQP.Pack.Configuration.WebDirectory = Me.curCF.Parent.Parent.Parent.HubDirectory & curCF.qpGUID
                        If Not System.IO.Directory.Exists(Me.curCF.Parent.Parent.Parent.HubDirectory & curCF.qpGUID) Then System.IO.Directory.CreateDirectory(Me.curCF.Parent.Parent.Parent.HubDirectory & curCF.qpGUID)
                    Else
                        myQP.Pack.Configuration.WebDirectory = Me.curCF.Parent.Parent.WebDirectory
                    End If
                    myQP.Pack.Configuration.QuickPack = Me.SaveFileDialog1.FileName
                    myQP.Pack.Configuration.ConfigID = Me.curCF.ID
                    myQP.Pack.Configuration.DeleteSupportFiles = True
                    myQP.Pack.Configuration.ClearInitialDirectory = True
                    ' The pack runs inside the QuickPack dialog. Any result other than OK is
                    ' reported as a failure, and the status bar is hidden.
                    If myQP.ShowDialog(myWnd) = DialogResult.OK Then
                        Me.SetCaptionBar("The configuration packed successfully.", EventLogEntryType.Information, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Else
                        Me.SetCaptionBar("The configuration pack failed.", EventLogEntryType.Error, True, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        Me.sbMain.Visible = False
                    End If
                    Try
                        ' The working folder and the temp folder holding it are deleted
                        ' recursively whatever the dialog result. A failed delete is only
                        ' published and is not shown to the user.
                        myDir.Parent.Delete(True)
                    Catch myexc As Exception
                        ExceptionManager.Publish(myexc)

                    End Try
                Else
                    ' Reached when CreateDirectory returns Nothing, so no pack is attempted.
                    Me.SetCaptionBar("Error creating temporary path for quickpack setup.", EventLogEntryType.Error, False, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                End If
            End If

        Catch myexc As Exception
            ' Errors from the settings, the dialogs, the GUID update or the pack itself are
            ' published and shown here.
            ExceptionManager.Publish(myexc)
            Me.SetCaptionBar(myexc.Message, EventLogEntryType.Error, False, "Configuarion Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

        End Try

    End Sub

#End Region

End Class
