' Drives the main form's status-bar messages, its start-up sequence, the restoring of docked
' windows and the recent-files menu. Master_Load runs in order: it rebuilds the recent-files menu
' from the registry, creates the docking helper, loads the application's own config XML, starts
' the service check, restores the saved dock layout and prepares the event views. LoadLayout and
' the menu handlers share the AppOperation flag: while it is True, every *Check routine does
' nothing, so menu check marks can be set to match restored windows without creating or toggling
' those windows a second time. The PrevItems registry key and _ItemHash hold the same recent-file
' list, which SavePreviousItems and ReadPreviousItems keep in step.
#Region " Directives "

Imports beldaVan.Service.Interface.StatesMachines
Imports beldaVan.Service.Interface.Forms
Imports beldaVan.Service.Interface.Objects
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System
Imports System.Xml


#End Region

Partial Public Class Master
    Inherits System.Windows.Forms.Form

#Region " Forms, Public Key Functions "

#Region " Application Status Bar Log "

    ''' <summary>
    ''' Shows a message in the status bar's "Content" panel with an icon for its severity, records
    ''' it in the application events view, and can also show it in a modal message box. Unless
    ''' Sticky is set, the message clears itself after four seconds.
    ''' </summary>
    Friend Sub SetCaptionBar(ByVal aTitle As String, Optional ByVal type As System.Diagnostics.EventLogEntryType = EventLogEntryType.Information, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "Application Manager", Optional ByVal aButtons As System.Windows.Forms.MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal anIcon As System.Windows.Forms.MessageBoxIcon = MessageBoxIcon.None, Optional ByVal Sticky As Boolean = False)

        ' The timer is made on first use. TimeSpan(0,0,4).TotalMilliseconds gives a 4000 ms
        ' interval. AutoReset False makes it fire once per start. SynchronizingObject = Me runs
        ' Elapsed on the form's thread, so the handler can touch the status bar.
        If (_Timer Is Nothing) Then
            _Timer = New Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
            _Timer.AutoReset = False
            _Timer.SynchronizingObject = Me
        End If

        ' A running countdown is stopped first so that re-enabling it below restarts the full four
        ' seconds. A newer message therefore stays up for its own four seconds and is not wiped
        ' early by the previous message's timer.
        If _Timer.Enabled Then
            _Timer.Enabled = False
        End If

        sbMain.Panels("Content").Text = aTitle

        ' Each entry type maps to an image index from 0 to 4; any other value leaves the previous
        ' icon in place.
        Select Case type
            Case EventLogEntryType.Information
                sbMain.Panels("Content").Appearance.Image = 0
            Case EventLogEntryType.SuccessAudit
                sbMain.Panels("Content").Appearance.Image = 1
            Case EventLogEntryType.Warning
                sbMain.Panels("Content").Appearance.Image = 2
            Case EventLogEntryType.Error
                sbMain.Panels("Content").Appearance.Image = 3
            Case EventLogEntryType.FailureAudit
                sbMain.Panels("Content").Appearance.Image = 4
        End Select

        sbMain.Refresh()
        objAppEvents.AddEvent(aTitle, type)

        ' Information and SuccessAudit messages go only to the status bar and the in-app events
        ' view; Warning, Error and FailureAudit are also published through ExceptionManager,
        ' wrapped in a new Exception carrying the title.
        If (type = EventLogEntryType.Information) Or (type = EventLogEntryType.SuccessAudit) Then
            'Don't add to event log
        Else
            ExceptionManager.Publish(New Exception(aTitle))
        End If

        ' A sticky message never starts the timer, and since any running timer was stopped above,
        ' it stays until the next SetCaptionBar call replaces it.
        If Not Sticky Then
            _Timer.Enabled = True
        End If

        ' The countdown has already started before this modal box opens, so the clearing of the
        ' status text does not wait for the user to dismiss it.
        If (ShowMessageBox) Then
            MessageBox.Show(Me, aTitle, aCaption, aButtons, anIcon)
        End If

    End Sub

    ''' <summary>
    ''' Runs once, four seconds after a non-sticky message. It empties the panel text and sets the
    ''' image index to -1, outside the 0–4 range used by SetCaptionBar.
    ''' </summary>
    Private Sub _Timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _Timer.Elapsed
        sbMain.Panels("Content").Text = ""
        sbMain.Panels("Content").Appearance.Image = -1
    End Sub

#End Region

#Region " CheckService "

    ''' <summary>
    ''' Starts CheckServiceStateMachine only when the "run interactive" menu option is unchecked.
    ''' The service name comes from the ServiceName app setting, and the four service menu items are
    ''' handed to the state machine so it can update them. Any failure is published and leaves the
    ''' menu showing "Service Unavailable" with the enable and disable items greyed out.
    ''' </summary>
    Private Sub SetServiceCheck()
        Try
            If (mnuRunInteractive.Checked = False) Then
                _ServiceCheckSM = New CheckServiceStateMachine
                _ServiceCheckSM.ServiceName = Configuration.ConfigurationSettings.AppSettings("ServiceName")
                _ServiceCheckSM.ServiceDisabled = mnuServiceDisabled
                _ServiceCheckSM.ServiceEnabled = mnuServiceEnabled
                _ServiceCheckSM.ServiceState = mnuServiceState
                _ServiceCheckSM.ServiceStatus = mnuServiceStatus
                _ServiceCheckSM.Start()
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            mnuServiceStatus.Text = "Service Unavailable"
            mnuServiceEnabled.Enabled = False
            mnuServiceDisabled.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Loads the running executable's own config file as raw XML. For a FriendlyName of "app.exe"
    ''' the path is BaseDirectory + "app.exe.config".
    ''' </summary>
    Private Sub SetRunningValues()
        Try

            _xmlDoc = New System.Xml.XmlDocument
            ' With no resolver, Load does not fetch external resources such as DTDs referenced by
            ' the file.
            _xmlDoc.XmlResolver = Nothing

            _xmlDoc.Load(System.AppDomain.CurrentDomain.BaseDirectory + System.AppDomain.CurrentDomain.FriendlyName + ".config")
            ' Holds the root "configuration" element; if the file has no such root,
            ' SelectSingleNode yields Nothing, so _xmlSettings is Nothing. If loading throws, the
            ' error is only published and _xmlSettings keeps whatever value it had before.
            _xmlSettings = DirectCast(_xmlDoc.SelectSingleNode("configuration"), XmlElement)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

#End Region

#Region " Layout "

    ''' <summary>
    ''' Restores the dock layout from a file, defaulting to layout.lax in the application folder
    ''' when no name or an empty name is given. Returns True only when the file exists and every
    ''' step succeeds; a missing file or an exception falls through to the Boolean default of False.
    ''' </summary>
    Private Function LoadLayout(Optional ByVal bFilename As String = "") As Boolean

        'Default to initial layout
        If (bFilename Is Nothing) OrElse (bFilename.Length = 0) Then bFilename = System.AppDomain.CurrentDomain.BaseDirectory + "layout.lax"

        ' These flags keep hidden document windows and their forms alive, so the menu toggles
        ' further down can show them again instead of finding them deleted.
        Try
            'Disable document window closing
            dsMain.DocumentWindows.DefaultFormBehaviour.AutoDeleteOnHide = False
            dsMain.DocumentWindows.DefaultFormBehaviour.AutoUnloadForm = False

            If (System.IO.File.Exists(bFilename)) Then
                ' After the layout loads, each dock window's menu item is synced. If the window
                ' exists and is visible, the menu item is checked while AppOperation is True; the
                ' CheckedChanged handler then skips its work. The explicit *Check call that
                ' follows runs with AppOperation False, creating or updating the window to match
                ' the menu. All statements after the inner Then belong to that If, so a hidden or
                ' absent window leaves its menu item as it was.
                dsMain.CtlLayout.LoadFromFile(bFilename)

                If (clsHelper.IsDockExist("dsTasks")) Then If (dsMain.DockWindows("dsTasks").Visible) Then AppOperation = True : mnuSTasks.Checked = True : AppOperation = False
                ServiceTaskCheck()

                If (clsHelper.IsDockExist("dsHub")) Then If (dsMain.DockWindows("dsHub").Visible) Then AppOperation = True : mnuHub.Checked = True : AppOperation = False
                HubCheck()

                If (clsHelper.IsDockExist("dsPortals")) Then If (dsMain.DockWindows("dsPortals").Visible) Then AppOperation = True : mnuServiceView.Checked = True : AppOperation = False
                ServiceCheck()

                If (clsHelper.IsDockExist("dsProps")) Then If (dsMain.DockWindows("dsProps").Visible) Then AppOperation = True : mnuProperty.Checked = True : AppOperation = False
                PropCheck()

                If (clsHelper.IsDockExist("dsAppTasks")) Then If (dsMain.DockWindows("dsAppTasks").Visible) Then AppOperation = True : mnuATasks.Checked = True : AppOperation = False
                ATaskCheck()

                objSplash.SetStatus("Starting help system...")

                If (clsHelper.IsDockExist("dsHelp")) Then If (dsMain.DockWindows("dsHelp").Visible) Then AppOperation = True : mnuDynaHelp.Checked = True : AppOperation = False
                HelpCheck()

                ' The site listing menu item is handled through Click rather than CheckedChanged,
                ' but the explicit SiteListingCheck call still applies the synced check state.
                If (clsHelper.IsDockExist("dsSites")) Then If (dsMain.DockWindows("dsSites").Visible) Then AppOperation = True : mnuSiteListing.Checked = True : AppOperation = False
                SiteListingCheck()

                Return True

            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Function

#End Region

#Region " Settings File "

    ''' <summary>
    ''' Looks up the settings file path under HKLM\SOFTWARE, falling back to settings.xml in the
    ''' application folder when the value is absent, and puts it into OpenFileDialog1.FileName. The
    ''' argument is ByVal and is overwritten here, so the caller's value is neither used nor
    ''' changed. Returns True on success; on an exception it publishes the error and returns the
    ''' Boolean default False.
    ''' </summary>
    Private Function SetActiveSettingFile(ByVal bFilename As String) As Boolean

        Try
            Dim oKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\\PriteLix\beldaVan")

            bFilename = oKey.GetValue("SettingsFilePath", System.AppDomain.CurrentDomain.BaseDirectory + "settings.xml")
            oKey.Close()
            OpenFileDialog1.FileName = bFilename
            Return True

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Function

#End Region

#Region " Events "

#Region " Toolbar/Menu Events "

    'Previous items menu events
    Private Sub mnuItemLoad_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs)
        ' Wired to each recent-file menu item by AddHandler in ReadPreviousItems; the item's Tag
        ' holds the full file path. The current service must close successfully before the new
        ' file is set in _OpenFile and opened. If the file no longer exists, its menu entry is
        ' removed instead.
        Try
            'Load the filename tag
            If System.IO.File.Exists(e.Item.Tag) Then
                If CloseService(False, False) Then
                    _OpenFile = e.Item.Tag
                    If OpenService("") Then
                        objHub.LoadingStructure()
                    Else
                        ' Errors go through SetCaptionBar, which also shows a message box when
                        ' _AppShowBoxes is set.
                        SetCaptionBar("Unable to open service.", EventLogEntryType.Error, _AppShowBoxes, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End If
                End If
            Else
                mnuOpen.Items.Remove(e.Item)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    'Save previous items
    Private Sub SavePreviousItems(Optional ByVal newItem As String = "")

        ' Rewrites the PrevItems registry key from _ItemHash. The optional newItem is merged in
        ' first, but only if that file exists, so calling this with no argument just rewrites the
        ' existing list. The menu is then rebuilt from the registry.
        Dim oKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            oKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\\PriteLix\beldaVan\PrevItems")
            Dim arrValues() As String = oKey.GetValueNames
            Dim strValue As String = ""

            ' Every existing value is deleted first so that entries dropped from _ItemHash do not
            ' linger under old names.
            If (arrValues.Length > 0) Then
                For Each strValue In arrValues
                    oKey.DeleteValue(strValue)
                Next
            End If

            'Now check if new item exists, add item to hash
            If System.IO.File.Exists(newItem) Then
                ' Removing before adding avoids the duplicate-key exception Hashtable.Add throws
                ' for an existing key.
                If (_ItemHash.ContainsKey(newItem) = True) Then _ItemHash.Remove(newItem)
                _ItemHash.Add(newItem, newItem)
            End If

            ' Values are named "file 1", "file 2" and so on in Hashtable enumeration order. With
            ' three keys in the hash, three values numbered 1 to 3 are written.
            Dim i As Integer
            For Each item As String In _ItemHash.Keys
                i += 1
                oKey.SetValue("file " & i, item)
            Next

            'Read out the previous items
            ReadPreviousItems()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        Finally
            If Not oKey Is Nothing Then oKey.Close()
        End Try
    End Sub

    'Populate the drop down
    Private Sub ReadPreviousItems()

        ' Rebuilds the mnuOpen drop-down from the PrevItems registry key. The layout is "Select a
        ' file", a separator, then either a disabled "no files in queue" entry or one entry per
        ' existing file followed by a separator and "Clear list".
        Dim oKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            oKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\\PriteLix\beldaVan\PrevItems")
            Dim arrValues() As String = oKey.GetValueNames
            Dim strValue As String = ""

            'Clear existing
            mnuOpen.Items.Clear()

            'Add "select a file"
            Dim menuFind As New Xceed.SmartUI.Controls.MenuBar.MenuItem("Select a file", 39)

            menuFind.Enabled = True
            AddHandler menuFind.Click, AddressOf mnuOpen_Click
            mnuOpen.Items.Add(menuFind)

            Dim sep As New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem()
            mnuOpen.Items.Add(sep)

            ' This placeholder appears only when the key has no values at all. If values exist but
            ' all their files are missing, the list shows the trailing separator and "Clear list"
            ' with no file entries.
            If (arrValues.Length = 0) Then
                Dim menu As New Xceed.SmartUI.Controls.MenuBar.MenuItem("no files in queue")
                menu.Enabled = False
                mnuOpen.Items.Add(menu)
            Else
                Dim pfile As String = ""

                For Each strValue In arrValues
                    pfile = ""
                    pfile = oKey.GetValue(strValue, "")

                    ' Paths that no longer exist on disk are skipped: they get no menu item and
                    ' are not added to _ItemHash. This also seeds _ItemHash from the registry at
                    ' start-up, so a later SavePreviousItems keeps the earlier entries.
                    If System.IO.File.Exists(pfile) Then
                        If (_ItemHash.ContainsKey(pfile) = False) Then _ItemHash.Add(pfile, pfile)
                        Dim menu As New Xceed.SmartUI.Controls.MenuBar.MenuItem(pfile, 38)

                        ' The path is kept in Tag because mnuItemLoad_Click reads the file name
                        ' from there.
                        menu.Tag = pfile
                        AddHandler menu.Click, AddressOf mnuItemLoad_Click
                        mnuOpen.Items.Add(menu)
                    End If
                Next

                sep = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem()
                mnuOpen.Items.Add(sep)

                Dim menuClear As New Xceed.SmartUI.Controls.MenuBar.MenuItem("Clear list", 9)

                menuClear.Enabled = True
                AddHandler menuClear.Click, AddressOf mnuClearList_Click
                mnuOpen.Items.Add(menuClear)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        Finally
            If Not oKey Is Nothing Then oKey.Close()
        End Try
    End Sub

#End Region

#Region " Form, UI, Events "

    'Form, UI loading
    Private Sub Master_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Start-up sequence. The order matters: clsHelper must exist before LoadLayout, whose
        ' *Check routines all call it, and the splash status is updated before each stage.
        Try
            objServiceView.Parent = Me

            ' When execution has been cancelled, the form is disposed and none of the start-up
            ' steps run.
            If (Me.CancelExecution) Then Me.Dispose() : Exit Sub

            LoadingApp = True

            'Read previous items
            ReadPreviousItems()

            'Set the version number
            Try
                Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
                Dim asmName As System.Reflection.AssemblyName = asm.GetName()

                objSplash.lblVersion.Text = asmName.Version.ToString()
            Catch ex As Exception
            End Try

            objSplash.SetStatus("Initializing interface...")

            dsMain.Refresh()
            _hashObjects = New Hashtable

            sbMain.Panels("TotProgress").Visible = False
            sbMain.Panels("Progress").Visible = False

            clsHelper = New Dockers(dsMain)
            clsHelper.ParentMaster = Me

            ' The interface starts in the disabled state; the closing CloseService(False, False)
            ' call below also runs before the form is shown.
            OpenInterface(AppState.Disable)

            'Set default values
            objSplash.SetStatus("Preparing default values...")
            SetRunningValues()

            'Set service check
            objSplash.SetStatus("Checking for service...")
            SetServiceCheck()

            objSplash.SetStatus("Retrieving stored layout...")

            'Store default layout
            LoadLayout()

            'Initialize services manager
            objSplash.SetStatus("Establishing application events..")
            objAppEvents.PrepareForm()
            objEvents.PrepareForm()

            CloseService(False, False)

            objSplash.SetStatus("Application starting")

            'Add a timer to update the status bar
            aTimer.Enabled = True


            ' LoadingApp brackets the start-up work and is reset only when every step above
            ' completes without an exception.
            LoadingApp = False

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Sub

    'Hub selection event
    Private Sub objServiceView_ElementSelect(ByRef e As Object, ByVal Title As String) Handles objHub.ElementSelect

        'Set service ref to current selected service
        If (e.GetType Is GetType(Factory.Portal.PortalTasks)) Then
            ' Handles the hub's ElementSelect event. A PortalTasks selection clears the property
            ' grid, while any other element is shown in it. Either way the element is passed to
            ' AddWorkerWindow with its title.
            objProps.propertyGrid.SelectedObject = Nothing
        Else
            objProps.propertyGrid.SelectedObject = e
        End If

        'Now loop through child windows
        AddWorkerWindow(e, Title, False, Nothing)

    End Sub

    'Launch help broswer
    Private Sub objHelp_LaunchHelp(ByVal Title As String, ByVal URL As String) Handles objHelp.LaunchHelp
        ' Checking the menu item routes through mnuBrowser_CheckedChanged to BrowserCheck, which
        ' shows and clears the browser window before the requested page is launched in it.
        mnuBrowser.Checked = True
        objBrowser.LaunchSite(Title, URL)
    End Sub

    'Show browser trigger
    Private Sub mnuServiceView_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuServiceView.CheckedChanged
        ServiceCheck()
    End Sub

    ''' <summary>
    ''' Creates the Service View dock window through clsHelper and shows and activates it, or hides
    ''' it, to match the menu check mark. The icon assignment is wrapped in an empty Try so a
    ''' missing "service" image never blocks the toggle. The other dock *Check routines below follow
    ''' this same pattern.
    ''' </summary>
    Private Sub ServiceCheck()
        If Not AppOperation Then
            'Add to dockstudio
            clsHelper.createDockWindow(objServiceView, "dsPortals", False, "Service View", "service")
            Try : dsMain.DockWindows.Item("dsPortals").Image = dsMain.DockWindows.Images("service") : Catch ex As Exception : End Try
            If mnuServiceView.Checked Then
                dsMain.DockWindows.Item("dsPortals").Visible = True
                dsMain.DockWindows.Item("dsPortals").Activate()
            Else
                dsMain.DockWindows.Item("dsPortals").Visible = False
            End If
        End If
    End Sub

    Private Sub mnuBrowser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBrowser.CheckedChanged
        BrowserCheck()
    End Sub

    ''' <summary>
    ''' Document-window version of the toggle. When createDocuWindow returns a window, the menu item
    ''' is stored in its Tag, linking the window back to its menu toggle. The browser content is
    ''' cleared each time it is shown.
    ''' </summary>
    Private Sub BrowserCheck()
        If Not AppOperation Then
            'Add to dockstudio
            Dim awin As BrileRix.DocumentWindowForm = clsHelper.createDocuWindow(objBrowser, "dsBrowser", True, "Help Browser")
            If Not awin Is Nothing Then
                awin.Tag = mnuBrowser
            End If

            If mnuBrowser.Checked Then
                dsMain.DocumentWindows.Item("dsBrowser").Visible = True
                dsMain.DocumentWindows.Item("dsBrowser").Activate()

                objBrowser.Clear()
            Else
                dsMain.DocumentWindows.Item("dsBrowser").Visible = False
            End If
        End If
    End Sub

    'Show events trigger
    Private Sub mnuSEvents_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSEvents.CheckedChanged
        ServiceEventsCheck()
    End Sub

    ''' <summary>
    ''' Same document-window toggle as BrowserCheck, for the service events view, without clearing
    ''' its content.
    ''' </summary>
    Private Sub ServiceEventsCheck()
        If Not AppOperation Then
            'Add to dockstudio
            Dim awin As BrileRix.DocumentWindowForm = clsHelper.createDocuWindow(objEvents, "dsEvents", True, "Service Events")
            If Not awin Is Nothing Then
                awin.Tag = mnuSEvents
            End If

            If mnuSEvents.Checked Then
                dsMain.DocumentWindows.Item("dsEvents").Visible = True
                dsMain.DocumentWindows.Item("dsEvents").Activate()
            Else
                dsMain.DocumentWindows.Item("dsEvents").Visible = False
            End If
        End If
    End Sub

    Private Sub mnuAEvents_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAEvents.CheckedChanged
        ApplicationEventsCheck()
    End Sub

    ''' <summary>
    ''' Same document-window toggle for the application events view, the view SetCaptionBar writes
    ''' each message into.
    ''' </summary>
    Private Sub ApplicationEventsCheck()
        If Not AppOperation Then
            'Add to dockstudio
            Dim awin As BrileRix.DocumentWindowForm = clsHelper.createDocuWindow(objAppEvents, "dsAEvents", True, "Application Events")
            If Not awin Is Nothing Then
                awin.Tag = mnuAEvents
            End If

            If mnuAEvents.Checked Then
                dsMain.DocumentWindows.Item("dsAEvents").Visible = True
                dsMain.DocumentWindows.Item("dsAEvents").Activate()
            Else
                dsMain.DocumentWindows.Item("dsAEvents").Visible = False
            End If
        End If
    End Sub

    'Show listing trigger
    Private Sub mnuSiteListing_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSiteListing.Click
        SiteListingCheck()
    End Sub

    ''' <summary>
    ''' Dock toggle for the site listing, called from mnuSiteListing's Click handler and at the end
    ''' of LoadLayout.
    ''' </summary>
    Private Sub SiteListingCheck()
        If Not AppOperation Then
            'Add to dockstudio
            clsHelper.createDockWindow(objSites, "dsSites", False, "Site Listing", "sites")
            Try : dsMain.DockWindows.Item("dsSites").Image = dsMain.DockWindows.Images("sites") : Catch ex As Exception : End Try
            If mnuSiteListing.Checked Then
                dsMain.DockWindows.Item("dsSites").Visible = True
                dsMain.DockWindows.Item("dsSites").Activate()
            Else
                dsMain.DockWindows.Item("dsSites").Visible = False
            End If
        End If
    End Sub

    'Show tasks trigger
    Private Sub mnuSTasks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSTasks.CheckedChanged
        ServiceTaskCheck()
    End Sub
    ''' <summary>
    ''' Dock toggle for task status; it reuses the "service" image key.
    ''' </summary>
    Private Sub ServiceTaskCheck()
        If Not AppOperation Then
            'Add to dockstudio
            clsHelper.createDockWindow(objTasks, "dsTasks", False, "Task Status", "service")
            Try : dsMain.DockWindows.Item("dsTasks").Image = dsMain.DockWindows.Images("service") : Catch ex As Exception : End Try
            If mnuSTasks.Checked Then
                dsMain.DockWindows.Item("dsTasks").Visible = True
                dsMain.DockWindows.Item("dsTasks").Activate()
            Else
                dsMain.DockWindows.Item("dsTasks").Visible = False
            End If
        End If
    End Sub

    Private Sub mnuDynaHelp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDynaHelp.CheckedChanged
        HelpCheck()
    End Sub

    ''' <summary>
    ''' Dock toggle for the dynamic help panel, whose LaunchHelp event opens pages in the browser
    ''' document window.
    ''' </summary>
    Private Sub HelpCheck()
        If Not AppOperation Then
            'Add to dockstudio
            clsHelper.createDockWindow(objHelp, "dsHelp", False, "Dynamic Help", "help")
            Try : dsMain.DockWindows.Item("dsHelp").Image = dsMain.DockWindows.Images("help") : Catch ex As Exception : End Try
            If mnuDynaHelp.Checked Then
                dsMain.DockWindows.Item("dsHelp").Visible = True
                dsMain.DockWindows.Item("dsHelp").Activate()
            Else
                dsMain.DockWindows.Item("dsHelp").Visible = False
            End If
        End If
    End Sub

    'Show app tasks trigger
    Private Sub mnuATasks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuATasks.CheckedChanged
        ATaskCheck()
    End Sub

    ''' <summary>
    ''' Dock toggle for the quick tasks panel; like ServiceTaskCheck it uses the "service" image
    ''' key.
    ''' </summary>
    Private Sub ATaskCheck()
        If Not AppOperation Then
            'Add to dockstudio
            clsHelper.createDockWindow(objAppTasks, "dsAppTasks", False, "Quick Tasks", "service")
            Try : dsMain.DockWindows.Item("dsAppTasks").Image = dsMain.DockWindows.Images("service") : Catch ex As Exception : End Try
            If mnuATasks.Checked Then
                dsMain.DockWindows.Item("dsAppTasks").Visible = True
                dsMain.DockWindows.Item("dsAppTasks").Activate()
            Else
                dsMain.DockWindows.Item("dsAppTasks").Visible = False
            End If
        End If
    End Sub

    'Property trigger
    Private Sub mnuProperty_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProperty.CheckedChanged
        PropCheck()
    End Sub

    ''' <summary>
    ''' Dock toggle for the property grid that objServiceView_ElementSelect fills.
    ''' </summary>
    Private Sub PropCheck()
        If Not AppOperation Then
            clsHelper.createDockWindow(objProps, "dsProps", False, "Properties", "props")
            Try : dsMain.DockWindows.Item("dsProps").Image = dsMain.DockWindows.Images("props") : Catch ex As Exception : End Try
            If mnuProperty.Checked Then
                dsMain.DockWindows.Item("dsProps").Visible = True
                dsMain.DockWindows.Item("dsProps").Activate()
            Else
                dsMain.DockWindows.Item("dsProps").Visible = False
            End If
        End If
    End Sub

    Private Sub mnuHub_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHub.CheckedChanged
        HubCheck()
    End Sub

    ''' <summary>
    ''' Dock toggle for the hub explorer, whose ElementSelect event feeds the property grid and
    ''' worker windows.
    ''' </summary>
    Private Sub HubCheck()
        If Not AppOperation Then
            clsHelper.createDockWindow(objHub, "dsHub", False, "Hub Explorer", "hub")
            Try : dsMain.DockWindows.Item("dsHub").Image = dsMain.DockWindows.Images("hub") : Catch ex As Exception : End Try
            If mnuHub.Checked Then
                dsMain.DockWindows.Item("dsHub").Visible = True
                dsMain.DockWindows.Item("dsHub").Activate()
            Else
                dsMain.DockWindows.Item("dsHub").Visible = False
            End If
        End If
    End Sub

    Private Sub dsMain_DocumentWindowShow(ByVal sender As System.Object, ByVal e As AxBrileRix._IDockStudioEvents_DocumentWindowShowEvent) Handles dsMain.DocumentWindowShow
    End Sub

#End Region

#End Region

#End Region

End Class
