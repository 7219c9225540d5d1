' Menu, toolbar and event handlers for the main window, which edits a portal configuration held in
' theFactory and controls the matching Windows service. File commands share state: _OpenFile holds
' the current path, _IsNew marks a configuration with no chosen path, and _HasSaved is set only by
' successful saves and cleared on every tree refresh. New and Open always close the current
' service first through CloseService(False, False) and stop if that fails. Service commands go
' through SetServiceState, which uses ServiceController or, in interactive mode, objServiceView.
' Errors are mostly sent to ExceptionManager.Publish rather than rethrown.
Imports System.IO

Imports Microsoft.win32
Imports Microsoft.VisualBasic
Imports System.ServiceProcess


Imports beldaVan.Support
Imports beldaVan.Factory
Imports beldaVan.Factory.Configuration
Imports beldaVan.Service.[Interface].StatesMachines

Imports beldaVan.Service.[Interface].Forms

Imports Xceed.SmartUI.Controls.MenuBar
Imports Xceed.SmartUI.Controls.ToolBar 
Imports Xceed.SmartUI
Imports Xceed.Zip
Imports Xceed.FileSystem

Imports System.Data.SqlClient

Imports beldaVan.Support.Forms

Imports Microsoft.ApplicationBlocks.Updater
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Partial Public Class Master
    Inherits System.Windows.Forms.Form

#Region " Variable decleration "

#End Region


    ''' <summary>
    ''' Refreshes the document windows tied to objData, then reloads sites and hubs and shows
    ''' objData in the property grid. Each key in _hashObjects maps to a path string. A window is
    ''' refreshed when its path starts with the prefix itemX, when itemX is empty, or when its path
    ''' is exactly " |". Example: with itemX "A|B", paths "A|B" and "A|B|C" refresh but "A|D" does
    ''' not. If objData is Nothing, no window is refreshed, but sites and hubs still reload and the
    ''' grid is cleared.
    ''' </summary>
    Private Sub RefreshTree(ByVal ForceSave As Boolean, ByRef objData As Object, ByVal SkipTree As Boolean) Handles objProps.RefreshTree
        Try
            Dim thekey As Object
            Dim itemX As String = ""
            If objData IsNot Nothing Then
                ' A known object supplies its own path. Otherwise IsParent decides, and when it
                ' returns False the prefix is left empty, which refreshes every window.
                If _hashObjects.ContainsKey(objData) Then
                    itemX = CType(_hashObjects(objData), String)
                Else
                    If Not IsParent(objData, itemX, False) Then itemX = ""
                End If

                For Each thekey In _hashObjects.Keys
                    Debug.WriteLine(_hashObjects(thekey))
                    ' The length check runs first so that Substring never reads past the end of a
                    ' shorter path.
                    If itemX.Length = 0 OrElse _
                        CType(_hashObjects(thekey), String).Length >= itemX.Length AndAlso (CType(_hashObjects(thekey), String).Substring(0, itemX.Length) = itemX) Then
                        Dim objDocument As BrileRix.DocumentWindowForm
                        objDocument = CType(clsHelper.DocuHash(thekey), BrileRix.DocumentWindowForm)
                        CType(objDocument.Form, Container).RefreshData()
                    ElseIf CType(_hashObjects(thekey), String) = " |" Then
                        Dim objDocument As BrileRix.DocumentWindowForm
                        objDocument = CType(clsHelper.DocuHash(thekey), BrileRix.DocumentWindowForm)
                        CType(objDocument.Form, Container).RefreshData()

                    End If
                Next
            End If

            If Not objSites.LoadSites(theFactory.SiteListings) Then

            End If

            ' SkipTree keeps the hub tree as it is and only refreshes the current portal, instead
            ' of rebuilding it from HubListings.
            If Not SkipTree Then
                If Not objHub.LoadPortals(theFactory.HubListings, False) Then
                End If
            Else
                objHub.RefreshPortal()
            End If

            objProps.propertyGrid.SelectedObject = objData
            ' Any refresh counts as an unsaved change.
            _HasSaved = False

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try


    End Sub

#Region " Commands "

    Private Sub mnuNew_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuNew.Click
        ' The current configuration must be closed before a blank one is opened with an empty
        ' path.
        If CloseService(False, False) Then
            If OpenService("") Then
                Dim objDocument As Container = Nothing
                ' objDocument starts as Nothing and is only sent "CreateNew" if a window comes
                ' back from AddWorkerWindow.
                AddWorkerWindow(theFactory.HubListings, "New Hub", False, objDocument)
                If objDocument IsNot Nothing Then
                    objDocument.SendMessage("CreateNew")
                End If

                OpenInterface(AppState.OpenEdit)
            Else
                SetCaptionBar("Unable to open service.", _
                    EventLogEntryType.Error, _AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            End If
        Else
            SetCaptionBar("Unable to close service.", _
                EventLogEntryType.Error, _AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

        End If

    End Sub

    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuClose.Click
        Try
            If Not CloseService(False, False) Then
                SetCaptionBar("Unable to close service.", _
                    EventLogEntryType.Error, _AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub mnuSaveAs_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSaveAs.Click
        SaveAs()
    End Sub
    ''' <summary>
    ''' Returns True only after theFactory.Save succeeds. A cancelled dialog, a failed save or an
    ''' exception leaves the default False.
    ''' </summary>
    Private Function SaveAs() As Boolean
        Dim spath As String = ""
        Try


            ' For a new configuration, the previous _OpenFile is kept so that it can be deleted
            ' once the file has been saved under its new name.
            If _IsNew Then spath = _OpenFile

            Me.SaveFileDialog1.DefaultExt = "eax"
            ' Starts in the last folder the user saved to, as stored by SaveSetting, or in the
            ' Hubs folder under the application base directory.
            Me.SaveFileDialog1.InitialDirectory = GetSetting("beldaVan", "SavePath", "ConfigFile", AppDomain.CurrentDomain.BaseDirectory & "Hubs")
            Me.SaveFileDialog1.AddExtension = True
            Me.SaveFileDialog1.Filter = _
                "configuration files (*.eax)|*.eax|All files (*.*)|*.*"
            Me.SaveFileDialog1.FilterIndex = 1
            Me.SaveFileDialog1.Title = "Save the configuration as..."

            If Me.SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                SaveSetting("beldaVan", "SavePath", "ConfigFile", IO.Path.GetDirectoryName(Me.SaveFileDialog1.FileName))
                _OpenFile = Me.SaveFileDialog1.FileName
                If Not theFactory.Save(_OpenFile, True) Then
                    SetCaptionBar("Error saving configuration.", _
                        EventLogEntryType.Error, _AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Else
                    _HasSaved = True

                    ' A non-zero length converts to True, so the old file is deleted only when
                    ' there was one.
                    If spath.Length Then
                        Try
                            ' A failed delete is only published and does not undo the successful
                            ' save.
                            IO.File.Delete(spath)
                        Catch exx As Exception
                            ExceptionManager.Publish(exx)
                        End Try

                    End If

                    SavePreviousItems(_OpenFile)
                    _IsNew = False
                    Return True
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Function

    ''' <summary>
    ''' A new configuration has no file path yet, so saving goes through SaveAs to ask for one.
    ''' Otherwise it overwrites _OpenFile. It returns False on failure.
    ''' </summary>
    Private Function Save() As Boolean

        Try
            If _IsNew Then
                Return SaveAs()
            End If

            If Not theFactory.Save(_OpenFile, True) Then
                SetCaptionBar("Error saving configuration.", _
                    EventLogEntryType.Error, _AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            Else
                _HasSaved = True

                Return True
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSave.Click
        Save()
    End Sub
    Private Sub mnuPrint_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuPrint.Click

    End Sub

#Region " Recent Items "

    Private Sub mnuClearList_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs)

        'Delete prev items
        Try
            ' Removes the whole recent-items registry subtree, then rebuilds the list from what
            ' remains. If the key does not exist, DeleteSubKeyTree throws, so ReadPreviousItems is
            ' skipped and the error is published.
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\\PriteLix\beldaVan\PrevItems")
            ReadPreviousItems()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Sub
    Private Sub mnuOpen_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs)
        ' Nothing is opened unless the current service closes.
        If Not CloseService(False, False) Then Exit Sub

        Me.OpenFileDialog1.DefaultExt = "eax"
        ' The last open folder is stored separately from the save folder, under "OpenPath".
        Me.OpenFileDialog1.InitialDirectory = GetSetting("beldaVan", "OpenPath", "ConfigFile", AppDomain.CurrentDomain.BaseDirectory & "Hubs")

        Me.OpenFileDialog1.AddExtension = True
        Me.OpenFileDialog1.Filter = _
            "configuration files (*.eax)|*.eax|All files (*.*)|*.*"
        Me.OpenFileDialog1.FilterIndex = 1
        Me.OpenFileDialog1.Title = "Select a configuration to open"


        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            SaveSetting("beldaVan", "OpenPath", "ConfigFile", IO.Path.GetDirectoryName(Me.OpenFileDialog1.FileName))

            ' _OpenFile is set before OpenService is called. It keeps the chosen path even when
            ' opening fails.
            _OpenFile = Me.OpenFileDialog1.FileName
            If OpenService("") Then
                objHub.LoadingStructure()
            Else
                SetCaptionBar("Unable to open service.", _
                    EventLogEntryType.Error, _AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

            End If
            
        End If

    End Sub
#End Region

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuExit.Click
        ' Disposes the main form rather than closing it.
        Me.Dispose()
    End Sub
    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuAbout.Click
        objAboutUs = New beldaVan.Service.[Interface].Splash
        ' ShowSafe and SetMe are set before the modal display, with this form as owner.
        objAboutUs.ShowSafe = True
        objAboutUs.SetMe()

        objAboutUs.ShowDialog(Me)

    End Sub

#End Region

#Region " Service State Management "

    Private Sub mnuRunInteractive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRunInteractive.CheckedChanged
        Try
            ' In interactive mode, starting is allowed and stopping is not. The background
            ' service-check state machine is aborted so that it does not overwrite these menu
            ' states. When unchecked, SetServiceCheck takes over monitoring again.
            If mnuRunInteractive.Checked Then
                mnuServiceEnabled.Enabled = True
                mnuServiceDisabled.Enabled = False

                If Not _ServiceCheckSM Is Nothing Then _ServiceCheckSM.AbortStateMachine()
            Else
                SetServiceCheck()
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    
    ''' <summary>
    ''' Creates an exception with the message "test" and publishes it without throwing it.
    ''' </summary>
    Private Sub mnuContext_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuContext.Click
        Dim objEx As New Exception("test")
        ExceptionManager.Publish(objEx)
    End Sub

    ''' <summary>
    ''' Acts as a toggle. The branch is chosen by which of the start and stop items is enabled, and
    ''' each branch repeats the logic of mnuServiceEnabled_Click or mnuServiceDisabled_Click. For a
    ''' Windows service, both items stay disabled after a request, with status "Starting service" or
    ''' "Stopping service". In interactive mode, a start takes effect at once, so stop is enabled.
    ''' </summary>
    Private Sub mnuServiceState_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuServiceState.Click
        If mnuServiceEnabled.Enabled Then
            If SetServiceState(True) Then
                If Not mnuRunInteractive.Checked Then
                    mnuServiceEnabled.Enabled = False
                    mnuServiceStatus.Text = "Starting service"
                    mnuServiceState.ImageIndex = 1
                    mnuServiceDisabled.Enabled = False
                Else
                    mnuServiceEnabled.Enabled = False
                    mnuServiceStatus.Text = "Service Started"
                    mnuServiceState.ImageIndex = 1
                    mnuServiceDisabled.Enabled = True
                End If
            Else
                MessageBox.Show("Failed to start service.", "beldaVan Service Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        ElseIf mnuServiceDisabled.Enabled Then
            If SetServiceState(False) Then
                mnuServiceDisabled.Enabled = False
                mnuServiceStatus.Text = "Stopping service"
                mnuServiceState.ImageIndex = 0
                mnuServiceEnabled.Enabled = False
            Else
                MessageBox.Show("Failed to stop service.", "beldaVan Service Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            
        End If
        ' The tooltip mirrors the status text, which stays unchanged if the call failed.
        mnuServiceState.ToolTipText = mnuServiceStatus.Text
    End Sub

    ''' <summary>
    ''' Returns True once a start or stop request has been issued. It does not wait for the service
    ''' to reach the new state. In interactive mode, the result comes from objServiceView, which
    ''' gets the open file and the factory.
    ''' </summary>
    Private Function SetServiceState(ByVal Enable As Boolean) As Boolean

        Try
            If Not mnuRunInteractive.Checked Then
                ' The service name comes from the "ServiceName" app setting, and "beldaVan
                ' Service" is used when that setting is missing or empty.
                Dim svrName As String = System.Configuration.ConfigurationSettings.AppSettings("ServiceName")

                If svrName Is Nothing OrElse svrName.Length = 0 Then
                    svrName = "beldaVan Service"
                End If
                ' ServiceController throws if the service is missing or already in the requested
                ' state, and that lands in the Catch below.
                Using sc As New ServiceController(svrName)

                If Enable Then
                    sc.Start()
                Else
                    sc.Stop()
                End If
                End Using

                Return True

            Else
                Return objServiceView.SetServiceState(Enable, _OpenFile, theFactory)
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' A failed Windows service call sets serviceCallFailed, and the function then returns
            ' False by default.
            If Not mnuRunInteractive.Checked Then serviceCallFailed = True
        End Try
    End Function

    ''' <summary>
    ''' Same start logic as the start branch of mnuServiceState_Click. Keep the two in step when
    ''' changing either.
    ''' </summary>
    Private Sub mnuServiceEnabled_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuServiceEnabled.Click
        If SetServiceState(True) Then
            If Not mnuRunInteractive.Checked Then
                mnuServiceEnabled.Enabled = False
                mnuServiceStatus.Text = "Starting service"
                mnuServiceState.ImageIndex = 1
                mnuServiceDisabled.Enabled = False
            Else
                mnuServiceEnabled.Enabled = False
                mnuServiceStatus.Text = "Service Started"
                mnuServiceState.ImageIndex = 1
                mnuServiceDisabled.Enabled = True
            End If
        Else
            MessageBox.Show("Failed to start service.", "beldaVan Service Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Same stop logic as the stop branch of mnuServiceState_Click.
    ''' </summary>
    Private Sub mnuServiceDisabled_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuServiceDisabled.Click

        If SetServiceState(False) Then
            mnuServiceDisabled.Enabled = False
            mnuServiceStatus.Text = "Stopping service"
            mnuServiceState.ImageIndex = 0
            mnuServiceEnabled.Enabled = False
        Else
            MessageBox.Show("Failed to stop service.", "beldaVan Service Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub mnuRunInteractive_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuRunInteractive.Click
        If Not mnuRunInteractive.Checked Then
            ' Start disabled while stop is enabled means the service is running. In that case the
            ' user must confirm the shutdown before interactive mode. The ElseIf branch is reached
            ' only when both items are enabled, and it stops without asking.
            If Not (mnuServiceEnabled.Enabled) And mnuServiceDisabled.Enabled Then
                If MessageBox.Show("Before beginning interactive service mode, we must shutdown the service currently running.  Do you want to proceed?", "Service Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                    If SetServiceState(False) Then
                        mnuServiceDisabled.Enabled = False
                        mnuServiceStatus.Text = "Stopping service"
                        mnuServiceState.ImageIndex = 0
                        mnuServiceEnabled.Enabled = False
                    Else
                        MessageBox.Show("Failed to stop service.", "beldaVan Service Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If

            ElseIf mnuServiceDisabled.Enabled Then
                If SetServiceState(False) Then
                    mnuServiceDisabled.Enabled = False
                    mnuServiceStatus.Text = "Stopping service"
                    mnuServiceState.ImageIndex = 0
                    mnuServiceEnabled.Enabled = False
                Else
                    MessageBox.Show("Failed to stop service.", "beldaVan Service Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Only shows a message box.
    ''' </summary>
    Private Sub mnuServiceStatus_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuServiceStatus.Click
        MessageBox.Show("Not implemented.", "beldaVan Service Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub

#End Region

#Region " Load project state machine "

    ''' <summary>
    ''' Runs when the project-loading state machine ends. It re-enables every main toolbar item
    ''' either way. On failure, it replaces theFactory with an empty PortalFactory, disables the
    ''' interface and clears _OpenFile. On success, it takes over the factory the state machine
    ''' built and resets the windows.
    ''' </summary>
    Private Sub _LoadProjectSM_Finished(ByVal Failed As Boolean) Handles _LoadProjectSM.Finished
        Try
            Dim itm As SmartItem
            For Each itm In smbMain.Items
                itm.Enabled = True
            Next

            If Failed Then
                theFactory = New beldaVan.Factory.PortalFactory
                OpenInterface(AppState.Disable)

                _OpenFile = ""
            Else
                theFactory = _LoadProjectSM.theFactory

                OpenInterface(AppState.OpenEdit)

                ResetWindows(True)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Sub


#End Region

#Region " Check for updates "
    ''' <summary>
    ''' Opens the updater window without blocking and passes it this form's updater. It shows the
    ''' last update time stored under Admin/System, or "Never run" if none is stored.
    ''' </summary>
    Private Sub mnuCheckUpdate_Click(ByVal sender As System.Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuCheckUpdate.Click

        Try

            UpdatePreview = New beldaVan.Support.Forms.Updater()
            UpdatePreview.Updater = Me.updater
            UpdatePreview.StartPosition = FormStartPosition.CenterScreen

            UpdatePreview.SetDate(GetSetting("Admin", "System", "LastUpdate", "Never run"))
            UpdatePreview.Show()
        Catch ex As Exception
            MessageBox.Show("Unable to launch web page", "Browser Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub mnuDesigner_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuDesigner.Click
        Try
            ' Process.Start with a URL opens it in the default browser, and a failure only shows
            ' an error box.
            Process.Start("http://www.designer-shop.example/go.aspx?PAGE=Apply")

        Catch ex As Exception
            MessageBox.Show("Unable to launch web page", "Browser Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub mnuDeveloper_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuDeveloper.Click
        Try
            Process.Start("http://www.developer-shop.example/go.aspx?PAGE=Apply")

        Catch ex As Exception
            MessageBox.Show("Unable to launch web page", "Browser Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Disables the update command so that a second check cannot start while one runs. It records
    ''' the start time as the last update, and any error here is ignored. EndUpdate enables the
    ''' command again.
    ''' </summary>
    Private Sub UpdatePreview_Begin(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpdatePreview.Begin
        Try
            mnuCheckUpdate.Enabled = False
            SaveSetting("Admin", "System", "LastUpdate", System.DateTime.Now)
        Catch ex As Exception
            'nothing
        End Try
    End Sub

    Private Sub UpdatePreview_EndUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpdatePreview.EndUpdate
        mnuCheckUpdate.Enabled = True
    End Sub


#End Region



End Class
