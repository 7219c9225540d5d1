' Rebuilds the form's main toolbar, smtMain, so that it offers the commands that fit whatever
' object is passed in. SetToolbar compares the object's exact runtime type against a fixed list of
' hub, portal, task, configuration and list types. The matching branch stores the object in a cur*
' field of the form, relabels and re-icons the shared menu tool instances it needs, and adds them
' to the toolbar in display order. The cur* fields and the tool instances are shared with the rest
' of the pView class, so a tool shown here works on whatever this method stored last. Toolbar
' updates are suspended for the whole rebuild and resumed in a Finally block, and any exception is
' published rather than rethrown.
#Region " Imports "

Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports beldaVan.Connector
Imports beldaVan.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Factory
Imports Janus.Windows.GridEX
Imports beldaVan.Service.[Interface].Utility

#End Region

#Region " Class "

Partial Public Class pView
	Inherits System.Windows.Forms.Form

#Region " Menu & Toolbar Population "

       ''' <summary>
       ''' Each call replaces the whole toolbar; nothing from the previous layout survives except
       ''' the cur* fields that this call does not overwrite. The branch is chosen with GetType Is,
       ''' which is an exact type match, so a subclass of any listed type matches no branch and
       ''' leaves the toolbar empty. If obj is Nothing, obj.GetType throws, the exception is
       ''' published, and the toolbar stays cleared.
       ''' </summary>
       Public Sub SetToolbar(ByRef obj As Object, Optional ByVal [Global] As Boolean = False)
           ' The Try spans the whole rebuild so that the Finally block always resumes updates,
           ' even when a cast or a tool property throws halfway through.
           Try
               ' pauses
               smtMain.SuspendUpdate()

               ' Clearing first is required because the same tool instances (mnuEdit, mnuSave and
               ' others) are added again by almost every branch; without it they would pile up
               ' from earlier calls.
               smtMain.Items.Clear()
               ' Save and Edit are reset to their default captions on every call because both
               ' instances are shared by every branch and no branch sets their Text itself.
               mnuSave.Text = "Save"
               mnuEdit.Text = "Edit"

               ' The first matching branch wins, and at most one branch runs because each tests a
               ' different exact type.
               If obj.GetType Is GetType(HubList) Then
                   ' curHBList keeps the hub list for the handlers of the tools added below; it is
                   ' only replaced when a HubList arrives.
                   curHBList = CType(obj, HubList)

                   mnuHubCreate.Text = "Create"
                   mnuHubCreate.ImageIndex = 2
                   ' Each tool's Text and ImageIndex are set just before it is added, because the
                   ' same instance may have been given a different caption by another branch.
                   smtMain.Items.Add(mnuHubCreate)

                   ' Separators are created new on every use, unlike the named tools, so they
                   ' never need to be removed from an earlier position.
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)

                   mnuHubSetConfig.Text = "Set Config"
                   mnuHubSetConfig.ImageIndex = 5
                   smtMain.Items.Add(mnuHubSetConfig)

                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)

               ElseIf obj.GetType Is GetType(Factory.Hub.HubMaster) Then
                   ' For a single hub, the toolbar shows a State dropdown, Edit/Save, Set Config,
                   ' Delete and Create Portal, each group split by a separator.
                   curHM = CType(obj, Factory.Hub.HubMaster)

                   mnuHubState.Text = "State"
                   mnuHubState.ImageIndex = 4
                   mnuHubEnable.Text = "Enable"
                   mnuHubAuto.Text = "Auto"
                   mnuHubOff.Text = "Off"
                   mnuHubDelete.Text = "Delete"
                   mnuHubDelete.ImageIndex = 3
                   mnuPortalAdd.Text = "Create Portal"
                   mnuPortalAdd.ImageIndex = 0
                   smtMain.Items.Add(mnuHubState)
                   ' The State dropdown's own item list is cleared before its three children are
                   ' added, because smtMain.Items.Clear does not touch sub-items and repeated
                   ' calls would otherwise duplicate Enable, Auto and Off.
                   mnuHubState.Items.Clear()
                   mnuHubState.Items.Add(mnuHubEnable)
                   mnuHubState.Items.Add(mnuHubAuto)
                   mnuHubState.Items.Add(mnuHubOff)

                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)

                   ' mnuEdit gets image 45 in every branch that adds it, and the index is set
                   ' after the add; the order makes no difference to what is shown.
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6

                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   ' mnuHubSetConfig is the same instance used in the HubList branch, so both
                   ' layouts share its caption and icon.
                   mnuHubSetConfig.Text = "Set Config"
                   mnuHubSetConfig.ImageIndex = 5
                   smtMain.Items.Add(mnuHubSetConfig)

                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)

                   smtMain.Items.Add(mnuHubDelete)
                   ' mnuHubDelete was given image 3 above and is given 1 here, so 1 is the index
                   ' that remains after this branch.
                   mnuHubDelete.ImageIndex = 1
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuPortalAdd)
                   ' Likewise mnuPortalAdd ends with image 2 here, while the PortalMaster branch
                   ' sets 0 for the same instance.
                   mnuPortalAdd.ImageIndex = 2

               ElseIf obj.GetType Is GetType(Factory.Portal.PortalMaster) Then
                   ' The portal layout depends on whether the portal has been stored yet, which
                   ' the code reads from curPM.ID.
                   curPM = CType(obj, Factory.Portal.PortalMaster)

                   ' The same mnuPortalAdd instance that the hub branch labels "Create Portal" is
                   ' relabelled "Add" here, so every branch that shows it has to set its caption
                   ' again.
                   mnuPortalAdd.Text = "Add"
                   mnuPortalAdd.ImageIndex = 0
                   mnuPortalDelete.Text = "Delete"
                   mnuPortalDelete.ImageIndex = 1
                   smtMain.Items.Add(mnuPortalAdd)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuPortalDelete)

                   ' An ID of -1 hides the Set Config, Sync Files, Clone and Unpack group. For
                   ' example, with ID = -1 the toolbar ends up as Add, Edit, Delete, separator,
                   ' Save, separator, Update; with ID = 7 all of those groups plus Launch appear
                   ' between them.
                   If curPM.ID <> -1 Then
                       smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                       mnuPortalSetConfig.Text = "Set Config"
                       mnuPortalSetConfig.ImageIndex = 5
                       smtMain.Items.Add(mnuPortalSetConfig)

                       mnuPortalSyncFiles.Text = "Sync Files"
                       mnuPortalSyncFiles.ImageIndex = 24
                       smtMain.Items.Add(mnuPortalSyncFiles)

                       smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)

                       mnuPortalClone.Text = "Clone"
                       mnuPortalClone.ImageIndex = 53
                       smtMain.Items.Add(mnuPortalClone)

                       smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)

                       mnuPortalUnpack.Text = "Unpack"
                       mnuPortalUnpack.ImageIndex = 52
                       smtMain.Items.Add(mnuPortalUnpack)
                   End If

                   ' Save is always shown for a portal, whatever the ID.
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6
                   ' Launch is gated by the same ID <> -1 test as the group above, and it sits
                   ' after Save rather than with the other ID-only tools.
                   If curPM.ID <> -1 Then
                       smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                       mnuPortalLaunch.Text = "Launch"
                       mnuPortalLaunch.ImageIndex = 25
                       smtMain.Items.Add(mnuPortalLaunch)
                   End If
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   ' Update (mnuPortalCheckPack) is added with no ID check, so it appears even for
                   ' a portal whose ID is -1.
                   mnuPortalCheckPack.Text = "Update"
                   mnuPortalCheckPack.ImageIndex = 57
                   smtMain.Items.Add(mnuPortalCheckPack)

               ElseIf obj.GetType Is GetType(Factory.Portal.PortalTasks) Then
                   ' The task collection sets curPM to its Parent instead of storing itself, so
                   ' task handlers reach the collection through the owning portal. curTM is left
                   ' unchanged.
                   curPM = CType(obj, Factory.Portal.PortalTasks).Parent
                   mnuTaskAdd.Text = "Add"
                   mnuTaskAdd.ImageIndex = 19
                   mnuTaskRemove.Text = "Remove"
                   mnuTaskRemove.ImageIndex = 18
                   smtMain.Items.Add(mnuTaskAdd)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuTaskRemove)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   mnuTaskProperty.Text = "Property"
                   mnuTaskProperty.ImageIndex = 20
                   smtMain.Items.Add(mnuTaskProperty)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6

               ElseIf obj.GetType Is GetType(Task.TaskMaster) Then
                   ' A single task shows the same Add, Edit, Remove, Property and Save layout as
                   ' the task collection, but stores the object in curTM instead of changing
                   ' curPM.
                   curTM = CType(obj, Task.TaskMaster)
                   mnuTaskAdd.Text = "Add"
                   mnuTaskAdd.ImageIndex = 19
                   mnuTaskRemove.Text = "Remove"
                   ' Here mnuTaskAdd is added before mnuTaskRemove gets its icon; the result
                   ' matches the PortalTasks branch because the properties are read when the
                   ' toolbar is drawn.
                   smtMain.Items.Add(mnuTaskAdd)
                   mnuTaskRemove.ImageIndex = 18
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuTaskRemove)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   mnuTaskProperty.Text = "Property"
                   mnuTaskProperty.ImageIndex = 20
                   smtMain.Items.Add(mnuTaskProperty)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6

               ElseIf obj.GetType Is GetType(Factory.Configuration.ConfigurationList) Then
                   ' A configuration list has two layouts, chosen by its PortalID.
                   curCFList = CType(obj, Factory.Configuration.ConfigurationList)
                   ' PortalID = -1 selects Create, Delete, Service Sync and Unpack. Any other
                   ' value, for example 12, selects Add, Remove, Validate and Pack.
                   If curCFList.PortalID = -1 Then
                       mnuConfigUnpack.Text = "Unpack"
                       mnuConfigUnpack.ImageIndex = 11
                       mnuConfigCreate.Text = "Create"
                       mnuConfigCreate.ImageIndex = 10
                       mnuConfigDelete.Text = "Delete"
                       mnuConfigDelete.ImageIndex = 9
                       mnuConfigSync.Text = "Service Sync"
                       mnuConfigSync.ImageIndex = 36
                       smtMain.Items.Add(mnuConfigCreate)
                       smtMain.Items.Add(mnuConfigDelete)
                       smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                       smtMain.Items.Add(mnuConfigSync)
                       smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                       smtMain.Items.Add(mnuConfigUnpack)
                   Else
                       ' This layout works on configurations tied to a portal, so it offers
                       ' Add/Remove instead of Create/Delete.
                       mnuConfigAdd.Text = "Add"
                       mnuConfigAdd.ImageIndex = 8
                       mnuConfigRemove.Text = "Remove"
                       mnuConfigRemove.ImageIndex = 9
                       mnuConfigValidate.Text = "Validate"
                       mnuConfigValidate.ImageIndex = 7
                       smtMain.Items.Add(mnuConfigAdd)
                       smtMain.Items.Add(mnuConfigRemove)
                       smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                       smtMain.Items.Add(mnuConfigValidate)
                       smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                       ' This Pack is mnuPortalPack with image 52, not mnuConfigPack. The same
                       ' instance reappears in the Configuration branch when PortalID is not -1.
                       mnuPortalPack.Text = "Pack"
                       mnuPortalPack.ImageIndex = 52
                       smtMain.Items.Add(mnuPortalPack)
                   End If
                   ' Both PortalID layouts end with a separator followed by Save.
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6

               ElseIf obj.GetType Is GetType(Configuration.RoleList) Then
                   ' The role list offers Create, Edit, Delete and Save, and stores the list in
                   ' curROList.
                   curROList = CType(obj, Configuration.RoleList)
                   mnuRoleCreate.Text = "Create"
                   mnuRoleCreate.ImageIndex = 39
                   mnuRoleDelete.Text = "Delete"
                   mnuRoleDelete.ImageIndex = 40
                   smtMain.Items.Add(mnuRoleCreate)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuRoleDelete)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6

               ElseIf obj.GetType Is GetType(Configuration.Role) Then
                   ' A single role gets user commands instead: Add/Edit/Remove, Create/Delete,
                   ' then Set Password and Save, each group split by a separator.
                   curRO = CType(obj, Configuration.Role)
                   mnuUserAdd.Text = "Add"
                   mnuUserAdd.ImageIndex = 43
                   mnuUserRemove.Text = "Remove"
                   mnuUserRemove.ImageIndex = 44
                   mnuUserCreate.Text = "Create"
                   mnuUserCreate.ImageIndex = 41
                   mnuUserDelete.Text = "Delete"
                   mnuUserDelete.ImageIndex = 42
                   smtMain.Items.Add(mnuUserAdd)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuUserRemove)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuUserCreate)
                   smtMain.Items.Add(mnuUserDelete)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   ' Set Password sits in its own separated group between the user management
                   ' tools and Save.
                   mnuUserSetPass.Text = "Set Password"
                   mnuUserSetPass.ImageIndex = 46
                   smtMain.Items.Add(mnuUserSetPass)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6

               ElseIf obj.GetType Is GetType(Factory.Configuration.Configuration) Then
                   ' A single configuration also switches on PortalID = -1, in the same way as the
                   ' configuration list.
                   curCF = CType(obj, Factory.Configuration.Configuration)
                   ' With PortalID -1 the toolbar shows Delete, separator, Pack (mnuConfigPack,
                   ' image 11) and Update; otherwise it shows Remove, Validate, separator and Pack
                   ' (mnuPortalPack, image 52).
                   If curCF.PortalID = -1 Then
                       mnuConfigDelete.Text = "Delete"
                       mnuConfigDelete.ImageIndex = 9
                       smtMain.Items.Add(mnuConfigDelete)
                       smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                       mnuConfigPack.Text = "Pack"
                       mnuConfigPack.ImageIndex = 11
                       smtMain.Items.Add(mnuConfigPack)

                       ' Update follows Pack directly, with no separator between them.
                       mnuConfigCheckPack.Text = "Update"
                       mnuConfigCheckPack.ImageIndex = 57
                       smtMain.Items.Add(mnuConfigCheckPack)

                   Else
                       ' mnuConfigRemove and mnuConfigValidate get the same captions and images as
                       ' in the configuration-list branch, so the two views look the same for
                       ' these tools.
                       mnuConfigRemove.Text = "Remove"
                       mnuConfigRemove.ImageIndex = 9
                       smtMain.Items.Add(mnuConfigRemove)
                       mnuConfigValidate.Text = "Validate"
                       mnuConfigValidate.ImageIndex = 7
                       smtMain.Items.Add(mnuConfigValidate)
                       smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                       ' The portal Pack instance is relabelled again here because other branches
                       ' may have changed its caption.
                       mnuPortalPack.Text = "Pack"
                       mnuPortalPack.ImageIndex = 52
                       smtMain.Items.Add(mnuPortalPack)
                   End If

                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6

               ElseIf obj.GetType Is GetType(Factory.Configuration.TableList) Then
                   ' The table list has the largest layout: Add/Edit/Remove, Sync Tables and Sync
                   ' Fields, Validate and Auto ID, Scan SPs, and then Save.
                   curTBList = CType(obj, Factory.Configuration.TableList)
                   mnuTableAdd.Text = "Add"
                   mnuTableAdd.ImageIndex = 12
                   mnuTableRemove.Text = "Remove"
                   mnuTableRemove.ImageIndex = 13
                   smtMain.Items.Add(mnuTableAdd)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuTableRemove)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   ' The two sync tools are grouped with no separator between them and use images
                   ' 15 and 16.
                   mnuTableSync.Text = "Sync Tables"
                   mnuTableSync.ImageIndex = 15
                   smtMain.Items.Add(mnuTableSync)
                   mnuTableSyncFields.Text = "Sync Fields"
                   mnuTableSyncFields.ImageIndex = 16
                   smtMain.Items.Add(mnuTableSyncFields)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   mnuTableValidate.Text = "Validate"
                   mnuTableValidate.ImageIndex = 50
                   smtMain.Items.Add(mnuTableValidate)
                   mnuTableAutoID.Text = "Auto ID"
                   mnuTableAutoID.ImageIndex = 54
                   smtMain.Items.Add(mnuTableAutoID)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   ' mnuTableSPScan is a different instance from mnuSPScan in the SPList branch,
                   ' even though both are captioned "Scan SPs"; each branch works through its own
                   ' tool.
                   mnuTableSPScan.Text = "Scan SPs"
                   mnuTableSPScan.ImageIndex = 14
                   smtMain.Items.Add(mnuTableSPScan)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6

               ElseIf obj.GetType Is GetType(Factory.Configuration.Field) Then
               ElseIf obj.GetType Is GetType(Factory.Configuration.SPList) Then
                   ' A Factory.Configuration.Field matches the empty branch just above, so it
                   ' leaves the toolbar cleared and sets no cur* field. The stored-procedure list
                   ' gets Add/Edit/Delete, View and Clean, Sync SPs and Scan SPs, and then Save.
                   curSPList = CType(obj, Factory.Configuration.SPList)
                   mnuSPAdd.Text = "Add"
                   mnuSPAdd.ImageIndex = 21
                   mnuSPDelete.Text = "Delete"
                   mnuSPDelete.ImageIndex = 22
                   smtMain.Items.Add(mnuSPAdd)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuSPDelete)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   mnuSPView.Text = "View"
                   mnuSPView.ImageIndex = 56
                   smtMain.Items.Add(mnuSPView)
                   mnuSPClean.Text = "Clean"
                   mnuSPClean.ImageIndex = 49
                   smtMain.Items.Add(mnuSPClean)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   mnuSPSync.Text = "Sync SPs"
                   mnuSPSync.ImageIndex = 23
                   smtMain.Items.Add(mnuSPSync)
                   mnuSPScan.Text = "Scan SPs"
                   ' Scan SPs uses image 15 here, the same image the table branch uses for Sync
                   ' Tables.
                   mnuSPScan.ImageIndex = 15
                   smtMain.Items.Add(mnuSPScan)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6
               ElseIf obj.GetType Is GetType(Factory.Configuration.ConfigRolesList) Then
                   ' The configuration role list uses the same images 39 and 40 as the role list,
                   ' but through its own mnuSysRole* instances, so its handlers are separate.
                   curCRList = CType(obj, Factory.Configuration.ConfigRolesList)
                   mnuSysRoleCreate.Text = "Create"
                   mnuSysRoleCreate.ImageIndex = 39
                   mnuSysRoleDelete.Text = "Delete"
                   mnuSysRoleDelete.ImageIndex = 40
                   smtMain.Items.Add(mnuSysRoleCreate)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuSysRoleDelete)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6
               ElseIf obj.GetType Is GetType(Factory.Configuration.MenuList) Then
                   ' The menu list stores the object in curMNList and offers Create, Edit, Delete
                   ' and Save.
                   curMNList = CType(obj, Factory.Configuration.MenuList)
                   mnuMenuCreate.Text = "Create"
                   mnuMenuCreate.ImageIndex = 48
                   mnuMenuDelete.Text = "Delete"
                   mnuMenuDelete.ImageIndex = 47
                   smtMain.Items.Add(mnuMenuCreate)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuMenuDelete)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6
               ElseIf obj.GetType Is GetType(Factory.Configuration.DependList) Then
                   ' The dependency list adds two analysis tools after the usual Add/Edit/Delete
                   ' group.
                   curDPList = CType(obj, Factory.Configuration.DependList)
                   mnuDependAdd.Text = "Add"
                   mnuDependAdd.ImageIndex = 37
                   mnuDependDelete.Text = "Delete"
                   mnuDependDelete.ImageIndex = 38
                   smtMain.Items.Add(mnuDependAdd)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuDependDelete)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   ' Both dependency analysis tools use image 55 and are told apart only by their
                   ' captions.
                   mnuDependScan.Text = "Analysize"
                   mnuDependScan.ImageIndex = 55
                   smtMain.Items.Add(mnuDependScan)
                   mnuDependUpdate.Text = "Auto-Update"
                   mnuDependUpdate.ImageIndex = 55
                   smtMain.Items.Add(mnuDependUpdate)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6
               ElseIf obj.GetType Is GetType(Factory.Configuration.ModuleDefList) Then
                   ' The module definition list reuses images 37 and 38 from the dependency
                   ' branch, through its own mnuModule* tools.
                   curMFList = CType(obj, Factory.Configuration.ModuleDefList)
                   mnuModuleAdd.Text = "Add"
                   mnuModuleAdd.ImageIndex = 37
                   mnuModuleDelete.Text = "Delete"
                   mnuModuleDelete.ImageIndex = 38
                   smtMain.Items.Add(mnuModuleAdd)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuModuleDelete)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6
               ElseIf obj.GetType Is GetType(Factory.Configuration.TaskList) Then
                   ' This list uses mnuTaskCreate and mnuTaskDelete, not mnuTaskAdd and
                   ' mnuTaskRemove, so its commands stay apart from the portal task views.
                   curTKList = CType(obj, Factory.Configuration.TaskList)
                   mnuTaskCreate.Text = "Create"
                   mnuTaskCreate.ImageIndex = 17
                   mnuTaskDelete.Text = "Delete"
                   mnuTaskDelete.ImageIndex = 18
                   smtMain.Items.Add(mnuTaskCreate)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuTaskDelete)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   ' mnuTaskScan is captioned "Directory" and shares image 34 with the file Scan
                   ' tool.
                   mnuTaskScan.Text = "Directory"
                   mnuTaskScan.ImageIndex = 34
                   smtMain.Items.Add(mnuTaskScan)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6
               ElseIf obj.GetType Is GetType(Factory.Configuration.PageList) Then
                   ' The page list stores the object in curPGList and shows Create, Edit, Delete
                   ' and Save.
                   curPGList = CType(obj, Factory.Configuration.PageList)
                   mnuPageCreate.Text = "Create"
                   mnuPageCreate.ImageIndex = 26
                   mnuPageDelete.Text = "Delete"
                   mnuPageDelete.ImageIndex = 27
                   smtMain.Items.Add(mnuPageCreate)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuPageDelete)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6
               ElseIf obj.GetType Is GetType(Factory.Configuration.SectionList) Then
                   ' The section list follows the same Create/Edit/Delete/Save pattern, using
                   ' images 28 and 29.
                   curSCList = CType(obj, Factory.Configuration.SectionList)
                   mnuSectionCreate.Text = "Create"
                   mnuSectionCreate.ImageIndex = 28
                   mnuSectionDelete.Text = "Delete"
                   mnuSectionDelete.ImageIndex = 29
                   smtMain.Items.Add(mnuSectionCreate)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuSectionDelete)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6
               ElseIf obj.GetType Is GetType(Factory.Configuration.SettingList) Then
                   ' The setting list follows the same pattern, using images 30 and 31.
                   curSTList = CType(obj, Factory.Configuration.SettingList)
                   mnuSettingCreate.Text = "Create"
                   mnuSettingCreate.ImageIndex = 30
                   mnuSettingDelete.Text = "Delete"
                   mnuSettingDelete.ImageIndex = 31
                   smtMain.Items.Add(mnuSettingCreate)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuSettingDelete)
                   ' Only one separator divides the edit group from Save here.
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)

                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6
               ElseIf obj.GetType Is GetType(Factory.Configuration.FileList) Then
                   ' The file list is the only layout with two create-style tools: Add File and
                   ' Add Directory, both using image 32.
                   curFLList = CType(obj, Factory.Configuration.FileList)
                   mnuFileCreate.Text = "Add File"
                   mnuFileCreate.ImageIndex = 32
                   mnuFileAddDir.Text = "Add Directory"
                   mnuFileAddDir.ImageIndex = 32
                   mnuFileDelete.Text = "Remove"
                   mnuFileDelete.ImageIndex = 33
                   ' Both add tools come before Edit and Remove, so the edit group holds four
                   ' tools here instead of three.
                   smtMain.Items.Add(mnuFileCreate)
                   smtMain.Items.Add(mnuFileAddDir)
                   smtMain.Items.Add(mnuEdit)
                   mnuEdit.ImageIndex = 45
                   smtMain.Items.Add(mnuFileDelete)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   mnuFileUpdate.Text = "Update"
                   mnuFileUpdate.ImageIndex = 35
                   smtMain.Items.Add(mnuFileUpdate)
                   mnuFileClean.Text = "Clean"
                   mnuFileClean.ImageIndex = 49
                   smtMain.Items.Add(mnuFileClean)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   ' Scan, Sync and Project are all relabelled first and then added, Scan and Sync
                   ' in one group and Project in its own group before Save.
                   mnuFileScan.Text = "Scan"
                   mnuFileScan.ImageIndex = 34
                   mnuFileSync.Text = "Sync"
                   mnuFileSync.ImageIndex = 36
                   mnuFileProject.Text = "Project"
                   mnuFileProject.ImageIndex = 51
                   smtMain.Items.Add(mnuFileScan)
                   smtMain.Items.Add(mnuFileSync)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuFileProject)
                   smtMain.Items.Add(New Xceed.SmartUI.Controls.ToolBar.SeparatorTool)
                   smtMain.Items.Add(mnuSave)
                   mnuSave.ImageIndex = 6

               End If

           Catch Ex As Exception
               ' Exceptions are published and swallowed, so the caller gets no error and sees
               ' whatever part of the toolbar was built before the failure.
               ExceptionManager.Publish(Ex)
           Finally
               ' resume
               smtMain.ResumeUpdate()
               ' Refresh runs after ResumeUpdate so the rebuilt toolbar is redrawn at once,
               ' including the cleared, empty toolbar left by an unmatched type or a failure.
               smtMain.Refresh()
           End Try
       End Sub

#End Region

End Class

#End Region
