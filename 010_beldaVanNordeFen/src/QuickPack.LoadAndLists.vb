' Runs one pack or unpack job, chosen by _PackOperation, and shows its progress in tabbed lists.
' On load the form creates the state machine for that operation if none exists and fills in the
' pack info. It then starts a two-second one-shot timer that calls ScanPack. ScanPack reads the
' configuration and sets the Retry button caption to "Begin" or "Retry", and cmdRetry_Click acts
' on that caption to start, rescan, or reset and restart. Events from UnPack become rows in
' lsvLog, which cmdOk_Click saves to a daily XML file through SaveLog before setting the dialog
' result. The other handlers keep curWindow in step with the selected tab, show an item's error or
' alter text in the caption bar, let the user supply a missing file, and sort each list by the
' clicked column.
#Region " Imported Namespaces "

Imports beldaVan.NordeFen.Common
Imports beldaVan.NordeFen.Pack
Imports beldaVan.NordeFen.UnPack
Imports Ralnorix.StateCoder
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Xml
Imports System.IO
Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports System.Security
Imports beldaVan.Pipeline
Imports System.Threading


#End Region

Partial Public Class QuickPack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns each UnPack event into one lsvLog row whose first column is "Error" or "Info". SaveLog
    ''' later reads sub-items 1 and 2 by position, so the order in which sub-items are added here
    ''' decides what lands in the saved Message and Details attributes.
    ''' </summary>
    Private Sub UnPack_PackEvent(ByVal IsAnError As Boolean, ByVal e As QuickPackEventArgs) Handles UnPack.PackEvent
        Dim ctl As ListViewItem
        Dim sub_ctl As ListViewItem.ListViewSubItem
        If IsAnError Then
            ctl = New ListViewItem("Error")
            ' HadError stays set once any error event arrives; nothing in this handler clears it.
            HadError = True

        Else
            ctl = New ListViewItem("Info")
        End If

        ' A non-empty Message wins, and the exception is then ignored. VB string comparison treats
        ' Nothing as equal to "", so a Message of Nothing falls through to the exception branch.
        If e.Message <> "" Then
            sub_ctl = New ListViewItem.ListViewSubItem(ctl, e.Message)
            ctl.SubItems.Add(sub_ctl)
        Else
            ' With neither a message nor an exception, the row holds only the status column, and
            ' SaveLog writes empty Message and Details for it.
            If Not e.e Is Nothing Then
                sub_ctl = New ListViewItem.ListViewSubItem(ctl, e.e.Message)
                ctl.SubItems.Add(sub_ctl)

                sub_ctl = New ListViewItem.ListViewSubItem(ctl, e.e.StackTrace)
                ctl.SubItems.Add(sub_ctl)
            End If
        End If

        Me.lsvLog.Items.Add(ctl)
    End Sub

    ''' <summary>
    ''' Appends the current log to a per-day XML file in a "logs" folder beside the executable, and
    ''' does nothing when the list is empty. Each call adds one quickpack block under a single root,
    ''' so several closed dialogs on the same day share a file. Every exception is swallowed, so a
    ''' failed save never stops cmdOk_Click from setting the dialog result.
    ''' </summary>
    Private Sub SaveLog()
        Try
            If Me.lsvLog.Items.Count > 0 Then
                Dim AppPath As String = Path.GetDirectoryName(Application.ExecutablePath)
                Dim xmlLog As XmlDocument = New XmlDocument
                Dim elemlog As XmlElement, elemroot As XmlElement, elemItem As XmlElement
                If Not Directory.Exists(AppPath & "\logs") Then Directory.CreateDirectory(AppPath & "\logs")
                ' The file name joins two-digit day, two-digit month and year, so 5 March 2024
                ' gives "05032024.xml". Every save on the same day appends to that one file.
                AppPath &= "\logs\" & Now.ToString("ddMMyyyy", System.Globalization.CultureInfo.InvariantCulture) & ".xml"
                If File.Exists(AppPath) Then
                    ' A load failure is ignored, so an unreadable day file does not stop the new
                    ' entries from being written; the final Save overwrites the file at that path.
                    Try
                        xmlLog.Load(AppPath)
                    Catch ex As Exception
                    End Try
                End If
                ' The "//root" query searches the whole document, so a file loaded from an earlier
                ' save reuses its existing root instead of gaining a second one.
                elemroot = xmlLog.SelectSingleNode("//root")
                If elemroot Is Nothing Then
                    elemroot = xmlLog.CreateElement("root")
                    xmlLog.AppendChild(elemroot)
                End If
                ' A new quickpack element is created on every call, carrying the name, GUID and
                ' Major/Minor/Rev values from logConfig, so each save is a separate block under
                ' root.
                elemlog = xmlLog.CreateElement("quickpack")
                elemlog.SetAttribute("Name", Me.logConfig.Name)
                elemlog.SetAttribute("GUID", Me.logConfig.qpGUID)
                elemlog.SetAttribute("Major", Me.logConfig.Major)
                elemlog.SetAttribute("Minor", Me.logConfig.Minor)
                elemlog.SetAttribute("Rev", Me.logConfig.Rev)
                elemroot.AppendChild(elemlog)

                ' Rows are written in their current display order, so a log sorted with
                ' lsvLog_ColumnClick is saved in that sorted order.
                For Each itm As ListViewItem In Me.lsvLog.Items
                    elemItem = xmlLog.CreateElement("event")
                    elemItem.SetAttribute("Status", itm.Text)
                    ' Missing sub-items become empty strings. For example, an Info row with only a
                    ' message gives Message set to that text and Details "", while a row built
                    ' from an exception gives the exception message and its stack trace.
                    elemItem.SetAttribute("Message", If(itm.SubItems.Count > 1, itm.SubItems(1).Text, ""))
                    elemItem.SetAttribute("Details", If(itm.SubItems.Count > 2, itm.SubItems(2).Text, ""))
                    elemlog.AppendChild(elemItem)
                Next

                xmlLog.Save(AppPath)
                xmlLog = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hides and repaints the form before SaveLog so the window disappears while the file is
    ''' written. The button caption then picks the result: "OK" maps to DialogResult.OK and "Cancel"
    ''' to DialogResult.Cancel, and any other caption leaves DialogResult unchanged.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            Me.Visible = False
            Me.Refresh()
            SaveLog()
            Select Case Me.cmdOk.Text
                Case "OK"
                    Me.DialogResult = DialogResult.OK
                Case "Cancel"
                    Me.DialogResult = DialogResult.Cancel
            End Select
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the caption that ScanPack set. "Begin" gives the running machine a new
    ''' AlwaysTrueMessageSource and starts it. "Retry" in pack mode reruns ScanPack, which reads the
    ''' configuration again. "Retry" in unpack mode resets the machine before assigning the message
    ''' source and starting. In both start paths the button is left disabled when this handler
    ''' returns.
    ''' </summary>
    Private Sub cmdRetry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetry.Click
        Try
            ' Switches to the status tab before anything starts, so the log and caption are in
            ' view while the operation runs.
            Me.tabMain.SelectedTab = pageStatus.Tab
            Select Case Me.cmdRetry.Text
                Case "Begin"
                    Me.cmdRetry.Enabled = False
                    Select Case Me._PackOperation
                        Case PackOperations.Pack
                            SetCaptionBar("Beginning an pack operation", True)
                            Pack.ActiveMessageSource = New AlwaysTrueMessageSource()
                            Pack.Start()
                        Case PackOperations.UnPack
                            SetCaptionBar("Beginning an unpack operation", True)
                            UnPack.ActiveMessageSource = New AlwaysTrueMessageSource()
                            UnPack.Start()
                    End Select
                Case "Retry"
                    Me.cmdRetry.Enabled = False
                    Select Case Me._PackOperation
                        Case PackOperations.Pack
                            ScanPack()
                        Case PackOperations.UnPack
                            SetCaptionBar("Beginning an unpack operation", True)
                            UnPack.Reset()
                            UnPack.ActiveMessageSource = New AlwaysTrueMessageSource()
                            UnPack.Start()
                    End Select

            End Select
        Catch ex As Exception
            ' On failure the OK button is turned into an enabled "Cancel", so the user can still
            ' close the dialog, and cmdOk_Click then returns DialogResult.Cancel.
            ExceptionManager.Publish(ex)
            Me.cmdOk.Text = "Cancel"
            Me.cmdOk.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Disables both buttons while it works. In pack mode it reads the configuration by ConfigID,
    ''' shows its pack info, then loads the configuration into the lists and sets the Retry caption
    ''' from ErrorFound. Unpack mode does no scan here and simply offers "Begin". Any exception
    ''' leaves only the OK button enabled.
    ''' </summary>
    Private Sub ScanPack()
        Try
            Me.cmdRetry.Enabled = False
            Me.cmdOk.Enabled = False
            SetCaptionBar("Scanning pack information", True)
            Me.Refresh()
            Select Case Me._PackOperation
                Case PackOperations.Pack
                    ' If the read itself fails, only OK is re-enabled, so Retry stays disabled and
                    ' the user can only close the dialog.
                    If Pack.Configuration.ReadConfiguration(Pack.Configuration.ConfigID) Then
                        SetPackInfo(Pack.Configuration.PackInfo)
                        If LoadConfiguration(Pack.Configuration.Config) Then
                            ' ErrorFound is read only after LoadConfiguration returns true. With
                            ' errors, the button becomes "Retry" and the pack machine is reset, so
                            ' a later "Begin" does not run from a failed state.
                            If Me.ErrorFound Then
                                SetCaptionBar("Errors found", False)
                                Me.cmdRetry.Text = "Retry"
                                Try
                                    ' A failure in Reset is ignored so that both buttons are still
                                    ' re-enabled below.
                                    Pack.Reset()
                                Catch ex As Exception

                                End Try
                            Else
                                Me.cmdRetry.Text = "Begin"
                            End If
                        Else
                            ' Unlike the outer read failure, this path falls through to enable
                            ' Retry as well, with whatever caption it already had.
                            SetCaptionBar("Error reading pack", False)
                            Me.cmdOk.Enabled = True
                        End If
                        ' Reached after any successful read, whether LoadConfiguration succeeded
                        ' or not, so both buttons are usable once scanning ends.
                        Me.cmdRetry.Enabled = True
                        Me.cmdOk.Enabled = True
                    Else
                        'load fail
                        SetCaptionBar("Error reading pack", False)
                        Me.cmdOk.Enabled = True
                    End If
                Case PackOperations.UnPack
                    Me.cmdRetry.Text = "Begin"
                    Me.cmdRetry.Enabled = True
                    Me.cmdOk.Enabled = True
            End Select
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            SetCaptionBar("Error reading pack", False)
            Me.cmdOk.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Records which page is showing in curWindow. A tab not matched here leaves curWindow at its
    ''' previous value.
    ''' </summary>
    Private Sub tabMain_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles tabMain.SelectedTabChanged
        Try
            If Me.tabMain.SelectedTab Is pageSP.Tab Then
                Me.curWindow = WindowTypes.SP
            ElseIf Me.tabMain.SelectedTab Is pageTable.Tab Then
                Me.curWindow = WindowTypes.Table
            ElseIf Me.tabMain.SelectedTab Is pageDepend.Tab Then
                Me.curWindow = WindowTypes.Depend
            ElseIf Me.tabMain.SelectedTab Is pageFile.Tab Then
                Me.curWindow = WindowTypes.File
            ElseIf Me.tabMain.SelectedTab Is pageLinks.Tab Then
                Me.curWindow = WindowTypes.Links
            ElseIf Me.tabMain.SelectedTab Is pageLog.Tab Then
                Me.curWindow = WindowTypes.Logs
            ElseIf Me.tabMain.SelectedTab Is pageModules.Tab Then
                Me.curWindow = WindowTypes.Modules
            ElseIf Me.tabMain.SelectedTab Is pagePages.Tab Then
                Me.curWindow = WindowTypes.Page
            ElseIf Me.tabMain.SelectedTab Is pageSection.Tab Then
                Me.curWindow = WindowTypes.Section
            ElseIf Me.tabMain.SelectedTab Is pageSettings.Tab Then
                Me.curWindow = WindowTypes.Setting
            ElseIf Me.tabMain.SelectedTab Is pageStatus.Tab Then
                Me.curWindow = WindowTypes.Status
            ElseIf Me.tabMain.SelectedTab Is pageTasks.Tab Then
                Me.curWindow = WindowTypes.Tasks
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Sets up the interface first, then prepares the chosen operation. Unpack mode hands
    ''' ConfigurationList to the machine before its configuration is queried, and uses the preview's
    ''' pack info only when the QuickPack file exists and PreviewQuickPack succeeds; otherwise it
    ''' falls back to _PackInfo. The scan is deferred to the timer so the form can finish showing
    ''' first.
    ''' </summary>
    Private Sub Pack_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            SetInterface()
            Me.Refresh()
            Select Case Me._PackOperation
                Case PackOperations.Pack
                    If Pack Is Nothing Then Pack = New PackStateMachine()
                    SetPackInfo(Me._PackInfo)
                    PrepPack()

                Case PackOperations.UnPack
                    If UnPack Is Nothing Then UnPack = New UnPackStateMachine()
                    UnPack.ConfigurationList = ConfigurationList
                    If File.Exists(UnPack.Configuration.QuickPack) Then
                        If UnPack.Configuration.PreviewQuickPack(UnPack.Configuration.QuickPack) Then
                            SetPackInfo(UnPack.Configuration.PackInfo)
                        Else
                            SetPackInfo(Me._PackInfo)
                        End If
                    Else
                        SetPackInfo(Me._PackInfo)
                    End If

                    PrepUnPack()
            End Select
            Me.Refresh()
            SetCaptionBar("Initializing QuickPack interface...", False)
            ' TimeSpan(0, 0, 2).TotalMilliseconds is 2000, so ScanPack runs about two seconds
            ' after load.
            _Scan = New System.Timers.Timer(New TimeSpan(0, 0, 2).TotalMilliseconds)
            ' SynchronizingObject makes Elapsed run on the form's thread, which ScanPack needs
            ' because it changes controls directly.
            _Scan.SynchronizingObject = Me
            _Scan.Enabled = True

        Catch ex As Exception
            ExceptionManager.Publish(ex)

        End Try
    End Sub

    ''' <summary>
    ''' The timer repeats by default, so it is disabled before scanning. This makes the scan run
    ''' once instead of every two seconds.
    ''' </summary>
    Private Sub _Scan_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _Scan.Elapsed
        _Scan.Enabled = False
        Me.ScanPack()
    End Sub

    ''' <summary>
    ''' Shared by all ten task items. Each item's Tag is expected to hold the tab page control to
    ''' show, and a Tag of any other type is ignored. A Tag of Nothing makes GetType throw, and that
    ''' exception is published.
    ''' </summary>
    Private Sub Task_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles aTableTask.Click, aDependTask.Click, aFileTask.Click, aLinkTask.Click, aModuleTask.Click, aPageTask.Click, aSectionTask.Click, aSettingTask.Click, aSPTask.Click, aTaskTask.Click
        Try
            If e.Item.Tag.GetType Is GetType(Infragistics.Win.UltraWinTabControl.UltraTabPageControl) Then
                Me.tabMain.SelectedTab = CType(e.Item.Tag, Infragistics.Win.UltraWinTabControl.UltraTabPageControl).Tab
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' In pack mode, lets the user locate a file for the selected row and copies it into the web
    ''' directory. The row's XmlElement is then marked with qpignore="1", its error attribute is
    ''' removed, and the row shows "Pending". Unpack mode does nothing. With no selection,
    ''' SelectedItems(0) throws, and the exception is published.
    ''' </summary>
    Private Sub lsvFiles_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvFiles.DoubleClick
        Dim lvItem As ListViewItem
        Try
            Select Case Me._PackOperation
                Case PackOperations.Pack
                    lvItem = Me.lsvFiles.SelectedItems(0)
                    If Not lvItem Is Nothing Then
                        ' The first filter matches only the row's file name. For example,
                        ' "site.css" in column 1 gives "site.css (site.css)|site.css|All files
                        ' (*.*)|*.*", and FilterIndex 1 selects that entry.
                        Me.OpenFileDialog1.Filter = lvItem.SubItems(1).Text & " (" & lvItem.SubItems(1).Text & ")|" & lvItem.SubItems(1).Text & "|All files (*.*)|*.*"

                        Me.OpenFileDialog1.FilterIndex = 1
                        Me.OpenFileDialog1.InitialDirectory = Me.Pack.Configuration.WebDirectory
                        Me.OpenFileDialog1.CheckFileExists = True
                        Me.OpenFileDialog1.Title = "Locate File"
                        If Me.OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
                            Try
                                ' Column 4 is appended to WebDirectory with no separator added.
                                ' The folder is created first because File.Copy does not create
                                ' missing directories, and the copy overwrites an existing file of
                                ' the same name.
                                If Not Directory.Exists(Me.Pack.Configuration.WebDirectory & lvItem.SubItems(4).Text) Then Directory.CreateDirectory(Me.Pack.Configuration.WebDirectory & lvItem.SubItems(4).Text)
                                File.Copy(Me.OpenFileDialog1.FileName, Me.Pack.Configuration.WebDirectory & lvItem.SubItems(4).Text & "\" & lvItem.SubItems(1).Text, True)
                                ' The element in the row's Tag must be an XmlElement. Removing
                                ' "error" means a later lsvFiles_ItemActivate on this row no
                                ' longer reports it as an error.
                                CType(Me.lsvFiles.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                                CType(Me.lsvFiles.SelectedItems(0).Tag, XmlElement).SetAttribute("qpignore", "1")
                                lvItem.Text = "Pending"
                            Catch ex_add As Exception
                                ' Copy failures are shown to the user as well as published; the
                                ' row keeps its previous text and attributes only if the failure
                                ' happens before those lines run.
                                MessageBox.Show(ex_add.Message, "QuickPack Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                ExceptionManager.Publish(ex_add)

                            End Try
                        End If
                    End If
                Case PackOperations.UnPack

            End Select


        Catch ex_add As Exception
            ExceptionManager.Publish(ex_add)
        End Try
    End Sub

    ''' <summary>
    ''' Each ItemActivate handler follows the same pattern: allow the menu, clear IsError, then set
    ''' IsError and show the text when the activated item's XmlElement carries an "error" attribute.
    ''' Tags of other types leave IsError false.
    ''' </summary>
    Private Sub lsvSPs_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvSPs.ItemActivate
        Me.CanMenu = True
        Me.IsError = False
        If lsvSPs.SelectedItems(0).Tag.GetType Is GetType(XmlElement) Then
            If CType(lsvSPs.SelectedItems(0).Tag, XmlElement).HasAttribute("error") Then
                Me.IsError = True
                SetCaptionBar("Error: " & CType(lsvSPs.SelectedItems(0).Tag, XmlElement).GetAttribute("error"), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tables also treat a "qpalter" attribute as IsError and show it with an "Alter:" prefix. When
    ''' both attributes are present, "error" is checked first and wins.
    ''' </summary>
    Private Sub lsvTables_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvTables.ItemActivate
        Me.CanMenu = True
        Me.IsError = False
        If lsvTables.SelectedItems(0).Tag.GetType Is GetType(XmlElement) Then
            If CType(lsvTables.SelectedItems(0).Tag, XmlElement).HasAttribute("error") Then
                Me.IsError = True
                SetCaptionBar("Error: " & CType(lsvTables.SelectedItems(0).Tag, XmlElement).GetAttribute("error"), False)
            ElseIf CType(lsvTables.SelectedItems(0).Tag, XmlElement).HasAttribute("qpalter") Then
                Me.IsError = True
                SetCaptionBar("Alter: " & CType(lsvTables.SelectedItems(0).Tag, XmlElement).GetAttribute("qpalter"), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check as the other lists, applied to settings rows.
    ''' </summary>
    Private Sub lsvSettings_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvSettings.ItemActivate
        Me.CanMenu = True
        Me.IsError = False
        If Me.lsvSettings.SelectedItems(0).Tag.GetType Is GetType(XmlElement) Then
            If CType(Me.lsvSettings.SelectedItems(0).Tag, XmlElement).HasAttribute("error") Then
                Me.IsError = True
                SetCaptionBar("Error: " & CType(Me.lsvSettings.SelectedItems(0).Tag, XmlElement).GetAttribute("error"), False)
            End If
        End If
    End Sub

    Private Sub lsvSections_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvSections.ItemActivate
        Me.CanMenu = True
        Me.IsError = False
        If Me.lsvSections.SelectedItems(0).Tag.GetType Is GetType(XmlElement) Then
            If CType(Me.lsvSections.SelectedItems(0).Tag, XmlElement).HasAttribute("error") Then
                Me.IsError = True
                SetCaptionBar("Error: " & CType(Me.lsvSections.SelectedItems(0).Tag, XmlElement).GetAttribute("error"), False)
            End If
        End If
    End Sub

    Private Sub lsvPages_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvPages.ItemActivate
        Me.CanMenu = True
        Me.IsError = False
        If Me.lsvPages.SelectedItems(0).Tag.GetType Is GetType(XmlElement) Then
            If CType(Me.lsvPages.SelectedItems(0).Tag, XmlElement).HasAttribute("error") Then
                Me.IsError = True
                SetCaptionBar("Error: " & CType(Me.lsvPages.SelectedItems(0).Tag, XmlElement).GetAttribute("error"), False)
            End If
        End If
    End Sub

    Private Sub lsvModules_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvModules.ItemActivate
        Me.CanMenu = True
        Me.IsError = False
        If Me.lsvModules.SelectedItems(0).Tag.GetType Is GetType(XmlElement) Then
            If CType(Me.lsvModules.SelectedItems(0).Tag, XmlElement).HasAttribute("error") Then
                Me.IsError = True
                SetCaptionBar("Error: " & CType(Me.lsvModules.SelectedItems(0).Tag, XmlElement).GetAttribute("error"), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This list's rows are the ones lsvFiles_DoubleClick edits; after a file is located, its
    ''' "error" attribute is gone, so activation no longer sets IsError.
    ''' </summary>
    Private Sub lsvFiles_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvFiles.ItemActivate
        Me.CanMenu = True
        Me.IsError = False
        If Me.lsvFiles.SelectedItems(0).Tag.GetType Is GetType(XmlElement) Then
            If CType(Me.lsvFiles.SelectedItems(0).Tag, XmlElement).HasAttribute("error") Then
                Me.IsError = True
                SetCaptionBar("Error: " & CType(Me.lsvFiles.SelectedItems(0).Tag, XmlElement).GetAttribute("error"), False)
            End If
        End If
    End Sub

    Private Sub lsvDepend_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvDepend.ItemActivate
        Me.CanMenu = True
        Me.IsError = False
        If Me.lsvDepend.SelectedItems(0).Tag.GetType Is GetType(XmlElement) Then
            If CType(Me.lsvDepend.SelectedItems(0).Tag, XmlElement).HasAttribute("error") Then
                Me.IsError = True
                SetCaptionBar("Error: " & CType(Me.lsvDepend.SelectedItems(0).Tag, XmlElement).GetAttribute("error"), False)
            End If
        End If
    End Sub

    Private Sub lsvTasks_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvTasks.ItemActivate
        Me.CanMenu = True
        Me.IsError = False
        If Me.lsvTasks.SelectedItems(0).Tag.GetType Is GetType(XmlElement) Then
            If CType(Me.lsvTasks.SelectedItems(0).Tag, XmlElement).HasAttribute("error") Then
                Me.IsError = True
                SetCaptionBar("Error: " & CType(Me.lsvTasks.SelectedItems(0).Tag, XmlElement).GetAttribute("error"), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check as the other lists, applied to link rows.
    ''' </summary>
    Private Sub lsvLinks_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvLinks.ItemActivate
        Me.CanMenu = True
        Me.IsError = False
        If Me.lsvLinks.SelectedItems(0).Tag.GetType Is GetType(XmlElement) Then
            If CType(Me.lsvLinks.SelectedItems(0).Tag, XmlElement).HasAttribute("error") Then
                Me.IsError = True
                SetCaptionBar("Error: " & CType(Me.lsvLinks.SelectedItems(0).Tag, XmlElement).GetAttribute("error"), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each ColumnClick handler installs a new ListViewItemComparer for the clicked column index
    ''' and re-sorts. Any ordering rules come from that comparer.
    ''' </summary>
    Private Sub lsvSPs_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvSPs.ColumnClick
        Try
            Me.lsvSPs.ListViewItemSorter = New ListViewItemComparer(e.Column)
            Me.lsvSPs.Sort()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub lsvDepend_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvDepend.ColumnClick
        Try
            Me.lsvDepend.ListViewItemSorter = New ListViewItemComparer(e.Column)
            Me.lsvDepend.Sort()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub lsvFiles_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvFiles.ColumnClick
        Try
            Me.lsvFiles.ListViewItemSorter = New ListViewItemComparer(e.Column)
            Me.lsvFiles.Sort()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub lsvLinks_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvLinks.ColumnClick
        Try
            Me.lsvLinks.ListViewItemSorter = New ListViewItemComparer(e.Column)
            Me.lsvLinks.Sort()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sorting lsvLog also changes the order in which SaveLog writes the events.
    ''' </summary>
    Private Sub lsvLog_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvLog.ColumnClick
        Try
            Me.lsvLog.ListViewItemSorter = New ListViewItemComparer(e.Column)
            Me.lsvLog.Sort()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub lsvModules_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvModules.ColumnClick
        Try
            Me.lsvModules.ListViewItemSorter = New ListViewItemComparer(e.Column)
            Me.lsvModules.Sort()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub lsvPages_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvPages.ColumnClick
        Try
            Me.lsvPages.ListViewItemSorter = New ListViewItemComparer(e.Column)
            Me.lsvPages.Sort()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub lsvSections_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvSections.ColumnClick
        Try
            Me.lsvSections.ListViewItemSorter = New ListViewItemComparer(e.Column)
            Me.lsvSections.Sort()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub lsvSettings_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvSettings.ColumnClick
        Try
            Me.lsvSettings.ListViewItemSorter = New ListViewItemComparer(e.Column)
            Me.lsvSettings.Sort()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub lsvTables_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvTables.ColumnClick
        Try
            Me.lsvTables.ListViewItemSorter = New ListViewItemComparer(e.Column)
            Me.lsvTables.Sort()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same column sort as the other lists, applied to the task rows.
    ''' </summary>
    Private Sub lsvTasks_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvTasks.ColumnClick
        Try
            Me.lsvTasks.ListViewItemSorter = New ListViewItemComparer(e.Column)
            Me.lsvTasks.Sort()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

End Class
